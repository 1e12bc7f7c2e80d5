<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectFormat
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.rdoPlainText = New System.Windows.Forms.RadioButton
        Me.rdoTabText = New System.Windows.Forms.RadioButton
        Me.rdoNumText = New System.Windows.Forms.RadioButton
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'rdoPlainText
        '
        Me.rdoPlainText.Checked = True
        Me.rdoPlainText.Location = New System.Drawing.Point(16, 16)
        Me.rdoPlainText.Name = "rdoPlainText"
        Me.rdoPlainText.Size = New System.Drawing.Size(224, 24)
        Me.rdoPlainText.TabIndex = 0
        Me.rdoPlainText.Text = "テキスト（.ptxt）"
        '
        'rdoTabText
        '
        Me.rdoTabText.Location = New System.Drawing.Point(16, 48)
        Me.rdoTabText.Name = "rdoTabText"
        Me.rdoTabText.Size = New System.Drawing.Size(224, 24)
        Me.rdoTabText.TabIndex = 1
        Me.rdoTabText.Text = "タブ付きテキスト（.tab）"
        '
        'rdoNumText
        '
        Me.rdoNumText.Location = New System.Drawing.Point(16, 80)
        Me.rdoNumText.Name = "rdoNumText"
        Me.rdoNumText.Size = New System.Drawing.Size(224, 24)
        Me.rdoNumText.TabIndex = 2
        Me.rdoNumText.Text = "番号付きテキスト（.num）"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(64, 120)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(80, 32)
        Me.cmdOK.TabIndex = 3
        Me.cmdOK.Text = "書き出す"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(160, 120)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(80, 32)
        Me.cmdCancel.TabIndex = 4
        Me.cmdCancel.Text = "キャンセル"
        '
        'SelectFormat
        '
        Me.AcceptButton = Me.cmdOK
        Me.CancelButton = Me.cmdCancel
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(256, 165)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.rdoNumText)
        Me.Controls.Add(Me.rdoTabText)
        Me.Controls.Add(Me.rdoPlainText)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SelectFormat"
        Me.ShowInTaskbar = False
        Me.Text = "書出し形式"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents rdoPlainText As System.Windows.Forms.RadioButton
    Friend WithEvents rdoTabText As System.Windows.Forms.RadioButton
    Friend WithEvents rdoNumText As System.Windows.Forms.RadioButton
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
End Class
