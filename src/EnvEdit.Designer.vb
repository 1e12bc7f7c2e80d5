<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EnvEdit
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

    Friend WithEvents cmdPerform As System.Windows.Forms.Button

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmdPerform = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.dgVlueSet = New System.Windows.Forms.DataGrid
        Me.Label1 = New System.Windows.Forms.Label
        CType(Me.dgVlueSet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdPerform
        '
        Me.cmdPerform.Location = New System.Drawing.Point(176, 448)
        Me.cmdPerform.Name = "cmdPerform"
        Me.cmdPerform.Size = New System.Drawing.Size(104, 40)
        Me.cmdPerform.TabIndex = 3
        Me.cmdPerform.Text = "設定して閉じる"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(296, 448)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(104, 40)
        Me.cmdCancel.TabIndex = 4
        Me.cmdCancel.Text = "キャンセル"
        '
        'dgVlueSet
        '
        Me.dgVlueSet.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dgVlueSet.DataMember = ""
        Me.dgVlueSet.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgVlueSet.Location = New System.Drawing.Point(8, 32)
        Me.dgVlueSet.Name = "dgVlueSet"
        Me.dgVlueSet.Size = New System.Drawing.Size(392, 408)
        Me.dgVlueSet.TabIndex = 8
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(248, 16)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "次回起動時に有効になります。"
        '
        'EnvEdit
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(408, 493)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.dgVlueSet)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdPerform)
        Me.Name = "EnvEdit"
        Me.Text = "環境設定"
        CType(Me.dgVlueSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents dgVlueSet As System.Windows.Forms.DataGrid
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
