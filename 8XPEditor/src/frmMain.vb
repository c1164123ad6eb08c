' Reads a TI-83 Plus program file, shows its details on a form, and writes an edited copy back
' out. At startup, frmMain_Load calls loadTI8Xfile, which fills the shared cur* fields and uses
' checkHeader to classify the program; for the two FILE_TYPE_MIRAGEOS kinds it also calls
' mosGetIcon to unpack the icon into curFileIcon. Edits then change that shared state directly:
' the lock checkbox sets curFileLockStatus, the caption box overwrites bytes inside curFileData,
' and the mouse handlers toggle curFileIcon cells. mnuSave_Click packs the icon back into
' curFileData and rebuilds the whole file with fresh lengths and a checksum. Loading and saving
' both use VB file number 1.
Imports System.IO

Public Class frmMain

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Shown on the warning tab by frmMain_Load.
    ''' </summary>
    Dim strWarning As String = "Warning: This is an experimental tool! Backup any important information on your calculator before using and modified 8XP Files. Altering the icon or description string (shell programs) might have unforseen consequences." & vbCrLf & vbCrLf & "This program expects to use a correctly formatted 8XP file. Some programs have been linked with a tool such as DevPac83 then renamed to .8xp - this is NOT a valid TI-83 Plus program. Also, programs created with the tool Bin2Var are not totally compatible. Be especially wary of programs that you know are shell programs yet aren't detected as such."

#Region "File Details"

    ' Details about the currently open TI-83 file
    Dim curFileName As String

    ''' <summary>
    ''' Holds one of the FILE_TYPE_* values and is also used as the index into fileTypes for
    ''' display.
    ''' </summary>
    Dim curFileType As Integer
    Dim curFileComment As String

    ''' <summary>
    ''' Raw program bytes as read from the file. The caption editor and the icon packer patch this
    ''' array in place, and it is written back out unchanged apart from those edits.
    ''' </summary>
    Dim curFileData() As Byte
    Dim curFileSize As Integer

    Dim curFileDesc As String
    ''' <summary>
    ''' Indexed (column, row). True means a black pixel.
    ''' </summary>
    Dim curFileIcon(14, 14) As Boolean

    ' File types
    Const FILE_TYPE_NOSTUB As Integer = 0
    Const FILE_TYPE_ION As Integer = 1
    Const FILE_TYPE_MIRAGEOS_A As Integer = 2
    Const FILE_TYPE_MIRAGEOS_B As Integer = 3

    ' File lock status
    Const FILE_LOCK_UNPROTECTED As Integer = 5
    ''' <summary>
    ''' Read directly from the byte that follows the comment and the six skipped bytes, and written
    ''' back as the first character of the name field on save.
    ''' </summary>
    Const FILE_LOCK_PROTECTED As Integer = 6

    Dim curFileLockStatus As Integer

#End Region

#Region "Constants"

    'Ion Shell Program File Identifier
    Dim ionHeader() As Byte = {&HBB, &H6D, &HC9, &H30}

    ' MirageOS Shell Program File Identifiers
    Dim mosHeaderA() As Byte = {&HBB, &H6D, &HC9, &H1}

    Dim mosHeaderB() As Byte = {&HBB, &H6D, &HC9, &H3}

#End Region

#Region "Editor Variables"

    Dim iconDrawing As Boolean = False
    Dim iconColour As System.Drawing.Color

