Module mdlMain

    Sub Main()
        ' TASM Error to Latenite error
        Dim sParams() As String
        Dim sTasmInputFile As String = ""
        Dim sLneOutputFile As String = ""
        Dim sBuffer() As String
        Dim nErrors As Long
        Dim nLines As Long
        Dim nIndex As Long

        Dim ArrData() As String
        Dim nLineStart As Integer
        Dim nColon As Integer
        Dim sCountParts() As String
        Console.WriteLine("TASMERR - TASM Error File to Latenite Error File Convertor")
        Console.WriteLine("----------------------------------------------------------")
        If Command() = "" Then
            Console.WriteLine("Syntax: tasmerr -<tasm error file in> -<latenite error file out>")
        Else
            Try

                ' Each path follows a dash that starts a word, quoted or not, so a dash inside a path
                ' stays. Element 0 is whatever precedes the first such dash. Fewer than two throws
                ' and shows the syntax.
                sParams = System.Text.RegularExpressions.Regex.Split(" " & Command(), "\s""?-")
                sTasmInputFile = sParams(1).Replace("""", "").Trim
                sLneOutputFile = sParams(2).Replace("""", "").Trim
            Catch
                Console.WriteLine("Syntax: tasmerr -<tasm error file in> -<latenite error file out>")
                Exit Sub
            End Try
            Try
                FileOpen(1, sTasmInputFile, OpenMode.Input, OpenAccess.Read) ' Open for read

                Try
                    FileOpen(2, sLneOutputFile, OpenMode.Output, OpenAccess.Write)  ' Open for write
                    Dim Target As String = ""
                    ' Starting at -1 puts the first line at index 0, so nLines ends as the last
                    ' index.
                    nLines = -1
                    While Not (EOF(1) Or Target.StartsWith("tasm: Number of errors = ") Or Target.StartsWith("tasm: source file open error on "))
                        Target = LineInput(1)
                        nLines += 1
                        ReDim Preserve ArrData(nLines)
                        ArrData(nLines) = Target
                    End While
                    ' process
                    nErrors = 0
                    If Target.StartsWith("tasm: source file open error on ") Then
                        ' source file could not be opened
                        Write(2, -1)
                        Write(2, Mid(Target, 33))
                        Write(2, "Source file open error")
                        nErrors = 1
                    Else
                        sCountParts = Target.Split("="c)
                        ' The count follows the last "=". Val gives 0 for non-numeric text, and for a
                        ' report that ends without its count line.
                        nErrors = CLng(Val(sCountParts(UBound(sCountParts)).Trim))
                        ' Each record is three fields: line, file, message. -2 with an empty file
                        ' marks a message not tied to a source line.
                        Write(2, -2)
                        Write(2, "")
                        Write(2, "Number of errors: " & nErrors)
                        ' Indexes 0 to 2 and the last two lines read, including the count line at
                        ' nLines, are not treated as error lines.
                        For nIndex = 3 To nLines - 2
                            sBuffer = ArrData(nIndex).Split(" "c)
                            If sBuffer(0).StartsWith("tasm:") Then
                                ' This is a different error. Add to IDE and end this.
                                Write(2, -2)
                                Write(2, "")
                                Write(2, ArrData(nIndex))
                                Exit For
                            End If

                            nLineStart = InStr(ArrData(nIndex), " line ") + 6
                            nColon = InStr(nLineStart, ArrData(nIndex), ":")
                            Write(2, Mid(ArrData(nIndex), nLineStart, nColon - nLineStart))
                            Write(2, sBuffer(0))
                            ' Write does not escape a double quote, so one in the message becomes an
                            ' apostrophe.
                            Write(2, Mid(ArrData(nIndex), nColon + 2).Replace("""", "'"))
                        Next
                    End If
                    FileClose(2)  ' close the file
                    Console.WriteLine("Converted!")
                Catch myException As Exception
                    FileClose(2)
                    Console.WriteLine("Could not open output file! " & myException.Message)
                End Try
                FileClose(1)  ' close the file 
            Catch myException As Exception
                Console.WriteLine("Could not open input file! " & myException.Message)
            End Try
        End If
    End Sub

End Module
