''' <summary>
''' Takes a serial from the user and, only when SerialNo.CheckSerialNo accepts it for this
''' computer's name, stores it in the current user's registry and sets RunMode, the shared flag that
''' save, save-as and export check.
''' </summary>
Public Class Regist

    Private Sub cmdRegist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRegist.Click
        ' The serial is stored only when it passes the same check RegCheck makes at start.
        If New SerialNo().CheckSerialNo(SystemInformation.ComputerName, txtSerialNo.Text) Then
            Dim SerialKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\JalvoLor\HiEditor\SNO")
            SerialKey.SetValue("string", txtSerialNo.Text)
            SerialKey.Close()
            RunMode = True
            MessageBox.Show("登録しました。保存と書出しができます。", "ユーザ登録")
            Close()
        Else
            ' The window stays open after a refusal, so the serial can be corrected and tried
            ' again.
            MessageBox.Show("シリアルNoが正しくありません。", "ユーザ登録")
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Close()
    End Sub
End Class
