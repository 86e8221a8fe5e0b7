Imports System.Threading 'This is neccesary to allow the showing of the popup thingy
Imports System.Windows.Forms.Application

Public Class Form1
    Private WithEvents S As New Sound
    Private MaxVol As Integer
    Private MouseOn As Double 'The time the mouse was last over the picture - In milliseconds from computer startup when comp. starts
    Private Changed As Boolean = True 'Stores if the volume as already been changed or the mute swapped
    Private T As Threading.Thread 'The thread that will wait before the popup appears
    Private MousePos As Point 'The cursor's position when the cursor first hovers over the I - Used to check if the mouse is still there before showing the popup
    Private PreviousX As Integer
    Private PreviousY As Integer

    'A few delegates so that each control is created on the thread it was created on which  isn't alway the one it winds up on
    Delegate Sub SetOpacityCallback(ByVal op As Integer)
    Delegate Sub SetVolCallback(ByVal VOL As Integer)
    Delegate Sub SwapMuteCallback()
    Delegate Sub ShowItCallback()

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        'Load the background
        Me.BackgroundImage = My.Resources.Test21
        Me.Size = New Size(219, 30)

        MaxVol = S.GetMax
        BW.RunWorkerAsync() 'Start the thread that checks where the mouse is at and switches the icons

        'Make the correct volume images
        If S.GetMuted Then
            pbMute.Image = My.Resources.SoundOff
            I.Icon = My.Resources.Vol2
        Else
            pbMute.Image = My.Resources.SoundOn
            I.Icon = My.Resources.Vol1
        End If
        VolHasChanged() 'Move the bar to the makert tp the soud level

        'Check if it is autorun
        Dim RegKey = My.Computer.Registry.LocalMachine.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run")
        Try
            RegKey.GetValue("VolControl").ToString()
            ToolStripMenuItem2.Checked = True
        Catch ex As Exception
        Finally
            RegKey.Close()
        End Try

        'Check for updates
        Dim u As String = GetHTML2("http://updates.example/files/volver.txt").Trim
        If u <> "error" AndAlso u <> My.Application.Info.Version.ToString() Then
            If MsgBox("Version " & u & " is avaliable. Do you want to download this version?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Process.Start("http://updates.example/files/Setup.zip")
            End If
        End If
    End Sub

    Private Sub I_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles I.MouseMove
        'The cursor hovered over the icon
        MousePos = Cursor.Position
        Try : T.Abort() : Catch ex As Exception : End Try
        Try
            T = New System.Threading.Thread(AddressOf Wait)
            T.Start()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Wait()
        'Sleep before showing the popup
        Thread.Sleep(My.Settings.PopupTime)
        DoEvents()
        'Check that the mouse hasn't moved and that the form is currently hidden before showing the popup
        If Cursor.Position = MousePos AndAlso Me.Opacity = 0 Then ShowIt()
    End Sub

    Private Sub ShowIt()
        'This first part is needed as a thread other than the one that created this form is trying to show it (this thread)
        If Me.InvokeRequired Then
            Dim d As New ShowItCallback(AddressOf ShowIt)
            Me.Invoke(d, New Object() {})
        Else 'Show the form if NEEDED
            If Me.Opacity = 0 Then
                'Update the volume control image
                If S.GetMuted Then
                    pbMute.Image = My.Resources.SoundOff
                    I.Icon = My.Resources.Vol2
                Else
                    pbMute.Image = My.Resources.SoundOn
                    I.Icon = My.Resources.Vol1
                End If

                'Set the form position so that the cursor is on the same height as the slider
                Me.SetDesktopLocation(CInt(Cursor.Position.X - Me.Width / 2), CInt(Cursor.Position.Y - Me.Height / 2))
                If Me.Left + Me.Width > My.Computer.Screen.Bounds.Width Then Me.Left = My.Computer.Screen.Bounds.Width - Me.Width
                If Me.Top + Me.Height > My.Computer.Screen.Bounds.Height Then Me.Top = My.Computer.Screen.Bounds.Height - Me.Height
                Cursor.Position = New Point(Me.Left + Me.Marker.Left, Cursor.Position.Y)
                Me.Opacity = 100 'Only once it is in place, or BW sees the cursor outside it and hides it again
                Me.TopMost = True
            End If
        End If
    End Sub

    Private Sub pbMute_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbMute.MouseEnter
        MouseOn = My.Computer.Clock.TickCount 'Start timing the hover and to check that the missed image hasn't been changed already
        Changed = False
    End Sub

    Private Sub pbMute_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbMute.MouseLeave
        Changed = True
    End Sub

    Private Sub pbMute_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbMute.MouseMove
        If My.Computer.Clock.TickCount - MouseOn > My.Settings.HoverTimeMute And Changed = False Then
            S.SetMuted(Not S.GetMuted)
            Changed = True
        End If
    End Sub

    Private Sub BW_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BW.DoWork
        Do 'forever
            If Not Me.Opacity = 0 Then 'Don't do anything if this form is not visible
                'If the mouse has been hovering for more than MinHoverTime then change the mute
                If My.Computer.Clock.TickCount - MouseOn > My.Settings.HoverTimeMute And Changed = False Then
                    SwapMute()
                    Changed = True
                End If

                If Cursor.Position.Y > Me.Top + 5 And Cursor.Position.Y < Me.Top + 25 And Cursor.Position.X > Me.Left + 12 And Cursor.Position.X < Me.Left + 186 Then
                    If My.Settings.HoverTimeVolume = 0 Then 'If hover changes are enabled
                        Dim Percent As Double = (Cursor.Position.X - Me.Left - 12) / 162
                        If Percent > 1 Then Percent = 1
                        SetVOL(MaxVol * Percent)
                    Else
                        'If the cursor is not moving then wait until the cursor has been hovering with no moving for HoverTimeVolume before setting the volume
                        If Cursor.Position.Y = PreviousY And Cursor.Position.X = PreviousX Then
                            If My.Computer.Clock.TickCount - MouseOn > My.Settings.HoverTimeVolume Then
                                Dim Percent As Double = (Cursor.Position.X - Me.Left - 12) / 162
                                If Percent > 1 Then Percent = 1
                                SetVOL(MaxVol * Percent)
                                PreviousX = -1
                                PreviousY = -1
                            End If
                        Else
                            'If the cursor is moving then reset when it first started hovering and gives a new position to check
                            PreviousX = Cursor.Position.X
                            PreviousY = Cursor.Position.Y
                            MouseOn = My.Computer.Clock.TickCount
                        End If
                    End If
                End If
                'If the mouse leaves then hide the popup
                If Cursor.Position.X < Me.Left Or Cursor.Position.X > Me.Left + Me.Width Or Cursor.Position.Y < Me.Top Or Cursor.Position.Y > Me.Top + Me.Height Then
                    SetOpacity(0)
                End If
            End If
            Thread.Sleep(40)
        Loop 'do forever
    End Sub

    Private Sub MuteHasChanged() Handles S.MuteChanged
        'Update the mute picture
        If S.GetMuted Then
            pbMute.Image = My.Resources.SoundOff
            I.Icon = My.Resources.Vol2
        Else
            pbMute.Image = My.Resources.SoundOn
            I.Icon = My.Resources.Vol1
        End If
    End Sub

    Private Sub VolHasChanged() Handles S.VolumeChanged
        'Move the volume bar. Done here and not in bw_dowork to allow for volume changes outside of this program
        Marker.Left = 12 + S.GetVolume() / (MaxVol) * 162
        lblVol.Text = Int((S.GetVolume() / MaxVol) * 100)
        Me.BackgroundImage = My.Resources.Test21
    End Sub

    Private Sub SetOpacity(ByVal OP As Integer)
        If Me.InvokeRequired Then
            Dim d As New SetOpacityCallback(AddressOf SetOpacity)
            Me.Invoke(d, New Object() {OP})
        Else
            Me.Opacity = OP
        End If
    End Sub

    Private Sub SetVOL(ByVal VOL As Integer)
        If Me.InvokeRequired Then
            Dim d As New SetVolCallback(AddressOf SetVOL)
            Me.Invoke(d, New Object() {VOL})
        Else
            S.SetVolume(VOL)
        End If
    End Sub

    Private Sub SwapMute()
        If Me.InvokeRequired Then
            Dim d As New SwapMuteCallback(AddressOf SwapMute)
            Me.Invoke(d, New Object() {})
        Else
            S.SetMuted(Not S.GetMuted)
        End If
    End Sub

    Private Sub ContextMenuStrip1_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        'Set the textvalues so that it diplays the current settings
        ToolStripTextBox1.Text = My.Settings.HoverTimeMute
        ToolStripTextBox2.Text = My.Settings.HoverTimeVolume
        ToolStripTextBox3.Text = My.Settings.PopupTime
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem1.Click
        'Dispose the icon so that it disappears fom the tray
        I.Dispose()
        BW.Dispose()
        End
    End Sub

    'These next textboxes only accepts a vlaid time in ms to show such as 400 (Not 1400 or 20000 or "hi"
    Private Sub ToolStripTextBox1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ToolStripTextBox1.KeyUp
        If e.KeyCode = Keys.Enter Then
            Try
                If CInt(ToolStripTextBox1.Text) < 0 Or CInt(ToolStripTextBox1.Text) > 5000 Then Throw New Exception
                My.Settings.HoverTimeMute = CInt(ToolStripTextBox1.Text)
            Catch ex As Exception
                MsgBox("Only numbers between 0 and 5000 are allowed")
                Exit Sub
            End Try
            My.Settings.Save()
            ContextMenuStrip1.Hide()
        End If
    End Sub

    Private Sub ToolStripTextBox2_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ToolStripTextBox2.KeyUp
        If e.KeyCode = Keys.Enter Then
            Try
                If CInt(ToolStripTextBox2.Text) < 0 Or CInt(ToolStripTextBox2.Text) > 5000 Then Throw New Exception
                My.Settings.HoverTimeVolume = CInt(ToolStripTextBox2.Text)
            Catch ex As Exception
                MsgBox("Only numbers between 0 and 5000 are allowed")
                Exit Sub
            End Try
            My.Settings.Save()
            ContextMenuStrip1.Hide()
        End If
    End Sub

    Private Sub ToolStripTextBox3_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ToolStripTextBox3.KeyUp
        If e.KeyCode = Keys.Enter Then
            Try
                If CInt(ToolStripTextBox3.Text) < 0 Or CInt(ToolStripTextBox3.Text) > 5000 Then Throw New Exception
                My.Settings.PopupTime = CInt(ToolStripTextBox3.Text)
            Catch ex As Exception
                MsgBox("Only numbers between 0 and 5000 are allowed")
                Exit Sub
            End Try
            My.Settings.Save()
            ContextMenuStrip1.Hide()
        End If
    End Sub

    Private Sub ToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem2.Click
        'Add or remove Volume Control from Windows Start menu
        ToolStripMenuItem2.Checked = Not ToolStripMenuItem2.Checked
        Try 'The machine's Run key is written only with an administrator's rights
            Dim reg = My.Computer.Registry.LocalMachine.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True)
            If ToolStripMenuItem2.Checked Then
                reg.SetValue("VolControl", Application.ExecutablePath)
            Else
                Try
                    Dim k = reg.GetValue("VolControl").ToString()
                    If k <> "" Then reg.DeleteValue("VolControl")
                Catch ex As Exception
                End Try
            End If
            reg.Close()
        Catch ex As Exception
            ToolStripMenuItem2.Checked = Not ToolStripMenuItem2.Checked
            MsgBox("Start with Windows could not be changed: " & ex.Message)
        End Try
    End Sub

    Private Sub ToolStripMenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem3.Click
        'Show the windows volume control
        Shell("sndvol32.exe", AppWinStyle.NormalFocus)
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        AboutBox1.Show()
    End Sub

    Public Function GetHTML2(ByVal URL As String) As String
        Try
            Dim wRequest As System.Net.HttpWebRequest = System.Net.WebRequest.Create(URL)
            wRequest.Method = "GET"
            wRequest.Timeout = 10000
            Using wResponse As System.Net.WebResponse = wRequest.GetResponse() 'Closed, or it keeps the connection from the next check
                Dim objReader As IO.StreamReader
                objReader = New IO.StreamReader(wResponse.GetResponseStream, System.Text.Encoding.UTF8)
                Return objReader.ReadToEnd()
            End Using
        Catch ex As Exception
            Return "error"
        End Try
    End Function

    Private Sub ToolStripMenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem5.Click
        'Check for updates
        Dim u As String = GetHTML2("http://updates.example/files/volver.txt").Trim
        If u = "error" Then
            MsgBox("An error occured checking for the update.")
        ElseIf u = My.Application.Info.Version.ToString() Then
            MsgBox("You have the newest version")
        ElseIf MsgBox("Do you want to download the newest version?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Process.Start("http://updates.example/files/Setup.zip")
        End If
    End Sub
End Class
