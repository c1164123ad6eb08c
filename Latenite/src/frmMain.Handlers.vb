' Runs the main editor form's commands: opening, saving and closing tabbed source pages,
' forwarding edit commands to the selected page's text box, building the compile menus from batch
' files, and showing Z80 instruction and library routine help as RTF. Most handlers start from
' tcTextToEdit, where each tab is a sourcePage whose srcBox is the editor, and getActiveTextBox
' picks the selected one. Toolbar buttons, Enter key presses and the error list work by calling
' PerformClick on menu items or buttons, so each command has a single handler. Editor settings are
' stored through saveSettings after every change, and the build menus are rebuilt whenever they
' open.
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


   
    ''' <summary>
    ''' Returns the srcBox of the selected tab, or Nothing when no tab is selected, because the
    ''' function then ends without a Return.
    ''' </summary>
    Public Function getActiveTextBox() As System.Windows.Forms.TextBox
        If tcTextToEdit.SelectedIndex >= 0 Then
            Dim p As sourcePage = tcTextToEdit.SelectedTab
            Return p.srcBox
        End If

    End Function

    ''' <summary>
    ''' Rebuilds the compile menu and the build context menu from scratch so they match the current
    ''' contents of the compile folder. Both menus end with a separator and the show-compile toggle,
    ''' which is why mnuBuildDefault skips the last two items.
    ''' </summary>
    Public Sub reshortcutMenus()
        ' Both menus are emptied first, because toggleShowCompile is itself re-added to mnuCompile
        ' further down.
        While mnuCompile.MenuItems.Count <> 0
            Try
                mnuCompile.MenuItems.Remove(mnuCompile.MenuItems(0))
            Catch
            End Try
        End While

        While ctxBuild.MenuItems.Count <> 0
            Try
                ctxBuild.MenuItems.Remove(ctxBuild.MenuItems(0))
            Catch
            End Try
        End While

        Dim fileName As String
        Dim mnu As compileButton

        ' Dir with a pattern starts the listing, and each later Dir() call with no argument
        ' returns the next match, or "" once every .bat file has been returned.
        fileName = Dir(Application.StartupPath & "\compile\" & "*.bat")
        While fileName <> ""
            ' The menu caption is the text before the first dot, so "ti83.plus.bat" becomes
            ' "ti83".
            Dim nameParts = fileName.Split(".")
            mnu = New compileButton(tcTextToEdit, nameParts(0), Application.StartupPath & "\compile\" & fileName, txtOutput, lvErrors, tpErrors, tcOutput)
            mnuCompile.MenuItems.Add(mnu)
            ' ctxBuild receives a clone, because a MenuItem can only belong to one menu at a time.
            ctxBuild.MenuItems.Add(mnu.CloneMenu())
            fileName = Dir()
        End While

        Dim itm As New MenuItem("-")
        mnuCompile.MenuItems.Add(itm)
        ctxBuild.MenuItems.Add(itm.CloneMenu)

        'reactivate compile display option item
        toggleShowCompile.Checked = settBuildDisplayBatch
        mnuCompile.MenuItems.Add(toggleShowCompile)
        ctxBuild.MenuItems.Add(toggleShowCompile.CloneMenu)
    End Sub

    ''' <summary>
    ''' Flips the batch display setting, saves it, and rebuilds the menus so the toggle's check mark
    ''' shows the new value.
    ''' </summary>
    Public Sub toggleShowCompile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles toggleShowCompile.Click
        settBuildDisplayBatch = Not settBuildDisplayBatch
        saveSettings()
        reshortcutMenus()
    End Sub

    Private Sub mnuFileNewBlankFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileNewBlankFile.Click
        Dim srcPage As New sourcePage(tcTextToEdit, Me)
        tcTextToEdit.TabPages.Add(srcPage)
        tcTextToEdit.SelectedTab = srcPage
    End Sub


    Private Sub mnuFileClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileClose.Click
        If tcTextToEdit.SelectedIndex >= 0 Then
            Dim srcPage As sourcePage = tcTextToEdit.SelectedTab
            srcPage.close()
        End If
    End Sub

    ''' <summary>
    ''' Opens every file picked in the dialog in its own new tab, skipping any file whose full path
    ''' already matches an open tab.
    ''' </summary>
    Private Sub mnuFileOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileOpen.Click
        'the huge snarl of code below returns a dialogresult; if it's windows.cancel, we exit the procedure, if not, we try to open the file
        Select Case openFile.ShowDialog
            Case DialogResult.Cancel
                'if cancelled, just allow the user to exit dialog
                Exit Sub
            Case Else
                'this is the action if the user clicked OK to open file(s)
                Dim i As Long

                For i = LBound(openFile.FileNames) To UBound(openFile.FileNames)
                    'each pass through the loop, we are dealing with a different file name
                    'the value of the current iteration of the loop is stored in i
                    Dim tp As Integer
                    Dim alreadyOpen As Boolean = False
                    'loop though all tabs to check for duplicate file 
                    For tp = 0 To tcTextToEdit.TabPages.Count - 1
                        ' The first control of each tab is taken as the sourceFile editor, and its
                        ' fileName is compared with the chosen path.
                        Dim loopFile As sourceFile = tcTextToEdit.TabPages.Item(tp).Controls.Item(0)
                        If loopFile.fileName = openFile.FileNames(i) Then
                            'if they already have the file open, throw a message to notify them of that fact
                            MsgBox("'" & loopFile.fileTitle & "' is already open", MsgBoxStyle.Information)
                            alreadyOpen = True
                            Exit For
                        End If
                    Next

                    If Not alreadyOpen Then
                        ' The page is added to the tab control before openFile is called, so the
                        ' file loads into a page that is already part of the form.
                        Dim openedPage As New sourcePage(tcTextToEdit, Me)
                        tcTextToEdit.TabPages.Add(openedPage)
                        openedPage.openFile(openFile.FileNames(i))
                        openedPage = Nothing
                    End If
                Next
        End Select

    End Sub

    Private Sub mnuFileSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileSave.Click
        If tcTextToEdit.SelectedIndex >= 0 Then
            Dim p As sourcePage = tcTextToEdit.SelectedTab
            p.saveFile()
        End If
    End Sub

    Public Function getCurrentLine()
        'calculates the current line
        Dim currentLineNumber As Long = -1
        Dim lineLocation As Integer = 1
        Dim partialCode As String = Mid(Me.getActiveTextBox().Text, 1, Me.getActiveTextBox().SelectionStart)
        ' InStr returns 0 once no CrLf is left, which makes lineLocation exactly 2 and ends the
        ' loop. Each pass before that counts one line.
        While lineLocation <> 2
            currentLineNumber += 1
            lineLocation = InStr(lineLocation, partialCode, vbCrLf) + 2
        End While
        ' Any error is swallowed, for example when no tab is open, and the function then returns
        ' Nothing.
        Try
            getCurrentLine = getActiveTextBox().Lines(currentLineNumber)
        Catch

        End Try
    End Function

    ''' <summary>
    ''' Searches the Z80 table for the first instruction that matches the trimmed input, ignoring
    ''' case, and renders its help as RTF in rtbZ80. When nothing matches, the help pane is left as
    ''' it was.
    ''' </summary>
    Public Sub lookupZ80(ByVal instruction As String)
        Dim x As Long
        Dim i As Long
        For i = 0 To UBound(z80Instructions)
            If z80Instructions(i).instruction.ToLower = instruction.Trim.ToLower Then
                Dim helpMessage As String
                ' The RTF header declares Tahoma as font 0, Courier New as font 1 and blue as
                ' colour 1. The later \f0, \f1 and \cf1 codes refer to these entries.
                helpMessage = "{\rtf1\ansi\ansicpg1252\deff0\deflang2057{\fonttbl{\f0\fswiss\fprq2\fcharset0 Tahoma;}{\f1\fmodern\fprq1\fcharset0 Courier New;}}" + _
                 "{\colortbl ;\red0\green0\blue255;}\viewkind4\uc1\pard\f0\fs20\b\f1 " & z80Instructions(i).instruction & "\par\b0\fs16"

                If z80Instructions(i).syntax <> "" Then
                    helpMessage += "\b\f0Syntax: \b0\par\f1" & z80Instructions(i).syntax & "\par\par"
                End If

                helpMessage += "\f0 " & z80Instructions(i).info & "\par\par "

                helpMessage = helpMessage & "\b " & z80Sections(z80Instructions(i).section) & "\b0\par " & z80Subsections(z80Instructions(i).subsection).instruction & "\par "
                ' Every instruction in the same subsection, including the current one, is listed
                ' in blue underlined Courier, so it looks like a link that rtbZ80_MouseDown can
                ' follow.
                For x = LBound(z80Instructions) To UBound(z80Instructions)
                    If (z80Instructions(x).subsection = z80Instructions(i).subsection) Then
                        helpMessage += "\f1\cf1\ul " & z80Instructions(x).instruction & "\ul0\cf0\f0  "
                    End If
                Next

                If z80Subsections(z80Instructions(i).subsection).info <> "" Then
                    helpMessage += "\par\f0 " & z80Subsections(z80Instructions(i).subsection).info
                End If


                rtbZ80.Rtf = helpMessage
                tcHelp.SelectedTab = tpZ80

                Exit Sub
            End If
        Next i
    End Sub

    Private Sub cmbZ80_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbZ80.SelectedIndexChanged
        Call lookupZ80(cmbZ80.SelectedItem)
    End Sub

    ''' <summary>
    ''' Looks up whatever text is selected when the mouse is pressed.
    ''' </summary>
    Private Sub rtbZ80_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rtbZ80.MouseDown
        ' Only text that was already selected when the mouse button goes down is looked up, so
        ' selecting a listed instruction and clicking it shows that instruction's help.
        If rtbZ80.SelectionLength > 0 Then
            lookupZ80(rtbZ80.SelectedText.Trim)
        End If
    End Sub

    Private Sub cmbZ80_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbZ80.TextChanged
        ' Clears the highlight the combo box puts on its text after the text changes.
        cmbZ80.SelectionLength = 0
        cmbZ80.SelectionStart = 0
        'blows away selection text in combobox
    End Sub

    ''' <summary>
    ''' Sends each toolbar button to the matching menu item using its Tag string. A tag that matches
    ''' no case does nothing.
    ''' </summary>
    Private Sub tbToolbar_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tbToolbar.ButtonClick
        Select Case e.Button.Tag
            Case "new"
                mnuFileNewBlankFile.PerformClick()
            Case "open"
                mnuFileOpen.PerformClick()
            Case "save"
                mnuFileSave.PerformClick()
            Case "saveall"
                mnuFileSaveAll.PerformClick()
            Case "build"
                mnuBuildDefault.PerformClick()
            Case "cut"
                mnuCut.PerformClick()
            Case "copy"
                mnuCopy.PerformClick()
            Case "paste"
                mnuPaste.PerformClick()
            Case "undo"
                mnuEditUndo.PerformClick()
        End Select
    End Sub

    Private Sub mnuSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSelectAll.Click
        Me.getActiveTextBox.SelectAll()
    End Sub

    ''' <summary>
    ''' Moves keyboard focus to the editor of the selected tab. The Try covers the case where no tab
    ''' exists and getActiveTextBox returns Nothing.
    ''' </summary>
    Private Sub tcTextToEdit_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tcTextToEdit.SelectedIndexChanged
        Try
            getActiveTextBox().Focus()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Adding a page or clicking a tab goes through the same focus logic as changing the selection.
    ''' </summary>
    Private Sub tcTextToEdit_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles tcTextToEdit.ControlAdded
        tcTextToEdit_SelectedIndexChanged(sender, e)
    End Sub

    Private Sub tcTextToEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tcTextToEdit.Click
        tcTextToEdit_SelectedIndexChanged(sender, e)
    End Sub

    Private Sub mnuEditUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditUndo.Click
        Me.getActiveTextBox().Undo()
    End Sub

    Private Sub mnuCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCut.Click
        Me.getActiveTextBox.Cut()
    End Sub

    Private Sub mnuCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCopy.Click
        Me.getActiveTextBox.Copy()
    End Sub

    Private Sub mnuPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPaste.Click
        Me.getActiveTextBox.Paste()
    End Sub

    ''' <summary>
    ''' Both Go To and Find switch the output area to the find page and select the whole input
    ''' field, so typing replaces the previous entry.
    ''' </summary>
    Private Sub mnuEditGoTo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditGoTo.Click
        tcOutput.SelectedTab = tpFind
        txtLineNumber.SelectAll()
        txtLineNumber.Focus()
    End Sub

    Private Sub mnuFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFind.Click
        tcOutput.SelectedTab = tpFind
        txtSearchTerm.SelectAll()
        txtSearchTerm.Focus()

    End Sub
    ''' <summary>
    ''' Jumps to the source line of the selected error. Column 1 holds the file title and column 2
    ''' the line number. Files are matched by title rather than full path.
    ''' </summary>
    Private Sub lvErrors_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvErrors.SelectedIndexChanged
        Dim i As Integer
        Dim isOpen As Boolean
        If lvErrors.SelectedItems.Count = 1 Then
            Dim strFileName As String
            Dim lineNumber As Long
            strFileName = lvErrors.SelectedItems(0).SubItems(1).Text
            lineNumber = lvErrors.SelectedItems(0).SubItems(2).Text()
            Dim foundPage As sourcePage
            'loop to check if the file in which to hilight is already open
            For i = 0 To tcTextToEdit.TabPages.Count - 1
                foundPage = tcTextToEdit.TabPages(i)
                If foundPage.srcBox.fileTitle = strFileName Then
                    isOpen = True
                    Exit For
                End If
            Next
            If isOpen = True Then
                'the tcTextToEdit_SelectedIndexChanged Event handler takes care of giving the text editing box the focus
                tcTextToEdit.SelectedTab = foundPage
                highlightLine(foundPage.srcBox, lineNumber)
                Exit Sub
            Else
                Dim result = MsgBox("The file in which that error appears (" & strFileName & _
                          ") is not currently open." & vbCrLf & "Would you like to open it?", MsgBoxStyle.YesNo Or MsgBoxStyle.Information)

                If result = MsgBoxResult.No Then
                    Exit Sub
                Else
                    ' After the open dialog, the handler runs again with the same arguments. If
                    ' the file is now open the line gets highlighted; if not, the question is
                    ' asked again, until the file is open or the user answers No.
                    mnuFileOpen.PerformClick()
                    'hihghlighting line is a pain in the ass in asynchronous code
                    Me.lvErrors_SelectedIndexChanged(sender, e)

                End If
            End If

        End If
    End Sub

    Public Sub highlightLine(ByVal textBoxToHighlight As TextBox, ByVal lineToHighlight As Long)
        Try
            Dim cursorPosition As Integer = 1
            Dim tmpCurLine As Integer
            For tmpCurLine = 2 To lineToHighlight
                cursorPosition = InStr(cursorPosition, textBoxToHighlight.Text, vbCrLf) + 2
            Next
            textBoxToHighlight.SelectionStart = cursorPosition - 1
            textBoxToHighlight.SelectionLength = textBoxToHighlight.Lines(lineToHighlight - 1).Length
            textBoxToHighlight.ScrollToCaret()
            textBoxToHighlight.Focus()
        Catch
        End Try
    End Sub

    Private Sub mnuFileSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileSaveAs.Click
        Dim s As sourceFile
        ' The selected editor is used as a sourceFile so its own save-as logic runs.
        s = Me.getActiveTextBox()
        s.saveFileAs()
    End Sub

    Private Sub txtLineNumber_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtLineNumber.KeyPress
        ' Pressing Enter in the line number box acts like clicking the Go button.
        If e.KeyChar = vbCr Then
            cmdGoToLine.PerformClick()
        End If
    End Sub

    Private Sub cmdGoToLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGoToLine.Click
        ' Val reads the leading number in the box and gives 0 when the text does not start with
        ' one.
        highlightLine(Me.getActiveTextBox, Val(txtLineNumber.Text))
    End Sub

    ''' <summary>
    ''' Saves the settings, then closes every page. The loop runs from the last index down so that a
    ''' page leaving the collection does not shift the ones still to be closed.
    ''' </summary>
    Private Sub frmMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        saveSettings()
        Dim tp As Integer
        For tp = tcTextToEdit.TabPages.Count - 1 To 0 Step -1
            Try
                Dim activePage As sourcePage = tcTextToEdit.TabPages(tp)
                ' Each page is selected before it is closed, so it is the visible tab while its
                ' close runs.
                tcTextToEdit.SelectedTab = activePage
                activePage.close()
            Catch
            End Try
        Next
    End Sub

    Private Sub cmdFindNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFindNext.Click
        ' The search ignores case because both strings are lowercased. It stops early with a
        ' message when the term appears nowhere in the text.
        If InStr(getActiveTextBox.Text.ToLower(), txtSearchTerm.Text.ToLower()) = 0 Then
            MsgBox("Search term not found in current source file.", MsgBoxStyle.Information)
            Exit Sub
        End If

        Dim cutStart As Integer
        cutStart = getActiveTextBox.SelectionStart
        ' A caret at or past the end of the text is reset to 0, so the search starts over from the
        ' top.
        If (cutStart < 0 Or cutStart >= getActiveTextBox.Text.Length) Then cutStart = 0

        ' Converts the 0-based caret to InStr's 1-based start. With a selection it skips one more
        ' character, so a match that is already selected is passed over. A match selected at
        ' index 4 starts the next search at position 6, a bare caret at index 0 at position 1.
        cutStart = cutStart + 1
        If getActiveTextBox.SelectionLength > 0 Then cutStart = cutStart + 1

        ' When no match lies after the start position, the search wraps around and selects the
        ' first match in the text.
        If InStr(cutStart, getActiveTextBox.Text.ToLower(), txtSearchTerm.Text.ToLower()) = 0 Then
            'Hightlight first occurence
            getActiveTextBox.SelectionStart = InStr(getActiveTextBox.Text.ToLower(), txtSearchTerm.Text.ToLower()) - 1
        Else
            'Hightlight next occurence
            getActiveTextBox.SelectionStart = InStr(cutStart, getActiveTextBox.Text.ToLower(), txtSearchTerm.Text.ToLower()) - 1
        End If
        getActiveTextBox.SelectionLength = txtSearchTerm.Text.Length
        getActiveTextBox.Focus()
        getActiveTextBox.ScrollToCaret()
    End Sub

    ''' <summary>
    ''' This handler has no Handles clause; it only saves the settings when it is called.
    ''' </summary>
    Private Sub chkDispCompile_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        saveSettings()
    End Sub

    Private Sub mnuFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFile.Click


    End Sub

    ''' <summary>
    ''' Clicking or opening the compile menu, or opening the build context menu, rebuilds it first
    ''' so it lists the batch files present right now.
    ''' </summary>
    Private Sub mnuCompile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCompile.Click
        reshortcutMenus()
    End Sub

    Private Sub mnuCompile_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCompile.Popup
        reshortcutMenus()

    End Sub

    Private Sub ctxBuild_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctxBuild.Popup
        reshortcutMenus()
    End Sub

    Private Sub txtSearchTerm_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSearchTerm.TextChanged

    End Sub

    ''' <summary>
    ''' Pressing Enter in the search box runs Find Next.
    ''' </summary>
    Private Sub txtSearchTerm_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSearchTerm.KeyPress
        If e.KeyChar = vbCr Then
            cmdFindNext.PerformClick()
        End If
    End Sub


    Private Sub mnuEditFindNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditFindNext.Click
        cmdFindNext.PerformClick()
    End Sub


    Private Sub tcHelp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tcHelp.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Shows the description, author and body of the selected snippet. The Try covers a
    ''' SelectedIndex of -1, which has no codeSnips entry.
    ''' </summary>
    Private Sub cmbSelectSnip_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSelectSnip.SelectedIndexChanged
        Try
            txtSnipDescription.Text = codeSnips(cmbSelectSnip.SelectedIndex).description
            lblSnipAuthor.Text = codeSnips(cmbSelectSnip.SelectedIndex).author
            txtSnip.Text = codeSnips(cmbSelectSnip.SelectedIndex).body
        Catch
        End Try
    End Sub

    Private Sub cmdCopySnip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopySnip.Click
        Clipboard.SetDataObject(txtSnip.Text)

    End Sub

    ''' <summary>
    ''' Fills the routine list from the chosen library. Setting index 0 fires
    ''' cmbLibRoutine_SelectedIndexChanged, so the first routine's help appears at once. An empty
    ''' routines array has UBound -1, so the loop adds nothing.
    ''' </summary>
    Private Sub cmbLibrary_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbLibrary.SelectedIndexChanged
        'this event handler runs when the user selects a library from the library dropdown box
        cmbLibRoutine.Items.Clear()
        Dim i As Long

        For i = 0 To UBound(libraries(cmbLibrary.SelectedIndex).routines)
            cmbLibRoutine.Items.Add(libraries(cmbLibrary.SelectedIndex).routines(i).name)
        Next i

        If cmbLibRoutine.Items.Count > 0 Then
            cmbLibRoutine.SelectedIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' Builds RTF help for the routine at the same positions in both combo boxes. It uses the same
    ''' header as lookupZ80, and each section is added only when its text is not empty.
    ''' </summary>
    Private Sub cmbLibRoutine_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbLibRoutine.SelectedIndexChanged
        Dim helpRoutine As routine = libraries(cmbLibrary.SelectedIndex).routines(cmbLibRoutine.SelectedIndex)

        Dim displayRoutine As String = "{\rtf1\ansi\ansicpg1252\deff0\deflang2057{\fonttbl{\f0\fswiss\fprq2\fcharset0 Tahoma;}{\f1\fmodern\fprq1\fcharset0 Courier New;}}" + _
                                  "{\colortbl ;\red0\green0\blue255;}\viewkind4\uc1\pard\f0\fs20\b\f1 " & helpRoutine.name & "\par\b0\fs16"

        If helpRoutine.description <> "" Then displayRoutine += "\f0 " & helpRoutine.description & "\par\par "

        If helpRoutine.input <> "" Then displayRoutine += "\f0\b Input: \b0" & helpRoutine.input & "\par "

        If helpRoutine.output <> "" Then displayRoutine += "\f0\b Output: \b0 " & helpRoutine.output & "\par "

        If helpRoutine.affected <> "" Then  displayRoutine += "\f0\b Affected: \b0 " & helpRoutine.affected & "\par "

        ' An extra paragraph break separates the Input, Output and Affected block from Remarks,
        ' but only when at least one of those three lines was written.
        If helpRoutine.input <> "" Or helpRoutine.output <> "" Or helpRoutine.affected <> "" Then displayRoutine += "\par "

        If helpRoutine.remarks <> "" Then  displayRoutine += "\f0\b Remarks: \b0 " & helpRoutine.remarks & "\par\par "

        If helpRoutine.example <> "" Then  displayRoutine += "\f0\b Example: \par\b0\f1 " & helpRoutine.example & "\par "

        rtbRoutine.Rtf = displayRoutine

    End Sub

    ''' <summary>
    ''' Seeds the font dialog with the current font and applies a new choice to every open page only
    ''' when the user clicks OK. The settings are saved either way.
    ''' </summary>
    Private Sub mnuSetEditorFont_Click(sender As System.Object, e As System.EventArgs) Handles mnuSetEditorFont.Click
        fntSetEditorFont.Font = editorFont
        Dim res = fntSetEditorFont.ShowDialog()
        If res = Windows.Forms.DialogResult.OK Then
            editorFont = fntSetEditorFont.Font
            updateAllPages()
        End If
        saveSettings()
    End Sub

    ''' <summary>
    ''' Works like the font handler, but for the editor text colour, seeding the shared colour
    ''' dialog with the current colour.
    ''' </summary>
    Private Sub mnuSetForeColour_Click(sender As System.Object, e As System.EventArgs) Handles mnuSetForeColour.Click
        clrSetEditorColours.Color = settFontColour
        Dim res = clrSetEditorColours.ShowDialog()
        If res = Windows.Forms.DialogResult.OK Then
            settFontColour = clrSetEditorColours.Color
            updateAllPages()
        End If
        saveSettings()
    End Sub

    ''' <summary>
    ''' Pushes the current font, text colour and background colour onto the editor of every open
    ''' tab.
    ''' </summary>
    Public Sub updateAllPages()
        Dim tp As Integer
        For tp = 0 To tcTextToEdit.TabPages.Count - 1
            Dim activePage As sourcePage = tcTextToEdit.TabPages(tp)
            activePage.srcBox.Font = editorFont
            activePage.srcBox.ForeColor = settFontColour
            activePage.srcBox.BackColor = settFontBackColour
        Next
    End Sub

    ''' <summary>
    ''' Works like the text colour handler, but for the editor background colour.
    ''' </summary>
    Private Sub mnuSetBackColour_Click(sender As System.Object, e As System.EventArgs) Handles mnuSetBackColour.Click
        clrSetEditorColours.Color = settFontBackColour
        Dim res = clrSetEditorColours.ShowDialog()
        If res = Windows.Forms.DialogResult.OK Then
            settFontBackColour = clrSetEditorColours.Color
            updateAllPages()
        End If
        saveSettings()
    End Sub

    Private Sub tpHelp_Click(sender As System.Object, e As System.EventArgs) Handles tpHelp.Click

    End Sub

    ''' <summary>
    ''' Rebuilds the build menu and then runs the first checked build item. If no build item is
    ''' checked, nothing happens.
    ''' </summary>
    Private Sub mnuBuildDefault_Click(sender As System.Object, e As System.EventArgs) Handles mnuBuildDefault.Click
        reshortcutMenus()
        Dim i As Integer
        'note - the last two menu items are always not build buttons
        For i = 0 To mnuCompile.MenuItems.Count - 3
            If (mnuCompile.MenuItems(i).Checked) Then
                mnuCompile.MenuItems(i).PerformClick()
                Exit For
            End If
        Next i
    End Sub

    Private Sub ctxJumps_Popup(sender As System.Object, e As System.EventArgs) Handles ctxJumps.Popup
        'hide all jump buttons
        Call repopJumpBox()
    End Sub

    ''' <summary>
    ''' Disables every item in the jump menu, then enables only those that fit the word and line at
    ''' the caret. If the current line is empty, all items stay disabled.
    ''' </summary>
    Public Sub repopJumpBox()
        'only run this routine when the aa to jump context menu is about to be displayed
        Dim currentWord As String = getCurrentWord()
        Dim currentLine As String = getCurrentLine()
        Dim i As Integer
        For i = 0 To ctxJumps.MenuItems.Count - 1
            ctxJumps.MenuItems(i).Enabled = False
        Next

        If currentLine = "" Then Exit Sub

        'enable the "open include" menu item if current line starts with "#include"
        If LCase(currentLine).Trim.StartsWith(("#include")) Then
            mnuOpenInclude.Enabled = True
        End If

        For i = LBound(z80Instructions) To UBound(z80Instructions)
            If LCase(z80Instructions(i).instruction) = LCase(currentWord) Then
                mnuLookupInstruction.Enabled = True
                Exit For
            End If
        Next 'search z80 instructions for currentWord

        Dim j As Integer
        For j = LBound(libraries) To UBound(libraries)
            For i = LBound(libraries(j).routines) To UBound(libraries(j).routines)
                If LCase(libraries(j).routines(i).name) = LCase(currentWord) Then
                    mnuLookupRoutine.Enabled = True
                    ' Setting j past UBound ends the outer loop once a matching routine has been
                    ' found in any library.
                    j = UBound(libraries) + 1
                    Exit For
                End If
            Next
        Next 'search all routine libraries for currentWord

        'now we look for any jumps to labels
        Dim srcPage As sourcePage
        For i = 0 To tcTextToEdit.TabPages.Count - 1
            srcPage = tcTextToEdit.TabPages(i)
            ' A CrLf is put in front of the text so a label on the first line also matches. For
            ' the word "loop", any open page with a line starting "loop:" enables the jump item. A
            ' non-zero InStr result counts as True.
            If InStr(vbCrLf & srcPage.srcBox.Text, vbCrLf & currentWord & ":") Then
                mnuJumpLabel.Enabled = True
                Exit For
            End If
        Next
    End Sub

End Class
