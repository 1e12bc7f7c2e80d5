' One test a job of ../shared/JOBS.md, through the HiEditor form's own menu handlers.
Module JobTests
    ''' <summary>
    ''' 新規 on a fresh window makes one empty level-1 card and adds 【新規】 to the title; cancelling the
    ''' dialog that the second 新規 opens keeps the typed card.
    ''' </summary>
    Public Sub StartAndNewFile()
        Dim f = NewEditor()
        Assert.Equal("HiEditor", f.Text)
        Handle(f, "MenuItemNewFile_Click")
        Assert.Equal("1:", Outline(f))
        Assert.Equal("HiEditor 【新規】", f.Text)
        Card(f, 0).Text = "kept"
        Answer(Cancel)
        Handle(f, "MenuItemNewFile_Click")
        Assert.Equal("1:kept", Outline(f))
    End Sub

    ''' <summary>
    ''' Leading dots set a card's level; a line without one, even an empty one, joins the card above
    ''' after a CRLF, so child's text becomes child, CRLF, more, CRLF, and ".." alone is an empty
    ''' level-2 card.
    ''' </summary>
    Public Sub OpenReadsLevelsAndContinuationLines()
        Dim f = OpenCards(".top", "..child", "more", "", "...deep", "..", ".next")
        Assert.Equal("1:top 2:child" & vbCrLf & "more" & vbCrLf & " 3:deep 2: 1:next", Outline(f))
        Assert.Equal("HiEditor 【" & CStr(Field(f, "strFileName")) & "】", f.Text)
        OpenInto(f, ".x")
        Assert.Equal("1:x", Outline(f))
    End Sub

    ''' <summary>
    ''' Four opens fail: no dot on the first line, an empty first line, a cancelled dialog, and a
    ''' file held with FileShare.None, whose read ends in the catch-all message. None of them
    ''' changes f's name, title, MaxCounter or Cards.
    ''' </summary>
    Public Sub OpenRefusesWhatIsNotACardFile()
        Dim f = OpenCards(".kept")
        Dim kept = {Field(f, "strFileName"), f.Text, Field(f, "MaxCounter"), Field(f, "Cards")}
        OpenInto(f, "no card line", "at all")
        Assert.EndsWith("cards.hedはカードファイルではありません。編集できません。", Shown.Last())
        OpenInto(f, "", ".a")
        Assert.Equal("エラー:最初の行が空行です。カードファイルではありません。処理を中止します。", Shown.Last())
        Answer(Cancel)
        Handle(f, "MenuItemFileOpen_Click")
        Assert.Equal("注意:ファイルを開く処理を中断しました。", Shown.Last())
        Dim locked = CStr(Field(f, "strFileName"))
        Dim g = NewEditor()
        ' The file named in f's strFileName is locked and then read through a second window, g.
        Using New FileStream(locked, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
            CType(Field(g, "OpenFileDialogText"), OpenFileDialog).FileName = locked
            Handle(g, "MenuItemFileOpen_Click")
        End Using
        Assert.StartsWith(":予期しないエラーが発生しました。", Shown.Last())
        Assert.Equal("1:kept", Outline(f))
        Assert.Equal(kept, {Field(f, "strFileName"), f.Text, Field(f, "MaxCounter"), Field(f, "Cards")})
    End Sub

    ''' <summary>
    ''' The first 閉じる is cancelled at its confirmation and keeps the cards; the second is accepted
    ''' by default, empties the outline and resets the title.
    ''' </summary>
    Public Sub CloseClearsTheOutline()
        Dim f = OpenCards(".a", "..b")
        Answer(Cancel)
        Handle(f, "MenuItemFileClose_Click")
        Assert.Equal("1:a 2:b", Outline(f))
        Handle(f, "MenuItemFileClose_Click")
        Assert.Equal("", Outline(f))
        Assert.Equal("HiEditor", f.Text)
        Assert.Equal("編集終了確認:保存しないで閉じても良いですか？", Shown.Last())
    End Sub

    ''' <summary>
    ''' Save is refused until RunMode is set and leaves the file as read; once registered it writes
    ''' each card as its level's dots and its text, in the system default encoding. A removed folder
    ''' surfaces the exception type, and a new file is sent to save-as.
    ''' </summary>
    Public Sub SaveWritesDotForm()
        Dim f = OpenCards(".a", "..b")
        Dim file = CStr(Field(f, "strFileName"))
        Card(f, 1).Text = "b2"
        Handle(f, "MenuItemFileSave_Click")
        Assert.Equal(":シリアルNoを登録しないと保存はできません。", Shown.Last())
        Assert.Equal({".a", "..b"}, IO.File.ReadAllLines(file))
        Register()
        Handle(f, "MenuItemFileSave_Click")
        Assert.Equal({".a", "..b2"}, IO.File.ReadAllLines(file, Text.Encoding.Default))
        Directory.Delete(Path.GetDirectoryName(file), True)
        Handle(f, "MenuItemFileSave_Click")
        Assert.StartsWith(":ERROR=System.IO.DirectoryNotFoundException", Shown.Last())
        Handle(f, "MenuItemNewFile_Click")
        Handle(f, "MenuItemFileSave_Click")
        Assert.Equal("注意:新規ファイルです。名前を付けて保存してください。", Shown.Last())
    End Sub

    ''' <summary>
    ''' Save-as writes to the name left in SaveFileDialogText, which the default Ok accepts, and
    ''' puts that path in the title; a cancelled dialog writes nothing and leaves the earlier file
    ''' as it was.
    ''' </summary>
    Public Sub SaveAsWritesTheChosenFile()
        Dim f = NewEditor()
        Register()
        Handle(f, "MenuItemNewFile_Click")
        Card(f, 0).Text = "first"
        Dim file = Path.Combine(TempDir(), "saved.hed")
        CType(Field(f, "SaveFileDialogText"), SaveFileDialog).FileName = file
        Handle(f, "MenuNewFileSave_Click")
        Assert.Equal({".first"}, IO.File.ReadAllLines(file, Text.Encoding.Default))
        Assert.Equal("HiEditor 【" & file & "】", f.Text)
        Handle(f, "MenuItemNewFile_Click")
        Card(f, 0).Text = "second"
        Answer(Cancel)
        Handle(f, "MenuNewFileSave_Click")
        Assert.Equal(":新しいファイル名が指定されていません。", Shown.Last())
        Assert.Equal({".first"}, IO.File.ReadAllLines(file, Text.Encoding.Default))
        ' After 閉じる there are no cards: an empty file, as at the start.
        Handle(f, "MenuItemFileClose_Click")
        Handle(f, "MenuNewFileSave_Click")
        Assert.Equal(":＜" & file & "＞ファイルを保存しました。", Shown.Last())
        Assert.Empty(IO.File.ReadAllLines(file, Text.Encoding.Default))
    End Sub

    ''' <summary>
    ''' Each SelectFormat choice writes beside the card file, with .hed swapped for .ptxt, .tab or
    ''' .num; for a over b, plain text drops the levels and the other two give one tab per level.
    ''' </summary>
    Public Sub ExportWritesEachFormat()
        Dim f = OpenCards(".a", "..b")
        Dim stem = CStr(Field(f, "strFileName")).Replace(".hed", "")
        Register()
        For Each choice In {"rdoPlainText", "rdoTabText", "rdoNumText"}
            Answer(Sub(d)
                       CType(d.Controls(choice), RadioButton).Checked = True
                       Ok(d)
                   End Sub)
            Handle(f, "MenuItemWrite_Click")
        Next
        Assert.Equal({"a", "b"}, IO.File.ReadAllLines(stem & ".ptxt"))
        Assert.Equal({vbTab & "a", vbTab & vbTab & "b"}, IO.File.ReadAllLines(stem & ".tab"))
        Assert.Equal({vbTab & "a", vbTab & vbTab & "b"}, IO.File.ReadAllLines(stem & ".num"))
        Dim before = Directory.GetFiles(Path.GetDirectoryName(stem)).Length
        ' Cancel leaves WriteFormatStyle at the DotText set on load, and the folder gains no file.
        Answer(Cancel)
        Handle(f, "MenuItemWrite_Click")
        Assert.Equal(":書き出しを中止しました。", Shown.Last())
        Assert.Equal(before, Directory.GetFiles(Path.GetDirectoryName(stem)).Length)
        ' A card file named "cards", with no extension, has .ptxt appended by the accepted dialog.
        Dim bare = Path.Combine(TempDir(), "cards")
        IO.File.WriteAllLines(bare, {".a"})
        CType(Field(f, "OpenFileDialogText"), OpenFileDialog).FileName = bare
        Handle(f, "MenuItemFileOpen_Click")
        Handle(f, "MenuItemWrite_Click")
        Assert.Equal({"a"}, IO.File.ReadAllLines(bare & ".ptxt"))
        Handle(f, "MenuItemFileClose_Click")
        ' After 閉じる there is nothing to write, and a new file has no name to write beside; each
        ' gets its own message.
        Handle(f, "MenuItemWrite_Click")
        Assert.Equal(":書き出すテキストがありません。", Shown.Last())
        Handle(f, "MenuItemNewFile_Click")
        Handle(f, "MenuItemWrite_Click")
        Assert.Equal("注意:新規ファイルです。名前を付けて保存してください。", Shown.Last())
    End Sub

    ''' <summary>
    ''' A cancelled end confirmation leaves the window shown; an accepted one hides it.
    ''' </summary>
    Public Sub EndAsksThenCloses()
        Dim f = NewEditor()
        Answer(Cancel)
        Handle(f, "MenuItemEnd_Click")
        Assert.True(f.Visible)
        Handle(f, "MenuItemEnd_Click")
        Assert.Equal("確認:終了しても良いですか？", Shown.Last())
        Assert.False(f.Visible)
    End Sub

    ''' <summary>
    ''' With RunMode set, closing a changed window asks whether to save, and the default accept
    ''' writes the file first.
    ''' </summary>
    Public Sub ClosingOffersARegisteredUserASave()
        Dim f = OpenCards(".a")
        Dim file = CStr(Field(f, "strFileName"))
        Card(f, 0).Text = "changed"
        Register()
        f.Close()
        Application.DoEvents()
        Assert.Contains("確認:ファイルを保存しますか？", Shown)
        Assert.Equal({".changed"}, IO.File.ReadAllLines(file))
        f = NewEditor()
        Register()
        Handle(f, "MenuItemNewFile_Click")
        Card(f, 0).Text = "new"
        ' For a new file, Ok to saving and Cancel to the save-as dialog keep the window open; with
        ' a file name set, the next close saves there.
        Answer(Ok, Cancel)
        f.Close()
        Application.DoEvents()
        Assert.True(f.Visible)
        file = Path.Combine(TempDir(), "new.hed")
        CType(Field(f, "SaveFileDialogText"), SaveFileDialog).FileName = file
        f.Close()
        Application.DoEvents()
        Assert.Equal({".new"}, IO.File.ReadAllLines(file))
    End Sub

    ''' <summary>
    ''' The config file changes only through cmdPerform, which writes the edited EditKey along with
    ''' the other settings such as IndentSpace; Finally puts the original back so later tests read
    ''' the same settings.
    ''' </summary>
    Public Sub EnvEditWritesTheConfigOnlyWhenSet()
        Dim f = NewEditor()
        Dim config = Path.Combine(Application.StartupPath, "HiEditor.exe.config")
        Dim original = IO.File.ReadAllText(config)
        Try
            Answer(EditKeyThen("cmdCancel"))
            Handle(f, "EnvEdit_Click")
            Assert.Equal(original, IO.File.ReadAllText(config))
            Answer(EditKeyThen("cmdPerform"))
            Handle(f, "EnvEdit_Click")
            Assert.Contains("<add key=""EditKey"" value=""Ctrl_w"" />", IO.File.ReadAllText(config))
            Assert.Contains("<add key=""IndentSpace"" value=""20"" />", IO.File.ReadAllText(config))
        Finally
            IO.File.WriteAllText(config, original)
        End Try
    End Sub

    ''' <summary>In the EnvEdit grid, sets EditKey (the first row) to Ctrl_w, then presses button.</summary>
    Private Function EditKeyThen(button As String) As Action(Of Form)
        Return Sub(d)
                   CType(CType(d.Controls("dgVlueSet"), DataGrid).DataSource, Data.DataTable).Rows(0)("value") = "Ctrl_w"
                   CType(d.Controls(button), Button).PerformClick()
               End Sub
    End Function

    ''' <summary>
    ''' The version window is the only dialog, recorded with its title and no message text; its
    ''' label matches the assembly's informational version, which Application.ProductVersion
    ''' returns.
    ''' </summary>
    Public Sub VersionDialogShowsTheVersion()
        Dim f = NewEditor()
        Dim label As Control = Nothing
        Answer(Sub(d)
                   label = d.Controls("lblVersion")
                   Ok(d)
               End Sub)
        Handle(f, "MenuItemVersion_Click")
        Assert.Equal("バージョン情報:", Shown.Single())
        Dim version = GetType(HiEditor).Assembly.GetCustomAttribute(Of AssemblyInformationalVersionAttribute)().InformationalVersion
        Assert.Equal("バージョン " & version, label.Text)
        ' The label holds one line: a longer text is cut off.
        Assert.InRange(TextRenderer.MeasureText(label.Text, label.Font).Width, 1, label.Width)
    End Sub

    ''' <summary>
    ''' With ReadTextKey set to Ctrl_b, the help window shows each configured key with Ctrl＋ in
    ''' place of Ctrl_, and EditKey shows as Ctrl＋e.
    ''' </summary>
    Public Sub KeyHelpShowsTheConfiguredKeys()
        Dim f = NewEditor()
        Dim labels As String = Nothing
        Answer(Sub(d)
                   labels = d.Controls("lblEditKey").Text & " " & d.Controls("lblReadTextKey").Text
                   CType(d.Controls("cmdClose"), Button).PerformClick()
               End Sub)
        WithSetting("ReadTextKey", "Ctrl_b", Sub() Handle(f, "MenuItemShortCutKeyHelp_Click"))
        Assert.Equal("Ctrl＋e Ctrl＋b", labels)
    End Sub

    ''' <summary>
    ''' One action answers the register window: it types a serial, presses accept, whose handler
    ''' opens the refusal box that is answered Ok by default, then presses Cancel. Both titles are
    ''' recorded and the three save menu items stay disabled.
    ''' </summary>
    Public Sub RegistRefusesASerialAndKeepsSavingClosed()
        Dim f = NewEditor()
        Answer(Sub(d)
                   d.Controls("txtSerialNo").Text = "ABCD-1234"
                   Ok(d)
                   Cancel(d)
               End Sub)
        Handle(f, "MenuItemRegist_Click")
        Assert.Equal({"ユーザ登録:", "ユーザ登録:シリアルNoが正しくありません。"}, Shown)
        Assert.False(CType(Field(f, "MenuItemFileSave"), MenuItem).Enabled)
        Assert.False(CType(Field(f, "MenuNewFileSave"), MenuItem).Enabled)
        Assert.False(CType(Field(f, "MenuItemWrite"), MenuItem).Enabled)
    End Sub
End Module
