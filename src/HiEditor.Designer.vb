Partial Class HiEditor
#Region " Windows フォーム デザイナで生成されたコード "

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then If (Not (components Is Nothing)) Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents MainMenu As System.Windows.Forms.MainMenu
    Friend WithEvents OpenFileDialogText As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialogText As System.Windows.Forms.SaveFileDialog
    Friend WithEvents MenuItemFileOpen As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemNewFile As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemFileClose As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemFileSave As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemEnd As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemTools As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemHelp As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemContents As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemVersion As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemFile As System.Windows.Forms.MenuItem
    Friend WithEvents TextArea As System.Windows.Forms.Panel
    Friend WithEvents MenuNewFileSave As System.Windows.Forms.MenuItem
    Friend WithEvents EnvEdit As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemFileSeparator2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemFileSeparator1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemShortCutKeyHelp As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemWrite As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemBlank As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemRegist As System.Windows.Forms.MenuItem
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.MainMenu = New System.Windows.Forms.MainMenu()
        Me.MenuItemFile = New System.Windows.Forms.MenuItem()
        Me.MenuItemFileOpen = New System.Windows.Forms.MenuItem()
        Me.MenuItemNewFile = New System.Windows.Forms.MenuItem()
        Me.MenuItemFileSeparator1 = New System.Windows.Forms.MenuItem()
        Me.MenuItemFileSave = New System.Windows.Forms.MenuItem()
        Me.MenuNewFileSave = New System.Windows.Forms.MenuItem()
        Me.MenuItemWrite = New System.Windows.Forms.MenuItem()
        Me.MenuItemFileSeparator2 = New System.Windows.Forms.MenuItem()
        Me.MenuItemFileClose = New System.Windows.Forms.MenuItem()
        Me.MenuItemEnd = New System.Windows.Forms.MenuItem()
        Me.MenuItemTools = New System.Windows.Forms.MenuItem()
        Me.EnvEdit = New System.Windows.Forms.MenuItem()
        Me.MenuItemHelp = New System.Windows.Forms.MenuItem()
        Me.MenuItemContents = New System.Windows.Forms.MenuItem()
        Me.MenuItemVersion = New System.Windows.Forms.MenuItem()
        Me.MenuItemShortCutKeyHelp = New System.Windows.Forms.MenuItem()
        Me.MenuItemRegist = New System.Windows.Forms.MenuItem()
        Me.MenuItemBlank = New System.Windows.Forms.MenuItem()
        Me.OpenFileDialogText = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialogText = New System.Windows.Forms.SaveFileDialog()
        Me.TextArea = New System.Windows.Forms.Panel()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.SuspendLayout()
        '
        'MainMenu
        '
        Me.MainMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemFile, Me.MenuItemTools, Me.MenuItemHelp, Me.MenuItemBlank})
        '
        'MenuItemFile
        '
        Me.MenuItemFile.Index = 0
        Me.MenuItemFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemFileOpen, Me.MenuItemNewFile, Me.MenuItemFileSeparator1, Me.MenuItemFileSave, Me.MenuNewFileSave, Me.MenuItemWrite, Me.MenuItemFileSeparator2, Me.MenuItemFileClose, Me.MenuItemEnd})
        Me.MenuItemFile.Text = "ファイル"
        '
        'MenuItemFileOpen
        '
        Me.MenuItemFileOpen.Index = 0
        Me.MenuItemFileOpen.Shortcut = System.Windows.Forms.Shortcut.F1
        Me.MenuItemFileOpen.Text = "開く"
        '
        'MenuItemNewFile
        '
        Me.MenuItemNewFile.Index = 1
        Me.MenuItemNewFile.Shortcut = System.Windows.Forms.Shortcut.F2
        Me.MenuItemNewFile.Text = "新規"
        '
        'MenuItemFileSeparator1
        '
        Me.MenuItemFileSeparator1.Index = 2
        Me.MenuItemFileSeparator1.Text = "-"
        '
        'MenuItemFileSave
        '
        Me.MenuItemFileSave.Index = 3
        Me.MenuItemFileSave.Shortcut = System.Windows.Forms.Shortcut.F3
        Me.MenuItemFileSave.Text = "上書き保存"
        '
        'MenuNewFileSave
        '
        Me.MenuNewFileSave.Index = 4
        Me.MenuNewFileSave.Shortcut = System.Windows.Forms.Shortcut.F4
        Me.MenuNewFileSave.Text = "名前をつけて保存"
        '
        'MenuItemWrite
        '
        Me.MenuItemWrite.Index = 5
        Me.MenuItemWrite.Shortcut = System.Windows.Forms.Shortcut.F5
        Me.MenuItemWrite.Text = "書出し"
        '
        'MenuItemFileSeparator2
        '
        Me.MenuItemFileSeparator2.Index = 6
        Me.MenuItemFileSeparator2.Text = "-"
        '
        'MenuItemFileClose
        '
        Me.MenuItemFileClose.Index = 7
        Me.MenuItemFileClose.Shortcut = System.Windows.Forms.Shortcut.F6
        Me.MenuItemFileClose.Text = "閉じる"
        '
        'MenuItemEnd
        '
        Me.MenuItemEnd.Index = 8
        Me.MenuItemEnd.Shortcut = System.Windows.Forms.Shortcut.F12
        Me.MenuItemEnd.Text = "終了"
        '
        'MenuItemTools
        '
        Me.MenuItemTools.Index = 1
        Me.MenuItemTools.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.EnvEdit})
        Me.MenuItemTools.Text = "Tools"
        '
        'EnvEdit
        '
        Me.EnvEdit.Index = 0
        Me.EnvEdit.Shortcut = System.Windows.Forms.Shortcut.F11
        Me.EnvEdit.Text = "環境設定"
        '
        'MenuItemHelp
        '
        Me.MenuItemHelp.Index = 2
        Me.MenuItemHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemContents, Me.MenuItemVersion, Me.MenuItemShortCutKeyHelp, Me.MenuItemRegist})
        Me.MenuItemHelp.Text = "Help"
        '
        'MenuItemContents
        '
        Me.MenuItemContents.Index = 0
        Me.MenuItemContents.Text = "Help"
        '
        'MenuItemVersion
        '
        Me.MenuItemVersion.Index = 1
        Me.MenuItemVersion.Text = "バージョン"
        '
        'MenuItemShortCutKeyHelp
        '
        Me.MenuItemShortCutKeyHelp.Index = 2
        Me.MenuItemShortCutKeyHelp.Shortcut = System.Windows.Forms.Shortcut.F10
        Me.MenuItemShortCutKeyHelp.Text = "ショートカットキー"
        '
        'MenuItemRegist
        '
        Me.MenuItemRegist.Index = 3
        Me.MenuItemRegist.Text = "ユーザ登録"
        '
        'MenuItemBlank
        '
        Me.MenuItemBlank.Index = 3
        Me.MenuItemBlank.Text = ""
        '
        'OpenFileDialogText
        '
        Me.OpenFileDialogText.Filter = "HiEditファイル|*.hed|テキストファイル|*.txt"
        '
        'TextArea
        '
        Me.TextArea.AutoScroll = True
        Me.TextArea.BackColor = System.Drawing.Color.DarkKhaki
        Me.TextArea.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextArea.Location = New System.Drawing.Point(0, 0)
        Me.TextArea.Name = "TextArea"
        Me.TextArea.Size = New System.Drawing.Size(656, 545)
        Me.TextArea.TabIndex = 0
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = Application.StartupPath & "\Manual.htm"
        '
        'HiEditor
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(656, 545)
        Me.Controls.Add(Me.TextArea)
        Me.KeyPreview = True
        Me.Menu = Me.MainMenu
        Me.Name = "HiEditor"
        Me.Text = "HiEditor"
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
