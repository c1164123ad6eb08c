Option Explicit On 

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Windows Forms dialogs and the ActiveX web browser control need the UI thread to run in a
    ''' single-threaded apartment.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()

        Application.Run(New frmMain())

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tpEditor As System.Windows.Forms.TabPage
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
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
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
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
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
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
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCut As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCopy As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPaste As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSelectAll As System.Windows.Forms.MenuItem
    Friend WithEvents pnlGoTo As System.Windows.Forms.Panel
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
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

    Private components As System.ComponentModel.IContainer

#End Region

    Private lookingUp As Boolean

    Public Sub saveSettings()

        'First save build settings
        Try
            ' Write and Input are paired: loadSettings reads these files field by field in the
            ' same order, so any field added, removed or reordered here must change there too. The
            ' settings folder must already exist; if it does not, FileOpen throws and the empty
            ' Catch drops the save without telling the user.
            FileOpen(1, Application.StartupPath + "/settings/build", OpenMode.Output, OpenAccess.Write)
            Write(1, settDefaultBuild)
            Write(1, settBuildDisplayBatch)
            FileClose(1)
        Catch
        End Try
            'Then save Font settings
        Try
            FileOpen(1, Application.StartupPath + "/settings/font", OpenMode.Output, OpenAccess.Write)

            ' Font file field order: bold, italic, name, size in points, strikeout, underline,
            ' character set, text colour, back colour.
            Write(1, editorFont.Bold)
            Write(1, editorFont.Italic)
            Write(1, editorFont.Name)
            Write(1, editorFont.SizeInPoints)
            Write(1, editorFont.Strikeout)
            Write(1, editorFont.Underline)
            Write(1, editorFont.GdiCharSet)
            ' Colours are stored as signed ARGB integers, for example black is -16777216 and white
            ' is -1.
            Write(1, settFontColour.ToArgb)
            Write(1, settFontBackColour.ToArgb)
            FileClose(1)
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' If a settings file is missing or unreadable, the empty Catch keeps the field defaults
    ''' declared below.
    ''' </summary>
    Public Sub loadSettings()

        'First load the build options
        Try
            ' Values are read back in the order saveSettings wrote them.
            FileOpen(1, Application.StartupPath + "/settings/build", OpenMode.Input, OpenAccess.Read)
            Input(1, settDefaultBuild)
            Input(1, settBuildDisplayBatch)
            FileClose(1)
        Catch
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
            ' The fifth field in the file is strikeout, so it lands in tmpUnderline and the sixth
            ' lands in tmpStrikeout. The call at 194 passes them in swapped order, so each value
            ' reaches the matching getFontStyle parameter. Changing one side without the other
            ' turns underline into strikeout.
            Input(1, tmpUnderline)
            Input(1, tmpStrikeout)
            Input(1, tmpGDICharSet)
            settFontColour = New Color
            settFontBackColour = New Color
            ' The colours are assigned as soon as they are read, so a failure further down still
            ' leaves them changed.
            Input(1, tmpNum)
            settFontColour = Color.FromArgb(tmpNum)
            Input(1, tmpNum)
            settFontBackColour = Color.FromArgb(tmpNum)
            FileClose(1)
            editorFont = Nothing


            ' Size was saved in points, so GraphicsUnit.Point is needed to restore the same size.
            editorFont = New Font(tmpname, tmpSize, getFontStyle(tmpBold, tmpItalic, tmpStrikeout, tmpUnderline), GraphicsUnit.Point, tmpGDICharSet)

            ' Pages are only refreshed once the whole font file has been read and the font built.
            updateAllPages()
        Catch
        End Try

    End Sub
    ''' <summary>
    ''' Each style flag is a separate bit and is added at most once, so adding them gives the same
    ''' result as Or. For example, bold (1) plus italic (2) gives 3.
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
        MyBase.New()

        '
        ' Required for Windows Form Designer support
        '
        InitializeComponent()

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose, never when called from the
        ' finalizer.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private z80Instructions() As z80Instruction
    Private z80Sections() As String
    Private z80Subsections() As z80Instruction

#Region "Build default/command line options"
    ''' <summary>
    ''' This default is kept when no build settings file exists.
    ''' </summary>
    Private settBuildDisplayBatch As Boolean = True
    Private settDefaultBuild As String = ""
#End Region
#Region "Font"

    ''' <summary>
    ''' These default colours are kept when the font file is missing or cannot be read.
    ''' </summary>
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
    ''' This font is used until loadSettings successfully reads a saved one.
    ''' </summary>
    Public editorFont As Font = New Font("Courier New", 10, FontStyle.Regular, GraphicsUnit.Point)

End Class
