Module mdlMain

    Public Sub Main()

        Console.WriteLine("wlaerr - WLA-DX Error File to Latenite Error File Convertor")
        Console.WriteLine("-----------------------------------------------------------")

        Dim d() As String

        Dim sIn As String = ""
        Dim sout As String = ""

        If Command() = "" Then
            Console.WriteLine("Syntax: wlaerr -<WLA-DX error file in> -<latenite error file out>")
        Else

            Try

                ' The paths are taken from the second and third parts, split at each dash that
                ' starts a word, quoted or not, so a dash inside a path stays.
                d = System.Text.RegularExpressions.Regex.Split(" " & Command(), "\s""?-")
                sIn = d(1).Replace("""", "").Trim
                sout = d(2).Replace("""", "").Trim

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
                FileClose(1)
                End

            End Try

            Dim reg As Boolean = True

            Dim l() As String

            Dim line As String
            Dim err As String
            Dim i As Integer
            Dim s As Integer
            Dim f As Boolean

            While Not EOF(1)

                line = LineInput(1)

                If line.StartsWith("~END_OF_WLA_ERRORS~") Then
                    reg = False
                Else

                    ' Only lines containing a colon are parsed as errors, before the end marker and
                    ' after it. Any other line, such as a blank one, is a note.
                    If InStr(line, ":") > 0 Then

                        l = line.Split(":"c)
                        err = ""

                        s = 2

                        If reg = False Then s = 3

                        f = True

                        ' Rejoins the message fields so colons inside the message survive the
                        ' split.
                        For i = s To UBound(l)

                            If f = True Then
                                f = False
                            Else
                                err = err & ":"
                            End If

                            err = err & l(i)
                        Next

                        If UBound(l) = 1 Then
                            ' Write quotes string fields, so double quotes become apostrophes.
                            Write(2, -1, "", (l(0) & ":" & l(1)).Replace("""", "'"))
                        Else
                            ' Converts to a zero-based line number.
                            Write(2, CDbl(l(s - 1)) - 1)
                            Write(2, l(s - 2))
                            Write(2, err.Replace("""", "'").Trim)
                        End If

                    Else

                        If line.StartsWith("LOAD_FILE") Then
                            Write(2, -1, "", line.Replace("""", "'").Trim)
                        Else
                            ' -1 marks file-load notices and -2 marks other build notes.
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
