''' <summary>
''' Checks what Form1 shows at start, its delay settings boxes and its About box. With MixerFile at
''' "13107 1", a fifth of 65535, the marker sits 12 + 32 pixels in, the label reads 20, and the mute
''' image and icon show muted. Enter in each delay box must save its value, which Reload reads back;
''' 5001 or text brings up the range message and leaves 1234 saved. PressEnter posts the typing and
''' KeyUp with BeginInvoke, then sends DoEvents through OnUI, so the posted work has run, or is
''' showing its message box, before the test goes on.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub StartShowsTheMixersVolumeAndMute()
        Using R As New RunningForm("13107 1")
            Assert.Equal(12 + 32, R.Form.Marker.Left) 'A fifth of the slider's 162 pixels
            Assert.Equal("20", R.Form.lblVol.Text)
            Assert.True(R.ShowsMuted())
            Assert.Equal("Volume Control", R.Form.I.Text)
        End Using
    End Sub

    <Fact>
    Public Sub DelayBoxesShowStoreAndSaveTheSettings()
        My.Settings.PopupTime = 400
        My.Settings.HoverTimeMute = 500
        My.Settings.HoverTimeVolume = 0
        Using R As New RunningForm("65535 0")
            Dim Boxes = {R.Form.ToolStripTextBox3, R.Form.ToolStripTextBox1, R.Form.ToolStripTextBox2}
            R.OnUI(Sub() R.Form.ContextMenuStrip1.Show(0, 0))
            Assert.Equal({"400", "500", "0"}, Boxes.Select(Function(b) b.Text))

            For Each Box In Boxes
                PressEnter(R, Box, "1234")
            Next
            My.Settings.Reload() 'What was saved
            Assert.Equal({1234, 1234, 1234}, {My.Settings.PopupTime, My.Settings.HoverTimeMute, My.Settings.HoverTimeVolume})

            For Each Wrong In {"5001", "hi"}
                PressEnter(R, R.Form.ToolStripTextBox1, Wrong)
                Assert.Equal("Only numbers between 0 and 5000 are allowed", AnswerMessageBox("OK"))
            Next
            My.Settings.Reload()
            Assert.Equal(1234, My.Settings.HoverTimeMute)
        End Using
        My.Settings.Reset()
    End Sub

    'Types into a delay box and raises its KeyUp for Enter, as the keyboard does
    Private Sub PressEnter(ByVal R As RunningForm, ByVal Box As ToolStripTextBox, ByVal Text As String)
        R.Form.BeginInvoke(Sub()
                               Box.Text = Text
                               GetType(ToolStripControlHost).GetMethod("OnKeyUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Box, {New KeyEventArgs(Keys.Enter)})
                           End Sub)
        R.OnUI(Sub() Application.DoEvents())
    End Sub

    <Fact>
    Public Sub AboutShowsTheProgramAndOKClosesIt()
        Using R As New RunningForm("65535 0")
            R.OnUI(Sub() R.Form.AboutToolStripMenuItem.PerformClick())
            Dim About = Application.OpenForms.OfType(Of AboutBox1).Single()
            Assert.True(About.Visible)
            Assert.StartsWith(My.Application.Info.Title & vbCrLf & "Version " & My.Application.Info.Version.ToString(), About.Controls.OfType(Of Label).Single().Text)
            R.OnUI(Sub() About.AcceptButton.PerformClick())
            Assert.True(About.IsDisposed)
        End Using
    End Sub
End Class
