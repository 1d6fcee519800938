Imports System.IO

Public Class HostProgramTests

    <Fact>
    Public Sub HelpMeOpensTheHelpFileInTheHelpViewer()
        ' The click must start the help viewer with the help file's name as its one and only
        ' argument.
        Assert.Equal("CANBUS_Analyzer.chm", ArgumentsGiven("hh.exe", Sub(main) main.HelpMeToolStripMenuItem.PerformClick()))
    End Sub

    <Fact>
    Public Sub OpenLogFileOpensTheConfiguredLogFileInTheEditor()
        Assert.Equal("trace.log", ArgumentsGiven("notepad.exe",
                                                 Sub(main)
                                                     frmMain.LogFile = "trace.log"
                                                     main.OpenLogFileToolStripMenuItem.PerformClick()
                                                 End Sub))
    End Sub

    ''' <summary>
    ''' Puts a script named program first on PATH that records its arguments, one a line, runs click
    ''' on the main window and returns the arguments the script was started with.
    ''' </summary>
    Private Function ArgumentsGiven(ByVal program As String, ByVal click As Action(Of frmMain)) As String
        Dim bin As String = NewDir()
        Dim script As String = Path.Combine(bin, program)
        Dim record As String = script & ".args"
        ' The script writes its arguments, one per line, to a .part file and then renames it, so
        ' the record appears only once it is complete and PumpUntil never reads it half written.
        File.WriteAllText(script, "#!/bin/sh" & vbLf & "printf '%s\n' ""$@"" > """ & record & ".part"" && mv """ & record & ".part"" """ & record & """" & vbLf)
        Process.Start("chmod", "755 """ & script & """").WaitForExit()
        Dim oldPath As String = Environment.GetEnvironmentVariable("PATH")
        ' The script's folder goes before the old PATH so that the program name resolves to the
        ' script first; the Finally puts PATH back even when the test fails.
        Environment.SetEnvironmentVariable("PATH", bin & Path.PathSeparator & oldPath)
        Try
            WithMain(Sub(main)
                         click(main)
                         Assert.True(PumpUntil(Function() File.Exists(record)), program & " was not started")
                     End Sub)
        Finally
            Environment.SetEnvironmentVariable("PATH", oldPath)
        End Try
        ' Only the final line feed is trimmed, so a single argument compares exactly while several
        ' would stay separated by line feeds.
        Return File.ReadAllText(record).TrimEnd(ControlChars.Lf)
    End Function

End Class
