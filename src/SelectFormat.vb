''' <summary>
''' Lets the user pick an export format through the shared WriteFormatStyle: loading resets it to
''' DotText and OK sets it from the checked radio button, so the caller reads it after the window
''' closes.
''' </summary>
Public Class SelectFormat

    Private Sub SelectFormat_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' DotText means no export was chosen; it stays unless OK is pressed.
        WriteFormatStyle = FormatStyle.DotText
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If rdoPlainText.Checked Then
            WriteFormatStyle = FormatStyle.PlainText
        ElseIf rdoTabText.Checked Then
            WriteFormatStyle = FormatStyle.TabText
        Else
            ' Any other state, including no button checked, falls to NumText.
            WriteFormatStyle = FormatStyle.NumText
        End If
        Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Close()
    End Sub
End Class
