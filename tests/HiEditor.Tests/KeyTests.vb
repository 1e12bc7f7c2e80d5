' The card keys of ../shared/JOBS.md 14 and 15, through the form's own KeyDown and KeyPress.
Module KeyTests
    ''' <summary>
    ''' Cards are named by their index, so this gives the focused card's index as text.
    ''' </summary>
    Private Function Focused(f As Form) As String
        Return f.ActiveControl.Name
    End Function

    ''' <summary>
    ''' The edit key grows the focused card to 200 high and moves the next card's Top to 200; a
    ''' second press restores 20, and sign S0 follows the card's height.
    ''' </summary>
    Public Sub EditKeyTogglesTheEditSize()
        WithSetting("IndentSpace", "40",
            Sub()
                Dim f = OpenCards(".a", ".b")
                CtrlKey(f, "e"c)
                Assert.Equal(200, Card(f, 0).Height)
                Assert.Equal(200, Card(f, 1).Top)
                CtrlKey(f, "e"c)
                Assert.Equal(20, Card(f, 0).Height)
                Assert.Equal(20, Card(f, 1).Top)
                Assert.Equal(20, Area(f).Controls("S0").Height)
            End Sub)
    End Sub

    Public Sub InsertAddsABlankCardBelow()
        Dim f = OpenCards(".a", "..b")
        CtrlKey(f, "i"c)
        Assert.Equal("1:a 1: 2:b", Outline(f))
        Assert.Equal("1", Focused(f))
    End Sub

    ''' <summary>
    ''' Delete asks first, and a Cancel keeps the card. Restores come back newest first: after b and
    ''' then c are deleted, Ctrl+Y returns c, then b, then reports that nothing is left.
    ''' </summary>
    Public Sub DeleteAsksAndRestoreBringsBackTheLastFirst()
        Dim f = OpenCards(".a", ".b", ".c")
        Card(f, 1).Focus()
        Answer(Cancel)
        CtrlKey(f, "d"c)
        Assert.Equal("1:a 1:b 1:c", Outline(f))
        CtrlKey(f, "d"c)
        Card(f, 2).Focus()
        CtrlKey(f, "d"c)
        Assert.Equal("1:a", Outline(f))
        CtrlKey(f, "y"c)
        Assert.Equal("1:a 1:c", Outline(f))
        CtrlKey(f, "y"c)
        Assert.Equal("1:a 1:b 1:c", Outline(f))
        CtrlKey(f, "y"c)
        Assert.Equal("注意:削除されたカードはありません。", Shown.Last())
        ' A card inserted above a deleted one, or moved past it, leaves it to be restored.
        Card(f, 1).Focus()
        CtrlKey(f, "d"c)
        Card(f, 0).Focus()
        CtrlKey(f, "i"c)
        CtrlKey(f, "y"c)
        Assert.Equal("1:a 1: 1:b 1:c", Outline(f))
        CtrlKey(f, "d"c)
        Card(f, 0).Focus()
        KeyDown(f, Keys.Control Or Keys.Down)
        CtrlKey(f, "y"c)
        Assert.Equal("1: 1:b 1:a 1:c", Outline(f))
        CtrlKey(f, "d"c)
        Card(f, 2).Focus()
        KeyDown(f, Keys.Control Or Keys.Up)
        CtrlKey(f, "y"c)
        Assert.Equal("1:a 1: 1:b 1:c", Outline(f))
        ' A new or opened outline has nothing to restore.
        For Each start As Action In {Sub() Handle(f, "MenuItemNewFile_Click"), Sub() OpenInto(f, ".x")}
            CtrlKey(f, "d"c)
            start()
            CtrlKey(f, "y"c)
            Assert.Equal("注意:削除されたカードはありません。", Shown.Last())
        Next
    End Sub

    ''' <summary>
    ''' Collapsing a and then deleting it takes b and c too, whether a comes before or after d;
    ''' Ctrl+0, which shows every level, brings none of them back.
    ''' </summary>
    Public Sub DeletingACollapsedCardTakesItsHiddenChildren()
        For Each lines In {({".a", "..b", "..c", ".d"}), ({".d", ".a", "..b", "..c"})}
            Dim f = OpenCards(lines)
            Dim a = Array.IndexOf(lines, ".a")
            Card(f, a).Focus()
            CtrlKey(f, "z"c)
            CtrlKey(f, "d"c)
            Assert.Equal("1:d", Outline(f))
            KeyDown(f, Keys.Control Or Keys.D0)
            Assert.Equal("1:d", Outline(f))
        Next
    End Sub

    ''' <summary>
    ''' Ctrl+Z and a click on the card's sign both toggle hiding the deeper cards under it; the sign
    ''' turns Tomato while they are hidden.
    ''' </summary>
    Public Sub ExtentKeyAndSignClickCollapseAndExpand()
        Dim f = OpenCards(".a", "..b", "...c", ".d")
        CtrlKey(f, "z"c)
        Assert.Equal("1:a 1:d", Outline(f))
        Assert.Equal(Color.Tomato, Area(f).Controls("S0").BackColor)
        CtrlKey(f, "z"c)
        Assert.Equal("1:a 2:b 3:c 1:d", Outline(f))
        Handle(f, "Sign_Click", sender:=Area(f).Controls("S0"))
        Assert.Equal("1:a 1:d", Outline(f))
        Handle(f, "Sign_Click", sender:=Area(f).Controls("S0"))
        Assert.Equal("1:a 2:b 3:c 1:d", Outline(f))
    End Sub

    ''' <summary>
    ''' Ctrl+S cuts the card at the caret: with SelectionStart 2, "abcdef" becomes "ab" and a new
    ''' card "cdef" at the same level.
    ''' </summary>
    Public Sub SeparateSplitsTheCardAtTheCaret()
        Dim f = OpenCards(".abcdef", ".next")
        Card(f, 0).SelectionStart = 2
        CtrlKey(f, "s"c)
        Assert.Equal("1:ab 1:cdef 1:next", Outline(f))
    End Sub

    ''' <summary>
    ''' Ctrl+A moves the next card's text into this one after a CRLF; on the last card it changes
    ''' nothing.
    ''' </summary>
    Public Sub AddJoinsTheNextCardIntoThisOne()
        Dim f = OpenCards(".a", ".b", ".c")
        CtrlKey(f, "a"c)
        Assert.Equal("1:a" & vbCrLf & "b 1:c", Outline(f))
        Card(f, 2).Focus()
        CtrlKey(f, "a"c)
        Assert.Equal("1:a" & vbCrLf & "b 1:c", Outline(f))
    End Sub

    ''' <summary>
    ''' From the height of 20 seen in the other tests, Ctrl+L gives 26 and Ctrl+M then gives 21; the
    ''' card below moves with the height each time.
    ''' </summary>
    Public Sub LargeAndMiniResizeTheCard()
        Dim f = OpenCards(".a", ".b")
        CtrlKey(f, "l"c)
        Assert.Equal(26, Card(f, 0).Height)
        Assert.Equal(26, Card(f, 1).Top)
        CtrlKey(f, "m"c)
        Assert.Equal(21, Card(f, 0).Height)
        Assert.Equal(21, Card(f, 1).Top)
    End Sub

    ''' <summary>
    ''' Undo takes back the inserted "bc", returning the card to "a".
    ''' </summary>
    Public Sub UndoTakesBackTyping()
        Dim f = OpenCards(".a")
        Card(f, 0).SelectionStart = 1
        Card(f, 0).SelectedText = "bc"
        CtrlKey(f, "u"c)
        Assert.Equal("1:a", Outline(f))
    End Sub

    ''' <summary>
    ''' Once ReadTextKey is Ctrl_b, Ctrl+R does nothing and Ctrl+B appends the chosen file to the
    ''' card: "a" plus "x", CRLF, "y", CRLF. A cancelled dialog and a file held with FileShare.None
    ''' each end in their own message.
    ''' </summary>
    Public Sub ReadTextAppendsAFileOnTheConfiguredKey()
        Dim text = Path.Combine(TempDir(), "note.txt")
        IO.File.WriteAllLines(text, {"x", "y"})
        WithSetting("ReadTextKey", "Ctrl_b",
            Sub()
                Dim f = OpenCards(".a")
                CType(Field(f, "OpenFileDialogText"), OpenFileDialog).FileName = text
                CtrlKey(f, "r"c)
                Assert.Equal("1:a", Outline(f))
                CtrlKey(f, "b"c)
                Assert.Equal("1:ax" & vbCrLf & "y" & vbCrLf, Outline(f))
                Answer(Cancel)
                CtrlKey(f, "b"c)
                Assert.Equal("注意:テキスト・ファイルの読込み処理を中断しました。", Shown.Last())
                Using New FileStream(text, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
                    CType(Field(f, "OpenFileDialogText"), OpenFileDialog).FileName = text
                    CtrlKey(f, "b"c)
                End Using
                Assert.StartsWith(":予期しないエラーが発生しました。", Shown.Last())
            End Sub)
    End Sub

    ''' <summary>
    ''' Ctrl+T switches the signs to outline numbers: each level counts within its parent and a
    ''' skipped level shows 0, so h at level 3 directly under g, the third level-1 card, shows
    ''' 3.0.1. A second press goes back to levels.
    ''' </summary>
    Public Sub PrefixModeShowsOutlineNumbers()
        Dim f = OpenCards(".a", "..b", "..c", ".d", "..e", ".g", "...h")
        CtrlKey(f, "t"c)
        Assert.Equal("1:a 1.1:b 1.2:c 2:d 2.1:e 3:g 3.0.1:h", Outline(f))
        CtrlKey(f, "t"c)
        Assert.Equal("1:a 2:b 2:c 1:d 2:e 1:g 3:h", Outline(f))
    End Sub

    ''' <summary>
    ''' A collapsed card moves with its hidden children: Ctrl+Up takes b and b1 above a and focus
    ''' follows to card 0, and two Ctrl+Down presses take them to the end.
    ''' </summary>
    Public Sub CtrlArrowsMoveACardWithItsHiddenChildren()
        Dim f = OpenCards(".a", ".b", "..b1", ".c")
        Card(f, 1).Focus()
        CtrlKey(f, "z"c)
        KeyDown(f, Keys.Control Or Keys.Up)
        Assert.Equal("1:b 1:a 1:c", Outline(f))
        Assert.Equal("0", Focused(f))
        KeyDown(f, Keys.Control Or Keys.Down)
        KeyDown(f, Keys.Control Or Keys.Down)
        Assert.Equal("1:a 1:c 1:b", Outline(f))
        ' Only its hidden child is below b: nothing moves.
        KeyDown(f, Keys.Control Or Keys.Down)
        Assert.Equal("1:a 1:c 1:b", Outline(f))
        Assert.Equal("2", Focused(f))
        CtrlKey(f, "z"c)
        Assert.Equal("1:a 1:c 1:b 2:b1", Outline(f))
    End Sub

    ''' <summary>
    ''' Ctrl+Right raises the focused card one level, placing it at Left 40, and Ctrl+Left lowers
    ''' it; a second Ctrl+Left at level 1 leaves it there.
    ''' </summary>
    Public Sub CtrlLeftAndRightChangeTheLevel()
        Dim f = NewEditor()
        Handle(f, "MenuItemNewFile_Click")
        CtrlKey(f, "i"c)
        KeyDown(f, Keys.Control Or Keys.Right)
        Assert.Equal("1: 2:", Outline(f))
        Assert.Equal(40, Card(f, 1).Left)
        KeyDown(f, Keys.Control Or Keys.Left)
        KeyDown(f, Keys.Control Or Keys.Left)
        Assert.Equal("1: 1:", Outline(f))
        ' A deleted card after this one keeps its level for Ctrl+Y.
        f = OpenCards(".a", "..b", ".c")
        Card(f, 2).Focus()
        CtrlKey(f, "d"c)
        Card(f, 1).Focus()
        KeyDown(f, Keys.Control Or Keys.Left)
        CtrlKey(f, "y"c)
        Assert.Equal("1:a 1:b 1:c", Outline(f))
        CtrlKey(f, "d"c)
        Card(f, 1).Focus()
        KeyDown(f, Keys.Control Or Keys.Right)
        CtrlKey(f, "y"c)
        Assert.Equal("1:a 2:b 1:c", Outline(f))
    End Sub

    ''' <summary>
    ''' Ctrl+digit shows levels 1 to the digit and hides the rest: a sign turns Tomato when its card
    ''' has hidden children and stays Silver otherwise, as d's S3 does. Ctrl+0 shows all levels.
    ''' </summary>
    Public Sub CtrlDigitShowsLevelsDownToIt()
        Dim f = OpenCards(".a", "..b", "...c", ".d")
        KeyDown(f, Keys.Control Or Keys.D1)
        Assert.Equal("1:a 1:d", Outline(f))
        Assert.Equal(Color.Tomato, Area(f).Controls("S0").BackColor)
        Assert.Equal(Color.Silver, Area(f).Controls("S3").BackColor)
        KeyDown(f, Keys.Control Or Keys.D2)
        Assert.Equal("1:a 2:b 1:d", Outline(f))
        Assert.Equal(Color.Tomato, Area(f).Controls("S1").BackColor)
        KeyDown(f, Keys.Control Or Keys.D0)
        Assert.Equal("1:a 2:b 3:c 1:d", Outline(f))
    End Sub

    ''' <summary>
    ''' Alt+Down and Alt+Up move focus to the next visible card, passing over b1 while b is
    ''' collapsed.
    ''' </summary>
    Public Sub AltArrowsGoToTheNextVisibleCard()
        Dim f = OpenCards(".a", ".b", "..b1", ".c")
        Card(f, 1).Focus()
        CtrlKey(f, "z"c)
        KeyDown(f, Keys.Alt Or Keys.Down)
        Assert.Equal("3", Focused(f))
        KeyDown(f, Keys.Alt Or Keys.Up)
        Assert.Equal("1", Focused(f))
        KeyDown(f, Keys.Alt Or Keys.Up)
        Assert.Equal("0", Focused(f))
    End Sub

    ''' <summary>
    ''' Ctrl+Q asks like 終了: Cancel keeps the window, and an accepted answer hides it.
    ''' </summary>
    Public Sub CtrlQAsksThenCloses()
        Dim f = OpenCards(".a")
        Answer(Cancel)
        CtrlKey(f, "q"c)
        Assert.True(f.Visible)
        CtrlKey(f, "q"c)
        Assert.Equal("確認:終了しても良いですか？", Shown.Last())
        Assert.False(f.Visible)
    End Sub

    ''' <summary>
    ''' Only a name of Ctrl plus a letter replaces the default: Alt_w leaves Ctrl+E as the edit key,
    ''' while Ctrl_w makes Ctrl+W the key and Ctrl+E no longer resizes.
    ''' </summary>
    Public Sub AKeyNameOutsideCtrlAToZKeepsTheDefault()
        WithSetting("EditKey", "Alt_w",
            Sub()
                Dim f = OpenCards(".a")
                CtrlKey(f, "e"c)
                Assert.Equal(200, Card(f, 0).Height)
            End Sub)
        WithSetting("EditKey", "Ctrl_w",
            Sub()
                Dim f = OpenCards(".a")
                CtrlKey(f, "e"c)
                Assert.Equal(20, Card(f, 0).Height)
                CtrlKey(f, "w"c)
                Assert.Equal(200, Card(f, 0).Height)
            End Sub)
    End Sub
End Module
