Partial Public Class KeyHelp
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents lblEditKey As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents lblInsertKey As System.Windows.Forms.Label
    Friend WithEvents lblDeleteKey As System.Windows.Forms.Label
    Friend WithEvents lblSeparateKey As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lbleXtentKey As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblYankKey As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblUndoKey As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents lblLargeKey As System.Windows.Forms.Label
    Friend WithEvents lblMiniKey As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents lblAddKey As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents lblReadTextKey As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents lblPrefixModeKey As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmdClose = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblEditKey = New System.Windows.Forms.Label
        Me.lblInsertKey = New System.Windows.Forms.Label
        Me.lblDeleteKey = New System.Windows.Forms.Label
        Me.lblSeparateKey = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.lbleXtentKey = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.lblYankKey = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.lblUndoKey = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.lblLargeKey = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.lblMiniKey = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.lblAddKey = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.lblReadTextKey = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.lblPrefixModeKey = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(320, 424)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(64, 32)
        Me.cmdClose.TabIndex = 0
        Me.cmdClose.Text = "閉じる"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "＜操作キー＞"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 344)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(216, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Alt＋↑     ： アウトラインを1つ上に辿る"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 360)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(216, 16)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Alt＋↓     ： アウトラインを1つ下に辿る"
        '
        'lblEditKey
        '
        Me.lblEditKey.Location = New System.Drawing.Point(8, 48)
        Me.lblEditKey.Name = "lblEditKey"
        Me.lblEditKey.Size = New System.Drawing.Size(48, 16)
        Me.lblEditKey.TabIndex = 5
        Me.lblEditKey.Text = "Ctrl＋e"
        '
        'lblInsertKey
        '
        Me.lblInsertKey.Location = New System.Drawing.Point(8, 64)
        Me.lblInsertKey.Name = "lblInsertKey"
        Me.lblInsertKey.Size = New System.Drawing.Size(48, 16)
        Me.lblInsertKey.TabIndex = 6
        Me.lblInsertKey.Text = "Ctrl＋i"
        '
        'lblDeleteKey
        '
        Me.lblDeleteKey.Location = New System.Drawing.Point(8, 80)
        Me.lblDeleteKey.Name = "lblDeleteKey"
        Me.lblDeleteKey.Size = New System.Drawing.Size(48, 16)
        Me.lblDeleteKey.TabIndex = 7
        Me.lblDeleteKey.Text = "Ctrl＋d"
        '
        'lblSeparateKey
        '
        Me.lblSeparateKey.Location = New System.Drawing.Point(8, 112)
        Me.lblSeparateKey.Name = "lblSeparateKey"
        Me.lblSeparateKey.Size = New System.Drawing.Size(48, 16)
        Me.lblSeparateKey.TabIndex = 8
        Me.lblSeparateKey.Text = "Ctrl＋s"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(8, 280)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(240, 16)
        Me.Label9.TabIndex = 9
        Me.Label9.Text = "Ctrl＋↑    ：　カードを一つ手前に移動する"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(8, 296)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(240, 16)
        Me.Label10.TabIndex = 10
        Me.Label10.Text = "Ctrl＋↓    ：　カードを一つ先へ移動する"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(8, 312)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(240, 16)
        Me.Label11.TabIndex = 11
        Me.Label11.Text = "Ctrl＋← 　 ：　カードのレベルを1つ上に上げる"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(8, 328)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(240, 16)
        Me.Label12.TabIndex = 12
        Me.Label12.Text = "Ctrl＋→    ：　カードのレベルを1つ下に下げる"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(64, 112)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(184, 16)
        Me.Label13.TabIndex = 16
        Me.Label13.Text = "：　カードをカーソル位置で分割する"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(64, 80)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(240, 16)
        Me.Label14.TabIndex = 15
        Me.Label14.Text = "：　カードの削除（折りたたんだカードも含む）"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(64, 64)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(160, 16)
        Me.Label15.TabIndex = 14
        Me.Label15.Text = "：　カードを一つ手前に追加する"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(64, 48)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(240, 16)
        Me.Label16.TabIndex = 13
        Me.Label16.Text = "：　編集／見出し1行表示の切り替え（トグル）"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(64, 128)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(184, 16)
        Me.Label5.TabIndex = 18
        Me.Label5.Text = "：　下位カードを展開／折畳みする"
        '
        'lbleXtentKey
        '
        Me.lbleXtentKey.Location = New System.Drawing.Point(8, 128)
        Me.lbleXtentKey.Name = "lbleXtentKey"
        Me.lbleXtentKey.Size = New System.Drawing.Size(48, 16)
        Me.lbleXtentKey.TabIndex = 17
        Me.lbleXtentKey.Text = "Ctrl＋z"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(64, 96)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(184, 16)
        Me.Label6.TabIndex = 20
        Me.Label6.Text = "：　削除したカードの復活"
        '
        'lblYankKey
        '
        Me.lblYankKey.Location = New System.Drawing.Point(8, 96)
        Me.lblYankKey.Name = "lblYankKey"
        Me.lblYankKey.Size = New System.Drawing.Size(48, 16)
        Me.lblYankKey.TabIndex = 19
        Me.lblYankKey.Text = "Ctrl＋y"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(64, 248)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(224, 16)
        Me.Label4.TabIndex = 22
        Me.Label4.Text = "：　数値で指定したレベルまでの表示とする"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 248)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(64, 16)
        Me.Label7.TabIndex = 21
        Me.Label7.Text = "Ctrl＋数値"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(64, 400)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(184, 16)
        Me.Label8.TabIndex = 24
        Me.Label8.Text = "：　選択テキストの切取り"
        '
        'lblUndoKey
        '
        Me.lblUndoKey.Location = New System.Drawing.Point(8, 400)
        Me.lblUndoKey.Name = "lblUndoKey"
        Me.lblUndoKey.Size = New System.Drawing.Size(48, 16)
        Me.lblUndoKey.TabIndex = 23
        Me.lblUndoKey.Text = "Ctrl＋x"
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(64, 144)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(184, 16)
        Me.Label18.TabIndex = 26
        Me.Label18.Text = "：　カードの表示エリアを大きくする"
        '
        'lblLargeKey
        '
        Me.lblLargeKey.Location = New System.Drawing.Point(8, 144)
        Me.lblLargeKey.Name = "lblLargeKey"
        Me.lblLargeKey.Size = New System.Drawing.Size(48, 16)
        Me.lblLargeKey.TabIndex = 25
        Me.lblLargeKey.Text = "Ctrl＋l"
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(64, 160)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(184, 16)
        Me.Label20.TabIndex = 28
        Me.Label20.Text = "：　カードの表示エリアを小さくする"
        '
        'lblMiniKey
        '
        Me.lblMiniKey.Location = New System.Drawing.Point(8, 160)
        Me.lblMiniKey.Name = "lblMiniKey"
        Me.lblMiniKey.Size = New System.Drawing.Size(48, 16)
        Me.lblMiniKey.TabIndex = 27
        Me.lblMiniKey.Text = "Ctrl＋m"
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(64, 176)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(272, 16)
        Me.Label22.TabIndex = 30
        Me.Label22.Text = "：　自カードの下のカードと内容を合成して1カードにする"
        '
        'lblAddKey
        '
        Me.lblAddKey.Location = New System.Drawing.Point(8, 176)
        Me.lblAddKey.Name = "lblAddKey"
        Me.lblAddKey.Size = New System.Drawing.Size(48, 16)
        Me.lblAddKey.TabIndex = 29
        Me.lblAddKey.Text = "Ctrl＋a"
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(64, 192)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(272, 16)
        Me.Label24.TabIndex = 32
        Me.Label24.Text = "：　カード内テキストの最後尾にテキストを読込む"
        '
        'lblReadTextKey
        '
        Me.lblReadTextKey.Location = New System.Drawing.Point(8, 192)
        Me.lblReadTextKey.Name = "lblReadTextKey"
        Me.lblReadTextKey.Size = New System.Drawing.Size(48, 16)
        Me.lblReadTextKey.TabIndex = 31
        Me.lblReadTextKey.Text = "Ctrl＋r"
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(72, 264)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(248, 16)
        Me.Label26.TabIndex = 33
        Me.Label26.Text = "例外：数値0は全レベルまでの表示とする"
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(64, 208)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(320, 16)
        Me.Label27.TabIndex = 35
        Me.Label27.Text = "：　プレフィックスの表示を変更（「レベル／段落番号」のトグル）"
        '
        'lblPrefixModeKey
        '
        Me.lblPrefixModeKey.Location = New System.Drawing.Point(8, 208)
        Me.lblPrefixModeKey.Name = "lblPrefixModeKey"
        Me.lblPrefixModeKey.Size = New System.Drawing.Size(48, 16)
        Me.lblPrefixModeKey.TabIndex = 34
        Me.lblPrefixModeKey.Text = "Ctrl＋t"
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(8, 32)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(128, 16)
        Me.Label29.TabIndex = 36
        Me.Label29.Text = "【変更可能なキー】"
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(8, 232)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(128, 16)
        Me.Label30.TabIndex = 37
        Me.Label30.Text = "【変更できなないキー】"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(8, 384)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(208, 16)
        Me.Label17.TabIndex = 38
        Me.Label17.Text = "【テキスト編集時（Windows標準）】"
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(64, 416)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(184, 16)
        Me.Label19.TabIndex = 40
        Me.Label19.Text = "：　選択テキストのコピー"
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(8, 416)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(48, 16)
        Me.Label21.TabIndex = 39
        Me.Label21.Text = "Ctrl＋c"
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(64, 432)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(184, 16)
        Me.Label23.TabIndex = 42
        Me.Label23.Text = "：　テキストの貼付け"
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(8, 432)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(48, 16)
        Me.Label25.TabIndex = 41
        Me.Label25.Text = "Ctrl＋v"
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(64, 448)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(184, 16)
        Me.Label28.TabIndex = 44
        Me.Label28.Text = "：　直前の編集操作を取消す"
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(8, 448)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(48, 16)
        Me.Label31.TabIndex = 43
        Me.Label31.Text = "Ctrl＋u"
        '
        'KeyHelp
        '
        Me.AutoScale = False
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(392, 469)
        Me.Controls.Add(Me.Label28)
        Me.Controls.Add(Me.Label31)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label30)
        Me.Controls.Add(Me.Label29)
        Me.Controls.Add(Me.Label27)
        Me.Controls.Add(Me.lblPrefixModeKey)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.lblReadTextKey)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.lblAddKey)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.lblMiniKey)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.lblLargeKey)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.lblUndoKey)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lblYankKey)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lbleXtentKey)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.lblSeparateKey)
        Me.Controls.Add(Me.lblDeleteKey)
        Me.Controls.Add(Me.lblInsertKey)
        Me.Controls.Add(Me.lblEditKey)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdClose)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "KeyHelp"
        Me.ShowInTaskbar = False
        Me.Text = "KeyHelp"
        Me.ResumeLayout(False)

    End Sub

End Class
