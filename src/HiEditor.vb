''' <summary>
''' Edits an outline of cards read from a text file, where a line's leading dots start a card and
''' give its level. Three parallel arrays share one index: Cards holds the data, TextCards the text
''' boxes and Sign the level labels, and each control's Name stores that index so key handlers can
''' parse it from ActiveControl. Opening fills Cards and Make_TextCards builds the controls; Ctrl
''' and Alt keys then change cards, and RedrawOutlines restacks the rows. Deleted cards stay hidden
''' in the arrays, chained for undo, and CardsWrite saves every enabled card with one prefix per
''' level.
''' </summary>
Public Class HiEditor
    Inherits System.Windows.Forms.Form
#Region "　画面部品の定義　"
    ''' <summary>
    ''' Search direction for GetNextCardIndex: Up scans toward slot 0, and any other value scans
    ''' toward the last slot.
    ''' </summary>
    Public Enum Direct
        Up
        Down
        Right
        Left
    End Enum
#End Region

#Region "　カードファイルの構造　"
    ''' <summary>
    ''' One card of the outline, kept at the same index as its text box and sign. Deleting a card
    ''' only clears its flags, so indexes stay stable until an insert or a move shifts them.
    ''' </summary>
    Public Structure sCard
        ''' <summary>
        ''' 1-based position of the card. It is the index plus one after loading or inserting, and
        ''' during a move it is the slot the card is about to occupy.
        ''' </summary>
        Dim SEQ As Long
        ''' <summary>
        ''' Indent depth from 1 to MaxLevel, taken from the count of leading dots; with the default
        ''' SpaceLength of 20, a level-3 card sits 60 pixels to the right.
        ''' </summary>
        Dim Level As Integer
        ''' <summary>
        ''' Dotted counter such as 1.2.3, built by PrefixReCount and shown on the sign when
        ''' PrefixMode is Count.
        ''' </summary>
        Dim LevelSeq As String
        ''' <summary>
        ''' False while the card is hidden, either under a collapsed parent or because it was
        ''' deleted.
        ''' </summary>
        Dim Display As Boolean
        ''' <summary>
        ''' False once the card is deleted; most loops skip such cards, and CardsWrite leaves them
        ''' out of the file.
        ''' </summary>
        Dim Enabled As Boolean
        ''' <summary>
        ''' 1-based slot of the card deleted just before this one; 0 ends the chain that
        ''' CancelDeleteCard walks back.
        ''' </summary>
        Dim DeleteSeq As Integer
        ''' <summary>
        ''' Card text as read from the file. Saving writes the text box contents instead, and
        ''' DeleteCard copies the box text here before hiding the box.
        ''' </summary>
        Dim ParaText As System.Text.StringBuilder
    End Structure
#End Region

#Region "　変数の定義　"
    ''' <summary>
    ''' Path of the open outline; it is Nothing for a new or closed outline, which makes Save refuse
    ''' and ask for Save As.
    ''' </summary>
    Dim strFileName As String
    ''' <summary>
    ''' Shared reader and writer, closed in a Finally block once each file operation ends.
    ''' </summary>
    Dim fr As System.IO.StreamReader
    Dim fw As System.IO.StreamWriter
    ''' <summary>
    ''' Line currently being read; ReadLine returns Nothing at end of file, which ends every read
    ''' loop.
    ''' </summary>
    Dim FileString As String
    Dim Cards() As sCard
    ''' <summary>
    ''' Number of slots in Cards, TextCards and Sign, deleted cards included, so loops run from 0 to
    ''' MaxCounter - 1.
    ''' </summary>
    Dim MaxCounter As Long
    ''' <summary>
    ''' Slot plus one of the most recently deleted card; 0 means nothing is left to restore.
    ''' </summary>
    Dim LastDeleteCardNo As Integer
    ''' <summary>
    ''' Text boxes and sign labels parallel to Cards; each control is named after its index, the
    ''' sign with an S in front.
    ''' </summary>
    Dim TextCards() As TextBox
    Dim Sign() As Label
    ''' <summary>
    ''' KeyDown sets CtrlOn or AltOn, and the KeyPress that follows for the same key reads the flag
    ''' and clears it.
    ''' </summary>
    Dim CtrlOn, ShiftOn, AltOn As Boolean
    ''' <summary>
    ''' EditOn is True while an outline is loaded and gates the key and resize handlers. DrawOn is
    ''' True during layout, so TextArea_Resize does not re-enter.
    ''' </summary>
    Dim EditOn, DrawOn As Boolean
    ''' <summary>
    ''' Sign backgrounds: MyImage for an open or childless card, MyImage1 for a card whose children
    ''' are collapsed.
    ''' </summary>
    Dim MyImage, MyImage1 As Bitmap
    ''' <summary>
    ''' Either Level, which labels signs with the level number, or Count, which labels them with
    ''' LevelSeq.
    ''' </summary>
    Dim PrefixMode As String
#Region "　カード画面に関わる変数　"
    ''' <summary>
    ''' Arrow key codes compared with KeyEventArgs.KeyCode in HiEditor_KeyDown.
    ''' </summary>
    Dim KeyArrowUp As Integer = Keys.Up
    Dim KeyArrowDown As Integer = Keys.Down
    Dim KeyArrowLeft As Integer = Keys.Left
    Dim KeyArrowRight As Integer = Keys.Right
    ''' <summary>
    ''' Indent step in pixels. A card's text box starts at SpaceLength * Level, its sign is that
    ''' wide, and the box loses (Level - 1) * SpaceLength of its width.
    ''' </summary>
    Dim SpaceLength As Integer = 20
    ''' <summary>
    ''' Height of a one-line card, used for new rows and when the edit toggle shrinks a card back.
    ''' </summary>
    Dim TextHeight As Integer = 20
    ''' <summary>
    ''' Height a card takes when the edit toggle opens it with scroll bars.
    ''' </summary>
    Dim EditSize_Height As Integer = 200
    ''' <summary>
    ''' Width kept free on the right of every text box so the panel's scroll bar does not cover it.
    ''' </summary>
    Dim Scrollbar_RightMergin As Integer = 37
    Dim WindowBackColor As Color = Color.DarkKhaki
    ''' <summary>
    ''' SingleCardColor also marks state: ChangeDispLevel and DeleteCard compare a sign's BackColor
    ''' with it to tell an open card from a collapsed one, so it and MultiCardColor must differ.
    ''' </summary>
    Dim SingleCardColor As Color = Color.Silver
    Dim MultiCardColor As Color = Color.Tomato
    Dim TextFocusColor As Color = Color.Wheat
    Dim TextBackColor As Color = Color.White
    Dim TextCheckColor As Color = Color.LightYellow
    Dim MarkingColor As Color = Color.Red
    ''' <summary>
    ''' Deepest and shallowest levels that indenting allows. MaxLevel also sizes the counter array
    ''' in PrefixReCount and means show all for Ctrl+0.
    ''' </summary>
    Dim MaxLevel As Integer = 15
    Dim MinLevel As Integer = 1
    Dim SignBorderStyle As System.Windows.Forms.BorderStyle = System.Windows.Forms.BorderStyle.None
    Dim TextBox_BodyFont, TextBox_CaptionFont As System.Drawing.Font
    ''' <summary>
    ''' Height factors for enlarging and shrinking a card. CInt rounds the result, so 20 becomes 26
    ''' or 16.
    ''' </summary>
    Dim ExtendRate As Single = 1.3
    Dim MinimizeRate As Single = 0.8
#End Region
#Region "　ショートカットキーを示す変数　"
    ''' <summary>
    ''' Ctrl plus a letter reaches KeyPress as the control character whose code is the letter's
    ''' place in the alphabet, so a is 1 and z is 26.
    ''' </summary>
    Dim Ctrl_a As Short = 1     'Add Card
    Dim Ctrl_d As Short = 4     'Delete Card
    Dim Ctrl_e As Short = 5     'Edit Text Cave
    Dim Ctrl_i As Short = 9     'Insert Card
    Dim Ctrl_l As Short = 12    'Large
    Dim Ctrl_m As Short = 13    'Mini
    Dim Ctrl_q As Short = 17    'Exit
    Dim Ctrl_r As Short = 18    'Read Text File
    Dim Ctrl_s As Short = 19    'Separate Card
    Dim Ctrl_t As Short = 20    'Toggle Prefix
    Dim Ctrl_u As Short = 21    'Undo
    Dim Ctrl_y As Short = 25    'Cancel Delete
    Dim Ctrl_z As Short = 26    'Extent

    ''' <summary>
    ''' Control codes the KeyPress dispatcher matches for each command. LoadInitFile may replace
    ''' them with configured keys, accepting only codes 1 to Ctrl_z.
    ''' </summary>
    Dim Edit_func As Short = Ctrl_e
    Dim Insert_func As Short = Ctrl_i
    Dim Delete_func As Short = Ctrl_d
    Dim eXtent_func As Short = Ctrl_z
    Dim Separate_func As Short = Ctrl_s
    Dim End_func As Short = Ctrl_q
    Dim CancelDel_func As Short = Ctrl_y
    Dim Undo_func As Short = Ctrl_u
    Dim Add_func As Short = Ctrl_a
    Dim Large_func As Short = Ctrl_l
    Dim Mini_func As Short = Ctrl_m
    Dim ReadText_func As Short = Ctrl_r
    Dim PrefixMode_func As Short = Ctrl_t
#End Region
#Region "　カスタマイズ可能なショートカットキー定義　"
    ''' <summary>
    ''' Letters that go with the commands. LoadInitFile and InitialLoad set each one to the last
    ''' character of the configured key whenever they change its code.
    ''' </summary>
    Dim Edit_char As Char = "e"c
    Dim Insert_char As Char = "i"c
    Dim Delete_char As Char = "d"c
    Dim eXtent_char As Char = "z"c
    Dim Separate_char As Char = "s"c
    Dim End_char As Char = "q"c
    Dim CancelDel_char As Char = "y"c
    Dim Large_char As Char = "l"c
    Dim Mini_char As Char = "m"c
    Dim Undo_char As Char = "u"c
    Dim Add_char As Char = "a"c
    Dim ReadText_char As Char = "r"c
    Dim PrefixMode_char As Char = "t"c
#End Region
#End Region

    ''' <summary>
    ''' Entry point. WinForms needs the single-threaded apartment for its dialogs.
    ''' </summary>
    <STAThread()> Public Shared Sub Main()
        Application.Run(New HiEditor)
    End Sub

    ''' <summary>
    ''' Settings load before the panel colour is set, so a configured WindowBackColor takes effect.
    ''' RegCheck must run before the save menus are judged.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        InitializeComponent()
        ' No outline is open yet, so the key and resize handlers stay idle until a file is opened
        ' or created.
        CtrlOn = False : ShiftOn = False : EditOn = False : DrawOn = False
        MaxCounter = 0
        LastDeleteCardNo = 0
        PrefixMode = "Level"
        LoadInitFile()
        RegCheck()
        ' Without registration every save command is disabled; MenuItemRegist_Click turns them
        ' back on.
        If RunMode = False Then
            MenuItemFileSave.Enabled = False
            MenuNewFileSave.Enabled = False
            MenuItemWrite.Enabled = False
        End If
        ' Both sign backgrounds come from the program folder. Image.FromFile throws if either file
        ' is missing, and that exception leaves the constructor.
        MyImage = CType(System.Drawing.Image.FromFile(IO.Path.Combine(Application.StartupPath, "bar.jpg")), Bitmap)
        MyImage1 = CType(System.Drawing.Image.FromFile(IO.Path.Combine(Application.StartupPath, "bar1.jpg")), Bitmap)
        Me.TextArea.BackColor = WindowBackColor
    End Sub

#Region "　ファイル関連のサブルーチン　"
#Region "　ファイル選択サブルーチン　"
    ''' <summary>
    ''' Reads the file twice. The first pass counts lines starting with a dot, to size the arrays
    ''' and to reject files without cards; the second fills Cards and then replaces the outline on
    ''' screen.
    ''' </summary>
    Private Sub MenuItemFileOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemFileOpen.Click
        'ファイル選択ダイアログを表示する
        'ファイルが選択された場合は読み込む
        'メモ.txtのような行頭に.ではじまる行がカードとなる
        'カードのみのテキスト・ファイルのこと
        Dim retVal As DialogResult
        Me.OpenFileDialogText.Filter = "HiEditファイル|*.hed|テキストファイル|*.txt"
        retVal = Me.OpenFileDialogText.ShowDialog
        ' The open outline keeps its name, count and cards until the chosen file is accepted.
        Dim OpenFileName As String = Me.OpenFileDialogText.FileName
        Dim CardCount As Long
        ' In VB a string compared with Nothing by = is also equal when it is empty, so a dialog
        ' closed without a name is caught here as well.
        If OpenFileName = Nothing Or retVal = DialogResult.Cancel Then
            MessageBox.Show("ファイルを開く処理を中断しました。", "注意")
            Exit Sub
        End If

        '選択されたファイルが編集可能なアウトラインファイルであるか検証する
        Try
            ' The first pass only counts. A line with several leading dots still counts once,
            ' since only its first character is tested.
            CardCount = 0
            fr = New IO.StreamReader(OpenFileName, System.Text.Encoding.Default)
            FileString = fr.ReadLine
            Do Until FileString Is Nothing
                If FileString.Length >= 1 Then
                    If FileString.Substring(0, 1) = "." Then CardCount += 1
                End If
                FileString = fr.ReadLine
            Loop
        Catch ex As Exception
            MessageBox.Show("予期しないエラーが発生しました。詳細＝" & ex.ToString)
            Exit Sub
        Finally
            ' The reader is closed whether counting succeeded or failed.
            If Not fr Is Nothing Then fr.Close()
            fr = Nothing
        End Try

        ' A file with no dot line cannot be edited, and the current outline is left as it was.
        If CardCount = 0 Then
            MessageBox.Show(OpenFileName & "はカードファイルではありません。編集できません。", "エラー", MessageBoxButtons.OK)
            Exit Sub
        End If

        Try
            fr = New IO.StreamReader(OpenFileName, System.Text.Encoding.Default)
            FileString = fr.ReadLine
            Dim CardIndex As Long = 0
            ' An empty first line stops the load. Otherwise the first line always becomes card 0
            ' at level 1, with its first character dropped.
            If FileString <> Nothing Then
                MaxCounter = CardCount
                Cards = Nothing
                ' The arrays are sized to the counted cards, and Cards = Nothing on the line
                ' before discards the old data.
                ReDim Cards(CInt(MaxCounter - 1))
                Cards(CardIndex).ParaText = New System.Text.StringBuilder
                Cards(CardIndex).ParaText.Append(FileString.Substring(1))
                Cards(CardIndex).SEQ = 1
                Cards(CardIndex).Level = 1
                Cards(CardIndex).Display = True
                Cards(CardIndex).Enabled = True
                FileString = fr.ReadLine
                Do Until FileString Is Nothing
                    If FileString.Length >= 1 Then
                        ' A dot line starts the next card; every other line, empty ones included,
                        ' belongs to the card being built.
                        If FileString.Substring(0, 1) = "." Then
                            'カードのスタートである 今までのカードの書き込み処理とカード設定をする
                            CardIndex = CardIndex + 1
                            Cards(CardIndex).ParaText = New System.Text.StringBuilder
                            Cards(CardIndex).SEQ = CardIndex + 1
                            ' GetLevel counts the leading dots and Substring drops exactly that
                            ' many, so ..Plan gives level 2 with the text Plan.
                            Cards(CardIndex).Level = GetLevel(FileString)
                            Cards(CardIndex).Display = True
                            Cards(CardIndex).Enabled = True
                            Cards(CardIndex).ParaText.Append(FileString.Substring(Cards(CardIndex).Level))
                        Else
                            ' Continuation lines are joined with CRLF, so the text box shows the
                            ' card's lines as they were in the file.
                            Cards(CardIndex).ParaText.Append(ControlChars.CrLf & FileString)
                        End If
                    Else
                        ' An empty line keeps a blank line inside the card.
                        Cards(CardIndex).ParaText.Append(ControlChars.CrLf)
                    End If
                    FileString = fr.ReadLine
                Loop
                ' The outline open until now is replaced, as in 閉じる.
                DisposeCardControls()
                LastDeleteCardNo = 0
                ' The new name and the window title are set only after parsing has succeeded.
                strFileName = OpenFileName
                Me.Text = "HiEditor 【" & strFileName & "】"
                ' Builds the text boxes and signs for the cards just read.
                Make_TextCards(CInt(MaxCounter), Cards)
            Else
                MessageBox.Show("最初の行が空行です。カードファイルではありません。処理を中止します。", "エラー", MessageBoxButtons.OK)
                Exit Sub
            End If


        Catch ex As Exception
            MessageBox.Show("ERROR=" & ex.ToString)
            Exit Sub
        Finally
            If Not fr Is Nothing Then fr.Close()
        End Try

    End Sub
