Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents tpSnips As System.Windows.Forms.TabPage
    Friend WithEvents axWbHelp As AxSHDocVw.AxWebBrowser
    Friend WithEvents pnlBrowser As System.Windows.Forms.Panel
    Friend WithEvents mnuOpenInclude As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCopyIncludes As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileSep1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuJumpLabel As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLookupRoutine As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLookupInstruction As System.Windows.Forms.MenuItem
    Friend WithEvents ctxJumps As System.Windows.Forms.ContextMenu
    Friend WithEvents cmbSelectSnip As System.Windows.Forms.ComboBox
    Friend WithEvents mnuBuildDefault As System.Windows.Forms.MenuItem
    Friend WithEvents tpLibs As System.Windows.Forms.TabPage
    Friend WithEvents mnuSetBackColour As System.Windows.Forms.MenuItem
    Friend WithEvents txtSnip As System.Windows.Forms.TextBox
    Friend WithEvents mnuSetForeColour As System.Windows.Forms.MenuItem
    Friend WithEvents pnlSnipDetails As System.Windows.Forms.Panel
    Friend WithEvents clrSetEditorColours As System.Windows.Forms.ColorDialog
    Friend WithEvents txtSnipDescription As System.Windows.Forms.TextBox
    Friend WithEvents mnuSetEditorFont As System.Windows.Forms.MenuItem
    Friend WithEvents lblSnipAuthor As System.Windows.Forms.Label
    Friend WithEvents cmdCopySnip As System.Windows.Forms.Button
    Friend WithEvents cmbLibrary As System.Windows.Forms.ComboBox
    Friend WithEvents cmbLibRoutine As System.Windows.Forms.ComboBox
    Friend WithEvents rtbRoutine As System.Windows.Forms.RichTextBox
    Friend WithEvents fntSetEditorFont As System.Windows.Forms.FontDialog
    Friend WithEvents mnuEditSep3 As System.Windows.Forms.MenuItem
End Class
