''' <summary>
''' Drives the tray menu's items against Form1 run by RunningForm, each start with MixerFile at
''' "65535 0". Clicks that open a message box go through BeginInvoke, leaving the test thread free
''' to answer it with AnswerMessageBox; other clicks go through OnUI, which waits. The Run key test
''' first puts a directory where Mono keeps the key's values.xml, so writing fails, then checks that
''' a click stores the executable path as VolControl, the next start shows the tick and a second
''' click removes it. Update checks follow StandInUpdateServer, which repoints the default web
''' proxy. Exit runs the program as its own process, driven by xdotool.
''' </summary>
Public Class MenuTests
    <Fact>
    Public Sub StartWithWindowsSetsAndRemovesTheRunValue()
        Dim Values = "/etc/mono/registry/LocalMachine/software/microsoft/windows/currentversion/run/values.xml"
        File.Delete(Values)
        Directory.CreateDirectory(Values) 'Mono can't write the Run key, as for a user who is no administrator
        Try
            Using R As New RunningForm("65535 0")
                R.Form.BeginInvoke(Sub() R.Form.ToolStripMenuItem2.PerformClick())
                Assert.StartsWith("Start with Windows could not be changed", AnswerMessageBox("OK"))
                Assert.False(R.Form.ToolStripMenuItem2.Checked)
            End Using
        Finally
            Directory.Delete(Values)
        End Try
        Using Run = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(RunKey, True)
            Run.DeleteValue("VolControl", False)
        End Using
        Using R As New RunningForm("65535 0")
            Assert.False(R.Form.ToolStripMenuItem2.Checked)
            R.OnUI(Sub() R.Form.ToolStripMenuItem2.PerformClick())
            Assert.Equal(Application.ExecutablePath, RunValue())
        End Using
        Using R As New RunningForm("65535 0") 'The next start shows the tick
            Assert.True(R.Form.ToolStripMenuItem2.Checked)
            R.OnUI(Sub() R.Form.ToolStripMenuItem2.PerformClick())
            Assert.Null(RunValue())
        End Using
    End Sub

    <Fact>
    Public Sub WindowsVolumeControlOpensTheMixer()
        Dim Log = Path.Combine(Path.GetTempPath(), "sndvol32.log")
        File.Delete(Log)
        Using R As New RunningForm("65535 0")
            R.OnUI(Sub() R.Form.ToolStripMenuItem3.PerformClick())
            Assert.True(WaitUntil(Function() File.Exists(Log) AndAlso File.ReadAllText(Log).Contains("sndvol32.exe opened")))
        End Using
    End Sub

    <Fact>
    Public Sub CheckForUpdateTellsEachOutcome()
        Using R As New RunningForm("65535 0")
            R.Form.BeginInvoke(Sub() R.Form.ToolStripMenuItem5.PerformClick()) 'No server
            Assert.Equal("An error occured checking for the update.", AnswerMessageBox("OK"))
            Using New StandInUpdateServer(My.Application.Info.Version.ToString())
                For Each Check In {1, 2, 3} 'Each check frees its connection for the next
                    R.Form.BeginInvoke(Sub() R.Form.ToolStripMenuItem5.PerformClick())
                    Assert.Equal("You have the newest version", AnswerMessageBox("OK"))
                Next
            End Using
            Using New StandInUpdateServer("9.9.9.9")
                R.Form.BeginInvoke(Sub() R.Form.ToolStripMenuItem5.PerformClick())
                Assert.Equal("Do you want to download the newest version?", AnswerMessageBox("No"))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub StartOffersAnotherVersionAndIsQuietForItsOwn()
        Using New StandInUpdateServer(My.Application.Info.Version.ToString())
            Using New RunningForm("65535 0")
            End Using
        End Using
        Using New StandInUpdateServer("9.9.9.9")
            Using R As New RunningForm("65535 0", WaitForStart:=False)
                Assert.Equal("Version 9.9.9.9 is avaliable. Do you want to download this version?", AnswerMessageBox("No"))
                R.Started()
            End Using
        End Using
    End Sub

    'Exit ends the whole process: the program runs as one of its own, and its popup's menu is used as a person would
    <Fact>
    Public Sub ExitEndsTheProgram()
        Dim Start As New ProcessStartInfo("mono", """" & Path.Combine(Bin, "VolumeControl.exe") & """") With {.UseShellExecute = False}
        Start.EnvironmentVariables("http_proxy") = "http://127.0.0.1:" & StandInUpdateServer.NoServer
        Dim Popups = XDoTool("search --onlyvisible --name ^Volume.Control$")
        Using Program = Process.Start(Start)
            Assert.True(WaitUntil(Function() XDoTool("search --onlyvisible --name ^Volume.Control$") <> Popups, 20))
            Assert.False(Program.HasExited)
            XDoTool("sleep 1 mousemove 100 12 click 3 sleep 1 key Up Up Return") 'Right-click the popup, then Exit
            Assert.True(Program.WaitForExit(10000))
        End Using
    End Sub

    Private Function RunValue() As Object
        Using Run = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(RunKey)
            Return Run.GetValue("VolControl")
        End Using
    End Function

    Private Function XDoTool(ByVal Arguments As String) As String
        Using Tool = Process.Start(New ProcessStartInfo("xdotool", Arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            XDoTool = Tool.StandardOutput.ReadToEnd()
            Tool.WaitForExit()
        End Using
    End Function
End Class
