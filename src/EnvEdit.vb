''' <summary>
''' Edits the program's config file in a grid: loading reads the XML into a DataSet, Perform writes
''' the whole DataSet back over the file, and Cancel closes without saving.
''' </summary>
Public Class EnvEdit

    Private ds As New DataSet

    Private Sub cmdPerform_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPerform.Click

        ds.WriteXml(Application.StartupPath & "\HiEditor.exe.config")

        Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        Close()
    End Sub

    Private Sub EnvEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ds.ReadXml(Application.StartupPath & "\HiEditor.exe.config")

        ' Tables(1) is the second table, so the config must yield at least two tables; grid edits
        ' change this table directly, which is why saving needs only ds.WriteXml.
        dgVlueSet.DataSource = ds.Tables(1)

    End Sub
End Class
