' Main window of a Z80 assembly editor, started from Main. On load it restores settings, reads
' reference, snippet, library, template, include and tool files found beside the executable, and
' fills combos and menus from them. It then opens one blank file. saveSettings and loadSettings
' keep the editor font, its colours and the build options in two small files written and read
' field by field in the same order. Every file access here uses file number 1 and closes it before
' the next open, so two reads can never be open at once.
Option Explicit On 
Imports System.Windows.Forms

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Windows Forms needs the UI thread in a single-threaded apartment for clipboard, drag and
    ''' drop and ActiveX controls; Application.Run below blocks until the form closes.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()

        Application.Run(New frmMain())

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tpEditor As System.Windows.Forms.TabPage
    Friend WithEvents mnuFileNewSep0 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileSep0 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Unlike the other fields, this item is created with its caption when the field is
    ''' initialized, so it is never Nothing, even before any designer setup.
    ''' </summary>
    Friend WithEvents toggleShowCompile As New MenuItem("Show command prompt")
    Friend WithEvents mnuTools As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEdit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileNew As System.Windows.Forms.MenuItem
    Friend WithEvents cmdGoToLine As System.Windows.Forms.Button
    Friend WithEvents mnuFileSave As System.Windows.Forms.MenuItem
    Friend WithEvents mainMenu As System.Windows.Forms.MainMenu
    Friend WithEvents mnuFileSaveAs As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileSaveAll As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCompile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents pnlEditor As System.Windows.Forms.Panel
    Friend WithEvents tcTextToEdit As System.Windows.Forms.TabControl
    Friend WithEvents mnuFileOpen As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileClose As System.Windows.Forms.MenuItem
    Friend WithEvents lblLineNumber As System.Windows.Forms.Label
    Friend WithEvents mnuFileNewBlankFile As System.Windows.Forms.MenuItem
    Friend WithEvents spltHelp As System.Windows.Forms.Splitter
    Friend WithEvents openFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents pnlHelp As System.Windows.Forms.Panel
    Friend WithEvents tcHelp As System.Windows.Forms.TabControl
    Friend WithEvents tpZ80 As System.Windows.Forms.TabPage
    Friend WithEvents rtbZ80 As System.Windows.Forms.RichTextBox
    Friend WithEvents cmbZ80 As System.Windows.Forms.ComboBox
    Friend WithEvents tcOutput As System.Windows.Forms.TabControl
    Friend WithEvents spltOutput As System.Windows.Forms.Splitter
    Friend WithEvents tpOutput As System.Windows.Forms.TabPage
    Friend WithEvents tpErrors As System.Windows.Forms.TabPage
    Friend WithEvents txtOutput As System.Windows.Forms.TextBox
    Friend WithEvents lvErrors As System.Windows.Forms.ListView
    Friend WithEvents chSourceFile As System.Windows.Forms.ColumnHeader
    Friend WithEvents chDetails As System.Windows.Forms.ColumnHeader
    Friend WithEvents chLineNumber As System.Windows.Forms.ColumnHeader
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents tpFind As System.Windows.Forms.TabPage
    Friend WithEvents ilIcons As System.Windows.Forms.ImageList
    Friend WithEvents tbToolbar As System.Windows.Forms.ToolBar
    Friend WithEvents tbbNew As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbOpen As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbSave As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbSaveAll As System.Windows.Forms.ToolBarButton
    Friend WithEvents ctxNew As System.Windows.Forms.ContextMenu
    Friend WithEvents tcMain As System.Windows.Forms.TabControl
    Friend WithEvents ctxBuild As System.Windows.Forms.ContextMenu
    Friend WithEvents tbbSep0 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbBuild As System.Windows.Forms.ToolBarButton
    Friend WithEvents txtLineNumber As System.Windows.Forms.TextBox
    Friend WithEvents tpHelp As System.Windows.Forms.TabPage
    Friend WithEvents mnuEditUndo As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditSep0 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCut As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCopy As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPaste As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditSep1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSelectAll As System.Windows.Forms.MenuItem
    Friend WithEvents pnlGoTo As System.Windows.Forms.Panel
    Friend WithEvents mnuEditSep2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditFind As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditGoTo As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditFindNext As System.Windows.Forms.MenuItem
    Friend WithEvents tbbSep1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbCut As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbCopy As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbPaste As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbUndo As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbSep2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents mnuFind As System.Windows.Forms.MenuItem
    Friend WithEvents saveFile As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents pnlFind As System.Windows.Forms.Panel
    Friend WithEvents cmdFindNext As System.Windows.Forms.Button
    Friend WithEvents txtSearchTerm As System.Windows.Forms.TextBox
    Friend WithEvents lblSearchTerm As System.Windows.Forms.Label

    ''' <summary>
    ''' Holds designer components; Dispose frees them along with the form.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

#End Region

    Private lookingUp As Boolean

    ''' <summary>
    ''' Both files are written with Write, which emits comma-separated, quoted fields that Input in
    ''' loadSettings splits back apart, so the order of the Write calls must match the order of the
    ''' Input calls there. Each file has its own Try, so a failure on the build file still lets the
    ''' font file be saved.
    ''' </summary>
    Public Sub saveSettings()

        'First save build settings
        Try
            ' Output mode creates the file or truncates an existing one, so each save fully
            ' replaces the old settings.
            FileOpen(1, Application.StartupPath + "/settings/build", OpenMode.Output, OpenAccess.Write)
            Write(1, settDefaultBuild)
            Write(1, settBuildDisplayBatch)
            FileClose(1)
        Catch
        End Try
            'Then save Font settings
        Try
            FileOpen(1, Application.StartupPath + "/settings/font", OpenMode.Output, OpenAccess.Write)

            ' Order: bold, italic, name, size, strikeout, underline, charset, then both colours;
            ' loadSettings reads exactly this sequence.
            Write(1, editorFont.Bold)
            Write(1, editorFont.Italic)
            Write(1, editorFont.Name)
            Write(1, editorFont.SizeInPoints)
            Write(1, editorFont.Strikeout)
            Write(1, editorFont.Underline)
            Write(1, editorFont.GdiCharSet)
            ' Colours are stored as signed 32-bit ARGB integers, e.g. opaque white is -1 and
            ' opaque black is -16777216.
            Write(1, settFontColour.ToArgb)
            Write(1, settFontBackColour.ToArgb)
            FileClose(1)
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' If a settings file is missing or unreadable, the Catch closes it and keeps the field
    ''' defaults declared below.
    ''' </summary>
    Public Sub loadSettings()

        'First load the build options
        Try
            FileOpen(1, Application.StartupPath + "/settings/build", OpenMode.Input, OpenAccess.Read)
            Input(1, settDefaultBuild)
            Input(1, settBuildDisplayBatch)
            FileClose(1)
        Catch
            ' Closing in the Catch releases file number 1; without it the next FileOpen(1, ...)
            ' would fail because the number would still be in use.
            FileClose(1)
        End Try

        'Then load the font
        Try
            FileOpen(1, Application.StartupPath + "/settings/font", OpenMode.Input, OpenAccess.Read)
            Dim tmpBold, tmpItalic, tmpUnderline, tmpStrikeout As Boolean
            Dim tmpname As String
            Dim tmpSize As Single
            Dim tmpGDICharSet As Byte
            Dim tmpNum As Integer
            Input(1, tmpBold)
            Input(1, tmpItalic)
            Input(1, tmpname)
            Input(1, tmpSize)
            Input(1, tmpStrikeout)
            Input(1, tmpUnderline)
            Input(1, tmpGDICharSet)
            ' Colours are reset before their fields are read, so a file that ends before the
            ' colour values leaves black on white rather than the earlier colours.
            settFontColour = Color.Black
            settFontBackColour = Color.White
            Input(1, tmpNum)
            settFontColour = Color.FromArgb(tmpNum)
            Input(1, tmpNum)
            settFontBackColour = Color.FromArgb(tmpNum)
            FileClose(1)
            editorFont = Nothing


            ' The font is rebuilt only after every field has been read, so a read failure above
            ' leaves the previous editorFont in place. The size is given in points to match the
            ' SizeInPoints that was saved.
            editorFont = New Font(tmpname, tmpSize, getFontStyle(tmpBold, tmpItalic, tmpUnderline, tmpStrikeout), GraphicsUnit.Point, tmpGDICharSet)

            ' Reached only when the whole font file was read without error.
            updateAllPages()
        Catch
            FileClose(1)
        End Try

    End Sub
    ''' <summary>
    ''' Fills the form from the data beside the exe: settings, the Z80 reference, snippets,
    ''' libraries, templates, include files, tools, the build menus and the help page, then opens
    ''' one blank file.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Settings load first, so editorFont is set before the blank file is opened at the end of
        ' this method.
        loadSettings()

        ' help\z80.txt holds "section" and "subsection" records, each followed by the instruction
        ' records (name, syntax, info) that belong to them.
        Dim field As String = "", sections As Integer = 0, subsections As Integer = 0, count As Integer = 0
        ' There is no Try here, so z80.txt must exist and be well formed or Load itself throws.
        FileOpen(1, Application.StartupPath & "\help\z80.txt", OpenMode.Input)
        Do While Not EOF(1)
            Input(1, field)
            If field = "section" Then
                ' ReDim Preserve grows each array by one element per record; until the first
                ' record arrives the arrays are Nothing.
                ReDim Preserve z80Sections(sections)
                Input(1, z80Sections(sections))
                sections += 1
            ElseIf field = "subsection" Then
                ReDim Preserve z80Subsections(subsections)
                Input(1, z80Subsections(subsections).instruction)
                Input(1, z80Subsections(subsections).info)
                subsections += 1
            Else
                ReDim Preserve z80Instructions(count)
                z80Instructions(count).instruction = field
                Input(1, z80Instructions(count).syntax)
                Input(1, z80Instructions(count).info)
                ' An instruction is tied to the latest section and subsection seen. With two
                ' sections read so far it gets index 1, and instructions before any section record
                ' get -1.
                z80Instructions(count).section = sections - 1
                z80Instructions(count).subsection = subsections - 1
                ' Items are added in step with z80Instructions, so a combo index equals the array
                ' index of the same instruction.
                cmbZ80.Items.Add(field)
                count += 1
            End If
        Loop
        FileClose(1)

        ' A snippet file holds its title, author and description lines, then the body.
        Dim fileName As String = Dir(Application.StartupPath & "\code\snippets\*")
        count = 0
        While fileName <> ""
            ReDim Preserve codeSnips(count)
            FileOpen(1, Application.StartupPath & "\code\snippets\" & fileName, OpenMode.Input)
            ' LineInput reads whole lines, so commas in the header stay intact, unlike Input.
            codeSnips(count).title = LineInput(1)
            codeSnips(count).author = LineInput(1)
            codeSnips(count).description = LineInput(1)
            codeSnips(count).body = readToEnd(1)
            FileClose(1)
            cmbSelectSnip.Items.Add(codeSnips(count).title)
            count += 1
            fileName = Dir()
        End While

        ' A library file is named after its library and holds seven fields per routine.
        fileName = Dir(Application.StartupPath & "\help\*.lib")
        count = 0
        While fileName <> ""
            ReDim Preserve libraries(count)
            ' Keeps the text before the first dot, e.g. "math.lib" gives "math" and "a.b.lib"
            ' gives "a".
            libraries(count).name = fileName.Split(".")(0)
            FileOpen(1, Application.StartupPath & "\help\" & fileName, OpenMode.Input)
            Dim r As Integer = 0
            ' Each pass reads seven fields; a file whose field count is not a multiple of seven
            ' makes Input read past the end and throw.
            Do While Not EOF(1)
                ReDim Preserve libraries(count).routines(r)
                With libraries(count).routines(r)
                    Input(1, .name)
                    Input(1, .description)
                    Input(1, .input)
                    Input(1, .output)
                    Input(1, .affected)
                    Input(1, .remarks)
                    Input(1, .example)
                End With
                r += 1
            Loop
            FileClose(1)
            cmbLibrary.Items.Add(libraries(count).name)
            count += 1
            fileName = Dir()
        End While

        ' A MenuItem can belong to only one menu, so the blank-file item and each template item
        ' are cloned for the context menu.
        ctxNew.MenuItems.Add(mnuFileNewBlankFile.CloneMenu())
        ctxNew.MenuItems.Add("-")
        fileName = Dir(Application.StartupPath & "\code\templates\*")
        While fileName <> ""
            FileOpen(1, Application.StartupPath & "\code\templates\" & fileName, OpenMode.Input)
            Dim template As New newFromTemplateMenu(tcTextToEdit, fileName.Split(".")(0), readToEnd(1), Me)
            FileClose(1)
            mnuFileNew.MenuItems.Add(template)
            ctxNew.MenuItems.Add(template.CloneMenu())
            fileName = Dir()
        End While

        fileName = Dir(Application.StartupPath & "\code\includes\*")
        While fileName <> ""
            ' The object is kept in no variable here, so any effect it has comes from its
            ' constructor, which receives the form and mnuCopyIncludes.
            Dim include As New includeFile(fileName, Me, mnuCopyIncludes)
            fileName = Dir()
        End While

        fileName = Dir(Application.StartupPath & "\tools\*")
        While fileName <> ""
            ' The tool item gets the file name before the first dot as its caption and the full
            ' path of the tool file.
            mnuTools.MenuItems.Add(New externalTool(fileName.Split(".")(0), Application.StartupPath & "\tools\" & fileName, Me))
            fileName = Dir()
        End While

        reshortcutMenus()
        axWbHelp.Navigate(Application.StartupPath & "\help\index.htm")
        ' Going through the menu's Click handler starts the first file by the same path as a user
        ' choosing File > New.
        mnuFileNewBlankFile.PerformClick()
    End Sub
    ''' <summary>
    ''' Reads the rest of an open file, its lines joined with CRLF.
    ''' </summary>
    Private Function readToEnd(ByVal fileNumber As Integer) As String
        Dim lines As New List(Of String)
        Do While Not EOF(fileNumber)
            lines.Add(LineInput(fileNumber))
        Loop
        ' No CRLF follows the last line, and an empty remainder gives "".
        Return String.Join(vbCrLf, lines)
    End Function
    ''' <summary>
    ''' The flags are distinct bits and each is added at most once, so + acts like Or; bold and
    ''' italic give 1 + 2 = 3, and all false gives Regular (0).
    ''' </summary>
    Public Function getFontStyle(ByVal bold As Boolean, ByVal italic As Boolean, ByVal underline As Boolean, ByVal strikeout As Boolean) As FontStyle
        Dim tmpStyle As FontStyle = FontStyle.Regular
        If bold = True Then
            tmpStyle += FontStyle.Bold
        End If
        If italic = True Then
            tmpStyle += FontStyle.Italic
        End If
        If underline = True Then
            tmpStyle += FontStyle.Underline
        End If
        If strikeout = True Then
            tmpStyle += FontStyle.Strikeout
        End If
        Return tmpStyle
    End Function
    Public Sub New()
        ' VB runs field initializers, such as editorFont and the settings defaults, after the base
        ' constructor and before InitializeComponent.
        MyBase.New()

        '
        ' Required for Windows Form Designer support
        '
        InitializeComponent()

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is False when called from the finalizer; managed components are freed only on
        ' an explicit dispose.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private z80Instructions() As z80Instruction
    Private z80Sections() As String
    ''' <summary>
    ''' Subsection records reuse z80Instruction and fill only instruction, as the title, and info.
    ''' </summary>
    Private z80Subsections() As z80Instruction

#Region "Build default/command line options"
    ''' <summary>
    ''' These defaults stand unless loadSettings reads the build file successfully.
    ''' </summary>
    Private settBuildDisplayBatch As Boolean = True
    Private settDefaultBuild As String = ""
#End Region
#Region "Font"

    Private settFontColour As Color = Color.Black
    Private settFontBackColour As Color = Color.White
#End Region

#Region "Code snippets"
    Private codeSnips() As codeSnip
#End Region

#Region "Library"
    Private libraries() As library
#End Region
    ''' <summary>
    ''' Default editor font, replaced by loadSettings and read by saveSettings; it is Public, so
    ''' code outside this form can read or replace it.
    ''' </summary>
    Public editorFont As Font = New Font("Courier New", 10, FontStyle.Regular, GraphicsUnit.Point)

End Class
