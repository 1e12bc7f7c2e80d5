''' <summary>
''' Shows the running application's ProductVersion after the word for version, and closes on its
''' button.
''' </summary>
Public Class Version

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Close()
    End Sub

    Private Sub Version_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblVersion.Text = "バージョン " & Application.ProductVersion
    End Sub
End Class
