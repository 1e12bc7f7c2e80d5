' Runs every Public Shared Sub of the *Tests modules against the real HiEditor form, and answers
' the modal dialogs that the program's handlers open (see ../shared/TESTING.md).
Module Program
    Private ReadOnly Answers As New Queue(Of Action(Of Form))
    Private ReadOnly Answered As New HashSet(Of Form)
    Private ReadOnly Dialogs As New HashSet(Of Form)
    ''' <summary>Title and message of each dialog answered, in order.</summary>
    Public ReadOnly Shown As New List(Of String)
    Public ReadOnly Ok As Action(Of Form) = Sub(d) CType(d.AcceptButton, Button).PerformClick()
    Public ReadOnly Cancel As Action(Of Form) = Sub(d) CType(d.CancelButton, Button).PerformClick()

    Function Main() As Integer
        Dim passed, failed As Integer
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, AddressOf AnswerDialogs
        timer.Start()
        For Each t In GetType(Program).Assembly.GetTypes().Where(Function(x) x.Name.EndsWith("Tests"))
            For Each m In t.GetMethods(BindingFlags.Public Or BindingFlags.Static Or BindingFlags.DeclaredOnly)
                Answers.Clear() : Shown.Clear()
                Try
                    m.Invoke(Nothing, Nothing)
                    passed += 1
                Catch ex As TargetInvocationException
                    failed += 1
                    Console.WriteLine("FAIL " & t.Name & "." & m.Name & ": " & ex.InnerException.ToString())
                End Try
                ' Dialogs first: Mono fails when a dialog is finalized after the window that owned it.
                For Each f In Dialogs.Concat(Application.OpenForms.Cast(Of Form)).ToList() : f.Dispose() : Next
                Dialogs.Clear()
            Next
        Next
        Console.WriteLine(passed & " passed, " & failed & " failed")
        Return If(failed = 0, 0, 1)
    End Function

    ''' <summary>Queues what to do with each next dialog; an unqueued one is accepted.</summary>
    Sub Answer(ParamArray actions As Action(Of Form)())
        For Each a In actions : Answers.Enqueue(a) : Next
    End Sub

    Private Sub AnswerDialogs(sender As Object, e As EventArgs)
        For Each d In Application.OpenForms.Cast(Of Form).ToList()
            If TypeOf d Is HiEditor OrElse Not d.Visible OrElse Answered.Contains(d) Then Continue For
            Answered.Add(d)
            Dialogs.Add(d)
            Dim text = d.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            Shown.Add(d.Text & ":" & If(text Is Nothing, "", CStr(text.GetValue(d))))
            ' Run later from the dialog's own loop: a dialog that this opens is then answered too.
            Dim act = If(Answers.Count > 0, Answers.Dequeue(), Ok)
            d.BeginInvoke(New MethodInvoker(Sub()
                                                act(d)
                                                Answered.Remove(d) ' Mono shows a file dialog's form again
                                            End Sub))
        Next
    End Sub

    ''' <summary>A shown main window, as Sub Main builds it.</summary>
    Function NewEditor() As HiEditor
        Dim f As New HiEditor
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>Calls one of the form's own (private) handlers by name.</summary>
    Sub Handle(f As Form, name As String, Optional e As EventArgs = Nothing, Optional sender As Object = Nothing)
        Try
            f.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {If(sender, f), If(e, EventArgs.Empty)})
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
        Application.DoEvents()
    End Sub

    ''' <summary>A private field of the form; a WithEvents one is stored under "_" and its name.</summary>
    Function Field(f As Object, name As String) As Object
        Dim flags = BindingFlags.NonPublic Or BindingFlags.Instance
        Return If(f.GetType().GetField(name, flags), f.GetType().GetField("_" & name, flags)).GetValue(f)
    End Function

    ''' <summary>Ctrl plus a letter, as the form sees it: KeyDown, then the control character.</summary>
    Sub CtrlKey(f As Form, letter As Char)
        Handle(f, "HiEditor_KeyDown", New KeyEventArgs(Keys.Control Or CType(AscW(Char.ToUpper(letter)), Keys)))
        Handle(f, "HiEditor_KeyPress", New KeyPressEventArgs(ChrW(AscW(letter) - 96)))
    End Sub

    Sub KeyDown(f As Form, keyData As Keys)
        Handle(f, "HiEditor_KeyDown", New KeyEventArgs(keyData))
    End Sub

    Function Area(f As Form) As Control
        Return f.Controls("TextArea")
    End Function

    ''' <summary>The visible cards top to bottom, each as "sign:text".</summary>
    Function Outline(f As Form) As String
        Dim cards = Area(f).Controls.OfType(Of TextBox).Where(Function(c) c.Visible).OrderBy(Function(c) c.Top)
        Return String.Join(" ", cards.Select(Function(c) Area(f).Controls("S" & c.Name).Text & ":" & c.Text))
    End Function

    Function Card(f As Form, index As Integer) As TextBox
        Return CType(Area(f).Controls(index.ToString()), TextBox)
    End Function

    ''' <summary>A new empty folder for the files one test makes; its name holds a "." as a folder's may.</summary>
    Function TempDir() As String
        Dim d = Path.Combine(Path.GetTempPath(), "hieditor.test" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function

    ''' <summary>Opens a card file with these lines through ファイル → 開く.</summary>
    Function OpenCards(ParamArray lines As String()) As HiEditor
        Return OpenInto(NewEditor(), lines)
    End Function

    Function OpenInto(f As HiEditor, ParamArray lines As String()) As HiEditor
        Dim file = Path.Combine(TempDir(), "cards.hed")
        IO.File.WriteAllLines(file, lines, Text.Encoding.Default)
        CType(Field(f, "OpenFileDialogText"), OpenFileDialog).FileName = file
        Handle(f, "MenuItemFileOpen_Click")
        Return f
    End Function
End Module

Module Settings
    ''' <summary>Lets a test save, as a registered user may. Only the tests set this.</summary>
    Sub Register()
        GetType(HiEditor).Assembly.GetType("HiEditor.Common").GetField("RunMode").SetValue(Nothing, True)
    End Sub

    ''' <summary>Runs body with one appSettings value changed in this exe's config file.</summary>
    Sub WithSetting(key As String, value As String, body As Action)
        Dim config = AppDomain.CurrentDomain.SetupInformation.ConfigurationFile
        Dim original = IO.File.ReadAllText(config)
        IO.File.WriteAllText(config, Text.RegularExpressions.Regex.Replace(original, "(key=""" & key & """ value="")[^""]*", "${1}" & value))
        ReloadConfig()
        Try
            body()
        Finally
            IO.File.WriteAllText(config, original)
            ReloadConfig()
        End Try
    End Sub

    ' Mono ignores RefreshSection; dropping its cached configuration makes it read the file again.
    Private Sub ReloadConfig()
        Dim flags = BindingFlags.NonPublic Or BindingFlags.Static Or BindingFlags.Instance
        Dim system = GetType(Configuration.ConfigurationManager).GetField("configSystem", flags).GetValue(Nothing)
        system.GetType().GetField("cfg", flags).SetValue(system, Nothing)
    End Sub
End Module
