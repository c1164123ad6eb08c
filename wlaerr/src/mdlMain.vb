''' <summary>
''' Converts a WLA-DX error file into a Latenite error file, taking the input and output paths from
''' the command line, each prefixed by a dash. The input is read line by line through file number 1,
''' and each line becomes one record on file number 2: a line-number code, a file name and a
''' message. A line starting with the end marker changes the field layout for every line after it.
''' </summary>
Module mdlMain

    Public Sub Main()

        Console.WriteLine("wlaerr - WLA-DX Error File to Latenite Error File Convertor")
        Console.WriteLine("-----------------------------------------------------------")

        Dim params() As String

        Dim sIn As String = ""
        Dim sout As String = ""

        If Command() = "" Then
            Console.WriteLine("Syntax: wlaerr -<WLA-DX error file in> -<latenite error file out>")
        Else

            Try

                ' The paths are taken from the second and third parts, split at each dash that
                ' starts a word, quoted or not, so a dash inside a path stays.
                params = System.Text.RegularExpressions.Regex.Split(" " & Command(), "\s""?-")
                ' If the split gives fewer than three parts, indexing throws and the Catch prints
                ' the syntax.
                sIn = params(1).Replace("""", "").Trim
                sout = params(2).Replace("""", "").Trim

            Catch

                Console.WriteLine("Syntax: wlaerr -<WLA-DX error file in> -<latenite error file out>")
                Exit Sub

            End Try

            Try

                FileOpen(1, sIn, OpenMode.Input, OpenAccess.Read)

            Catch ex As Exception

                Console.WriteLine("Could not open input file! " & ex.Message)

                End

            End Try

            Try

                FileOpen(2, sout, OpenMode.Output, OpenAccess.Write)

            Catch ex As Exception

                Console.WriteLine("Could not open output file! " & ex.Message)
                ' The input file is already open here, so it is closed before End stops the
                ' program.
                FileClose(1)
                End

            End Try

            ' This stays True until the end-marker line. After that, each error line has one extra
            ' leading field, so every field moves one place to the right.
            Dim beforeEndMarker As Boolean = True

            Dim fields() As String

            Dim line As String
            Dim message As String
            Dim i As Integer
            Dim messageStart As Integer
            Dim firstField As Boolean

            While Not EOF(1)

                line = LineInput(1)

                If line.StartsWith("~END_OF_WLA_ERRORS~") Then
                    beforeEndMarker = False
                Else

                    ' Only lines containing a colon are parsed as errors, before the end marker and
                    ' after it. Any other line, such as a blank one, is a note.
                    If InStr(line, ":") > 0 Then

                        fields = line.Split(":"c)
                        message = ""

                        ' Before the marker the fields are file, line and message. For example,
                        ' "main.asm:12: bad opcode" gives main.asm, 12 and " bad opcode". After
                        ' the marker they sit at indices 1, 2 and 3.
                        messageStart = 2

                        If beforeEndMarker = False Then messageStart = 3

                        firstField = True

                        ' This puts back the colons that the split removed, so a message that
                        ' contains colons stays whole.
                        For i = messageStart To UBound(fields)

                            If firstField = True Then
                                firstField = False
                            Else
                                message = message & ":"
                            End If

                            message = message & fields(i)
                        Next

                        ' With exactly one colon there is no line number, so the whole line
                        ' becomes a -1 note with an empty file name.
                        If UBound(fields) = 1 Then
                            Write(2, -1, "", (fields(0) & ":" & fields(1)).Replace("""", "'"))
                        Else
                            ' The line number is written one lower, so 12 becomes 11.
                            Write(2, CDbl(fields(messageStart - 1)) - 1)
                            Write(2, fields(messageStart - 2))
                            ' Write puts double quotes around each string, so any double quote
                            ' inside it is replaced with a single quote.
                            Write(2, message.Replace("""", "'").Trim)
                        End If

                    Else

                        ' Lines without a colon are kept as text: those starting with LOAD_FILE
                        ' get code -1, and all others get -2.
                        If line.StartsWith("LOAD_FILE") Then
                            Write(2, -1, "", line.Replace("""", "'").Trim)
                        Else
                            Write(2, -2, "", line.Replace("""", "'").Trim)
                        End If

                    End If

                End If

            End While

            FileClose(2)

            Console.WriteLine("Converted!")


            FileClose(1)

        End If

    End Sub

End Module
