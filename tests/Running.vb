'Form1 on a thread of its own with its message loop, as the program runs it, over the stand-in mixer
Public Class RunningForm
    Implements IDisposable

    Public Form As Form1
    Private ReadOnly Shown As New ManualResetEvent(False)
    Private ReadOnly UI As New Thread(Sub()
                                          Form = New Form1
                                          AddHandler Form.Shown, Sub() Shown.Set()
                                          Application.Run(Form)
                                      End Sub)

    Shared Sub New()
        Microsoft.Win32.Registry.LocalMachine.CreateSubKey(RunKey).Close()
        StandInUpdateServer.PointAt(StandInUpdateServer.NoServer) 'The update check at start fails quietly
    End Sub

    'Mixer: what the stand-in mixer holds, "volume mute"
    Public Sub New(ByVal Mixer As String, Optional ByVal WaitForStart As Boolean = True)
        File.WriteAllText(MixerFile, Mixer)
        UI.SetApartmentState(ApartmentState.STA)
        UI.Start()
        If WaitForStart Then Started()
    End Sub

    Public Sub Started()
        Assert.True(Shown.WaitOne(20000), "Form1 did not start")
    End Sub

    Public Function OnUI(Of T)(ByVal Work As Func(Of T)) As T
        Return Form.Invoke(Work)
    End Function

    Public Sub OnUI(ByVal Work As Action)
        Form.Invoke(Work)
    End Sub

    'Calls one of Form1's own event handlers on its thread
    Public Sub Raise(ByVal Handler As String, ByVal e As EventArgs)
        OnUI(Sub() GetType(Form1).GetMethod(Handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Form, {Form, e}))
    End Sub

    'The mute image and the tray icon show muted: read on the form's thread, which draws them
    Public Function ShowsMuted() As Boolean
        Return OnUI(Function() Colour(Form.pbMute.Image) = Colour(My.Resources.SoundOff) AndAlso Colour(Form.I.Icon) = Colour(My.Resources.Vol2))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        OnUI(Sub()
                 Form.Opacity = 0
                 Form.Close()
             End Sub)
        UI.Join(5000)
    End Sub
End Class

Public Module Helpers
    Public Const RunKey = "Software\Microsoft\Windows\CurrentVersion\Run"
    Public ReadOnly Bin As String = Path.GetDirectoryName(GetType(Helpers).Assembly.Location)

    Public Function Mixer() As String
        Dim Text = ""
        WaitUntil(Function()
                      Text = File.ReadAllText(MixerFile)
                      Return Text <> "" 'Not caught while the program writes it
                  End Function)
        Return Text
    End Function

    Public Function WaitUntil(ByVal Condition As Func(Of Boolean), Optional ByVal Seconds As Double = 5) As Boolean
        Dim Deadline = Date.Now.AddSeconds(Seconds)
        Do Until Condition()
            If Date.Now > Deadline Then Return False
            Thread.Sleep(20)
        Loop
        Return True
    End Function

    'The colour of a plain image: tells the placeholders apart
    Public Function Colour(ByVal Picture As Object) As Color
        If TypeOf Picture Is Icon Then Return Picture.ToBitmap().GetPixel(1, 1)
        Return CType(Picture, Bitmap).GetPixel(1, 1)
    End Function

    'Waits for the message box that the program shows, clicks its button of that text and returns its message
    Public Function AnswerMessageBox(ByVal Answer As String) As String
        Dim Box As Form = Nothing, Button As Button = Nothing
        Assert.True(WaitUntil(Function()
                                  Box = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm" AndAlso f.Visible)
                                  If Box IsNot Nothing Then Button = Box.Invoke(Function() Box.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.Text = Answer))
                                  Return Button IsNot Nothing
                              End Function), "No message box")
        Box.Invoke(Sub() Button.PerformClick())
        Return Box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Box)
    End Function
End Module

'The stand-in update server of stubs/, serving volver.txt with the given version, with the program's proxy pointed at it
Public Class StandInUpdateServer
    Implements IDisposable

    Public Const NoServer As Integer = 9 'Nothing listens there
    Private ReadOnly Server As Process

    Public Sub New(ByVal Version As String)
        Dim Folder = Path.Combine(Path.GetTempPath(), "updates" & Process.GetCurrentProcess().Id)
        Directory.CreateDirectory(Path.Combine(Folder, "files"))
        File.WriteAllText(Path.Combine(Folder, "files", "volver.txt"), Version)
        Dim Free As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        Free.Start()
        Dim Port = CType(Free.LocalEndpoint, Net.IPEndPoint).Port
        Free.Stop()
        Server = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(Bin, "UpdateServer.exe") & """ """ & Folder & """ " & Port) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Server.StandardOutput.ReadLine() 'It listens
        PointAt(Port)
    End Sub

    Public Shared Sub PointAt(ByVal Port As Integer)
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("127.0.0.1", Port)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Server.Kill()
        Server.WaitForExit()
        PointAt(NoServer)
    End Sub
End Class