#End Region

#Region "　終了サブルーチン　"
    Private Sub MenuItemEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                         Handles MenuItemEnd.Click
        ' Close raises HiEditor_Closing, which may offer to save first.
        If MessageBox.Show("終了しても良いですか？", "確認", MessageBoxButtons.OKCancel) = DialogResult.OK Then
            Me.Close()
        End If
    End Sub
#End Region

#Region "　ヘルプ用サブルーチン　"
    Private Sub MenuItemContents_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemContents.Click
        '=====================================================================      
        ' プログラムの説明はMSDNの"Process クラス"の説明を参照してください  
        ' 本プログラムでは[ファイルを開く]という機能を実装しています        
        '=====================================================================      
        Dim pProcess As System.Diagnostics.Process

        Dim EXE_NOT_FOUND As Integer = 2 'アプリケーションの実行中にエラーが発生しました

        Dim EXE_NOACCESS As Integer = 5 '[アプリケーションへのアクセスが拒否されました]

        ' インスタンスを生成する
        pProcess = New System.Diagnostics.Process
        Try
            Dim strPath As String
            ' The manual is looked up in the program folder and opened by the shell through the
            ' file's association, not run as a program.
            strPath = Application.StartupPath

            ' 拡張子関連付け のファイルを開く
            pProcess.StartInfo.FileName = strPath & "\Manual.htm"

            ' ファイルを開く動作を指定する
            pProcess.StartInfo.Verb = "Open"

            'コマンドプロンプトからではなく直接実行
            pProcess.StartInfo.CreateNoWindow = True

            ' アプリケーションを起動する
            pProcess.Start()

        Catch Win32Ex As System.ComponentModel.Win32Exception

            ' Win32 error 2 is file not found and 5 is access denied. Both are shown to the user,
            ' and other exception types are not caught here.
            If Win32Ex.NativeErrorCode = EXE_NOT_FOUND Then

                MessageBox.Show(Win32Ex.Message + ". Check the path.")

            ElseIf Win32Ex.NativeErrorCode = EXE_NOACCESS Then

                MessageBox.Show(Win32Ex.Message + ". You do not have permission to print this file.")

            End If
        End Try

    End Sub
#End Region
#End Region

