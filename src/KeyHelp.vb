' Shows the keyboard shortcuts set in the application settings as a read-only help dialog. On
' load, each setting is copied into its own label with underscores turned into full-width plus
' signs. The close button dismisses the form.
Option Explicit On 

Imports System.Configuration


Partial Public Class KeyHelp

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        '初期化後のコードは InitializeComponent() 呼び出しの後に追加してください。

    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()

    End Sub

    Private Sub KeyHelp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strKey As String

        ' Every listed setting must exist: a missing key returns Nothing, the Replace call then
        ' throws, and the load stops.
        strKey = ConfigurationSettings.AppSettings("EditKey")
        ' A stored value such as Ctrl_E is shown as Ctrl＋E.
        Me.lblEditKey.Text = strKey.Replace("_", "＋")
        strKey = ConfigurationSettings.AppSettings("InsertKey")
        Me.lblInsertKey.Text = strKey.Replace("_", "＋")
        strKey = ConfigurationSettings.AppSettings("DeleteKey")
        Me.lblDeleteKey.Text = strKey.Replace("_", "＋")
        strKey = ConfigurationSettings.AppSettings("eXtentKey")
        Me.lbleXtentKey.Text = strKey.Replace("_", "＋")
        strKey = ConfigurationSettings.AppSettings("SeparateKey")
        Me.lblSeparateKey.Text = strKey.Replace("_", "＋")
        ' The CancelKey setting is shown in the label named lblYankKey.
        strKey = ConfigurationSettings.AppSettings("CancelKey")
        Me.lblYankKey.Text = strKey.Replace("_", "＋")
        strKey = ConfigurationSettings.AppSettings("LargeKey")
        Me.lblLargeKey.Text = strKey.Replace("_", "＋")
        strKey = ConfigurationSettings.AppSettings("MiniKey")
        Me.lblMiniKey.Text = strKey.Replace("_", "＋")
        strKey = ConfigurationSettings.AppSettings("AddKey")
        Me.lblAddKey.Text = strKey.Replace("_", "＋")
        strKey = ConfigurationSettings.AppSettings("ReadTextKey")
        Me.lblReadTextKey.Text = strKey.Replace("_", "＋")
        strKey = ConfigurationSettings.AppSettings("PrefixModeKey")
        Me.lblPrefixModeKey.Text = strKey.Replace("_", "＋")
    End Sub
End Class
