' One test a job of ../shared/JOBS.md, through the HiEditor form's own menu handlers.
Module JobTests
    Public Sub StartAndNewFile()
        Dim f = NewEditor()
        Assert.Equal("HiEditor", f.Text)
        Handle(f, "MenuItemNewFile_Click")
        Assert.Equal("1:", Outline(f))
        Assert.Equal("HiEditor 【新規】", f.Text)
    End Sub
End Module
