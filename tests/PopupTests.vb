''' <summary>
''' Tests the popup's timing, placement, slider and mute image, each on a fresh Form1 from
''' RunningForm; xUnit builds a new instance per test, so the settings reset in the constructor runs
''' before each one. Visibility is read from Opacity, 0 hidden and 1 shown, and polled with
''' WaitUntil because the form reacts on its own thread. The slider starts 12 pixels into the form
''' and spans 162: a pointer 81 pixels along is half, so the mixer reads 32768 and the label 50,
''' while a pointer past the end gives 65535. Outside changes are made by rewriting MixerFile
''' directly.
''' </summary>
Public Class PopupTests
    Public Sub New()
        My.Settings.Reset() 'PopupTime 400, HoverTimeMute 500, HoverTimeVolume 0
    End Sub

    'Rests the pointer on the tray icon, through the icon's own handler
    Private Sub RestOnIcon(ByVal R As RunningForm, ByVal At As Point)
        Cursor.Position = At
        R.Raise("I_MouseMove", New MouseEventArgs(MouseButtons.None, 0, At.X, At.Y, 0))
    End Sub

    'Rests the pointer on the tray icon until the popup is up
    Private Sub ShowPopup(ByVal R As RunningForm, ByVal At As Point)
        RestOnIcon(R, At)
        Assert.True(WaitUntil(Function() R.Form.Opacity = 1), "The popup did not show")
    End Sub

    <Fact>
    Public Sub RestingOnTheIconShowsThePopupAtThePointerOnScreen()
        Using R As New RunningForm("32768 1")
            RestOnIcon(R, New Point(500, 400))
            Thread.Sleep(200)
            Assert.Equal(0.0, R.Form.Opacity) 'Not before PopupTime
            Assert.True(WaitUntil(Function() R.Form.Opacity = 1))
            Assert.InRange(R.Form.Left + R.Form.Width / 2, 499, 501)
            Assert.InRange(R.Form.Top + R.Form.Height / 2, 399, 401)
            Assert.Equal(New Point(R.Form.Left + R.Form.Marker.Left, 400), Cursor.Position)
            Assert.True(R.ShowsMuted())
            Assert.Equal("32768 1", Mixer()) 'Showing changes nothing

            Cursor.Position = New Point(10, 10)
            Assert.True(WaitUntil(Function() R.Form.Opacity = 0))
            Dim Screen = My.Computer.Screen.Bounds
            ShowPopup(R, New Point(Screen.Width - 1, Screen.Height - 1))
            Assert.Equal(Screen.Width, R.Form.Left + R.Form.Width)
            Assert.Equal(Screen.Height, R.Form.Top + R.Form.Height)
        End Using
    End Sub

    <Fact>
    Public Sub MovingAlongTheSliderSetsTheVolume()
        Using R As New RunningForm("0 0")
            ShowPopup(R, New Point(500, 400))
            Cursor.Position = New Point(R.Form.Left + 12 + 81, R.Form.Top + 15)
            Assert.True(WaitUntil(Function() Mixer() = "32768 0"))
            Assert.True(WaitUntil(Function() R.Form.lblVol.Text = "50" AndAlso R.Form.Marker.Left = 12 + 81))
            Cursor.Position = New Point(R.Form.Left + 185, R.Form.Top + 15) 'Past the slider's end
            Assert.True(WaitUntil(Function() Mixer() = "65535 0"))
        End Using
    End Sub

    <Fact>
    Public Sub WithHoverTimeVolumeTheVolumeIsSetWhereThePointerRests()
        My.Settings.HoverTimeVolume = 300
        Using R As New RunningForm("0 0")
            ShowPopup(R, New Point(500, 400))
            Cursor.Position = New Point(R.Form.Left + 12 + 81, R.Form.Top + 15)
            Thread.Sleep(150)
            Assert.Equal("0 0", Mixer())
            Assert.True(WaitUntil(Function() Mixer() = "32768 0"))
        End Using
    End Sub

    <Fact>
    Public Sub RestingOnTheMuteImageTogglesMuteOnce()
        Using R As New RunningForm("65535 0")
            ShowPopup(R, New Point(500, 400))
            Assert.False(R.ShowsMuted())
            Cursor.Position = New Point(R.Form.Left + R.Form.pbMute.Left + 10, R.Form.Top + R.Form.pbMute.Top + 10)
            Thread.Sleep(300)
            Assert.Equal("65535 0", Mixer()) 'Not before HoverTimeMute
            Assert.True(WaitUntil(Function() Mixer() = "65535 1"))
            Assert.True(WaitUntil(AddressOf R.ShowsMuted))
            Thread.Sleep(1000)
            Assert.Equal("65535 1", Mixer())
        End Using
    End Sub

    <Fact>
    Public Sub LeavingThePopupHidesIt()
        Using R As New RunningForm("65535 0")
            ShowPopup(R, New Point(500, 400))
            Cursor.Position = New Point(R.Form.Left + R.Form.Width + 5, 400)
            Assert.True(WaitUntil(Function() R.Form.Opacity = 0))
        End Using
    End Sub

    <Fact>
    Public Sub ChangesMadeOutsideAreFollowed()
        Using R As New RunningForm("65535 0")
            File.WriteAllText(MixerFile, "13107 1")
            Assert.True(WaitUntil(Function() R.Form.lblVol.Text = "20" AndAlso R.Form.Marker.Left = 12 + 32))
            Assert.True(WaitUntil(AddressOf R.ShowsMuted))
        End Using
    End Sub

    <Fact>
    Public Sub SoundRaisesAnEventOnceForEachChangeAndNoneWithout()
        Using R As New RunningForm("65535 0")
            Dim S As Sound = R.OnUI(Function() New Sound)
            Dim Volumes = 0, Mutes = 0
            AddHandler S.VolumeChanged, Sub() Volumes += 1
            AddHandler S.MuteChanged, Sub() Mutes += 1
            Thread.Sleep(500)
            Assert.Equal({0, 0}, {Volumes, Mutes})
            File.WriteAllText(MixerFile, "1000 0")
            Assert.True(WaitUntil(Function() Volumes = 1))
            File.WriteAllText(MixerFile, "1000 1")
            Assert.True(WaitUntil(Function() Mutes = 1))
            Thread.Sleep(500)
            Assert.Equal({1, 1}, {Volumes, Mutes})
        End Using
    End Sub
End Class