#Region "　カードの設定に関連するサブルーチン　"
    ''' <summary>
    ''' Uses its own name as the loop variable, so it returns the index of the first character that
    ''' is not a dot, which is the number of leading dots. ..a gives 2; three dots alone give 3,
    ''' because the loop runs past the end; an empty string gives 0.
    ''' </summary>
    Private Function GetLevel(ByVal strBuffer As String) As Integer
        For GetLevel = 0 To strBuffer.Length - 1
            If strBuffer.Substring(GetLevel, 1) <> "." Then Exit For
        Next
    End Function

#Region "　カードを設定する　"
    ''' <summary>
    ''' Builds one multiline text box and one sign label per card and stacks them from top to bottom
    ''' by height; the parameters shadow the fields of the same names. Layout is suspended while the
    ''' controls are made, and each control is named after its index so the handlers can find the
    ''' card again.
    ''' </summary>
    Private Sub Make_TextCards(ByVal MaxCounter As Integer, ByVal Cards() As sCard)
        ReDim TextCards(MaxCounter - 1)
        ReDim Sign(MaxCounter - 1)
        DrawOn = True
        Me.SuspendLayout()
        Dim i As Integer
        Dim topMergin As Long
        ' Starts one row above the panel so the first card lands at Y = 0; with rows of 20, the
        ' cards sit at 0, 20 and 40.
        topMergin = -Me.TextHeight
        ' LevelSeq must be filled before the loop in case the signs are labelled in Count mode.
        PrefixReCount()
        For i = 0 To MaxCounter - 1
            TextCards(i) = New TextBox
            Sign(i) = New Label
            TextCards(i).Name = i.ToString
            TextCards(i).BorderStyle = BorderStyle.FixedSingle
            TextCards(i).Text = Cards(i).ParaText.ToString
            ' The width shrinks by one indent step for each level below 1: a 600-pixel panel gives
            ' 563 at level 1 and 543 at level 2.
            TextCards(i).Size = New System.Drawing.Size(Me.TextArea.Width - Scrollbar_RightMergin - (Cards(i).Level - 1) * SpaceLength, Me.TextHeight)
            TextCards(i).Location = New System.Drawing.Point(Me.SpaceLength * Cards(i).Level, CInt(topMergin + Me.TextHeight))

            TextCards(i).ScrollBars = ScrollBars.None
            TextCards(i).Enabled = True
            TextCards(i).Multiline = True
            TextCards(i).Font = TextBox_BodyFont
            TextCards(i).AcceptsTab = True

            Sign(i).Name = "S" & i.ToString
            ' The sign spans from the left edge to where the indented text box begins.
            Sign(i).Size = New System.Drawing.Size(Cards(i).Level * SpaceLength, Me.TextHeight)
            Sign(i).Location = New System.Drawing.Point(0, CInt(topMergin + Me.TextHeight))
            Sign(i).BackColor = SingleCardColor
            Sign(i).BackgroundImage = MyImage
            Sign(i).BorderStyle = Me.SignBorderStyle
            Sign(i).TextAlign = ContentAlignment.MiddleRight
            If PrefixMode = "Level" Then
                Sign(i).Text = CStr(Cards(i).Level)
            Else
                Sign(i).Text = Cards(i).LevelSeq
                Sign(i).ForeColor = Color.Red
            End If
            ' The focus handlers reset the caret to the start of the card.
            AddHandler TextCards(i).GotFocus, AddressOf TextCards_GotFocus
            AddHandler TextCards(i).LostFocus, AddressOf TextCards_LostFocus

            ' Click and double-click both toggle the card's children.
            AddHandler Sign(i).Click, AddressOf Sign_Click
            AddHandler Sign(i).DoubleClick, AddressOf Sign_Click

            topMergin = topMergin + TextCards(i).Size.Height
        Next
        '文字入力エリアの設定が終わったら、追加する
        Me.TextArea.Controls.AddRange(TextCards)
        'サインエリアの設定が終わったら、追加する
        Me.TextArea.Controls.AddRange(Sign)
        Me.ResumeLayout(False)
        ' Focus goes to the first card, and EditOn then lets the key handlers act.
        TextCards(0).Focus()
        EditOn = True
        DrawOn = False
    End Sub
#End Region

    ''' <summary>
    ''' The sign's name is S followed by its index, so dropping the first character gives the card
    ''' to open or close.
    ''' </summary>
    Private Sub Sign_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ChangeDispLevel(CInt(CType(sender, Label).Name.Substring(1)))
    End Sub
    Private Sub Sign_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub
#End Region

    ''' <summary>
    ''' Dispatches Ctrl commands. The KeyDown before it set CtrlOn, and the control character in
    ''' KeyChar picks the command. The current card is the active control, whose name is its index.
    ''' </summary>
    Private Sub HiEditor_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        Dim n As Integer
        Dim i As Integer

        If CtrlOn = True Then
            '＊＊＊ コントロールキーが押されていると同時にKeyDown処理を行う ＊＊＊
            i = CInt(Me.ActiveControl.Name)
            Select Case e.KeyChar()
                ' Toggles the edit size. A card lower than EditSize_Height grows to it with scroll
                ' bars, and any other card shrinks to TextHeight; the sign follows, and the cards
                ' below are restacked.
                Case ChrW(Edit_func)                '編集エリアのサイズを増やす
                    If Me.TextCards(i).Height() < Me.EditSize_Height Then
                        Me.TextCards(i).Height = Me.EditSize_Height
                        Me.TextCards(i).ScrollBars = ScrollBars.Both
                        Me.TextCards(i).Select(0, 0)
                        Me.Sign(i).Height = Me.EditSize_Height
                    Else
                        Me.TextCards(i).Height = Me.TextHeight
                        Me.TextCards(i).ScrollBars = ScrollBars.None
                        Me.TextCards(i).Select(0, 0)
                        Me.Sign(i).Height = Me.TextHeight
                    End If
                    RedrawOutlines(i)
                    e.Handled = True

                Case ChrW(Delete_func)              'カードを削除する
                    If MessageBox.Show("削除しても良いですか", "削除確認", MessageBoxButtons.OKCancel) = DialogResult.OK Then
                        DeleteCard(i)
                    End If
                    e.Handled = True

                ' Inserts an empty card after the current one, at the same level.
                Case ChrW(Insert_func)             'カードを挿入する
                    AddCard(i)
                    e.Handled = True

                ' Opens or collapses the current card's children, as a sign click does.
                Case ChrW(eXtent_func)            '表示レベルの開閉
                    ChangeDispLevel(i)
                    e.Handled = True

                Case ChrW(Separate_func)        'カードの分離
                    SeparateCard(i)
                    e.Handled = True

                Case ChrW(End_func)               '終了
                    MenuItemEnd_Click(sender, e)
                    e.Handled = True

                ' Restores the most recently deleted card, going one step back along the delete
                ' chain with each press.
                Case ChrW(CancelDel_func)            '削除を取り消す
                    CancelDeleteCard()
                    e.Handled = True

                ' This is the text box's own undo, not an undo of card operations.
                Case ChrW(Undo_func)            '一つ前の状態に戻す
                    Me.TextCards(i).Undo()
                    e.Handled = True

                ' Joins the next live card into this one, skipping deleted cards. With card 3
                ' deleted and i = 2, card 4's text is appended after a CRLF and card 4 is deleted.
                ' When no live card follows, n ends at MaxCounter and nothing changes.
                Case ChrW(Add_func)            'カードをつなげる
                    For n = i + 1 To CInt(MaxCounter - 1)
                        If Cards(n).Enabled Then Exit For
                    Next
                    If n < MaxCounter Then
                        Me.TextCards(i).Text = TextCards(i).Text & ControlChars.CrLf & TextCards(n).Text
                        DeleteCard(n)
                    End If
                    e.Handled = True

                ' Each press grows the card by ExtendRate with CInt rounding: 20 becomes 26, then
                ' 34.
                Case ChrW(Large_func)            'カードのサイズを大きくする
                    Me.TextCards(i).Height = CInt(Me.TextCards(i).Height * ExtendRate)
                    RedrawSingleline(i)
                    RedrawOutlines(i)
                    e.Handled = True

                ' Shrinks only while the card is taller than 10: 20, 16, 13, 10, and then no
                ' further.
                Case ChrW(Mini_func)            'カードのサイズを小さくする
                    If Me.TextCards(i).Height > 10 Then
                        Me.TextCards(i).Height = CInt(Me.TextCards(i).Height * MinimizeRate)
                        RedrawSingleline(i)
                        RedrawOutlines(i)
                    End If
                    e.Handled = True

                Case ChrW(ReadText_func)            'テキストファイルを読み込む
                    ReadTextIntoCard(i)
                    e.Handled = True

                ' Switches the sign labels between level numbers and dotted counters. The counters
                ' are rebuilt first, and RedrawOutlines relabels the cards after card 0.
                Case ChrW(PrefixMode_func)
                    If PrefixMode = "Level" Then
                        PrefixMode = "Count"
                    Else
                        PrefixMode = "Level"
                    End If
                    PrefixReCount()
                    RedrawOutlines(0)

            End Select
            ' Cleared after every Ctrl key press, so each command needs its own KeyDown.
            CtrlOn = False
        ElseIf AltOn = True Then
            ' Alt presses only clear the flag here; the Alt actions run in KeyDown.
            i = CInt(Me.ActiveControl.Name)
            AltOn = False
        End If

    End Sub

    ''' <summary>
    ''' Handles Ctrl+arrow moves and indents, Ctrl+digit level views and Alt+arrow focus moves. Keys
    ''' are ignored until an outline is loaded.
    ''' </summary>
    Private Sub HiEditor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If EditOn = False Then Exit Sub

        'コントロールキーが押された場合の処理
        Dim i As Long = CLng(Me.ActiveControl.Name)
        Dim n As Long
        If e.Control = True Then
            ' Tells the KeyPress that follows that Ctrl was down.
            CtrlOn = True
            Select Case e.KeyCode
                ' Moves card i, together with the hidden cards right after it, above the previous
                ' visible card, NextCard.
                Case KeyArrowUp                                 'カードを上に移動する
                    ' Card 0 cannot move up.
                    If i > 0 Then
                        Dim NextCard As Long = GetNextCardIndex(CInt(i), Direct.Up)
                        Dim LastCard As Long = GetLastCardIndex(CInt(i))
                        ' The moved block will start where the card it jumps over started.
                        Dim Y As Integer = Sign(CInt(NextCard)).Location.Y
                        Dim Index As Long = NextCard
                        Dim NextCard1, NextCard2 As sCard
                        Dim NextSign, NextSign1 As Label
                        Dim NextTextCards, NextTextCards1 As TextBox

                        'リオーダリング
                        ' SEQ is the 1-based target slot. The moved block i..LastCard gets slots
                        ' from NextCard onward, and the cards it jumps over (NextCard..i-1) follow
                        ' right after it.
                        For n = i To LastCard
                            ' Example: NextCard is 2 and i is 3, with hidden child 4, so LastCard
                            ' is 4. Cards 3 and 4 get SEQ 3 and 4, which are slots 2 and 3, and
                            ' then card 2 gets SEQ 5, which is slot 4.
                            Index += 1
                            Cards(CInt(n)).SEQ = Index
                        Next
                        For n = NextCard To i - 1
                            Index += 1
                            Cards(CInt(n)).SEQ = Index
                        Next
                        RenumberDeleteChain()

                        ' Follows the chain of SEQ targets from slot NextCard. Each card is
                        ' written into slot SEQ - 1 with its controls renamed to that slot, and
                        ' the card it displaces is carried to its own target next. This stops once
                        ' slot NextCard holds the card whose SEQ is NextCard + 1.
                        NextCard2 = Cards(CInt(NextCard))
                        NextTextCards = TextCards(CInt(NextCard))
                        NextSign = Sign(CInt(NextCard))
                        Do
                            NextCard1 = NextCard2
                            NextTextCards1 = NextTextCards
                            NextSign1 = NextSign
                            NextCard2 = Cards(CInt(NextCard1.SEQ - 1))
                            NextTextCards = TextCards(CInt(NextCard1.SEQ - 1))
                            NextSign = Sign(CInt(NextCard1.SEQ - 1))

                            TextCards(CInt(NextCard1.SEQ - 1)) = NextTextCards1
                            TextCards(CInt(NextCard1.SEQ - 1)).Name = (NextCard1.SEQ - 1).ToString

                            Sign(CInt(NextCard1.SEQ - 1)) = NextSign1
                            Sign(CInt(NextCard1.SEQ - 1)).Name = "S" + (NextCard1.SEQ - 1).ToString
                            Cards(CInt(NextCard1.SEQ - 1)) = NextCard1
                        Loop Until Cards(CInt(NextCard)).SEQ = NextCard + 1
                        ' Places the moved card at Y and the jumped card right below it; the
                        ' jumped card is now in slot LastCard + 1 - (i - NextCard), which is slot
                        ' 4 with the numbers above.
                        RedrawChangelines(CInt(NextCard), CInt(LastCard + 1 - (i - NextCard)), Y)
                        ' Slot NextCard now holds the moved card, so focus stays with it.
                        Me.TextCards(CInt(NextCard)).Focus()
                    End If
                    e.Handled = True

                Case KeyArrowDown                               'カードを下に移動する
                    ' Needs a displayed card below; GetNextCardIndex gives 0 when there is none.
                    Dim NextCard As Long = GetNextCardIndex(CInt(i), Direct.Down)
                    ' Card i must not be in the last slot, and a visible card must follow it.
                    If i >= 0 And i < MaxCounter - 1 AndAlso NextCard > i Then
                        ' LastCard ends the hidden run after the card being jumped over, so that
                        ' card's collapsed children travel with it.
                        Dim LastCard As Long = GetLastCardIndex(CInt(NextCard))
                        ' The block that moves up starts where card i started.
                        Dim Y As Integer = Sign(CInt(i)).Location.Y
                        Dim Index As Long = i
                        Dim NextCard1, NextCard2 As sCard
                        Dim NextSign, NextSign1 As Label
                        Dim NextTextCards, NextTextCards1 As TextBox

                        'リオーダリング
                        ' Mirror of the Up case. The next visible card and its hidden followers
                        ' (NextCard..LastCard) take slots from i onward, and card i's block
                        ' follows them. Afterwards slot NextCard holds the card that was at i, so
                        ' focus follows the moved card.
                        For n = NextCard To LastCard
                            Index += 1
                            Cards(CInt(n)).SEQ = Index
                        Next
                        For n = i To NextCard - 1
                            Index += 1
                            Cards(CInt(n)).SEQ = Index
                        Next
                        RenumberDeleteChain()

                        NextCard2 = Cards(CInt(i))
                        NextTextCards = TextCards(CInt(i))
                        NextSign = Sign(CInt(i))
                        Do
                            NextCard1 = NextCard2
                            NextTextCards1 = NextTextCards
                            NextSign1 = NextSign
                            NextCard2 = Cards(CInt(NextCard1.SEQ - 1))
                            NextTextCards = TextCards(CInt(NextCard1.SEQ - 1))
                            NextSign = Sign(CInt(NextCard1.SEQ - 1))

                            TextCards(CInt(NextCard1.SEQ - 1)) = NextTextCards1
                            TextCards(CInt(NextCard1.SEQ - 1)).Name = (NextCard1.SEQ - 1).ToString

                            Sign(CInt(NextCard1.SEQ - 1)) = NextSign1
                            Sign(CInt(NextCard1.SEQ - 1)).Name = "S" + (NextCard1.SEQ - 1).ToString
                            Cards(CInt(NextCard1.SEQ - 1)) = NextCard1
                        Loop Until Cards(CInt(i)).SEQ = i + 1
                        ' Example without hidden children: with i = 1 and NextCard = 2, the old
                        ' card 1 ends in slot 2, placed right below slot 1, which starts at Y.
                        RedrawChangelines(CInt(i), CInt(LastCard + 1 - (NextCard - i)), Y)
                        Me.TextCards(CInt(NextCard)).Focus()
                    End If
                    e.Handled = True

                Case KeyArrowLeft                                'カードを浅くする
                    ' The hidden cards directly after this one (its collapsed children) shift with
                    ' it, up to the first displayed card. Deleted cards, which also have Display
                    ' False, keep their level, so a restored card comes back as it was.
                    If Cards(CInt(i)).Level > Me.MinLevel Then
                        Cards(CInt(i)).Level -= 1
                        For n = i + 1 To MaxCounter - 1
                            If Cards(CInt(n)).Display = False And Cards(CInt(n)).Enabled Then
                                Cards(CInt(n)).Level -= 1
                                ' Here the sign shows the plain level, even in Count mode, until
                                ' the next full redraw.
                                Sign(CInt(n)).Text = CStr(Cards(CInt(n)).Level)
                            End If
                            If Cards(CInt(n)).Display = True Then Exit For
                        Next
                        ' Only card i is laid out again. The hidden cards whose level changed are
                        ' re-fitted when ChangeDispLevel shows them.
                        RedrawSingleline(CInt(i))
                    End If
                    e.Handled = True

                Case KeyArrowRight                              'カードを深くする
                    ' Same as the Left case in the other direction, with card i bounded by
                    ' MaxLevel.
                    If Cards(CInt(i)).Level < Me.MaxLevel Then
                        Cards(CInt(i)).Level += 1
                        For n = i + 1 To MaxCounter - 1
                            If Cards(CInt(n)).Display = False And Cards(CInt(n)).Enabled Then
                                Cards(CInt(n)).Level += 1
                                Sign(CInt(n)).Text = CStr(Cards(CInt(n)).Level)
                            End If
                            If Cards(CInt(n)).Display = True Then Exit For
                        Next
                        RedrawSingleline(CInt(i))
                    End If
                    e.Handled = True

                ' Ctrl+0 shows every level.
                Case Keys.D0                                    'すべてのレベルを表示する
                    FixLevelDisplay(Me.MaxLevel)
                    e.Handled = True

                ' Keys.D1 to Keys.D9 equal the character codes of the digits, so ChrW gives the
                ' digit and Val gives its number; Keys.D3 shows levels 1 to 3.
                Case Keys.D1 To Keys.D9                       '開閉レベルを固定する
                    FixLevelDisplay(CInt(Val(ChrW(e.KeyCode))))
                    e.Handled = True
            End Select

            'Altキーが押された場合の処理
        ElseIf e.Alt = True Then
            ' Tells the KeyPress that follows that Alt was down.
            AltOn = True
            Select Case e.KeyCode
                Case KeyArrowUp                                 'カーソルが上に移動する
                    If i > 0 Then
                        ' Scans back for the nearest visible card but stops before slot 0. If none
                        ' of the cards 1 to i - 1 is shown, n ends at 0 and focus goes to card 0.
                        For n = i - 1 To 1 Step -1
                            If Cards(CInt(n)).Display = True Then Exit For
                        Next
                        If (i > 0) Then Me.TextCards(CInt(n)).Focus()
                    End If
                Case KeyArrowDown                               'カーソルが下に移動する
                    ' Scans forward for the next visible card. When there is none, n ends at
                    ' MaxCounter and focus stays where it is.
                    For n = i + 1 To MaxCounter - 1
                        If Cards(CInt(n)).Display = True Then Exit For
                    Next
                    If n < MaxCounter Then Me.TextCards(CInt(n)).Focus()
                Case KeyArrowLeft                               'カーソルが左に移動する

                Case KeyArrowRight                              'カーソルが右に移動する

            End Select
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Clears all modifier flags when a key comes up while Ctrl is still reported.
    ''' </summary>
    Private Sub HiEditor_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        If e.Control = True Then
            CtrlOn = False : ShiftOn = False : AltOn = False
        End If
    End Sub

    ''' <summary>
    ''' Puts the caret at the start of the focused card and scrolls to it. The card is found through
    ''' ActiveControl; a control whose name is not a number raises an exception, which is ignored.
    ''' </summary>
    Private Sub TextCards_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Me.TextCards(CInt(Me.ActiveControl.Name)).Select(0, 0)
            Me.TextCards(CInt(Me.ActiveControl.Name)).ScrollToCaret()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Makes the same reset through ActiveControl when a card loses focus; any failure is ignored.
    ''' </summary>
    Private Sub TextCards_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Me.TextCards(CInt(Me.ActiveControl.Name)).Select(0, 0)
            Me.TextCards(CInt(Me.ActiveControl.Name)).ScrollToCaret()
        Catch ex As Exception
        End Try
    End Sub

#Region "　上下キーで上下の子を開閉処理するサブルーチン　"
    ''' <summary>
    ''' Opens or collapses the children of card index, choosing by its sign colour, and then
    ''' restacks the visible cards after it. The children are the enabled cards deeper than index,
    ''' up to the first enabled card at its level or shallower.
    ''' </summary>
    Private Sub ChangeDispLevel(ByVal index As Integer)
        DrawOn = True
        Dim StartFlg As Boolean
        Dim LastFlg As Boolean
        Dim i As Integer = index
        TextCards(i).Focus()
        Dim n As Integer
        If Me.Sign(i).BackColor.Equals(Me.SingleCardColor) Then
            'iの位置にあるカードの子を見えなくする
            Dim layerNo As Integer = Cards(i).Level
            ' The rows after the card are stacked from its bottom edge.
            Dim topLocation As Long = Me.TextCards(i).Location.Y + Me.TextCards(i).Height
            StartFlg = True
            For n = i + 1 To CInt(MaxCounter - 1)
                If Cards(n).Enabled Then
                    ' StartFlg turns False at the first enabled card that is not a child, so the
                    ' deeper cards of later siblings stay visible.
                    If layerNo < Cards(n).Level And StartFlg = True And Cards(n).Enabled Then
                        Cards(n).Display = False
                        Me.TextCards(n).Enabled = False
                        Me.TextCards(n).Visible = False
                        Me.TextCards(n).BackColor = TextBackColor
                        Me.Sign(n).Visible = False
                        Me.Sign(n).Enabled = False
                        ' The sign changes to the collapsed colour only when at least one child
                        ' was hidden, so a card without children stays open.
                        Me.Sign(i).BackColor = Me.MultiCardColor
                        Me.Sign(i).BackgroundImage = MyImage1
                    ElseIf Cards(n).Enabled = True Then
                        If Cards(n).Display = True And Cards(n).Enabled = True Then
                            Me.TextCards(n).Location = New System.Drawing.Point(Me.SpaceLength * Cards(n).Level, CInt(topLocation))
                            Me.Sign(n).Location = New System.Drawing.Point(0, CInt(topLocation))
                            i = i + 1
                            topLocation += Me.TextCards(n).Height
                        End If
                        StartFlg = False
                    End If
                End If
            Next
        Else
            'iの位置にあるカードの子の最下段の子を見えるようにする 'StartFlg=False→True:最上位の子のレベルが現れたとき
            Me.Sign(i).BackColor = Me.SingleCardColor
            ' Opening shows the children again, except those under a child that is itself
            ' collapsed.
            Me.Sign(i).BackgroundImage = MyImage
            Dim layerNo As Integer = Cards(i).Level
            Dim topLocation As Long = Me.TextCards(i).Location.Y + Me.TextCards(i).Height
            StartFlg = False
            LastFlg = False
            ' CollapsedChildLevel is the level of the nearest collapsed child found so far, starting
            ' at MaxLevel when there is none. Cards deeper than that child stay hidden, so opening a
            ' parent keeps its collapsed grandchildren closed. The first card shown that is not
            ' that child resets the limit.
            Dim CollapsedChildLevel As Integer = Me.MaxLevel
            Dim CollapsedChildIndex As Integer
            For n = i + 1 To CInt(MaxCounter - 1)
                If Cards(n).Enabled = True Then
                    ' Example: parent at level 1, child A at level 2 and collapsed, grandchild at
                    ' level 3, child B at level 2 and open. A sets the limit to 2 and is shown,
                    ' keeping its collapsed colour. The grandchild is deeper than 2 and stays
                    ' hidden. B is shown and resets the limit to MaxLevel.
                    If layerNo < Cards(n).Level And StartFlg = False Then
                        'Level1(i)→Level2(n)…Level4(n+3):apeared
                        'CollapsedChildLevelよりカードのレベルが深ければ
                        'すべての子が見えている状態であり、息子は高さだけ変更する
                        'レベルが1段(息子の息子が追加されていない状態)でなければ非表示
                        If Me.Sign(n).BackColor.Equals(Me.MultiCardColor) And _
                                    CollapsedChildLevel > Cards(n).Level Then
                            CollapsedChildLevel = Cards(n).Level
                            CollapsedChildIndex = n
                            LastFlg = True
                        End If
                        If CollapsedChildLevel < Cards(n).Level And LastFlg = True Then
                            'レベルが深すぎるカードは見えない状態にする
                            Cards(n).Display = False
                            Me.TextCards(n).Enabled = False
                            Me.TextCards(n).Visible = False
                            Me.Sign(n).Visible = False
                            Me.Sign(n).Enabled = False
                        Else
                            Cards(n).Display = True

                            Me.TextCards(n).Enabled = True
                            Me.TextCards(n).Visible = True
                            Me.Sign(n).Visible = True
                            Me.Sign(n).Enabled = True

                            Me.TextCards(n).Size = New System.Drawing.Size(Me.TextArea.Width - Scrollbar_RightMergin - (Cards(n).Level - 1) * SpaceLength, Me.TextCards(n).Height)
                            Me.TextCards(n).Location = New System.Drawing.Point(Me.SpaceLength * Cards(n).Level, CInt(topLocation))
                            Me.Sign(n).Size = New System.Drawing.Size(Cards(n).Level * SpaceLength, Me.TextCards(n).Height)
                            Me.Sign(n).Location = New System.Drawing.Point(0, CInt(topLocation))
                            topLocation += Me.TextCards(n).Height
                            If CollapsedChildIndex <> n Then
                                LastFlg = False
                                CollapsedChildLevel = Me.MaxLevel
                            Else
                                ' The collapsed child is shown but keeps its collapsed look.
                                Me.Sign(CollapsedChildIndex).BackColor = Me.MultiCardColor
                                Me.Sign(CollapsedChildIndex).BackgroundImage = MyImage1
                            End If
                        End If
                    Else
                        ' The first card that is not a child ends the opening; from then on,
                        ' visible cards are only restacked.
                        If Cards(n).Display Then
                            Me.TextCards(n).Size = New System.Drawing.Size(Me.TextArea.Width - Scrollbar_RightMergin - (Cards(n).Level - 1) * SpaceLength, Me.TextCards(n).Height)
                            Me.TextCards(n).Location = New System.Drawing.Point(Me.SpaceLength * Cards(n).Level, CInt(topLocation))
                            Me.Sign(n).Location = New System.Drawing.Point(0, CInt(topLocation))
                            i = i + 1
                            topLocation += Me.TextCards(n).Height
                        End If
                        StartFlg = True
                    End If
                End If
            Next
        End If
        DrawOn = False
    End Sub
