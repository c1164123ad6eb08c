''' <summary>tasmerr and wlaerr, run as Latenite's build scripts run them.</summary>
Public Class ErrorConverterTests

    Private ReadOnly folder As String = NewFolder()

    ''' <summary>
    ''' Converts report with the program and returns the Latenite error file it wrote. The file
    ''' names hold a dash, as paths may.
    ''' </summary>
    Private Function Convert(exe As String, report As String) As String
        File.WriteAllText(Path.Combine(folder, "in-report.txt"), report)
        RunTool(exe, "-in-report.txt -out-log.txt", folder)
        Return File.ReadAllText(Path.Combine(folder, "out-log.txt"))
    End Function

    <Fact>
    Public Sub TasmerrWritesTheCountThenLineFileAndMessageOfEachError()
        Dim log As String = Convert("tasmerr.exe",
            "TASM Z80 Assembler" & vbLf & "heading" & vbLf & vbLf &
            "main.z80 line 0004: unknown token" & vbLf &
            "keys.inc line 0012: label ""x"": defined twice" & vbLf &
            "tasm: pass 2 complete." & vbLf & "tasm: Number of errors = 2" & vbLf)
        Assert.Equal("-2,"""",""Number of errors: 2"",""0004"",""main.z80"",""unknown token"",""0012"",""keys.inc"",""label 'x': defined twice"",", log)
    End Sub

    <Fact>
    Public Sub TasmerrReportsASourceFileTasmCouldNotOpen()
        Dim log As String = Convert("tasmerr.exe", "h1" & vbLf & "h2" & vbLf & "tasm: source file open error on main.z80" & vbLf & "ignored" & vbLf)
        Assert.StartsWith("-1,", log)
        Assert.EndsWith("main.z80"",""Source file open error"",", log)
    End Sub

    <Fact>
    Public Sub TasmerrPassesOnAnotherTasmMessageAndStopsThere()
        Dim log As String = Convert("tasmerr.exe",
            "h1" & vbLf & "h2" & vbLf & "h3" & vbLf &
            "main.z80 line 0001: first" & vbLf & "tasm: object file write error" & vbLf &
            "main.z80 line 0002: second" & vbLf & "tasm: pass 2 complete." & vbLf & "tasm: Number of errors = 3" & vbLf)
        Assert.Equal("-2,"""",""Number of errors: 3"",""0001"",""main.z80"",""first"",-2,"""",""tasm: object file write error"",", log)
    End Sub

    <Fact>
    Public Sub WlaerrWritesZeroBasedLinesAndKeepsColonsInMessages()
        Dim log As String = Convert("wlaerr.exe",
            "main.s:12: DIRECTIVE_ERROR: .DB needs ""data""." & vbLf & vbLf &
            "MAIN: no such file" & vbLf)
        Assert.Equal("11,""main.s"",""DIRECTIVE_ERROR: .DB needs 'data'."",-2,"""","""",-1,"""",""MAIN: no such file"",", log)
    End Sub

    <Fact>
    Public Sub WlaerrReadsLinkerLinesAfterTheEndMarker()
        Dim log As String = Convert("wlaerr.exe",
            "~END_OF_WLA_ERRORS~" & vbLf &
            "LOAD_FILE main.o" & vbLf &
            "linking done" & vbLf &
            "WLALINK:main.o:7: unresolved reference" & vbLf)
        Assert.Equal("-1,"""",""LOAD_FILE main.o"",-2,"""",""linking done"",6,""main.o"",""unresolved reference"",", log)
    End Sub

    <Theory>
    <InlineData("tasmerr.exe", "Syntax: tasmerr -<tasm error file in> -<latenite error file out>")>
    <InlineData("wlaerr.exe", "Syntax: wlaerr -<WLA-DX error file in> -<latenite error file out>")>
    Public Sub WithoutArgumentsShowsTheSyntax(exe As String, syntax As String)
        Assert.Contains(syntax, RunTool(exe, "", folder))
    End Sub

    <Theory>
    <InlineData("tasmerr.exe")>
    <InlineData("wlaerr.exe")>
    Public Sub AMissingInputFileIsReported(exe As String)
        Assert.Contains("Could not open input file!", RunTool(exe, "-missing.txt -out.txt", folder))
        Assert.False(File.Exists(Path.Combine(folder, "out.txt")))
    End Sub

End Class
