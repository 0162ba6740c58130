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
        File.AppendAllText(strLog, String.Join(" ", Environment.GetCommandLineArgs()) & vbLf)
    End Sub
End Module