#End Region

#Region "　開閉処理により全周にわたる枠を再描画するサブルーチン　"
    '開閉処理を行った場合、開閉カード以下の兄弟カード全ての位置を再度設定する
    Private Sub RedrawOutlines(ByVal index As Integer)
        ' Restacks every visible live card after index, fitting its width and X to its level and
        ' relabelling its sign in the current PrefixMode. Card index itself is not moved.
        DrawOn = True
        Dim n As Integer
        Dim topLocation As Long
        ' A deleted card adds no height, so the cards after it start at its old top; deleting the
        ' card at Y 60 moves the next card to 60.
        If Cards(index).Enabled Then
            topLocation = Me.TextCards(index).Location.Y + Me.TextCards(index).Height
        Else
            topLocation = Me.TextCards(index).Location.Y
        End If
        For n = index + 1 To CInt(MaxCounter - 1)
            If Cards(n).Display And Cards(n).Enabled Then
                Me.TextCards(n).Size = New System.Drawing.Size(Me.TextArea.Width - Scrollbar_RightMergin - (Cards(n).Level - 1) * SpaceLength, Me.TextCards(n).Height)
                Me.TextCards(n).Location = New System.Drawing.Point(Me.SpaceLength * Cards(n).Level, CInt(topLocation))
                Me.Sign(n).Location = New System.Drawing.Point(0, CInt(topLocation))
                ' Level mode prints the level in black, and Count mode prints the dotted counter
                ' in wheat.
                If Me.PrefixMode = "Level" Then
                    Sign(n).Text = CStr(Cards(n).Level)
                    Sign(n).ForeColor = Color.Black
                Else
                    Sign(n).Text = Cards(n).LevelSeq
                    Sign(n).ForeColor = Color.Wheat
                End If
                topLocation += Me.TextCards(n).Size.Height
            End If
        Next
        DrawOn = False
    End Sub
