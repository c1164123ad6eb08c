' Stand-in for TASM, the table driven assembler, which cannot be had here. It takes TASM's command
' line (options, then the source and the object file), hands the assembling on to z80asm and
' prints z80asm's errors in the layout of TASM's report, which tasmerr reads: three heading
' lines, one "FILE line NNNN: message" line per error, then the pass and error count lines.
Module mdlMain

    Function Main(ByVal args() As String) As Integer
        Dim files() As String = args.Where(Function(a) Not a.StartsWith("-")).ToArray()
        Dim source As String = files(0)
        Dim objectFile As String = If(files.Length > 1, files(1), Path.ChangeExtension(source, ".obj"))
        Console.WriteLine("TASM stand-in: z80asm assembles " & source)
        Console.WriteLine("Object file: " & objectFile)
        Console.WriteLine()
        If Not File.Exists(source) Then
            Console.WriteLine("tasm: source file open error on " & source)
            Return 1
        End If

        Dim z80asm As New Process()
        z80asm.StartInfo = New ProcessStartInfo("z80asm", "-i """ & source & """ -o """ & objectFile & """")
        z80asm.StartInfo.UseShellExecute = False
        z80asm.StartInfo.RedirectStandardError = True
        z80asm.Start()
        Dim errors As Integer = 0
        Dim line As String = z80asm.StandardError.ReadLine()
        Do While line IsNot Nothing
            ' z80asm writes "file:line: error: message", the message quoting a CRLF source line
            ' with its carriage return, which a report line must not hold.
            Dim parts() As String = line.Split(New Char() {":"c}, 4)
            If parts.Length = 4 AndAlso IsNumeric(parts(1)) AndAlso parts(2).Trim() = "error" Then
                Console.WriteLine(parts(0) & " line " & CInt(parts(1)).ToString("0000") & ": " & parts(3).Replace(vbCr, "").Trim())
                errors += 1
            End If
            line = z80asm.StandardError.ReadLine()
        Loop
        z80asm.WaitForExit()
        Console.WriteLine("tasm: pass 2 complete.")
        Console.WriteLine("tasm: Number of errors = " & errors)
        Return If(errors = 0, 0, 1)
    End Function

End Module
