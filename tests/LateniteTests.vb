Imports Latenite

''' <summary>Latenite's reference panels, templates, include files, tools, settings and help.</summary>
Public Class LateniteTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a fresh instance for each test, so every test gets its own empty scratch folder
    ''' and a newly started form.
    ''' </summary>
    Private ReadOnly folder As String = NewFolder()
    ''' <summary>
    ''' Not ReadOnly because some tests dispose this form and start another, and Dispose must then
    ''' reach the replacement.
    ''' </summary>
    Private form As frmMain = StartLatenite()

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
    End Sub

    <Fact>
    Public Sub TheZ80TabShowsAnInstructionThenOneListedInItsHelpThenTheWordInTheEditor()
        ' Choosing the combo item alone fills rtbZ80; no click or key is sent.
        form.cmbZ80.SelectedItem = "ADD"
        Assert.Contains("Adds the second operand", form.rtbZ80.Text)
        Assert.Contains("Arithmetic", form.rtbZ80.Text)
        ' The listed word is selected, as a double click does, and a press on it looks it up.
        form.rtbZ80.Select(form.rtbZ80.Text.IndexOf("SUB"), 3)
        ' OnMouseDown is protected, so Raise invokes it by reflection with a single right click at
        ' 0,0.
        Raise(form.rtbZ80, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0))
        Assert.Contains("Subtracts the operand", form.rtbZ80.Text)
        Editor(form).Text = "start:" & vbCrLf & "    ld a,5"
        ' "start:" and vbCrLf take 8 characters and the indent 4 more, so 13 falls between the l
        ' and d of "ld" and the lookup takes the word around the caret.
        Editor(form).SelectionStart = 13
        form.mnuLookupInstruction.PerformClick()
        Assert.Contains("Copies the second operand", form.rtbZ80.Text)
    End Sub

    <Fact>
    Public Sub TheSnipsTabShowsASnippetThatCopiesIntoTheEditor()
        ' The Snips tab is made current before its controls are used.
        form.tcHelp.SelectedTab = form.tpSnips
        form.cmbSelectSnip.SelectedItem = "Show a message"
        Assert.Equal("Latenite", form.lblSnipAuthor.Text)
        Assert.Equal("Prints a text message at the top left of the screen.", form.txtSnipDescription.Text)
        Assert.Contains(".db ""Hello from Latenite"",0", form.txtSnip.Text)
        ' The copy and paste go through the clipboard; the fresh page starts empty, so the editor
        ' then holds exactly the snippet.
        form.cmdCopySnip.PerformClick()
        form.mnuPaste.PerformClick()
        Assert.Equal(form.txtSnip.Text, Editor(form).Text)
    End Sub

    <Fact>
    Public Sub TheLibrariesTabShowsARoutineAlsoLookedUpFromTheEditor()
        form.cmbLibrary.SelectedItem = "Graphics"
        ' Picking a library refills the routine list with that library's routines, in this order.
        Assert.Equal({"clearBuffer", "copyBuffer", "putPixel"}, form.cmbLibRoutine.Items.Cast(Of String)())
        form.cmbLibRoutine.SelectedItem = "putPixel"
        Assert.Contains("Sets one pixel in the graph buffer.", form.rtbRoutine.Text)
        ' Leaving Graphics means the lookup must find copyBuffer outside the library being shown,
        ' then show it on the Libraries tab.
        form.cmbLibrary.SelectedItem = "Text"
        Editor(form).Text = "    call copyBuffer"
        ' Four spaces, "call" and a space put copyBuffer at 9, so 12 lies inside the word.
        Editor(form).SelectionStart = 12
        form.mnuLookupRoutine.PerformClick()
        Assert.Equal("copyBuffer", form.cmbLibRoutine.SelectedItem)
        Assert.Same(form.tpLibs, form.tcHelp.SelectedTab)
    End Sub

    <Fact>
    Public Sub ATemplateFromTheMenuOrTheToolbarOpensAsANewUnchangedPage()
        ' Index 2 is the Program template, after the blank file and the separator.
        Assert.Equal({"Blank File", "-", "Program"}, form.ctxNew.MenuItems.Cast(Of MenuItem)().Select(Function(item) item.Text))
        form.mnuFileNew.MenuItems(2).PerformClick()
        form.ctxNew.MenuItems(2).PerformClick()
        ' Only the last page opened is visible, so each template opened as its own page and became
        ' current; the first page is the startup one.
        Assert.Equal({False, False, True}, form.tcTextToEdit.TabPages.Cast(Of TabPage)().Select(Function(page) page.Visible))
        For Each page As frmMain.sourcePage In form.tcTextToEdit.TabPages.Cast(Of frmMain.sourcePage)().Skip(1)
            Assert.StartsWith("; New program" & vbCrLf & "start:", page.srcBox.Text)
            Assert.Equal("<new file>", page.Text)
        Next
        Assert.Equal(3, form.tcTextToEdit.TabPages.Count)
    End Sub

    <Fact>
    Public Sub AnIncludeFileCopiesBesideTheSavedActiveFile()
        ' The first entry is keys.inc, as the file compared below shows.
        Dim include As MenuItem = form.mnuCopyIncludes.MenuItems(0)
        ' With no saved file behind the active page, the press only shows a message, whose text
        ' Answer records.
        Answer("OK")
        include.PerformClick()
        Assert.Contains("currently selected file is already saved", Seen.Last())
        Dim source As String = Path.Combine(folder, "main.z80")
        File.WriteAllText(source, "start:")
        Editor(form).openFile(source)
        Answer("Yes")
        include.PerformClick()
        ' The shipped include is copied unchanged into the folder of the open file.
        Assert.Equal(File.ReadAllText(Path.Combine(Application.StartupPath, "code", "includes", "keys.inc")), File.ReadAllText(Path.Combine(folder, "keys.inc")))
        Assert.Equal("#include ""keys.inc""", Clipboard.GetText())
        Answer("No")
        ' The third press finds keys.inc already there; its question is refused with No.
        include.PerformClick()
        Assert.Contains("already exists", Seen.Last())
    End Sub

    <Fact>
    Public Sub AToolScriptRunsFromTheToolsMenuWithTheActiveFile()
        Dim tools As String = Path.Combine(Application.StartupPath, "tools")
        Dim script As String = Path.Combine(tools, "record.sh")
        Directory.CreateDirectory(tools)
        ' The script writes each argument followed by | into args.txt in its working directory,
        ' which the test expects to be the tools folder.
        File.WriteAllText(script, "#!/bin/sh" & vbLf & "printf '%s|' ""$@"" > args.txt" & vbLf)
        Process.Start("chmod", "+x " & script).WaitForExit()
        Try
            ' The Tools menu is filled when Latenite starts, so the form is started again after
            ' the script exists.
            form.Dispose()
            form = StartLatenite()
            Dim source As String = Path.Combine(folder, "main.z80")
            File.WriteAllText(source, "start:")
            Editor(form).openFile(source)
            Dim tool As MenuItem = form.mnuTools.MenuItems(0)
            Assert.Equal("record", tool.Text)
            tool.PerformClick()
            WaitFor(Function() File.Exists(Path.Combine(tools, "args.txt")))
            ' The tool gets the full path, the file name, the name without extension and the
            ' folder with a trailing slash.
            Assert.Equal(source & "|main.z80|main|" & folder & "/|", File.ReadAllText(Path.Combine(tools, "args.txt")))
        Finally
            ' Removing the folder keeps the script out of the Tools menu of later starts.
            Directory.Delete(tools, True)
        End Try
    End Sub

    <Fact>
    Public Sub TheEditorFontAppliesToEveryPageAndComesBackAfterARestart()
        ' A second page makes sure the font reaches every page, not only the active one.
        form.mnuFileNewBlankFile.PerformClick()
        Answer("Bold|OK")
        form.mnuSetEditorFont.PerformClick()
        Assert.All(form.tcTextToEdit.TabPages.Cast(Of frmMain.sourcePage)(), Sub(page) Assert.True(page.srcBox.Font.Bold))
        form.Dispose()
        ' A plain New and Show are used because StartLatenite would delete the saved font
        ' settings.
        form = New frmMain()
        form.Show()
        Assert.True(Editor(form).Font.Bold)
    End Sub

    <Fact>
    Public Sub TheHelpTabShowsTheHelpPage()
        Assert.Contains("Latenite - a Z80 editor", form.axWbHelp.Controls(0).Text)
    End Sub

    <Fact>
    Public Sub LookupsMatchAWholeWordInAnyCase()
        form.lookupZ80(" add ")
        Assert.Contains("Adds the second operand", form.rtbZ80.Text)
        ' The partial word "ad" leaves rtbZ80 still holding ADD's help.
        form.lookupZ80("ad")
        Assert.Contains("Adds the second operand", form.rtbZ80.Text)
        Editor(form).Text = "draw:" & vbCrLf & "    CALL PUTPIXEL" & vbCrLf & "    jp draw"
        ' "draw:", vbCrLf and the indent take 11 characters, so the caret sits on CALL and only
        ' the first of the four items is enabled.
        Editor(form).SelectionStart = 11
        form.repopJumpBox()
        Assert.Equal({True, False, False, False}, form.ctxJumps.MenuItems.Cast(Of MenuItem)().Select(Function(item) item.Enabled))
        ' CALL and a space end at 15, so 17 lies inside PUTPIXEL, which enables only the second
        ' item despite the case.
        Editor(form).SelectionStart = 17
        form.repopJumpBox()
        Assert.Equal({False, True, False, False}, form.ctxJumps.MenuItems.Cast(Of MenuItem)().Select(Function(item) item.Enabled))
        ' Two before the end lies inside "draw" of the jump, enabling only the third item.
        Editor(form).SelectionStart = Editor(form).Text.Length - 2
        form.repopJumpBox()
        Assert.Equal({False, False, True, False}, form.ctxJumps.MenuItems.Cast(Of MenuItem)().Select(Function(item) item.Enabled))
    End Sub

    <Fact>
    Public Sub TheFontAndColoursSaveAndLoadBackUnchanged()
        form.editorFont = New Font(form.editorFont.Name, 12, FontStyle.Underline)
        ' The colours are private fields, reached by reflection.
        SetField(form, "settFontColour", Color.FromArgb(255, 200, 0, 0))
        SetField(form, "settFontBackColour", Color.FromArgb(255, 0, 0, 90))
        form.saveSettings()
        ' A build settings file cut short does not keep the font from loading.
        File.WriteAllText(Path.Combine(Application.StartupPath, "settings", "build"), """tasm"",")
        Dim restarted As New frmMain()
        ' loadSettings is called directly on a form that is never shown.
        restarted.loadSettings()
        ' The style must come back as underline alone, with no strikeout added.
        Assert.True(restarted.editorFont.Underline And Not restarted.editorFont.Strikeout)
        Assert.Equal(12, restarted.editorFont.SizeInPoints)
        Assert.Equal(Color.FromArgb(255, 200, 0, 0), Field(restarted, "settFontColour"))
        Assert.Equal(Color.FromArgb(255, 0, 0, 90), Field(restarted, "settFontBackColour"))
    End Sub

    <Fact>
    Public Sub GetFontStyleAddsOneFlagPerStyle()
        Assert.Equal(FontStyle.Bold Or FontStyle.Italic, form.getFontStyle(True, True, False, False))
        Assert.Equal(FontStyle.Underline Or FontStyle.Strikeout, form.getFontStyle(False, False, True, True))
        ' With no flag set the style is Regular.
        Assert.Equal(FontStyle.Regular, form.getFontStyle(False, False, False, False))
    End Sub

End Class