#End Region
    ''' <summary>
    ''' Positions only the two cards that a move swapped: index1 at StartLocationY and index2
    ''' directly under it, text box below text box and sign below sign.
    ''' </summary>
    Private Sub RedrawChangelines(ByVal index1 As Integer, ByVal index2 As Integer, ByVal StartLocationY As Integer)
        Try
            DrawOn = True
            '入れ替えを行ったふたつのカードのY軸の位置を設定する。
            If index1 = 0 Then
                Me.TextCards(index1).Location = New Point((Me.SpaceLength * Cards(index1).Level), StartLocationY)
                Me.Sign(index1).Location = New Point(0, StartLocationY)
            Else
                Me.TextCards(index1).Location = New Point((Me.SpaceLength * Cards(index1).Level), StartLocationY)
                Me.Sign(index1).Location = New Point(0, StartLocationY)
            End If
            Me.TextCards(index2).Location = New Point((Me.SpaceLength * Cards(index2).Level), Me.TextCards(index1).Location.Y + Me.TextCards(index1).Height)
            Me.Sign(index2).Location = New Point(0, Me.Sign(index1).Location.Y + Me.Sign(index1).Height)
        Catch ex As Exception
            MessageBox.Show("ERROR=" & ex.ToString)
        Finally
            DrawOn = False
        End Try
    End Sub

#Region "　RedrawSinglelineは置換の手段に過ぎない　"
    ''' <summary>
    ''' Re-fits one visible live card to its level, keeping its height and taking its Y from its
    ''' sign. The sign is labelled with the level number whatever the PrefixMode.
    ''' </summary>
    Private Sub RedrawSingleline(ByVal index As Integer)
        Try
            DrawOn = True
            If Cards(index).Display And Cards(index).Enabled Then
                Me.TextCards(index).Size = New System.Drawing.Size(Me.TextArea.Width - Scrollbar_RightMergin - (Cards(index).Level - 1) * SpaceLength, Me.TextCards(index).Height)
                Me.TextCards(index).Location = New System.Drawing.Point(Me.SpaceLength * Cards(index).Level, Me.Sign(index).Location.Y)
                Me.TextCards(index).Enabled = True
                Me.TextCards(index).Visible = True

                Me.Sign(index).Size = New System.Drawing.Size(Cards(index).Level * SpaceLength, Me.TextCards(index).Height)
                Me.Sign(index).Text = CStr(Cards(index).Level)
                Me.Sign(index).Enabled = True
                Me.Sign(index).Visible = True

            End If
        Catch ex As Exception
            MessageBox.Show("ERROR=" & ex.ToString)
            Exit Sub
        Finally
            DrawOn = False
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Deletes without removing. Cards are hidden, disabled and chained through DeleteSeq, so
    ''' CancelDeleteCard can restore them in reverse order. An open card is deleted alone, and a
    ''' collapsed card takes its hidden children along.
    ''' </summary>
    Private Sub DeleteCard(ByVal index As Integer)
        If Me.Sign(index).BackColor.Equals(Me.SingleCardColor) Then
            'iの位置にあるカードを見えなくする
            Cards(index).Enabled = False
            ' Chain example: deleting slot 2 while LastDeleteCardNo is 0 stores 0 and sets
            ' LastDeleteCardNo to 3. Deleting slot 5 next stores 3 and sets it to 6, so undo
            ' restores slot 5 and then slot 2.
            Cards(index).DeleteSeq = Me.LastDeleteCardNo
            Cards(index).ParaText = New System.Text.StringBuilder
            ' The box text is saved into ParaText before the box is hidden.
            Cards(index).ParaText.Append(Me.TextCards(index).Text)
            Cards(index).Display = False
            Me.TextCards(index).BackColor = TextBackColor
            Me.TextCards(index).Enabled = False
            Me.TextCards(index).Visible = False
            Me.Sign(index).Enabled = False
            Me.Sign(index).Visible = False
            Me.LastDeleteCardNo = index + 1
            ' The cards below move up into the freed row.
            RedrawOutlines(index)
            Exit Sub
        End If
        ' Collapsed card: it and each following card are deleted until the loop reaches a card at
        ' its level or shallower, a visible card, or the end.
        Dim CardLevel As Integer = Cards(index).Level
        Dim CardIndex As Integer = index
        Do
            'iの位置にあるカードの子を見えなくする
            Cards(CardIndex).Enabled = False
            Cards(CardIndex).DeleteSeq = Me.LastDeleteCardNo
            Cards(CardIndex).ParaText = New System.Text.StringBuilder
            Cards(CardIndex).ParaText.Append(Me.TextCards(CardIndex).Text)
            Cards(CardIndex).Display = False
            Me.TextCards(CardIndex).BackColor = TextBackColor
            Me.TextCards(CardIndex).Enabled = False
            Me.TextCards(CardIndex).Visible = False
            Me.Sign(CardIndex).Enabled = False
            Me.Sign(CardIndex).Visible = False
            ' The signs go back to the open look, so a restored card toggles as a leaf.
            Me.Sign(CardIndex).BackColor = Me.SingleCardColor
            Me.Sign(CardIndex).BackgroundImage = MyImage
            Me.LastDeleteCardNo = CardIndex + 1
            ' OrElse tests the end first, so Cards(CardIndex) is never read past the last slot.
            ' Example: a collapsed level-2 card at slot 4, hidden level-3 cards at 5 and 6, and a
            ' level-2 card at 7 means slots 4, 5 and 6 are deleted.
            CardIndex = CardIndex + 1
        Loop Until CardIndex = MaxCounter OrElse CardLevel >= Cards(CardIndex).Level OrElse Me.TextCards(CardIndex).Enabled = True
        RedrawOutlines(index)
    End Sub

#Region "　カードを挿入する　"
    ''' <summary>
    ''' Inserts an empty card after index, at the same level. The arrays grow by one and new
    ''' controls are made only for the new last slot. Every slot from the end down to index + 2
    ''' copies the data and control state of the slot above it, so each existing control keeps its
    ''' name and index.
    ''' </summary>
    Private Sub AddCard(ByVal index As Integer)
        '既存カードの最後に1件追加する

        MaxCounter += 1
        '既存の行を1行づつ繰り下げて代入する
        ReDim Preserve Cards(CInt(MaxCounter - 1))
        ReDim Preserve TextCards(CInt(MaxCounter - 1))
        ReDim Preserve Sign(CInt(MaxCounter - 1))
        ' The new last slot starts empty before the shift fills it.
        Cards(CInt(MaxCounter - 1)) = Nothing
        Dim i As Integer

        TextCards(CInt(MaxCounter - 1)) = New TextBox
        Sign(CInt(MaxCounter - 1)) = New Label
        TextCards(CInt(MaxCounter - 1)).Name = (MaxCounter - 1).ToString
        Sign(CInt(MaxCounter - 1)).Name = "S" & (MaxCounter - 1).ToString
        AddHandler TextCards(CInt(MaxCounter - 1)).GotFocus, AddressOf TextCards_GotFocus
        AddHandler Sign(CInt(MaxCounter - 1)).Click, AddressOf Sign_Click
        AddHandler Sign(CInt(MaxCounter - 1)).DoubleClick, AddressOf Sign_Click

        ' Example: 5 cards grow to 6 and index is 2, so i runs 5 and 4, copying slot 4 to 5 and
        ' slot 3 to 4; slot 3 becomes the new card.
        For i = CInt(MaxCounter - 1) To index + 2 Step -1
            ' SEQ stays the 1-based position of the slot.
            Cards(i).SEQ = i + 1
            Cards(i).Display = Cards(i - 1).Display
            Cards(i).Enabled = Cards(i - 1).Enabled
            Cards(i).Level = Cards(i - 1).Level
            Cards(i).ParaText = New System.Text.StringBuilder
            Cards(i).ParaText.Append(Cards(i - 1).ParaText.ToString)
            Cards(i).DeleteSeq = Cards(i - 1).DeleteSeq
            Sign(i).Size = Sign(i - 1).Size
            Sign(i).BackColor = Sign(i - 1).BackColor
            Sign(i).BackgroundImage = Sign(i - 1).BackgroundImage
            Sign(i).Enabled = Sign(i - 1).Enabled
            Sign(i).Visible = Sign(i - 1).Visible
            Sign(i).BorderStyle = Sign(i - 1).BorderStyle
            Sign(i).TextAlign = ContentAlignment.MiddleRight
            Sign(i).Text = Sign(i - 1).Text
            TextCards(i).Visible = TextCards(i - 1).Visible
            TextCards(i).Enabled = TextCards(i - 1).Enabled
            TextCards(i).Size = TextCards(i - 1).Size
            TextCards(i).ScrollBars = TextCards(i - 1).ScrollBars
            TextCards(i).Text = TextCards(i - 1).Text
            TextCards(i).BackColor = Me.TextBackColor
            TextCards(i).Multiline = True
        Next
        ' The delete chain numbers slots from 1, so a number past index+1 follows its card down.
        For i = 0 To CInt(MaxCounter - 1)
            If Cards(i).DeleteSeq > index + 1 Then Cards(i).DeleteSeq += 1
        Next
        ' The chain head follows the same rule as the DeleteSeq values.
        If Me.LastDeleteCardNo > index + 1 Then Me.LastDeleteCardNo += 1
        ' The new card takes the slot right after index.
        Cards(index + 1).Enabled = True
        Cards(index + 1).Display = True
        Cards(index + 1).ParaText = New System.Text.StringBuilder
        Cards(index + 1).ParaText.Append("")
        Cards(index + 1).Level = Cards(index).Level
        Cards(index + 1).SEQ = index + 2
        TextCards(index + 1).Focus()
        TextCards(index + 1).Visible = True
        TextCards(index + 1).Enabled = True
        ' Its position is not set here; RedrawOutlines(index) at the end places slot index + 1,
        ' and every card after it, below card index.
        TextCards(index + 1).Size = New System.Drawing.Size(Me.TextArea.Width - Scrollbar_RightMergin - Cards(index).Level * SpaceLength, Me.TextCards(index).Height)
        TextCards(index + 1).ScrollBars = TextCards(index).ScrollBars
        TextCards(index + 1).Text = ""
        TextCards(index + 1).BackColor = Me.TextBackColor
        TextCards(index + 1).Multiline = True

        Sign(index + 1).Enabled = True
        Sign(index + 1).Visible = True
        Sign(index + 1).BackColor = Me.SingleCardColor
        Sign(index + 1).BackgroundImage = MyImage
        Sign(index + 1).Size = New System.Drawing.Size(Cards(index).Level * SpaceLength, Me.Sign(index).Height)
        Sign(index + 1).TextAlign = ContentAlignment.MiddleRight
        Sign(index + 1).Text = CStr(Cards(index).Level)
        ' Only the controls made for the new last slot are new; the others are already on the
        ' panel.
        Me.TextArea.Controls.Add(TextCards(CInt(MaxCounter - 1)))
        Me.TextArea.Controls.Add(Sign(CInt(MaxCounter - 1)))
        Me.ResumeLayout(False)
        TextCards(index + 1).Focus()
        RedrawOutlines(index)
    End Sub
#End Region

#Region "　カードを分離する　"
    ''' <summary>
    ''' Splits the card at the caret: the text before it stays, and the text after it moves into a
    ''' new card inserted below. For example, abcdef with the caret after b leaves ab and creates
    ''' cdef.
    ''' </summary>
    Private Sub SeparateCard(ByVal StartIndex As Integer)
        Dim NewString As String
        Dim TextSelection As Integer = Me.TextCards(StartIndex).SelectionStart
        Dim CurrentString As String = Me.TextCards(StartIndex).Text.Substring(0, TextSelection)
        NewString = Me.TextCards(StartIndex).Text.Substring(TextSelection)
        Cards(StartIndex).ParaText = New System.Text.StringBuilder
        Cards(StartIndex).ParaText.Append(CurrentString)
        Me.TextCards(StartIndex).Text = CurrentString
        AddCard(StartIndex)
        ' AddCard starts the new card's ParaText empty, so appending gives exactly the split-off
        ' text.
        Cards(StartIndex + 1).ParaText.Append(NewString)
        Me.TextCards(StartIndex + 1).Text = NewString
    End Sub
