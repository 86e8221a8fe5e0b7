'Stand-in for the Windows mixer device (winmm.dll), which this machine lacks. Same function names and
'signatures as src/WinMM.vb: one speakers' line with a volume control (0 to 65535) and a mute switch, kept
'in the text file MixerFile ("volume mute", e.g. "65535 0") so that another program, a test or a person can
'change them from outside. No file means full volume, not muted.
Module WinMM
    Public ReadOnly MixerFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "VolumeControl.mixer")
    Private Const SpeakersLineID As Integer = &HFFFF0000, VolumeID As Integer = 0, MuteID As Integer = 1

    Function mixerOpen(ByRef phmx As IntPtr, ByVal uMxId As Integer, ByVal dwCallback As IntPtr, ByVal dwInstance As IntPtr, ByVal fdwOpen As Integer) As Integer
        phmx = New IntPtr(1)
        Return MMSYSERR_NOERROR
    End Function

    Function mixerGetLineInfo(ByVal hmxobj As IntPtr, ByRef pmxl As MIXERLINE, ByVal fdwInfo As Integer) As Integer
        If pmxl.dwComponentType <> MIXERLINE_COMPONENTTYPE_DST_SPEAKERS Then Return MIXERR_INVALLINE
        pmxl.dwLineID = SpeakersLineID
        pmxl.cChannels = 2
        pmxl.cControls = 2
        pmxl.szName = "Speakers"
        Return MMSYSERR_NOERROR
    End Function

    Function mixerGetLineControls(ByVal hmxobj As IntPtr, ByRef pmxlc As MIXERLINECONTROLS, ByVal fdwControls As Integer) As Integer
        Dim Control As New MIXERCONTROL With {.cbStruct = pmxlc.cbmxctrl, .dwControlType = pmxlc.dwControlType}
        If pmxlc.dwLineID <> SpeakersLineID Then Return MIXERR_INVALLINE
        Select Case pmxlc.dwControlType
            Case MIXERCONTROL_CONTROLTYPE_VOLUME
                Control.dwControlID = VolumeID
                Control.lMaximum = 65535
            Case MIXERCONTROL_CONTROLTYPE_MUTE
                Control.dwControlID = MuteID
                Control.lMaximum = 1
            Case Else
                Return MIXERR_INVALCONTROL
        End Select
        Marshal.StructureToPtr(Control, pmxlc.pamxctrl, False)
        Return MMSYSERR_NOERROR
    End Function

    Function mixerGetControlDetails(ByVal hmxobj As IntPtr, ByRef pmxcd As MIXERCONTROLDETAILS, ByVal fdwDetails As Integer) As Integer
        Marshal.WriteInt32(pmxcd.paDetails, ReadMixer()(pmxcd.dwControlID))
        Return MMSYSERR_NOERROR
    End Function

    Function mixerSetControlDetails(ByVal hmxobj As IntPtr, ByRef pmxcd As MIXERCONTROLDETAILS, ByVal fdwDetails As Integer) As Integer
        Dim Values = ReadMixer()
        Values(pmxcd.dwControlID) = Marshal.ReadInt32(pmxcd.paDetails)
        IO.File.WriteAllText(MixerFile, Values(VolumeID) & " " & Values(MuteID))
        Return MMSYSERR_NOERROR
    End Function

    'The file may be caught half written by another program: read it again a moment later
    Private Function ReadMixer() As Integer()
        Dim Attempt = 1
        Do
            If Not IO.File.Exists(MixerFile) Then Return {65535, 0}
            Try
                Return Array.ConvertAll(IO.File.ReadAllText(MixerFile).Trim.Split(), AddressOf Integer.Parse)
            Catch ex As Exception When Attempt < 50
                Attempt += 1
                Threading.Thread.Sleep(10)
            End Try
        Loop
    End Function
End Module