#End Region

    ' File type strings
    Dim fileTypes() As String = {"Unspecified", "Ion", "MirageOS [A]", "MirageOS [B]"}

    ' Load a file
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        lblWarning.Text = strWarning

        Dim strFileName As String

        Dim openReturn As System.Windows.Forms.DialogResult

        ' A non-empty command line is treated as the file to open. Quotes are stripped so that
        ' paths passed in quotes still resolve.
        If Not Command() = "" Then

            openReturn = DialogResult.OK
            strFileName = Command.Replace(ControlChars.Quote, "")

        Else

            openReturn = ofdOpen.ShowDialog()
            strFileName = ofdOpen.FileName

        End If

        If openReturn = DialogResult.OK Then

            If loadTI8Xfile(strFileName) Then

                txtProgName.Text = curFileName
                txtFileDescription.Text = curFileComment
                txtFileSize.Text = curFileSize & " bytes"
                txtProgType.Text = fileTypes(curFileType)

                If curFileLockStatus = FILE_LOCK_PROTECTED Then

                    ckLocked.Checked = True

                Else

                    ckLocked.Checked = False

                End If

                If curFileType = FILE_TYPE_NOSTUB Then

                    ' Not a shell program
                    tpShellOptions.Enabled = False

                Else

                    ' Is a shell program
                    tpShellOptions.Enabled = True
                    txtProgCap.Text = curFileDesc
                    ' The caption is patched in place inside curFileData, so the text box cannot
                    ' grow beyond the length of the original caption.
                    txtProgCap.MaxLength = curFileDesc.Length

                    If curFileType = FILE_TYPE_MIRAGEOS_A Or curFileType = FILE_TYPE_MIRAGEOS_B Then

                        ' MOS shell program
                        pnlProgIcon.Enabled = True

                        ' Drawn straight away so the icon appears without waiting for a paint
                        ' event or a timer tick.
                        redrawIcon()

                    Else

                        pnlProgIcon.Enabled = False

                    End If

                End If

            Else

                ' The application ends if the load fails or the open dialog is cancelled, because
                ' every handler relies on the cur* fields having been filled.
                MsgBox("Failed to load program file (is it a valid TI-83 Plus program?)", MsgBoxStyle.Critical, "8XP Editor")
                End

            End If

        Else

            End

        End If

    End Sub

    ' Menu > Exit
    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click

        End

    End Sub

    ''' <summary>
    ''' Reads the fixed-layout file in order: an 11-byte header, a 42-byte comment, 6 skipped bytes,
    ''' the lock byte, an 8-byte name, 2 skipped bytes, a 2-byte size, 2 more skipped bytes, and
    ''' then the program data. Any exception after the file is opened makes it return False.
    ''' </summary>
    Function loadTI8Xfile(ByVal filename As String) As Boolean

        Dim tempByte As Byte

        Dim counter As Integer

        ' Try to open the file
        Try

            ' OpenMode.Binary lets FileGet read one byte at a time in sequence.
            FileOpen(1, filename, OpenMode.Binary, OpenAccess.Read, OpenShare.Default)

        Catch ex As Exception

            loadTI8Xfile = False

            Exit Function

        End Try

        Try

            Dim TIheader() As Byte = {42, 42, &H54, &H49, &H38, &H33, &H46, 42, &H1A, &HA, 0}

            counter = 0

            Do

                FileGet(1, tempByte)

                ' The user is asked about each mismatched header byte. Answering Yes keeps
                ' reading, so a file with a foreign header can still be loaded.
                If Not tempByte = TIheader(counter) Then

                    Dim userAnswer As MsgBoxResult = MsgBox("Warning: This file does not have a valid TI-83 Plus header. If you open it then save again you are quite likely to destroy the file." & vbCrLf & "Are you sure you want to open it?", MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, "8XP Editor")

                    If userAnswer = MsgBoxResult.No Then

                        FileClose(1)
                        loadTI8Xfile = False

                        Exit Function

                    End If

                End If

                counter = counter + 1


            Loop Until counter = 11

            ' The comment is read as 42 bytes. Zero bytes are dropped rather than ending the
            ' string.
            curFileComment = ""

            For counter = 1 To 42

                FileGet(1, tempByte)
                If Not tempByte = 0 Then curFileComment = curFileComment & Chr(tempByte)

            Next

            For counter = 1 To 6 : FileGet(1, tempByte) : Next

            ' The lock byte comes straight after the six skipped bytes.
            FileGet(1, tempByte)
            curFileLockStatus = tempByte

            curFileName = ""

            ' The name is read as 8 bytes with its zero padding removed.
            For counter = 1 To 8

                FileGet(1, tempByte)
                If Not tempByte = 0 Then curFileName = curFileName & Chr(tempByte)

            Next

            For counter = 1 To 2 : FileGet(1, tempByte) : Next

            Dim msb As Integer
            Dim lsb As Integer

            FileGet(1, tempByte)
            lsb = tempByte

            FileGet(1, tempByte)
            msb = tempByte

            ' The first size byte is the low-order one, and the var length counts the 2-byte
            ' program length field too. For example, bytes 46 and 1 give 46 + 1 * 256 - 2 = 300.
            curFileSize = lsb + (msb * 256) - 2

            ' These two bytes sit between the size and the data and are not kept. The save routine
            ' writes the program length in this position.
            For counter = 1 To 2 : FileGet(1, tempByte) : Next

            ' A zero size leaves an empty array. checkHeader then indexes past the end, the
            ' exception is caught below, and the load returns False.
            ReDim Preserve curFileData(curFileSize - 1)

            For counter = 0 To curFileSize - 1
                FileGet(1, tempByte)
                curFileData(counter) = tempByte
            Next

            FileClose(1)

            ' Get shell details
            curFileDesc = ""

            ' Each shell signature is compared against the start of the data. Only the first match
            ' applies, and anything that matches none is treated as FILE_TYPE_NOSTUB.
            If checkHeader(ionHeader) Then

                ' Ion Shell
                curFileType = FILE_TYPE_ION

                ' The caption is read as the bytes from this offset up to the first zero. The same
                ' offsets are used again in txtProgCap_TextChanged.
                counter = 5

                While Not curFileData(counter) = 0
                    curFileDesc = curFileDesc & Chr(curFileData(counter))
                    counter = counter + 1
                End While

            ElseIf checkHeader(mosHeaderA) Then

                curFileType = FILE_TYPE_MIRAGEOS_A

                ' The caption starts at offset 34, just after the 30 icon bytes that begin at
                ' offset 4.
                counter = 34

                While Not curFileData(counter) = 0
                    curFileDesc = curFileDesc & Chr(curFileData(counter))
                    counter = counter + 1
                End While

                ' Pixels from any earlier file are left in place only where mosGetIcon does not
                ' overwrite them, and mosGetIcon overwrites all 15×15 cells.
                mosGetIcon()

            ElseIf checkHeader(mosHeaderB) Then

                curFileType = FILE_TYPE_MIRAGEOS_B

                counter = 36

                While Not curFileData(counter) = 0
                    curFileDesc = curFileDesc & Chr(curFileData(counter))
                    counter = counter + 1
                End While

                mosGetIcon()

            Else

                curFileType = FILE_TYPE_NOSTUB

            End If

            loadTI8Xfile = True

        Catch

            loadTI8Xfile = False

        End Try

    End Function

    ' Check an array of bytes against the currently opened file and see if they match
    Function checkHeader(ByVal header As Array) As Boolean

        Dim counter As Integer

        ' Compares data bytes 0 through UBound(header) and stops at the first difference.
        For counter = 0 To UBound(header)

            If Not curFileData(counter) = header(counter) Then Return False

        Next

        checkHeader = True

    End Function

    ' Retrieve a MirageOS icon
    Sub mosGetIcon()

        Dim counter As Integer
        Dim currentByte As Byte

        ' The icon takes two bytes per row for 15 rows, so it occupies offsets 4 to 33.
        Dim iconPointer As Integer = 4

        Dim currentRow As Integer

        For currentRow = 0 To 14

            Dim firstColumn As Integer

            For firstColumn = 0 To 14 Step 8

                currentByte = curFileData(iconPointer)

                Dim lastBit As Integer = 7

                ' The second byte of each row carries only 7 pixels, in bits 7 down to 1. Bit 0 is
                ' ignored.
                If firstColumn = 8 Then lastBit = 6

                For counter = 0 To lastBit

                    Dim currentBit As Boolean = False

                    ' Bit 7 is the leftmost pixel. For example, a first byte of 128 sets only
                    ' column 0 of that row.
                    If currentByte And Math.Pow(2, 7 - counter) Then currentBit = True

                    curFileIcon(firstColumn + counter, currentRow) = currentBit

                Next

                iconPointer = iconPointer + 1

            Next

        Next

    End Sub

    ' Draw an icon onto the picture box
    Private Sub picProgIcon_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picProgIcon.Paint

        ' Drawing through CreateGraphics is not kept by the control, so the icon is redrawn on
        ' every paint.
        redrawIcon()

    End Sub

    ' Redraw the currently selected icon
    Sub redrawIcon()

        ' Draw the icon
        If curFileType = FILE_TYPE_MIRAGEOS_A Or curFileType = FILE_TYPE_MIRAGEOS_B Then

            ' Does nothing for the other file types, so the timer and paint handlers are harmless
            ' when no icon exists.
            Dim iconDC As Graphics = picProgIcon.CreateGraphics()

            Dim blackBrush As New SolidBrush(Color.Black)
            Dim whiteBrush As New SolidBrush(Color.White)
            Dim currentBrush As Brush

            Dim x As Integer
            Dim y As Integer

            For x = 0 To 14

                For y = 0 To 14

                    If curFileIcon(x, y) = True Then

                        currentBrush = blackBrush

                    Else

                        currentBrush = whiteBrush

                    End If

                    ' Each pixel is drawn as a 7×7 square on an 8-pixel pitch, which leaves a
                    ' 1-pixel grid line. The full icon covers 120×120 pixels.
                    iconDC.FillRectangle(currentBrush, x * 8, y * 8, 7, 7)

                Next

            Next

            iconDC.Dispose()
            blackBrush.Dispose()
            whiteBrush.Dispose()

        End If

    End Sub

    ''' <summary>
    ''' Repaints the icon regularly so it stays visible after the picture box has been covered or
    ''' redrawn.
    ''' </summary>
    Private Sub tmrRefresh_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrRefresh.Tick

        redrawIcon()

    End Sub

    ' Allow the user to paint on the icon
    Private Sub picProgIcon_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picProgIcon.MouseMove

        ' Maps the mouse to a cell on the 8-pixel pitch, and CInt rounds the result. For example,
        ' e.X = 13 gives 11 / 8 = 1.375, which becomes column 1. The result is then clamped to
        ' 0–14.
        Dim posX As Integer = CInt((e.X - 2) / 8)
        Dim posY As Integer = CInt((e.Y - 2) / 8)

        If posX < 0 Then posX = 0
        If posY < 0 Then posY = 0
        If posX > 14 Then posX = 14
        If posY > 14 Then posY = 14

        ' Dragging with the left button sets pixels black and dragging with the right button
        ' clears them. Other buttons, or no button at all, change nothing.
        If e.Button = Windows.Forms.MouseButtons.Left Then

            curFileIcon(posX, posY) = True
            redrawIcon()

        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then

            curFileIcon(posX, posY) = False
            redrawIcon()

        End If

    End Sub

    ' Mouse click
    Private Sub picProgIcon_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picProgIcon.MouseDown

        ' Reuses the move logic so that a single click also paints one cell.
        picProgIcon_MouseMove(sender, e)

    End Sub

    Private Sub mnuOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ' Menu > Save >
    Private Sub mnuSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSave.Click

        ' Confirm save file
        Dim userResult As System.Windows.Forms.DialogResult = sfdSave.ShowDialog()

        If userResult = System.Windows.Forms.DialogResult.Cancel Then

            Exit Sub

        End If

        Dim saveFileName As String = sfdSave.FileName

        ' Open the file for writing. Binary mode keeps a longer old file's tail, so the file is
        ' emptied first.
        Try

            File.Create(saveFileName).Close()
            FileOpen(1, saveFileName, OpenMode.Binary, OpenAccess.Write)

        Catch ex As IO.IOException

            MsgBox("Could not open the file to save!", MsgBoxStyle.Critical, "8XP Editor")
            Exit Sub

        End Try

        ' Set the MirageOS icon
        If curFileType = FILE_TYPE_MIRAGEOS_A Or curFileType = FILE_TYPE_MIRAGEOS_B Then

            ' Packs the icon back into the same 30 bytes that mosGetIcon read, starting at offset
            ' 4.
            Dim byteCounter As Integer = 4

            Dim counter As Integer

            For counter = 0 To 14

                Dim rowBits As Integer = 0
                Dim curIndex As Integer = 0

                For curIndex = 0 To 14

                    If curFileIcon(curIndex, counter) = True Then

                        ' Column c sets bit 15 − c. Columns 0–7 therefore fill the high byte and
                        ' columns 8–14 fill bits 7 to 1 of the low byte, which mirrors mosGetIcon.
                        ' For example, with only column 0 set, rowBits is 32768, giving a first
                        ' byte of 128 and a second byte of 0.
                        rowBits = rowBits + Math.Pow(2, 15 - curIndex)

                    End If

                Next

                ' The high byte is stored first, at the even offset, matching the read order.
                curFileData(byteCounter + 1) = rowBits Mod 256
                curFileData(byteCounter) = rowBits \ 256

                byteCounter = byteCounter + 2

            Next

        End If


        ' Write the file header
        FilePut(1, "**TI83F*" & Chr(&H1A) & Chr(&HA) & Chr(0), -1, False)

        ' Write the comment
        Dim tempComment As String = txtFileDescription.Text

        ' Trims or zero-pads the comment to 41 characters. The trailing Chr(0) added below makes
        ' 42 bytes, the same width the loader reads.
        tempComment = Mid(tempComment, 1, 41)

        Do Until tempComment.Length() = 41
            tempComment = tempComment & Chr(0)
        Loop

        FilePut(1, tempComment & Chr(0), -1, False)

        ' Write the program
        Dim tempProgramData As String = ""

        Dim byteIndex As Long
        For byteIndex = 0 To UBound(curFileData)

            tempProgramData = tempProgramData & Chr(curFileData(byteIndex))

        Next

        ' The lock byte followed by the name, zero-padded to nine characters, fills the slot where
        ' the loader reads the lock byte and the 8-byte name.
        Dim tempProgramVar As String = Chr(curFileLockStatus) & txtProgName.Text()

        Do Until tempProgramVar.Length() = 9
            tempProgramVar = tempProgramVar & Chr(0)
        Loop

        ' Both lengths are stored low byte first. The total adds 2 for the program length field,
        ' the inverse of the size calculation in loadTI8Xfile.
        Dim tempProgramLength As String = Chr(tempProgramData.Length Mod 256) & Chr(tempProgramData.Length \ 256)

        Dim totalVariableLength As String = Chr((tempProgramData.Length + 2) Mod 256) & Chr((tempProgramData.Length + 2) \ 256)

        ' The block holds a 2-byte prefix, the 2-byte total, the 9-byte lock and name, 2 zero
        ' bytes, the total again, the program length, and the data, so it is 19 bytes longer than
        ' the data. For 300 data bytes it is 319 bytes long.
        Dim tempVarBlock As String = Chr(13) & Chr(0) & totalVariableLength & tempProgramVar & Chr(0) & Chr(0) & totalVariableLength & tempProgramLength & tempProgramData

        ' The block length is written low byte first. For a block of 319 bytes this gives 63 and
        ' then 1.
        FilePut(1, Chr(tempVarBlock.Length Mod 256) & Chr(tempVarBlock.Length \ 256), -1, False)
        FilePut(1, tempVarBlock, -1, False)

        Dim tempChecksumLong As Long = 0

        For byteIndex = 0 To tempVarBlock.Length - 1
            ' The checksum is the sum of every block byte kept within 16 bits. The header, the
            ' comment and the block length are not included.
            tempChecksumLong = ((tempChecksumLong + Asc(tempVarBlock.Chars(byteIndex))) Mod &H10000)
        Next

        ' The checksum is written low byte first, directly after the block.
        FilePut(1, Chr(tempChecksumLong Mod 256) & Chr(tempChecksumLong \ 256), , False)

        FileClose(1)

        MsgBox("The file has been saved!", MsgBoxStyle.Information, "8XP Editor")

    End Sub

    ' Lock File
    Private Sub ckLocked_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckLocked.CheckedChanged

        ' Only the in-memory status changes here. The new value reaches the file when it is saved.
        If ckLocked.Checked = True Then

            curFileLockStatus = FILE_LOCK_PROTECTED

        Else

            curFileLockStatus = FILE_LOCK_UNPROTECTED

        End If

    End Sub

    ' Change Prog Caption
    Private Sub txtProgCap_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtProgCap.TextChanged

        ' Get the shell offset
        Dim shellOffset As Integer

        ' These offsets must match the ones loadTI8Xfile used to read the caption.
        If curFileType = FILE_TYPE_ION Then

            shellOffset = 5

        ElseIf curFileType = FILE_TYPE_MIRAGEOS_A Then

            shellOffset = 34

        ElseIf curFileType = FILE_TYPE_MIRAGEOS_B Then

            shellOffset = 36

        Else

            MsgBox("You can't edit that!", MsgBoxStyle.Exclamation, "8XP Editor")
            Exit Sub

        End If

        Dim counter As Integer = 0
        Dim tempString As String = txtProgCap.Text

        ' Pads the text with spaces beyond MaxLength, so a shorter caption overwrites the rest of
        ' the old caption with spaces instead of running out of characters.
        For counter = 0 To txtProgCap.MaxLength + 1

            tempString = tempString & " "

        Next

        counter = 0

        ' Writes only until the existing zero terminator, so the caption keeps its original length
        ' in the data. For example, with an original caption of "ABC", typing "X" stores 'X', ' ',
        ' ' '.
        Do Until curFileData(counter + shellOffset) = 0
            curFileData(counter + shellOffset) = Asc(tempString.Chars(counter))
            counter = counter + 1
        Loop

    End Sub

    Private Sub tcPages_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tcPages.SelectedIndexChanged

    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click

        MsgBox("8XP Editor - Sam Archer 2005" & vbCrLf & "Designed for use with the Latenite Z80 editor." & vbCrLf & vbCrLf & "Please note that this is an experimental tool. Consult the 'Warning' tab for more information!", MsgBoxStyle.Information, "8XP Editor")

    End Sub
End Class
