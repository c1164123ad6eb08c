Imports System.Reflection

' The forms run on this thread's message loop, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: answering modal dialogs, reaching a form's private members, running the
''' built programs and making scratch folders.
''' </summary>
Module Ui

    ''' <summary>The text of every message box answered, in order.</summary>
    Public Seen As New List(Of String)

    Private answering As Timer

    ''' <summary>
    ''' Answers the next modal dialogs in turn, pressing the button with each caption. "text|Save"
    ''' first selects each text in a list of the dialog that holds it, or else types it as the file
    ''' name. Answers still waiting from an earlier call are dropped.
    ''' </summary>
    Public Sub Answer(ParamArray answers() As String)
        If answering IsNot Nothing Then answering.Stop()
        Dim waiting As New Queue(Of String)(answers)
        answering = New Timer With {.Interval = 50}
        AddHandler answering.Tick,
            Sub()
                For Each dialog As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible And f.Modal).ToList()
                    If waiting.Count = 0 Then Exit For
                    Dim parts() As String = waiting.Peek().Split("|"c)
                    Dim button As Button = dialog.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text.Replace("&", "") = parts.Last())
                    If button Is Nothing Then Continue For
                    waiting.Dequeue()
                    Dim message As FieldInfo = dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                    If message IsNot Nothing Then Seen.Add(message.GetValue(dialog))
                    For Each choice As String In parts.Take(parts.Length - 1)
                        Dim list As ListBox = AllControls(dialog).OfType(Of ListBox)().FirstOrDefault(Function(l) l.Items.Contains(choice))
                        If list IsNot Nothing Then list.SelectedItem = choice Else dialog.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = choice
                    Next
                    button.PerformClick()
                Next
            End Sub
        answering.Start()
    End Sub

    ' A dialog that no answer closes within three seconds is refused with No, Cancel or OK and kept
    ' as "Unanswered", so that a test whose job breaks fails rather than waits.
    Private ReadOnly watchdog As New Threading.Timer(AddressOf CloseForgottenDialog, Nothing, 1000, 1000)
    Private lastDialog As Form
    Private openSeconds As Integer

    Private Sub CloseForgottenDialog(state As Object)
        Dim dialog As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal)
        openSeconds = If(dialog Is lastDialog, openSeconds + 1, 0)
        lastDialog = dialog
        If dialog IsNot Nothing And openSeconds = 3 Then
            dialog.BeginInvoke(Sub()
                                   Seen.Add("Unanswered: " & dialog.Text)
                                   dialog.Controls.OfType(Of Button)().OrderBy(Function(b) "OK Cancel No".IndexOf(b.Text)).Last().PerformClick()
                               End Sub)
        End If
    End Sub

    Private Function AllControls(parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    Public Function Field(target As Object, name As String) As Object
        Return target.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(target)
    End Function

    Public Sub SetField(target As Object, name As String, value As Object)
        target.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(target, value)
    End Sub

    ''' <summary>Raises a control's event the way a user's action does, through its On method.</summary>
    Public Sub Raise(control As Control, onMethod As String, e As EventArgs)
        control.GetType().GetMethod(onMethod, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, {e})
    End Sub

    ''' <summary>
    ''' Starts Latenite as its Main does, from the settings it ships with, and lets Load fill it. A
    ''' test disposes it rather than closing it: closing the last page ends the process.
    ''' </summary>
    Public Function StartLatenite() As Latenite.frmMain
        File.WriteAllText(Path.Combine(Application.StartupPath, "settings", "build"), """"",#TRUE#,")
        File.Delete(Path.Combine(Application.StartupPath, "settings", "font"))
        Dim form As New Latenite.frmMain()
        form.Show()
        Return form
    End Function

    Public Function Editor(form As Latenite.frmMain) As Latenite.frmMain.sourceFile
        Return form.getActiveTextBox()
    End Function

    ''' <summary>Runs a built program under Mono in folder and returns what it printed.</summary>
    Public Function RunTool(exe As String, arguments As String, folder As String) As String
        Dim info As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, exe) & """ " & arguments)
        info.WorkingDirectory = folder
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        Using run As Process = Process.Start(info)
            Dim output As String = run.StandardOutput.ReadToEnd()
            run.WaitForExit()
            Return output
        End Using
    End Function

    ''' <summary>
    ''' A new empty folder, removed when the tests end.
    ''' </summary>
    Public Function NewFolder() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "latenitetest" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        AddHandler AppDomain.CurrentDomain.DomainUnload, Sub() Directory.Delete(folder, True)
        Return folder
    End Function

    ''' <summary>Waits, while the forms keep running, until done is true or five seconds pass.</summary>
    Public Sub WaitFor(done As Func(Of Boolean))
        Dim until As Date = Now.AddSeconds(5)
        Do Until done() OrElse Now > until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

End Module
