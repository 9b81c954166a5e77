''' <summary>
''' Starts a built helper under Mono, as a caller would, with a new log file added to its
''' arguments; gives back the exit code, the log and the line the helper printed.
''' </summary>
Module HelperProcess

    Public Function RunHelper(ByVal sExeName As String, ByVal sArgs As String, ByRef sLog As String, ByRef sOutput As String) As Integer
        Dim sLogPath As String = IO.Path.GetTempFileName()
        Dim startInfo As New ProcessStartInfo("mono", """" & IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, sExeName) & """ " & sArgs & " -log """ & sLogPath & """")
        startInfo.UseShellExecute = False
        startInfo.RedirectStandardOutput = True
        Using helper As Process = Process.Start(startInfo)
            sOutput = helper.StandardOutput.ReadToEnd().Trim()
            helper.WaitForExit()
            sLog = IO.File.ReadAllText(sLogPath)
            IO.File.Delete(sLogPath)
            Return helper.ExitCode
        End Using
    End Function

End Module