#End Region

#Region "　削除を取り消す　"
    ''' <summary>
    ''' Restores the card at the head of the delete chain, with the level and text it kept, and
    ''' makes the card it points to the new head.
    ''' </summary>
    Private Sub CancelDeleteCard()
        If Me.LastDeleteCardNo > 0 Then
            Cards(Me.LastDeleteCardNo - 1).Enabled = True
            Cards(Me.LastDeleteCardNo - 1).Display = True
            Me.TextCards(Me.LastDeleteCardNo - 1).Visible = True
            Me.TextCards(Me.LastDeleteCardNo - 1).Enabled = True
            Me.Sign(Me.LastDeleteCardNo - 1).Visible = True
            Me.Sign(Me.LastDeleteCardNo - 1).Enabled = True
            ' The next head is read before LastDeleteCardNo changes, because the focus call below
            ' still needs the current value.
            Dim LastLastDeleteCardNo As Integer = Cards(Me.LastDeleteCardNo - 1).DeleteSeq
            ' The whole outline is laid out again from card 0 to fit the restored row in.
            RedrawSingleline(0)
            RedrawOutlines(0)
            Me.TextCards(Me.LastDeleteCardNo - 1).Focus()
            Me.LastDeleteCardNo = LastLastDeleteCardNo
        Else
            MessageBox.Show("削除されたカードはありません。", "注意", MessageBoxButtons.OK)
        End If
    End Sub
#End Region

#Region "　サイズ変更により再描画するサブルーチン　"
    ''' <summary>
    ''' Card widths depend on the panel width, so a resize lays the outline out again. DrawOn blocks
    ''' re-entry while a layout is already running.
    ''' </summary>
    Private Sub TextArea_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextArea.Resize
        If EditOn = True And DrawOn = False Then
            DrawOn = True
            RedrawSingleline(0)
            RedrawOutlines(0)
            DrawOn = False
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Takes every card's text box and sign off the panel. Disposing them, not only clearing the
    ''' panel, frees their window handles.
    ''' </summary>
    Private Sub DisposeCardControls()
        ' Disposing a control also removes it from its parent's collection, so the first entry is
        ' taken each time until the panel is empty.
        Do While Me.TextArea.Controls.Count > 0
            Me.TextArea.Controls(0).Dispose()
        Loop
    End Sub

    ''' <summary>
    ''' Discards the outline after confirmation and resets every field the editor relies on, so keys
    ''' are ignored until a file is opened or created.
    ''' </summary>
    Private Sub MenuItemFileClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemFileClose.Click
        If MessageBox.Show("保存しないで閉じても良いですか？", "編集終了確認", MessageBoxButtons.OKCancel) = DialogResult.OK Then
            DisposeCardControls()
            Cards = Nothing
            TextCards = Nothing
            Sign = Nothing
            MaxCounter = 0
            EditOn = False
            strFileName = Nothing
            LastDeleteCardNo = 0
            Me.Text = "HiEditor"
        End If

    End Sub

    ''' <summary>
    ''' Saves in dot format to the current name; a new outline has no name and must go through Save
    ''' As.
    ''' </summary>
    Private Sub MenuItemFileSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemFileSave.Click
        If strFileName = Nothing Then
            MessageBox.Show("新規ファイルです。名前を付けて保存してください。", "注意", MessageBoxButtons.OK)
        Else
            Call CardsWrite(strFileName, FormatStyle.DotText)
            Me.Text = "HiEditor 【" & strFileName & "】"
        End If
    End Sub
    Private Sub MenuNewFileSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuNewFileSave.Click
        Try
            Dim newFileName As String

            ' A name typed without an extension gets .hed.
            Me.SaveFileDialogText.AddExtension = True
            Me.SaveFileDialogText.DefaultExt = ".hed"
            Dim retVal As DialogResult = Me.SaveFileDialogText.ShowDialog()
            newFileName = Me.SaveFileDialogText.FileName
            If newFileName = Nothing Or retVal = DialogResult.Cancel Then
                MessageBox.Show("新しいファイル名が指定されていません。")
                Exit Sub
            End If
            ' The name is stored before writing, which lets HiEditor_Closing tell from it whether
            ' a name was chosen.
            strFileName = newFileName
            CardsWrite(strFileName, FormatStyle.DotText)
            Me.Text = "HiEditor 【" & strFileName & "】"
        Catch ex As Exception
            MessageBox.Show("ERROR=" & ex.ToString)
        End Try
    End Sub
    Private Sub EnvEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnvEdit.Click
        ' Settings are read again after the dialog closes, so changed keys and values are used
        ' from then on.
        Dim env As New EnvEdit
        env.ShowDialog()
        LoadInitFile()
    End Sub

    ''' <summary>
    ''' Starts a new outline with one blank level-1 card, after confirming that unsaved cards may be
    ''' discarded.
    ''' </summary>
    Private Sub MenuItemNewFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemNewFile.Click
        If EditOn = True Then
            If MessageBox.Show("編集中のカードを保存しないで終了しても良いですか？", "確認", MessageBoxButtons.OKCancel) = DialogResult.Cancel Then
                Exit Sub
            End If
        End If
        DisposeCardControls()
        Cards = Nothing
        TextCards = Nothing
        Sign = Nothing
        EditOn = False
        strFileName = Nothing
        LastDeleteCardNo = 0
        ' DrawOn stays True while the card is built, so TextArea_Resize does nothing.
        DrawOn = True
        MaxCounter = 1  'Level1が名前の入っていないカードのブランクカードとなる
        Me.Text = "HiEditor 【新規】"

        Dim CardIndex As Integer = 0
        ReDim Cards(1)
        ReDim TextCards(1)
        ReDim Sign(1)

        Cards(CardIndex).ParaText = New System.Text.StringBuilder
        Cards(CardIndex).ParaText.Append("")
        Cards(CardIndex).SEQ = 1
        Cards(CardIndex).Level = 1
        Cards(CardIndex).Display = True
        Cards(CardIndex).Enabled = True

        TextCards(CardIndex) = New TextBox
        Sign(CardIndex) = New Label
        TextCards(CardIndex).Name = CardIndex.ToString
        TextCards(CardIndex).BorderStyle = BorderStyle.FixedSingle
        TextCards(CardIndex).Text = Cards(CardIndex).ParaText.ToString

        TextCards(CardIndex).Size = New System.Drawing.Size(Me.TextArea.Width - Scrollbar_RightMergin - (Cards(CardIndex).Level - 1) * SpaceLength, Me.TextHeight)
        ' The only card sits at the top of the panel.
        TextCards(CardIndex).Location = New System.Drawing.Point(Me.SpaceLength * Cards(CardIndex).Level, 0)

        TextCards(CardIndex).ScrollBars = ScrollBars.None
        TextCards(CardIndex).Enabled = True
        TextCards(CardIndex).Multiline = True
        TextCards(CardIndex).Font = TextBox_BodyFont

        Sign(CardIndex).Name = "S" & CardIndex.ToString
        Sign(CardIndex).Size = New System.Drawing.Size(Cards(CardIndex).Level * SpaceLength, Me.TextHeight)
        Sign(CardIndex).Location = New System.Drawing.Point(0, 0)
        Sign(CardIndex).BackColor = SingleCardColor
        Sign(CardIndex).BackgroundImage = MyImage
        Sign(CardIndex).BorderStyle = Me.SignBorderStyle
        Sign(CardIndex).TextAlign = ContentAlignment.MiddleRight

        Sign(CardIndex).Text = CStr(Cards(CardIndex).Level)

        AddHandler TextCards(CardIndex).GotFocus, AddressOf TextCards_GotFocus
        AddHandler Sign(CardIndex).Click, AddressOf Sign_Click
        AddHandler Sign(CardIndex).DoubleClick, AddressOf Sign_Click
        '文字入力エリアの設定が終わったら、追加する
        Me.TextArea.Controls.AddRange(TextCards)
        'サインエリアの設定が終わったら、追加する
        Me.TextArea.Controls.AddRange(Sign)
        Me.ResumeLayout(False)
        TextCards(0).Focus()
        EditOn = True
        DrawOn = False
    End Sub

#Region "　選択されたカードの上下にカードがない場合へ対処するサブルーチンの必要性　"
    ''' <summary>
    ''' Returns the nearest card in the given direction that is both displayed and enabled, or 0
    ''' when there is none, since the function value starts at 0. For Down a result of 0 is never
    ''' greater than index, which is how the caller detects it.
    ''' </summary>
    Private Function GetNextCardIndex(ByVal index As Integer, ByVal UpDown As Direct) As Integer
        '次のカードの位置を返す
        'Upの場合：indexに－1を足した最終要素がindexと等しい場合0を返す
        Dim i As Integer = 0
        Dim UpDownStep As Integer
        Dim EndIndex As Integer
        If UpDown = Direct.Up Then
            UpDownStep = -1
            EndIndex = 0
        Else
            UpDownStep = 1
            EndIndex = CInt(MaxCounter - 1)
        End If
        For i = index + UpDownStep To EndIndex Step UpDownStep
            If Cards(i).Display And Cards(i).Enabled Then
                GetNextCardIndex = i
                Exit For
            End If
        Next
    End Function
#End Region

    ''' <summary>
    ''' Returns the last slot of the hidden run right after index: with cards 3 and 4 hidden and
    ''' card 5 shown, index 2 gives 4. Deleted cards have Display False, so they count as part of
    ''' the run.
    ''' </summary>
    Private Function GetLastCardIndex(ByVal index As Integer) As Integer
        '新しいカードの位置を返す
        For GetLastCardIndex = index + 1 To CInt(MaxCounter - 1)
            If Cards(GetLastCardIndex).Display = True Then Exit For
        Next
        ' When the loop finds no displayed card, it leaves the variable at MaxCounter, so the last
        ' slot is returned.
        If GetLastCardIndex > MaxCounter - 1 Then
            GetLastCardIndex = CInt(MaxCounter - 1)
        Else
            GetLastCardIndex = GetLastCardIndex - 1
        End If
    End Function

    ''' <summary>
    ''' The delete chain numbers slots from 1. Once SEQ holds each card's new slot, and before the
    ''' cards are moved, each number is changed to the new slot of the card it names.
    ''' </summary>
    Private Sub RenumberDeleteChain()
        Dim n As Integer
        For n = 0 To CInt(MaxCounter - 1)
            ' Example: a DeleteSeq of 3 names slot 2; if that card's SEQ is now 5, the value
            ' becomes 5.
            If Cards(n).DeleteSeq > 0 Then Cards(n).DeleteSeq = CInt(Cards(Cards(n).DeleteSeq - 1).SEQ)
        Next
        If LastDeleteCardNo > 0 Then LastDeleteCardNo = CInt(Cards(LastDeleteCardNo - 1).SEQ)
    End Sub

    Private Sub MenuItemShortCutKeyHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemShortCutKeyHelp.Click
        ' Shows the shortcut key list as a modal dialog.
        Dim shortcutkeyhelp As New KeyHelp
        shortcutkeyhelp.ShowDialog()
    End Sub

    Private Sub MenuItemVersion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemVersion.Click
        ' Shows the version dialog modally.
        Dim versionInfo As New Version
        versionInfo.ShowDialog()
    End Sub

