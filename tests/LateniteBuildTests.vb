Imports Latenite

''' <summary>Latenite's files, editing, finding, the Build menu and the editor's right-click menu.</summary>
Public Class LateniteBuildTests
    Implements IDisposable

    Private ReadOnly folder As String = NewFolder()
    Private ReadOnly form As frmMain = StartLatenite()

    Shared Sub New()
        ' The build script finds the TASM stand-in on the path, as the README's start command sets it.
        Dim stubs As String = Path.GetFullPath(Path.Combine(Application.StartupPath, "..", "..", "..", "..", "stubs"))
        Environment.SetEnvironmentVariable("PATH", stubs & ":" & Environment.GetEnvironmentVariable("PATH"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
    End Sub

    Private Function WriteSource(name As String, ParamArray lines() As String) As String
        Dim file As String = Path.Combine(folder, name)
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        IO.File.WriteAllText(file, String.Join(vbCrLf, lines))
        Return file
    End Function

    Private Function Pages() As frmMain.sourcePage()
        Return form.tcTextToEdit.TabPages.Cast(Of frmMain.sourcePage)().ToArray()
    End Function

    Private Function ListedErrors() As String()
        Return form.lvErrors.Items.Cast(Of ListViewItem)().Select(Function(item) item.SubItems(1).Text & ":" & item.SubItems(2).Text & " " & item.Text).ToArray()
    End Function

    <Fact>
    Public Sub FilesOpenEditSaveAndClose()
        Dim first As String = WriteSource("first.z80", "ld a,1")
        WriteSource("second.z80", "ld b,2")
        form.openFile.InitialDirectory = folder
        Answer("""first.z80"" ""second.z80""|Open")
        form.mnuFileOpen.PerformClick()
        Assert.Equal({"<new file>", "first.z80", "second.z80"}, Pages().Select(Function(page) page.Text))
        Answer("""first.z80""|Open", "OK")
        form.mnuFileOpen.PerformClick()
        Assert.Equal("'first.z80' is already open", Seen.Last())

        form.tcTextToEdit.SelectedIndex = 2
        form.mnuSelectAll.PerformClick()
        Raise(form.tbToolbar, "OnButtonClick", New ToolBarButtonClickEventArgs(form.tbbCut))
        Assert.Equal("", Editor(form).Text)
        form.mnuPaste.PerformClick()
        form.mnuPaste.PerformClick()
        Assert.Equal("ld b,2ld b,2", Editor(form).Text)
        form.mnuFileSave.PerformClick()
        Assert.Equal("ld b,2ld b,2", File.ReadAllText(Path.Combine(folder, "second.z80")))
        Answer(Path.Combine(folder, "third.z80") & "|Save")
        form.mnuFileSaveAs.PerformClick()
        Assert.Equal("third.z80", Pages()(2).Text)

        Pages()(1).srcBox.Text = "ld a,3"
        Editor(form).Text = "ld c,3"
        Answer("Cancel")
        form.mnuFileSaveAll.PerformClick()
        Assert.Equal({"ld a,3", "ld c,3"}, {File.ReadAllText(first), File.ReadAllText(Path.Combine(folder, "third.z80"))})
        form.tcTextToEdit.SelectedIndex = 1
        Editor(form).Text = "changed"
        Answer("No")
        form.mnuFileClose.PerformClick()
        Assert.Contains("The file 'first.z80' has not been saved.", Seen.Last())
        Assert.Equal({"<new file>", "third.z80"}, Pages().Select(Function(page) page.Text))
        Assert.Equal("ld a,3", File.ReadAllText(first))
    End Sub

    <Fact>
    Public Sub FindNextIgnoresCaseAndWrapsAndGoToLineSelectsTheLine()
        Editor(form).Text = "ld a,1" & vbCrLf & "LD b,2" & vbCrLf & "ld c,3"
        form.mnuFind.PerformClick()
        form.txtSearchTerm.Text = "lD"
        Dim found As New List(Of Integer)
        For Each press As Integer In {1, 2, 3, 4}
            form.mnuEditFindNext.PerformClick()
            found.Add(Editor(form).SelectionStart)
        Next
        Assert.Equal({0, 8, 16, 0}, found)
        form.txtSearchTerm.Text = "jp"
        Answer("OK")
        form.cmdFindNext.PerformClick()
        Assert.Equal("Search term not found in current source file.", Seen.Last())
        form.txtLineNumber.Text = "2"
        form.cmdGoToLine.PerformClick()
        Assert.Equal("LD b,2", Editor(form).SelectedText)
    End Sub

    <Fact>
    Public Sub BuildListsEachErrorFromTheMenuTheToolbarAndF5()
        Dim source As String = WriteSource("two.z80", "start:", "    ld a,5", "    foo a", "    ld b,a", "    bar b", "    ret")
        Editor(form).openFile(source)
        Answer("OK")
        form.mnuCompile.MenuItems(0).PerformClick()
        Assert.Equal("Build failed! (2 errors).", Seen.Last())
        Assert.Equal({"two.z80:3", "two.z80:5"}, ListedErrors().Select(Function(listed) listed.Split(" "c)(0)))
        Assert.All(ListedErrors(), Sub(listed) Assert.Contains("command or comment expected (was ", listed))

        ' An edited file is saved first when the user agrees, then builds clean from the toolbar.
        Editor(form).Text = "start:" & vbCrLf & "    ret"
        Answer("Yes")
        form.ctxBuild.MenuItems(0).PerformClick()
        Assert.Contains("You must save the file before you compile it!", Seen.Last())
        Assert.Empty(ListedErrors())
        Assert.Contains("Number of errors: 0", form.txtOutput.Text)
        Assert.True(File.Exists(Path.Combine(folder, "two.bin")))

        form.reshortcutMenus()
        Assert.True(form.mnuCompile.MenuItems(0).Checked)
        form.txtOutput.Text = ""
        form.mnuBuildDefault.PerformClick()
        Assert.StartsWith("Building... (tasm)", form.txtOutput.Text)
    End Sub

    <Fact>
    Public Sub BuildRefusesAnUnsavedFileAndANameThatIsNotEightDotThree()
        Answer("No")
        form.mnuCompile.MenuItems(0).PerformClick()
        Assert.Contains("Build failed (File not saved)", form.txtOutput.Text)
        Editor(form).openFile(WriteSource("longername.z80", "ret"))
        Answer("OK")
        form.mnuCompile.MenuItems(0).PerformClick()
        Assert.Contains("non DOS-friendly (8.3) filename", Seen.Last())
        Assert.EndsWith("Build failed." & vbCrLf, form.txtOutput.Text)
    End Sub

    <Fact>
    Public Sub ShowCommandPromptTogglesAndIsRemembered()
        Dim toggle As MenuItem = form.mnuCompile.MenuItems.Cast(Of MenuItem)().Last()
        Assert.True(toggle.Checked)
        toggle.PerformClick()
        Assert.False(form.toggleShowCompile.Checked)
        Dim restarted As New frmMain()
        restarted.Show()
        Assert.False(restarted.toggleShowCompile.Checked)
        restarted.Dispose()
    End Sub

    <Fact>
    Public Sub F5WithNoScriptChosenLeavesShowCommandPromptAsItWas()
        form.mnuBuildDefault.PerformClick()
        Assert.True(form.toggleShowCompile.Checked)
    End Sub

    <Fact>
    Public Sub TheBuildLogCountsListedErrorsAndNegativeOneAndPrintsTheOthers()
        Dim script As String = Path.Combine(Application.StartupPath, "compile", "log.bat")
        File.WriteAllText(script, "#!/bin/sh" & vbLf & "[ -z ""$LOG"" ] || printf '%s' ""$LOG"" > ""$(printf '%s' ""$3"" | tr '\\' '/')/errors.txt""" & vbLf)
        Process.Start("chmod", "+x " & script).WaitForExit()
        Try
            Editor(form).openFile(WriteSource("log.z80", "ret"))
            form.reshortcutMenus()
            Dim logBuild As MenuItem = form.mnuCompile.MenuItems.Cast(Of MenuItem)().First(Function(item) item.Text = "log")
            Environment.SetEnvironmentVariable("LOG", "")
            Answer("OK")
            logBuild.PerformClick()
            Assert.Equal("Build failed! (1 error).", Seen.Last())
            Assert.Contains("Error log not returned!", form.txtOutput.Text)

            Environment.SetEnvironmentVariable("LOG", "-1,"""",""Source file open error"",-2,"""",""A note"",4,""log.z80"",""Bad operand"",")
            Answer("OK")
            logBuild.PerformClick()
            Assert.Equal("Build failed! (2 errors).", Seen.Last())
            Assert.Equal({"log.z80:4 Bad operand"}, ListedErrors())
            Assert.Contains("Source file open error" & vbCrLf & "A note" & vbCrLf, form.txtOutput.Text)
        Finally
            File.Delete(script)
        End Try
    End Sub

    <Fact>
    Public Sub AnErrorSelectsItsLineOrOffersToOpenItsFile()
        Editor(form).openFile(WriteSource("main.z80", "start:", "    foo a", "    ret"))
        form.tcOutput.SelectedTab = form.tpErrors
        form.lvErrors.Items.Add(New ListViewItem({"command expected", "main.z80", "2"})).Selected = True
        Assert.Equal("    foo a", Editor(form).SelectedText)
        Answer("No")
        form.lvErrors.Items.Add(New ListViewItem({"command expected", "other.z80", "1"})).Selected = True
        Assert.Contains("The file in which that error appears (other.z80) is not currently open.", Seen.Last())
    End Sub

    <Fact>
    Public Sub TheRightClickMenuJumpsToALabelAndOpensAnIncludeFile()
        WriteSource(Path.Combine("inc", "x.inc"), "skEnter .equ 09h")
        Editor(form).openFile(WriteSource(Path.Combine("src", "main.z80"), "    jp draw", "#include ""..\inc\x.inc"""))
        form.mnuFileNewBlankFile.PerformClick()
        Pages()(1).srcBox.Text = "draw:" & vbCrLf & "    ret"
        form.tcTextToEdit.SelectedIndex = 0
        Editor(form).SelectionStart = 8
        form.mnuJumpLabel.PerformClick()
        Assert.Same(Pages()(1), form.tcTextToEdit.SelectedTab)
        Assert.Equal("draw:", Editor(form).SelectedText)

        form.tcTextToEdit.SelectedIndex = 0
        Editor(form).SelectionStart = 15
        form.mnuOpenInclude.PerformClick()
        Assert.Equal("x.inc", form.tcTextToEdit.SelectedTab.Text)
        Assert.Equal("skEnter .equ 09h", Editor(form).Text)
        Assert.Equal("main.z80", Pages()(0).Text)

        ' A page never saved has no folder, so its parent steps climb to the start of the path.
        form.tcTextToEdit.SelectedIndex = 1
        Editor(form).Text = "#include ""..\..\x.inc"""
        Answer("OK")
        form.mnuOpenInclude.PerformClick()
        Assert.StartsWith("Could not find the file", Seen.Last())
    End Sub

    <Fact>
    Public Sub EnterInTheEditorPutsCrLfSoGoToLineSelectsTheTypedLine()
        Editor(form).Text = "start:"
        Editor(form).SelectionStart = 6
        ' Enter reaches the editor as the character message a key press sends.
        Dim enter As Message = Message.Create(Editor(form).Handle, &H102, New IntPtr(13), IntPtr.Zero)
        GetType(TextBox).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Editor(form), {enter})
        Editor(form).SelectedText = "    ret"
        Assert.Equal("start:" & vbCrLf & "    ret", Editor(form).Text)
        form.mnuEditGoTo.PerformClick()
        form.txtLineNumber.Text = "2"
        form.cmdGoToLine.PerformClick()
        Assert.Equal("    ret", Editor(form).SelectedText)
    End Sub

    <Fact>
    Public Sub ConvertTasmPathFoldsEachParentFolder()
        Assert.Equal("C:\src\inc.z80", form.convertTASMpath("C:\src\lib\..\inc.z80"))
        Assert.Equal("\x\w\y.inc", form.convertTASMpath("/x/a/b/../../w/y.inc"))
    End Sub

    <Fact>
    Public Sub TheCurrentWordAndLineComeFromTheCaret()
        Editor(form).Text = "start:" & vbCrLf & "    ld a,b"
        Dim at = Function(caret As Integer) As String
                     Editor(form).SelectionStart = caret
                     Return form.getCurrentWord() & "|" & form.getCurrentLine()
                 End Function
        Assert.Equal({"start:|start:", "ld|    ld a,b", "|    ld a,b", "b|    ld a,b"}, {at(0), at(13), at(14), at(17)})
    End Sub

    <Fact>
    Public Sub HighlightLineSelectsAWholeLineAndIgnoresOneOutOfRange()
        Editor(form).Text = "one" & vbCrLf & "two" & vbCrLf & "three"
        form.highlightLine(Editor(form), 9)
        Assert.Equal(0, Editor(form).SelectionLength)
        form.highlightLine(Editor(form), 3)
        Assert.Equal("three", Editor(form).SelectedText)
    End Sub

End Class
