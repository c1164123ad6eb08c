' Partial class of the main editor form that holds its helper types and handlers for an
' assembly-source editor. Plain structures carry code snippets, libraries of routines and
' instruction help. Menu item subclasses wire their own Click handlers to act on the file in the
' selected tab: they launch external tools, run a build batch file and read back its error log,
' copy include files next to the source, and open tabs from templates. sourcePage and sourceFile
' pair a tab with a TextBox that tracks whether the file has a path on disk and has unsaved edits.
' The remaining methods find the word under the caret, resolve include paths and jump to labels.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Public Structure codeSnip
        Dim author As String
        Dim body As String
        Dim description As String
        Dim title As String
    End Structure
    Public Structure library
        Dim name As String
        ''' <summary>
        ''' mnuLookupRoutine uses the positions in libraries and in routines directly as the
        ''' selected indexes of cmbLibrary and cmbLibRoutine.
        ''' </summary>
        Dim routines() As routine
    End Structure
    Public Structure routine
        Dim name As String
        Dim description As String
        Dim input As String
        Dim output As String
        Dim affected As String
        Dim remarks As String
        Dim example As String
    End Structure
    Public Structure z80Instruction
        Dim instruction As String
        Dim syntax As String
        Dim info As String
        Dim section As Long
        Dim subsection As Long
    End Structure

    ''' <summary>
    ''' Menu item that starts an external program for the file in the active tab, passing parts of
    ''' that file's path as quoted arguments.
    ''' </summary>
    Public Class externalTool
        Inherits MenuItem
        Private shellPath As String
        Private showIt As AppWinStyle
        Private baseForm As frmMain
        Public Sub New(ByVal caption As String, ByVal path As String, ByVal callingForm As Form)
            MyBase.New()
            ' A leading "!" means the tool runs hidden: "!Tidy" shows as "Tidy" and starts with
            ' AppWinStyle.Hide, while anything else starts normally with focus.
            If caption.StartsWith("!") Then
                Me.Text = Mid$(caption, 2)
                showIt = AppWinStyle.Hide
            Else
                Me.Text = caption
                showIt = AppWinStyle.NormalFocus
            End If
            ' callingForm is declared as Form but stored in a frmMain field, so it must be a
            ' frmMain instance.
            baseForm = callingForm
            shellPath = path
        End Sub
        Public Sub runTool(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
            Dim activeFile As sourceFile
            activeFile = baseForm.getActiveTextBox
            ' Index 0 is the text before the first dot, so "game.z80" gives "game" and "a.b.z80"
            ' gives "a".
            Dim splitFileTitle() As String = activeFile.fileTitle.Split(".")
            Dim commandLine As String
            ' The tool runs with its own folder as the working directory.
            ChDir(baseForm.getPathFromName(shellPath))
            commandLine = """" & shellPath & """ "
            ' Only a file with a path on disk adds four arguments: full path, file title, base
            ' name and folder with a trailing backslash. For "C:\src\game.z80" they are
            ' "C:\src\game.z80" "game.z80" "game" "C:\src\"; the folder is the first 15 - 8 = 7
            ' characters. A new file passes no arguments.
            If activeFile.isSaved Then
                commandLine &= """" & activeFile.fileName & """ "
                commandLine &= """" & activeFile.fileTitle & """ "
                commandLine &= """" & splitFileTitle(0) & """ "
                commandLine &= """" & Mid$(activeFile.fileName, 1, Len(activeFile.fileName) - Len(activeFile.fileTitle)) & """ "
            End If
            Try
                ' Shell is not asked to wait, so the tool runs alongside the editor and only a
                ' failure to start it is reported.
                Call Shell(commandLine, showIt)
            Catch
                MsgBox("There was an error trying to run the external tool.", MsgBoxStyle.Exclamation)
            End Try
        End Sub
    End Class
    ''' <summary>
    ''' Menu item bound to one build batch file. A click saves the active file, runs the batch on it
    ''' and shows the errors the batch writes to compile\errors.txt.
    ''' </summary>
    Public Class compileButton
        Inherits MenuItem
        Private srcTemplate As String
        Private batchLoc As String
        Private baseTab As TabControl
        Private outputBox As TextBox
        Private errorBox As ListView
        Private errorTab As TabPage
        Private errorTabs As TabControl
        Public Sub New(ByVal baseTabControl As TabControl, ByVal caption As String, ByVal batchFile As String, ByVal textOutputBox As TextBox, ByVal listErrorBox As ListView, ByVal errorTabPage As TabPage, ByVal errorTabCollection As TabControl)
            MyBase.New()
            baseTab = baseTabControl
            batchLoc = batchFile
            outputBox = textOutputBox
            errorBox = listErrorBox
            errorTab = errorTabPage
            errorTabs = errorTabCollection
            Dim parentForm As frmMain
            ' The item starts checked when its batch file is the form's current default build.
            parentForm = baseTab.FindForm
            If parentForm.settDefaultBuild = batchLoc Then
                Me.Checked = True
            End If
            Me.Text = caption
        End Sub
        Public Sub compileProgram(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
            Try
                ' Clears any log left by an earlier run; Kill throws when the file is absent, and
                ' that is ignored.
                Kill(Application.StartupPath & "\compile\errors.txt")
            Catch
            End Try
            Dim baseForm As frmMain = baseTab.FindForm
            ' This batch becomes the default build as soon as it is clicked, before any of the
            ' checks below can abort.
            baseForm.settDefaultBuild = batchLoc
            ' With no tab selected nothing is built and only the log cleanup at the end runs.
            If baseTab.SelectedIndex >= 0 Then
                clearErrors()
                clearOutput()
                addOutput("Building... (" & Me.Text & ")")
                Dim activeTab As sourcePage = baseTab.SelectedTab
                Dim activeFile As sourceFile = activeTab.srcBox
                Dim fileToOpen As String = activeFile.fileName
                ' Building needs the file on disk with no pending edits. If the user agrees to
                ' save, saveFile may show a Save As dialog, and cancelling it leaves isSaved
                ' False, so the second check stops the build.
                If activeFile.isDirty Or Not activeFile.isSaved Then
                    If MsgBox("You must save the file before you compile it! Would you like to save?", MsgBoxStyle.YesNo Or MsgBoxStyle.Information) = MsgBoxResult.No Then
                        addOutput("Build failed (File not saved)")
                        Exit Sub
                    Else
                        addOutput("Saving File")
                        activeFile.saveFile()
                        If activeFile.isDirty Or Not activeFile.isSaved Then
                            addOutput("Build failed (File not saved)")
                            Exit Sub
                        End If
                    End If
                End If
                Dim splitFileTitle() As String = activeFile.fileTitle.Split(".")
                ' Accepts only 8.3 names: exactly one dot, at most 8 characters before it with no
                ' space, and at most 3 after. "game.z80" passes, while "mygame01x.z80" and
                ' "a.b.z80" fail.
                If UBound(splitFileTitle) <> 1 OrElse splitFileTitle(0).Length > 8 _
                 OrElse splitFileTitle(1).Length > 3 OrElse InStr(splitFileTitle(0), " ") > 0 Then
                    MsgBox("Sorry, Latenite does not support compiling files with a non DOS-friendly (8.3) filename!", MsgBoxStyle.Information)
                    addOutput("Build failed.")
                Else
                    Dim baseLoc As String
                    baseLoc = ""
                    ' Rebuilds the folder of the file with a trailing backslash, as
                    ' getPathFromName does.
                    Dim basePath() As String = activeFile.fileName.Split("\"c, "/"c)
                    Dim pathCounter As Long
                    For pathCounter = LBound(basePath) To UBound(basePath) - 1
                        baseLoc &= basePath(pathCounter) & "\"
                    Next
                    addOutput("Setting base location '" & baseLoc & "'")
                    ' The batch runs from the source file's folder, so relative paths inside it
                    ' resolve there.
                    ChDir(baseLoc)
                    ' Seeds the log with a placeholder record. If the batch never rewrites it, the
                    ' parser below counts one error and prints the placeholder text. File number 1
                    ' is also used by sourceFile's load and save, so it is closed again before the
                    ' batch starts.
                    FileOpen(1, Application.StartupPath & "\compile\errors.txt", OpenMode.Output)
                    Write(1, "-1", "", "Error log not returned!")
                    FileClose(1)
                    ' Arguments are the quoted batch path, the file title, the base name and the
                    ' quoted compile folder, for example "C:\build\tasm.bat" game.z80 game
                    ' "C:\App\compile". The title is left unquoted, which the 8.3 check allows.
                    Dim batchJob As String = """" & batchLoc & """ " & activeFile.fileTitle & " " & splitFileTitle(0) & " """ & Application.StartupPath & "\compile"""
                    addOutput("Running batch job '" & batchJob & "'")
                    Dim windowStyle As AppWinStyle
                    If baseForm.settBuildDisplayBatch = True Then
                        windowStyle = AppWinStyle.NormalFocus
                    Else
                        windowStyle = AppWinStyle.Hide
                    End If
                    ' Wait is True, so this call blocks the form until the batch exits.
                    Call Shell(batchJob, windowStyle, True)
                    addOutput("Build process complete!")

                    ' Now, lets read the error stream if any:

                    Try
                        ' If the batch removed the log, the build stops here without a summary
                        ' message.
                        FileOpen(1, Application.StartupPath & "\compile\errors.txt", OpenMode.Input)
                    Catch
                        addOutput("Error log read failed!")
                        Exit Sub
                    End Try
                    Dim lineNumberString As String
                    Dim sourceFile As String
                    Dim errorDescription As String
                    Dim errorCount As Long
                    Try

                        ' Each record holds three fields: line number, source file and
                        ' description. A line of zero or more becomes an error list entry. A
                        ' negative line sends its text to the output box, and only -1 also counts
                        ' as an error. A non-numeric line makes CDbl throw, which ends parsing but
                        ' keeps the count so far.
                        Do While Not EOF(1)
                            Input(1, lineNumberString)
                            Input(1, sourceFile)
                            Input(1, errorDescription)
                            If CDbl(lineNumberString) >= 0 Then
                                addError(CDbl(lineNumberString), sourceFile, errorDescription)
                                errorCount += 1
                            Else
                                If Val(lineNumberString) = -1 Then
                                    errorCount += 1
                                End If
                                addOutput(errorDescription)
                            End If
                        Loop
                    Catch
                        addOutput("Error parsing error log.")
                    End Try
                    FileClose(1)
                    ' 1 error gives "Build failed! (1 error)." and 3 give "(3 errors)."; with 0 no
                    ' message box appears and the build only beeps.
                    Dim errorText As String = "Build failed! (" & errorCount.ToString & " error"
                    If errorCount <> 1 Then
                        errorText &= "s"
                    End If
                    errorText &= ")."
                    If errorCount > 0 Then
                        MsgBox(errorText, MsgBoxStyle.Exclamation)
                    Else
                        Beep()
                    End If
                End If
            End If
            ' Removes the log on every path that reaches the end of the method.
            Try
                Kill(Application.StartupPath & "\compile\errors.txt")
            Catch
            End Try
        End Sub
        Public Sub clearErrors()
            errorBox.Items.Clear()
        End Sub
        ''' <summary>
        ''' The columns are description, source file and line. Every added error also brings the
        ''' error tab to the front.
        ''' </summary>
        Public Sub addError(ByVal line As Double, ByVal sourcefile As String, ByVal details As String)
            Dim newItem As New ListViewItem(details)
            newItem.SubItems.Add(sourcefile)
            newItem.SubItems.Add(CStr(line))
            errorBox.Items.Add(newItem)
            errorTabs.SelectedTab = errorTab
        End Sub
        ''' <summary>
        ''' Appends one CRLF-terminated line. Putting the caret one character before the end and
        ''' scrolling keeps the newest output visible.
        ''' </summary>
        Public Sub addOutput(ByVal outputText As String)
            outputBox.Text &= outputText & vbCrLf
            outputBox.SelectionStart = outputBox.Text.Length - 1
            outputBox.ScrollToCaret()
        End Sub
        Public Sub clearOutput()
            outputBox.Text = ""
        End Sub
    End Class
    ''' <summary>
    ''' Tab page that owns one sourceFile editor. Other code reaches the file's text and save state
    ''' through the public srcBox.
    ''' </summary>
    Public Class sourcePage
        Inherits TabPage
        Private baseTab As TabControl
        Private baseFrmMain As frmMain
        Public srcBox As sourceFile
        Public Sub New(ByVal baseTabControl As TabControl, ByVal baseForm As frmMain)
            MyBase.New()
            baseFrmMain = baseForm
            ' The editor gets this page so that its updateStatus can write the file title into the
            ' tab caption.
            srcBox = New sourceFile(Me, baseFrmMain)
            baseTab = baseTabControl
            Me.Controls.Add(srcBox)
            srcBox.Focus()
        End Sub
        Public Sub openFile(ByVal fileName As String)
            srcBox.openFile(fileName)
        End Sub
        Public Sub saveFile()
            srcBox.saveFile()
        End Sub
        ''' <summary>
        ''' Asks to save only when there are unsaved edits. It then removes baseTab's selected page
        ''' rather than Me, so it assumes this page is the selected one. Closing the last remaining
        ''' tab ends the application with End.
        ''' </summary>
        Public Sub close()
            If srcBox.isDirty Then
                Dim saveProject As MsgBoxResult = MsgBox("The file '" & srcBox.fileTitle & "' has not been saved." & vbCrLf & "Would you like to save it?", MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation)
                If saveProject = MsgBoxResult.Yes Then
                    srcBox.saveFile()
                End If
            End If
            Me.Controls.Remove(srcBox)
            baseTab.TabPages.Remove(baseTab.SelectedTab)
            If baseTab.TabPages.Count = 0 Then
                End
            End If
        End Sub
    End Class
    ''' <summary>
    ''' Menu item whose caption is the name of a file in the application's code\includes folder; the
    ''' constructor adds the item to the given menu.
    ''' </summary>
    Public Class includeFile
        Inherits MenuItem
        Private frm As frmMain
        Public Sub New(ByVal caption As String, ByVal baseForm As frmMain, ByVal menuToAddTo As MenuItem)
            MyBase.New()
            Me.Text = caption
            menuToAddTo.MenuItems.Add(Me)
            frm = baseForm
        End Sub
        Public Sub copyIncludeFile(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
            Dim activeFile As sourceFile = frm.getActiveTextBox()
            If activeFile.isSaved = False Then
                MsgBox("To be able to copy the include files you must make sure that the currently selected file is already saved!", MsgBoxStyle.Information)
                Exit Sub
            End If

            ' Computes the folder of the active file, with a trailing backslash, as the copy
            ' destination.
            Dim basePath() As String = activeFile.fileName.Split("\"c, "/"c)
            Dim pathCounter As Integer
            Dim baseLoc As String = ""
            For pathCounter = 0 To UBound(basePath) - 1
                baseLoc &= basePath(pathCounter) & "\"
            Next
            Dim includeLocSource As String = Application.StartupPath & "\code\includes\" & Me.Text
            Dim includeLocDestination As String = baseLoc & Me.Text
            ' Dir returns an empty string when nothing matches, so a non-empty result means the
            ' target exists and the user is asked before it is overwritten.
            If Dir(includeLocDestination) <> "" Then
                Dim res As MsgBoxResult = MsgBox("The file '" & includeLocDestination & "' already exists - would you like to overwrite it?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question)
                If res = MsgBoxResult.No Then
                    Exit Sub
                End If
            End If
            Try
                ' On success the user is offered a ready-made directive: a caption of "keys.inc"
                ' gives #include "keys.inc".
                FileCopy(includeLocSource, includeLocDestination)
                Dim includeCommand As String = "#include """ & Me.Text & """"
                Dim doCpy As MsgBoxResult = MsgBox("The file has been copied - would you like to copy the command " & includeCommand & " to the clipboard?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question)
                If doCpy = MsgBoxResult.Yes Then
                    Clipboard.SetDataObject(includeCommand)
                End If
            Catch ex As Exception
                MsgBox("There was an error copying the include file.", MsgBoxStyle.Critical)
            End Try

        End Sub
    End Class
    ''' <summary>
    ''' Editor TextBox with file state. isSaved means the text has a path on disk, and isDirty means
    ''' it has edits not yet written; updateStatus shows the title in the tab caption with "*"
    ''' appended while dirty.
    ''' </summary>
    Public Class sourceFile
        Inherits TextBox
        Public isDirty As Boolean
        Public fileTitle As String
        Public fileName As String
        Public isSaved As Boolean
        Public tabPageIsOn As TabPage
        Public baseForm As frmMain
        Public Sub New(ByVal baseTabPage As TabPage, ByVal baseFrmMain As frmMain)
            MyBase.New()
            tabPageIsOn = baseTabPage
            Me.Dock = DockStyle.Fill
            Me.Multiline = True
            Me.ScrollBars = ScrollBars.Both
            Me.Font = baseFrmMain.editorFont
            Me.WordWrap = False
            Me.HideSelection = False
            Me.ForeColor = baseFrmMain.settFontColour
            Me.BackColor = baseFrmMain.settFontBackColour
            Me.AcceptsReturn = True
            Me.AcceptsTab = True
            ' Limits typing and pasting to 1,048,576 characters.
            Me.MaxLength = 1048576
            Me.ContextMenu = baseFrmMain.ctxJumps
            baseForm = baseFrmMain
            ' Every new editor starts as an unsaved "<new file>" with no path.
            Call createNew()
        End Sub
        Public Sub createNew()
            isDirty = False
            isSaved = False
            fileName = ""
            fileTitle = "<new file>"
            Call updateStatus()
        End Sub
        ''' <summary>
        ''' Any change to Text, including one made by code, marks the file dirty, so openFile and
        ''' newTemplate reset isDirty after filling the box.
        ''' </summary>
        Public Sub dirtyFile(ByVal sender As Object, ByVal e As EventArgs) Handles Me.TextChanged
            isDirty = True
            Call updateStatus()
        End Sub
        Private Sub enterPutsCrLf(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles Me.KeyPress
            ' Enter puts CRLF, as Windows' TextBox does, so typed lines are counted as loaded ones.
            If e.KeyChar = vbCr Then
                Me.SelectedText = vbCrLf
                e.Handled = True
            End If
        End Sub

        ''' <summary>
        ''' Reads the file line by line and joins the lines with CRLF, without a trailing newline: a
        ''' file of "a", "b" and a final newline loads as "a" &amp; vbCrLf &amp; "b". If the open
        ''' fails, the editor's current text and state are left untouched.
        ''' </summary>
        Public Sub openFile(ByVal filePath As String)
            Try
                FileOpen(1, filePath, OpenMode.Input)
            Catch
                MsgBox("Failed to open file '" & filePath & "'", MsgBoxStyle.Critical)
                Exit Sub
            End Try
            fileName = filePath
            Dim filePathSplit() As String = fileName.Split("\"c, "/"c)
            fileTitle = filePathSplit(UBound(filePathSplit))
            ' These Text assignments fire TextChanged and set isDirty, which is cleared again
            ' after loading.
            Me.Text = ""
            Dim prevString As String = ""
            Dim isFirstLine As Boolean = True
            Do While Not EOF(1)
                If isFirstLine Then
                    isFirstLine = False
                Else
                    prevString &= vbCrLf
                End If
                prevString &= LineInput(1)
            Loop
            Me.Text = prevString
            Me.SelectionLength = 0
            Me.SelectionStart = 0
            isDirty = False
            isSaved = True
            FileClose(1)
            Call updateStatus()
            baseForm.tcTextToEdit.SelectedTab = tabPageIsOn
        End Sub
        Public Sub updateStatus()
            tabPageIsOn.Text = fileTitle
            If isDirty = True Then
                tabPageIsOn.Text &= "*"
            End If
        End Sub
        ''' <summary>
        ''' A file with no path goes through saveFileAs, which sets the path and calls back here
        ''' once with isSaved True. Print writes Text exactly, adding no trailing newline. If the
        ''' open fails, the file stays dirty.
        ''' </summary>
        Public Sub saveFile()
            If isSaved = False Then
                Call saveFileAs()
            Else
                Try
                    FileOpen(1, fileName, OpenMode.Output)
                Catch
                    MsgBox("Failed to save file '" & fileName & "'", MsgBoxStyle.Critical)
                    Exit Sub
                End Try
                Print(1, Me.Text)
                FileClose(1)
                isDirty = False
                Call updateStatus()
            End If
        End Sub
        ''' <summary>
        ''' Cancelling the dialog changes nothing, which callers detect through isSaved and isDirty.
        ''' </summary>
        Public Sub saveFileAs()
            Dim dialogRes As DialogResult = baseForm.saveFile.ShowDialog()
            If dialogRes = DialogResult.OK Then
                isSaved = True
                fileName = baseForm.saveFile.FileName
                Dim filePathSplit() As String = fileName.Split("\"c, "/"c)
                fileTitle = filePathSplit(UBound(filePathSplit))
                Call saveFile()
            End If

        End Sub
    End Class
    ''' <summary>
    ''' Menu item that opens a new tab prefilled with a template body. The new file has no path, so
    ''' its first save asks for one.
    ''' </summary>
    Public Class newFromTemplateMenu
        Inherits MenuItem
        Private srcTemplate As String
        Private rootTab As TabControl
        Private frmMainBase As frmMain
        Public Sub New(ByVal baseTabControl As TabControl, ByVal caption As String, ByVal templateBody As String, ByVal baseForm As frmMain)
            MyBase.New()
            frmMainBase = baseForm
            rootTab = baseTabControl
            Me.Text = caption
            srcTemplate = templateBody
        End Sub
        Public Sub newTemplate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
            Dim toAdd As New sourcePage(rootTab, frmMainBase)
            toAdd.srcBox.Text = srcTemplate
            rootTab.TabPages.Add(toAdd)
            rootTab.SelectedTab = toAdd
            ' Filling Text marked the file dirty, so the flag is cleared and the caption refreshed
            ' to drop the "*".
            toAdd.srcBox.isDirty = False
            toAdd.srcBox.updateStatus()
        End Sub
    End Class
    ''' <summary>
    ''' Scans left and right from the caret to the nearest space, CR, LF, comma or tab and returns
    ''' the text between. With "ld a,b" and the caret at 1, sPtr goes back to -1, ePtr stops at the
    ''' space at 2, and the result is "ld". The appended space gives the forward scan a delimiter
    ''' when the caret is at the end of the text.
    ''' </summary>
    Public Function getCurrentWord() As String
        Dim s As Integer = getActiveTextBox.SelectionStart
        Dim curString As String
        curString = getActiveTextBox.Text & " "
        If curString = "" Then
            Exit Function
        End If
        Dim sPtr, ePtr As Integer
        sPtr = s
        ePtr = s
        Do Until sPtr = -1 Or curString.Chars(sPtr) = " " Or curString.Chars(sPtr) = vbCr Or curString.Chars(sPtr) = vbLf Or curString.Chars(sPtr) = "," Or curString.Chars(sPtr) = vbTab
            sPtr -= 1
            If sPtr = -1 Then Exit Do
        Loop
        ' Moves sPtr off the delimiter it stopped on, or from -1 to 0, making it the first
        ' character of the word.
        sPtr += 1
        Do Until ePtr = curString.Length - 1 Or curString.Chars(ePtr) = " " Or curString.Chars(ePtr) = vbCr Or curString.Chars(ePtr) = vbLf Or curString.Chars(ePtr) = "," Or curString.Chars(ePtr) = vbTab
            ePtr += 1
            If ePtr > curString.Length - 1 Then
                ePtr = curString.Length - 1
                Exit Do
            End If
        Loop
        If ePtr > sPtr Then
            Return Mid$(curString, sPtr + 1, (ePtr - sPtr)).Trim
        Else
            Return ""
        End If

    End Function

    ''' <summary>
    ''' Saves every tab in order. Tabs without a path each open a Save As dialog, and any exception
    ''' is ignored so that the other tabs are still saved.
    ''' </summary>
    Private Sub mnuFileSaveAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileSaveAll.Click
        Dim s As Integer
        For s = 0 To tcTextToEdit.TabCount - 1
            Try
                Dim tabPage As sourcePage
                tabPage = tcTextToEdit.TabPages.Item(s)
                tabPage.srcBox.saveFile()
            Catch
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Takes the text between the first pair of quotes on the current line. For #include
    ''' "..\lib\keys.inc" in C:\src\game.z80 it resolves C:\src\..\lib\keys.inc, and convertTASMpath
    ''' collapses that to C:\lib\keys.inc.
    ''' </summary>
    Private Sub mnuOpenInclude_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenInclude.Click
        Dim includeDest As String, line As String
        line = getCurrentLine()
        If line = "" Then
            Exit Sub
        End If
        line = line.Trim
        Dim splitLine() As String = line.Split(ControlChars.Quote)
        If UBound(splitLine) < 1 Then
            Exit Sub
        End If
        includeDest = splitLine(1)
        Dim activeFile As sourceFile = getActiveTextBox()
        includeDest = convertTASMpath(getPathFromName(activeFile.fileName) & includeDest)
        If Dir(includeDest) <> "" Then
            ' The file is loaded into whatever getActiveTextBox returns after the new-file click.
            mnuFileNewBlankFile.PerformClick()
            Dim activeTextBox As sourceFile = getActiveTextBox()
            activeTextBox.openFile(includeDest)
        Else
            MsgBox("Could not find the file '" & includeDest & "'", MsgBoxStyle.Exclamation)
        End If
    End Sub
    ''' <summary>
    ''' Returns the text after the last "\" or "/": "C:\a/b.z80" gives "b.z80", and a path ending in
    ''' a separator gives an empty string.
    ''' </summary>
    Public Function getFileTitleFromName(ByVal fullPath As String) As String
        Dim splitPath() As String = fullPath.Split("\"c, "/"c)
        Return splitPath(UBound(splitPath))
    End Function
    ''' <summary>
    ''' Returns everything before the last separator, rejoined with backslashes: "C:/src/game.z80"
    ''' gives "C:\src\", and a bare name gives an empty string.
    ''' </summary>
    Public Function getPathFromName(ByVal fullPath As String) As String
        Dim splitPath() As String = fullPath.Split("\"c, "/"c)
        Dim newPath As String = ""
        Dim Counter As Integer
        For Counter = 0 To UBound(splitPath) - 1
            newPath &= splitPath(Counter) & "\"
        Next
        Return newPath
    End Function


    ''' <summary>
    ''' Normalises slashes, then removes each "\.." together with the folder before it. For
    ''' "C:\src\lib\..\keys.inc" the match is at 11, so startSearch starts at 10 and walks back to
    ''' 7. The first 7 characters, "C:\src\", are joined to the text from position 12 + 3 = 15,
    ''' giving "C:\src\keys.inc".
    ''' </summary>
    Public Function convertTASMpath(ByVal TASMPath As String) As String
        TASMPath = TASMPath.Replace("/", "\")
        Dim startSearch As Integer
        Do While InStr(TASMPath, "\..") <> 0
            startSearch = InStr(TASMPath, "\..") - 1
            Do Until startSearch = 0 OrElse TASMPath.Chars(startSearch - 1) = "\"
                startSearch -= 1
            Loop
            TASMPath = Mid$(TASMPath, 1, startSearch) & Mid$(TASMPath, InStr(TASMPath, "..\") + 3)
        Loop
        Return TASMPath
    End Function


    Private Sub mnuLookupInstruction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLookupInstruction.Click
        repopJumpBox()
        ' Enabled is read after repopJumpBox runs, so the state it leaves decides whether the
        ' lookup happens.
        If mnuLookupInstruction.Enabled = True Then
            lookupZ80(getCurrentWord)
        End If
    End Sub

    Private Sub mnuLookupRoutine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLookupRoutine.Click
        repopJumpBox()
        If mnuLookupRoutine.Enabled = True Then
            Dim currentTerm As String = getCurrentWord()
            Dim libCounter, routineCounter As Integer
            ' The name match ignores case and only the first match is shown. Setting libCounter
            ' past the upper bound ends the outer loop after Exit For leaves the inner one.
            For libCounter = 0 To UBound(libraries)
                For routineCounter = 0 To UBound(libraries(libCounter).routines)
                    If LCase(libraries(libCounter).routines(routineCounter).name) = LCase(currentTerm) Then
                        cmbLibrary.SelectedIndex = libCounter
                        cmbLibRoutine.SelectedIndex = routineCounter
                        tcHelp.SelectedTab = tpLibs
                        libCounter = UBound(libraries) + 1
                        Exit For
                    End If
                Next
            Next
        End If
    End Sub

    Private Sub mnuJumpLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuJumpLabel.Click
        repopJumpBox()
        If mnuJumpLabel.Enabled = True Then


            Dim currentTerm As String = getCurrentWord()
            Dim tabCounter As Integer

            For tabCounter = 0 To tcTextToEdit.TabPages.Count - 1

                Dim thisPage As sourcePage = tcTextToEdit.TabPages(tabCounter)
                ' Looks for "term:" at the start of a line in each tab, in tab order. The CRLF
                ' prefix lets a label on the first line match and makes InStr - 1 the label's
                ' 0-based offset: in "x" & vbCrLf & "foo:" the match is at 4, giving offset 3.
                If InStr(vbCrLf & thisPage.srcBox.Text, vbCrLf & currentTerm & ":") <> 0 Then
                    thisPage.srcBox.SelectionStart = InStr(vbCrLf & thisPage.srcBox.Text, vbCrLf & currentTerm & ":") - 1
                    ' The extra character includes the colon, so "loop" selects "loop:".
                    thisPage.srcBox.SelectionLength = currentTerm.Length + 1
                    tcTextToEdit.SelectedTab = thisPage
                    thisPage.srcBox.Focus()
                    thisPage.srcBox.ScrollToCaret()
                    Exit For
                End If
            Next

        End If
    End Sub

    Private Sub ctxJumps_Disposed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxJumps.Disposed
        Dim itemCounter As Integer
        ' Re-enables every item of the context menu when it is disposed.
        For itemCounter = 0 To ctxJumps.MenuItems.Count - 1
            ctxJumps.MenuItems(itemCounter).Enabled = True
        Next
    End Sub

End Class
