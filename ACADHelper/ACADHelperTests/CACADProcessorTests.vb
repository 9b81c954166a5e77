''' <summary>
''' Runs the built helper through RunHelper, which hands back its exit code, log and console output,
''' and checks how a wrong verb and an unreachable AutoCAD end; it also calls the quarter-turn
''' rotation helpers directly.
''' </summary>
Public Class CACADProcessorTests

    <Fact>
    Public Sub AVerbOtherThanPrintFailsTheCommandLine()
        Dim sLog As String = Nothing
        Dim sOutput As String = Nothing

        Dim nExitCode As Integer = RunHelper("ACADHelper.exe", "-verb convert -src drawing.dwg -prn Plotter", sLog, sOutput)

        Assert.Equal(1, nExitCode)
        ' Output "0" is the processed-pages counter that Main prints, unchanged because nothing
        ' was plotted.
        Assert.Equal("0", sOutput)
        Assert.Contains("ACADHelperLoadCMD() failed.", sLog)
        ' AndAlso in Main skips ProcessACADFile after the failed parse, so no instance is ever
        ' requested.
        Assert.DoesNotContain("RequestACADInstance", sLog)
    End Sub

    <Fact>
    Public Sub APrintRunLogsItsFeaturesAndEndsWhereNoAutoCADCanBeReached()
        Dim sLog As String = Nothing
        Dim sOutput As String = Nothing

        Dim nExitCode As Integer = RunHelper("ACADHelper.exe", "-verb print -src drawing.dwg -prn ""Office Plotter"" -copies 2", sLog, sOutput)

        Assert.Equal(1, nExitCode)
        Assert.Equal("0", sOutput)
        Assert.Contains("-prn = 'Office Plotter'", sLog)
        Assert.Contains("-copies = '2'", sLog)
        Assert.Contains("ACADHelperLoadCMD() succeed.", sLog)
        Assert.Contains("ACAD is not installed?", sLog)
        Assert.Contains("ProcessACADFile() failed in RequestACADInstanceEX() call 01", sLog)
    End Sub

    <Fact>
    Public Sub RotationsStepAQuarterTurnAndWrapAround()
        Dim processor As New CACADProcessor

        ' 3 wraps round to 0, and the out-of-range 7 also gives 0.
        Assert.Equal({1, 2, 3, 0, 0}, {0, 1, 2, 3, 7}.Select(Function(n) processor.Rotate90CW(n)))
        ' 0 wraps round to 3, and the out-of-range -1 also gives 3.
        Assert.Equal({3, 0, 1, 2, 3}, {0, 1, 2, 3, -1}.Select(Function(n) processor.Rotate90CCW(n)))
    End Sub

End Class