#Region "　開閉する位置を指定する　"
    ''' <summary>
    ''' Shows every live card at or above Level and hides deeper ones. A shown card's sign is marked
    ''' collapsed when the next slot is deeper than Level, and then the outline is restacked from
    ''' card 0. Deleted cards are skipped.
    ''' </summary>
    Private Sub FixLevelDisplay(ByVal Level As Integer)
        Dim indexCounter As Integer
        Dim indexLevel As Integer

        For indexCounter = 0 To CInt(MaxCounter - 1)
            If Cards(indexCounter).Enabled = True Then
                indexLevel = Cards(indexCounter).Level
                If indexLevel = Level Then
                    'レベルと等しいカード
                    Cards(indexCounter).Display = True
                    Me.TextCards(indexCounter).Visible = True
                    Me.TextCards(indexCounter).Enabled = True
                    Me.Sign(indexCounter).Visible = True
                    Me.Sign(indexCounter).Enabled = True
                    ' Example with Level 2 and levels 1, 2, 3, 2: card 0 is set open because its
                    ' next card is not deeper than 2. Card 1 is marked collapsed, card 2 is
                    ' hidden, and the last card keeps its sign as it was.
                    If indexCounter < MaxCounter - 1 Then
                        If Cards(indexCounter + 1).Level > Cards(indexCounter).Level Then
                            Me.Sign(indexCounter).BackColor = Me.MultiCardColor
                            Me.Sign(indexCounter).BackgroundImage = Me.MyImage1
                        End If
                    End If
                ElseIf indexLevel < Level Then
                    'レベルより少ないカードは常に子が見える状態にする
                    '但し、子が存在しない親カードは判定不可である→常に見える
                    Cards(indexCounter).Display = True
                    Me.TextCards(indexCounter).Visible = True
                    Me.TextCards(indexCounter).Enabled = True
                    Me.Sign(indexCounter).Visible = True
                    Me.Sign(indexCounter).Enabled = True
                    If indexCounter < MaxCounter - 1 Then
                        If Cards(indexCounter + 1).Level > Level Then
                            Me.Sign(indexCounter).BackColor = Me.MultiCardColor
                            Me.Sign(indexCounter).BackgroundImage = Me.MyImage1
                        Else
                            ' A shallower card whose next slot is within the view is set back to
                            ' open.
                            Me.Sign(indexCounter).BackColor = Me.SingleCardColor
                            Me.Sign(indexCounter).BackgroundImage = Me.MyImage
                        End If
                    Else
                        Me.Sign(indexCounter).BackColor = Me.SingleCardColor
                        Me.Sign(indexCounter).BackgroundImage = Me.MyImage
                    End If

                ElseIf indexLevel > Level Then
                    'レベルより深いカードは常に見せない
                    Cards(indexCounter).Display = False
                    Me.TextCards(indexCounter).Visible = False
                    Me.TextCards(indexCounter).Enabled = False
                    Me.Sign(indexCounter).Visible = False
                    Me.Sign(indexCounter).Enabled = False
                End If
            End If
        Next
        RedrawOutlines(0)
    End Sub
#End Region

    Private Sub HiEditor_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Offers to save only while an outline is open and registration allows saving; a No answer
        ' closes without saving.
        If EditOn = True And RunMode = True Then
            If MessageBox.Show("ファイルを保存しますか？", "確認", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                If strFileName = Nothing Then
                    MenuNewFileSave_Click(sender, e)
                    ' Without a name the outline is not saved, so the window stays open.
                    If strFileName = Nothing Then e.Cancel = True
                Else
                    CardsWrite(strFileName, FormatStyle.DotText)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes every live card as one group of lines: the prefix repeated once per level, then the
    ''' text box contents. Dot format keeps the name, while the plain, tab and numbered formats
    ''' append their own extension. The file is overwritten using Encoding.Default.
    ''' </summary>
    Private Sub CardsWrite(ByVal strFileName As String, ByVal FileFormatStyle As FormatStyle)
        '全てのオブジェクトを参照して書込みをする
        'StringBuilderを使用
        Dim i As Integer
        Dim j As Integer
        Dim str As New System.Text.StringBuilder

        ' Saving is refused until RunMode is set.
        If RunMode = False Then
            MessageBox.Show("シリアルNoを登録しないと保存はできません。")
            Exit Sub
        End If

        Dim Prefix As String
        Select Case (FileFormatStyle)
            Case FormatStyle.DotText
                Prefix = "."
            Case FormatStyle.PlainText
                Prefix = ""
                strFileName = strFileName + ".ptxt"
            ' Tab and numbered exports use the same tab prefix and differ only in their extension.
            Case FormatStyle.TabText
                Prefix = ControlChars.Tab
                strFileName = strFileName + ".tab"
            Case FormatStyle.NumText
                Prefix = ControlChars.Tab
                strFileName = strFileName + ".num"
        End Select

        Try
            fw = New IO.StreamWriter(strFileName, False, System.Text.Encoding.Default)
            For i = 0 To CInt(MaxCounter - 1)
                If Cards(i).Enabled Then
                    ' Example: a level-3 card Plan is written as ...Plan in dot format, and as
                    ' Plan after three tabs in tab format.
                    For j = 1 To Cards(i).Level
                        str.Append(Prefix)
                    Next
                    ' Hidden but live cards are written too; only deleted cards are skipped.
                    fw.WriteLine(str.ToString & TextCards(i).Text)
                    ' A fresh builder for each card keeps the prefixes from adding up.
                    str = New System.Text.StringBuilder
                End If
            Next
        Catch ex As Exception
            MessageBox.Show("ERROR=" & ex.ToString)
            Exit Sub
        Finally
            If Not fw Is Nothing Then fw.Close()
            fw = Nothing
        End Try
        ' Reached only when the write finished without an exception.
        MessageBox.Show("＜" & strFileName & "＞ファイルを保存しました。")

    End Sub

    ''' <summary>
    ''' Exports the outline, under the saved name, in a format picked in a dialog.
    ''' </summary>
    Private Sub MenuItemWrite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemWrite.Click
        If EditOn = True And strFileName = Nothing Then
            MessageBox.Show("新規ファイルです。名前を付けて保存してください。", "注意", MessageBoxButtons.OK)
        ElseIf EditOn = True Then
            Dim SelectFormat As New SelectFormat
            SelectFormat.ShowDialog()
            ' The chosen format is read from WriteFormatStyle after the dialog closes; picking dot
            ' format counts as cancelling the export.
            If WriteFormatStyle <> FormatStyle.DotText Then
                ' The name loses its extension, if any, and CardsWrite adds the export extension.
                ' Example: "notes.hed" exported as tab text becomes "notes.tab".
                Me.CardsWrite(IO.Path.ChangeExtension(strFileName, Nothing), WriteFormatStyle)
            Else
                MessageBox.Show("書き出しを中止しました。")
            End If
        Else
            MessageBox.Show("書き出すテキストがありません。")
        End If
    End Sub

    ''' <summary>
    ''' Alternative settings reader. It loads the config file as a DataSet, walks the key and value
    ''' columns of its second table, and applies command keys, colours, heights, indent and font
    ''' before repainting the panel.
    ''' </summary>
    Sub InitialLoad()
        Dim Keyname As New KeyCode
        Dim i As Integer
        Dim KeyCode As Integer
        Dim Key, Value As String
        Dim FontName, FontSize As String

        Dim ConfigData As New System.Data.DataSet
        '変数ConfigDataにFile_Nameファイルの内容を読み込む
        ConfigData.ReadXml(Application.StartupPath & "\HiEditor.exe.config")

        With ConfigData
            For i = 0 To .Tables(1).Rows.Count - 1
                Key = .Tables(1).Rows(i).Item("key").ToString
                Value = .Tables(1).Rows(i).Item("value").ToString
                Select Case Key
                    Case "EditKey"
                        KeyCode = Keyname.GetKeyCode(Value)
                        ' Only the Ctrl+letter codes 1 to 26 are accepted; any other value leaves
                        ' the current key.
                        If KeyCode > 0 And KeyCode <= Ctrl_z Then
                            Me.Edit_func = CShort(KeyCode)
                            ' The letter is the last character of the configured value.
                            Me.Edit_char = CChar(Value.Substring(Value.Length - 1, 1))
                        End If
                    Case "InsertKey"
                        KeyCode = Keyname.GetKeyCode(Value)
                        If KeyCode > 0 And KeyCode <= Ctrl_z Then
                            Me.Insert_func = CShort(KeyCode)
                            Me.Insert_char = CChar(Value.Substring(Value.Length - 1, 1))
                        End If
                    Case "DeleteKey"
                        KeyCode = Keyname.GetKeyCode(Value)
                        If KeyCode > 0 And KeyCode <= Ctrl_z Then
                            Me.Delete_func = CShort(KeyCode)
                            Me.Delete_char = CChar(Value.Substring(Value.Length - 1, 1))
                        End If
                    Case "eXtentKey"
                        KeyCode = Keyname.GetKeyCode(Value)
                        If KeyCode > 0 And KeyCode <= Ctrl_z Then
                            Me.eXtent_func = CShort(KeyCode)
                            Me.eXtent_char = CChar(Value.Substring(Value.Length - 1, 1))
                        End If
                    Case "SeparateKey"
                        KeyCode = Keyname.GetKeyCode(Value)
                        If KeyCode > 0 And KeyCode <= Ctrl_z Then
                            Me.Separate_func = CShort(KeyCode)
                            Me.Separate_char = CChar(Value.Substring(Value.Length - 1, 1))
                        End If
                    Case "CancelKey"
                        KeyCode = Keyname.GetKeyCode(Value)
                        If KeyCode > 0 And KeyCode <= Ctrl_z Then
                            Me.CancelDel_func = CShort(KeyCode)
                            Me.CancelDel_char = CChar(Value.Substring(Value.Length - 1, 1))
                        End If
                    Case "WindowBackColor"
                        If Value <> Nothing Then
                            WindowBackColor = Color.FromName(Value)
                        End If
                    Case "SingleCardColor"
                        If Value <> Nothing Then
                            SingleCardColor = Color.FromName(Value)
                        End If
                    Case "MultiCardColor"
                        If Value <> Nothing Then
                            MultiCardColor = Color.FromName(Value)
                        End If
                    Case "TextFocusColor"
                        If Value <> Nothing Then
                            TextFocusColor = Color.FromName(Value)
                        End If
                    Case "TextBackColor"
                        If Value <> Nothing Then
                            TextBackColor = Color.FromName(Value)
                        End If
                    Case "SingleLineTextHeight"
                        If Value <> Nothing And IsNumeric(Value) Then
                            TextHeight = CInt(Value)
                        End If
                    Case "EditTextHeight"
                        If Value <> Nothing And IsNumeric(Value) Then
                            EditSize_Height = CInt(Value)
                        End If
                    Case "IndentSpace"
                        If Value <> Nothing And IsNumeric(Value) Then
                            SpaceLength = CInt(Value)
                        End If
                    Case "TextFontName"
                        FontName = Value
                    Case "TextFontSize"
                        FontSize = Value
                End Select
            Next
        End With
        ' The font changes only when a name is given and the size is numeric.
        If FontName <> Nothing And IsNumeric(FontSize) Then
            TextBox_BodyFont = New System.Drawing.Font(FontName, CSng(FontSize))
        End If
        Me.TextArea.BackColor = Me.WindowBackColor
    End Sub

