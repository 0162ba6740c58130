' Stand-in for the suite's other programs that the launcher starts (the editor, the XML tool,
' the chart converter, E2C, the Be/W program and the updater). It only records the command line
' it was started with, one line to $LAUNCHER_STUB_LOG (default ~/launcher-stubs.log), and ends.
Imports System
Imports System.IO

Module Host
    Sub Main()
        Dim strLog As String = Environment.GetEnvironmentVariable("LAUNCHER_STUB_LOG")
        If String.IsNullOrEmpty(strLog) Then
            strLog = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "launcher-stubs.log")
        End If
        ' Several stand-ins may end at once and Mono's append seeks to the end rather than writing
        ' there, so lines overwrite each other: a lock file, made only while absent, keeps them whole.
        For i As Integer = 1 To 1000
            Try
                Using New FileStream(strLog & ".lock", FileMode.CreateNew, FileAccess.Write, FileShare.None, 1, FileOptions.DeleteOnClose)
                    File.AppendAllText(strLog, String.Join(" ", Environment.GetCommandLineArgs()) & vbLf)
                End Using
                Exit For
            Catch ex As IOException
                Threading.Thread.Sleep(10)
            End Try
        Next
    End Sub
End Module