#Region "　テキスト・ファイルはクリップボード経由で制御するべき　"
    ''' <summary>
    ''' Appends each line of a chosen text file, followed by CRLF, to card index in both its text
    ''' box and ParaText, and then re-fits the card. The local strFileName and fr shadow the fields,
    ''' so the open outline keeps its name.
    ''' </summary>
    Private Sub ReadTextIntoCard(ByVal index As Integer)
        'ファイル選択ダイアログを表示する
        'ファイルが選択された場合は読み込む
        Me.OpenFileDialogText.Filter = "テキストファイル|*.txt"
        Dim FileString As String
        Dim fr As IO.StreamReader = Nothing
        Dim retVal As DialogResult

        retVal = Me.OpenFileDialogText.ShowDialog

        Dim strFileName As String = Me.OpenFileDialogText.FileName
        If strFileName = Nothing Or retVal = DialogResult.Cancel Then
            MessageBox.Show("テキスト・ファイルの読込み処理を中断しました。", "注意")
            Exit Sub
        End If

        Try
            fr = New IO.StreamReader(strFileName, System.Text.Encoding.Default)
            FileString = fr.ReadLine
            Do Until FileString Is Nothing
                Me.TextCards(index).Text += FileString & ControlChars.CrLf
                Me.Cards(index).ParaText.Append(FileString & ControlChars.CrLf)
                FileString = fr.ReadLine
            Loop
        Catch ex As Exception
            MessageBox.Show("予期しないエラーが発生しました。詳細＝" & ex.ToString)
            Exit Sub
        Finally
            If Not fr Is Nothing Then fr.Close()
            fr = Nothing
            ' The card is re-fitted in Finally, so this also runs after a failed read.
            RedrawSingleline(index)
        End Try

    End Sub
#End Region

    ''' <summary>
    ''' Shows the registration dialog and enables the save menus once RunMode becomes True.
    ''' </summary>
    Private Sub MenuItemRegist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemRegist.Click
        Dim Regist As New Regist
        Regist.ShowDialog()
        If RunMode = True Then
            MenuItemFileSave.Enabled = True
            MenuNewFileSave.Enabled = True
            MenuItemWrite.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Reads command keys, colours, heights, indent and font from the application settings. Each
    ''' value is applied only when it is present and, for keys and sizes, only when it is in range
    ''' or numeric.
    ''' </summary>
    Protected Sub LoadInitFile()
        Dim Keyname As New KeyCode
        Dim KeyCode As Integer
        Dim Value As String

        Value = System.Configuration.ConfigurationSettings.AppSettings("EditKey")
        KeyCode = Keyname.GetKeyCode(Value)
        ' Codes outside 1 to Ctrl_z, meaning outside Ctrl+a to Ctrl+z, are ignored.
        If KeyCode > 0 And KeyCode <= Ctrl_z Then
            Edit_func = CShort(KeyCode)
            Edit_char = CChar(Value.Substring(Value.Length - 1, 1))
        End If

        Value = System.Configuration.ConfigurationSettings.AppSettings("InsertKey")
        KeyCode = Keyname.GetKeyCode(Value)
        If KeyCode > 0 And KeyCode <= Ctrl_z Then
            Insert_func = CShort(KeyCode)
            Insert_char = CChar(Value.Substring(Value.Length - 1, 1))
        End If

        Value = System.Configuration.ConfigurationSettings.AppSettings("DeleteKey")
        KeyCode = Keyname.GetKeyCode(Value)
        If KeyCode > 0 And KeyCode <= Ctrl_z Then
            Delete_func = CShort(KeyCode)
            Delete_char = CChar(Value.Substring(Value.Length - 1, 1))
        End If

        Value = System.Configuration.ConfigurationSettings.AppSettings("eXtentKey")
        KeyCode = Keyname.GetKeyCode(Value)
        If KeyCode > 0 And KeyCode <= Ctrl_z Then
            eXtent_func = CShort(KeyCode)
            eXtent_char = CChar(Value.Substring(Value.Length - 1, 1))
        End If

        Value = System.Configuration.ConfigurationSettings.AppSettings("SeparateKey")
        KeyCode = Keyname.GetKeyCode(Value)
        If KeyCode > 0 And KeyCode <= Ctrl_z Then
            Separate_func = CShort(KeyCode)
            Separate_char = CChar(Value.Substring(Value.Length - 1, 1))
        End If

        Value = System.Configuration.ConfigurationSettings.AppSettings("CancelKey")
        KeyCode = Keyname.GetKeyCode(Value)
        If KeyCode > 0 And KeyCode <= Ctrl_z Then
            CancelDel_func = CShort(KeyCode)
            CancelDel_char = CChar(Value.Substring(Value.Length - 1, 1))
        End If

        Value = System.Configuration.ConfigurationSettings.AppSettings("LargeKey")
        KeyCode = Keyname.GetKeyCode(Value)
        If KeyCode > 0 And KeyCode <= Ctrl_z Then
            Large_func = CShort(KeyCode)
            Large_char = CChar(Value.Substring(Value.Length - 1, 1))
        End If

        Value = System.Configuration.ConfigurationSettings.AppSettings("MiniKey")
        KeyCode = Keyname.GetKeyCode(Value)
        If KeyCode > 0 And KeyCode <= Ctrl_z Then
            Mini_func = CShort(KeyCode)
            Mini_char = CChar(Value.Substring(Value.Length - 1, 1))
        End If

        Value = System.Configuration.ConfigurationSettings.AppSettings("AddKey")
        ' These three keys are first checked for an empty value; in VB a Nothing string also
        ' equals the empty string.
        If Value <> "" Then
            KeyCode = Keyname.GetKeyCode(Value)
            If KeyCode > 0 And KeyCode <= Ctrl_z Then
                Add_func = CShort(KeyCode)
                Add_char = CChar(Value.Substring(Value.Length - 1, 1))
            End If
        End If

        Value = System.Configuration.ConfigurationSettings.AppSettings("ReadTextKey")
        If Value <> "" Then
            KeyCode = Keyname.GetKeyCode(Value)
            If KeyCode > 0 And KeyCode <= Ctrl_z Then
                ReadText_func = CShort(KeyCode)
                ReadText_char = CChar(Value.Substring(Value.Length - 1, 1))
            End If
        End If

        Value = System.Configuration.ConfigurationSettings.AppSettings("PrefixModeKey")
        If Value <> "" Then
            KeyCode = Keyname.GetKeyCode(Value)
            If KeyCode > 0 And KeyCode <= Ctrl_z Then
                PrefixMode_func = CShort(KeyCode)
                PrefixMode_char = CChar(Value.Substring(Value.Length - 1, 1))
            End If
        End If

        Value = System.Configuration.ConfigurationSettings.AppSettings("WindowBackColor")
        If Value <> Nothing Then WindowBackColor = Color.FromName(Value)

        Value = System.Configuration.ConfigurationSettings.AppSettings("SingleCardColor")
        If Value <> Nothing Then SingleCardColor = Color.FromName(Value)

        Value = System.Configuration.ConfigurationSettings.AppSettings("MultiCardColor")
        If Value <> Nothing Then MultiCardColor = Color.FromName(Value)

        Value = System.Configuration.ConfigurationSettings.AppSettings("SingleLineTextHeight")
        If Value <> Nothing And IsNumeric(Value) Then TextHeight = CInt(Value)

        Value = System.Configuration.ConfigurationSettings.AppSettings("EditTextHeight")
        If Value <> Nothing And IsNumeric(Value) Then EditSize_Height = CInt(Value)

        Value = System.Configuration.ConfigurationSettings.AppSettings("IndentSpace")
        If Value <> Nothing And IsNumeric(Value) Then SpaceLength = CInt(Value)

        Value = System.Configuration.ConfigurationSettings.AppSettings("TextFontName")
        Dim FontSize As String = System.Configuration.ConfigurationSettings.AppSettings("TextFontSize")
        ' The body font changes only when both a name and a numeric size are given.
        If Value <> Nothing And IsNumeric(FontSize) Then TextBox_BodyFont = New System.Drawing.Font(Value, CSng(FontSize))

    End Sub
    ''' <summary>
    ''' Sets RunMode. It is True only when the per-user registry key exists and its string value
    ''' passes SerialNo.CheckSerialNo together with this computer's name; the key is opened
    ''' read-only and closed afterwards.
    ''' </summary>
    Private Sub RegCheck()
        '登録情報を使用して登録完了済みであればTrue
        Dim SerialKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\JalvoLor\HiEditor\SNO", False)
        If SerialKey Is Nothing Then
            RunMode = False
        Else
            Dim EncodeSN As New SerialNo
            If EncodeSN.CheckSerialNo(SystemInformation.ComputerName, CStr(SerialKey.GetValue("string"))) Then
                RunMode = True
            Else
                RunMode = False
            End If
        End If
        If SerialKey Is Nothing = False Then
            SerialKey.Close()
        End If
    End Sub

#Region "　空欄を再カウントするサブルーチン　"
    ''' <summary>
    ''' Builds each live card's dotted counter from running counts per level, so levels 1, 2, 2, 1,
    ''' 2 give 1, 1.1, 1.2, 2 and 2.1. Hidden cards are counted; deleted ones are not.
    ''' </summary>
    Private Sub PrefixReCount()
        Const PreFixSeparator As String = "."
        Dim i As Integer

        Dim Level As Integer
        ' LevelCount(k) counts the cards at level k + 1; the extra element lets the reset below
        ' reach index MaxLevel.
        Dim LevelCount(Me.MaxLevel) As Integer
        For Level = 0 To Me.MaxLevel - 1
            LevelCount(Level) = 0
        Next

        Dim LastLevelSeq As Integer = 0
        Dim CurrentLevelSeq As Integer = 0
        Dim strBuffer As String

        Dim strPrefixSeparator As String = PreFixSeparator
        For CurrentLevelSeq = 0 To CInt(MaxCounter - 1)
            If Cards(CurrentLevelSeq).Enabled Then
                ' Going shallower resets the counters of the deeper levels, so a new branch
                ' numbers its children from 1 again.
                If LastLevelSeq > Cards(CurrentLevelSeq).Level Then
                    '前の行のレベルより現在行のレベルの方が浅い
                    '前の行より深いレベルをゼロクリアする
                    For Level = LastLevelSeq To Cards(CurrentLevelSeq).Level Step -1
                        LevelCount(Level) = 0
                    Next
                End If
                LevelCount(Cards(CurrentLevelSeq).Level - 1) = LevelCount(Cards(CurrentLevelSeq).Level - 1) + 1
                strBuffer = ""
                ' No separator goes before the first number.
                strPrefixSeparator = ""
                For i = 0 To Cards(CurrentLevelSeq).Level - 1
                    strBuffer = strBuffer & strPrefixSeparator & LevelCount(i)
                    strPrefixSeparator = PreFixSeparator
                Next


                Cards(CurrentLevelSeq).LevelSeq = strBuffer

                LastLevelSeq = Cards(CurrentLevelSeq).Level
            End If
        Next

    End Sub
#End Region

End Class
