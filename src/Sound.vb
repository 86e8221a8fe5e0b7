'The speakers' master volume and mute, through the Windows mixer (winmm.dll, declared in WinMM.vb)
Public Class Sound
    Public Event VolumeChanged()
    Public Event MuteChanged()

    ''' <summary>
    ''' Handle from mixerOpen for mixer device 0, shared by every later mixer call in this class.
    ''' </summary>
    Private Mixer As IntPtr
    ''' <summary>
    ''' Filled once in New. Each get or set selects the control by its dwControlID, and lMaximum
    ''' gives the top of the volume range.
    ''' </summary>
    Private VolumeFader As MIXERCONTROL
    Private MuteSwitch As MIXERCONTROL
    ''' <summary>
    ''' LastVolume and LastMuted are the baseline Watch_Tick compares against. SetVolume and
    ''' SetMuted leave them alone, so this class's own writes are reported by the next tick too.
    ''' </summary>
    Private LastVolume As Integer 'What the mixer held when it was last looked at
    Private LastMuted As Boolean
    ''' <summary>
    ''' A Forms timer ticks on the thread that creates the Sound and pumps messages, so the events
    ''' arrive there, at most about 100 ms after a change.
    ''' </summary>
    Private WithEvents Watch As New System.Windows.Forms.Timer With {.Interval = 100, .Enabled = True}

    ''' <summary>
    ''' The order matters: find the speakers destination line first, then look its two controls up
    ''' by that line's ID, and last read the current values as the baseline, so the first tick
    ''' raises nothing.
    ''' </summary>
    Public Sub New()
        mixerOpen(Mixer, 0, IntPtr.Zero, IntPtr.Zero, 0)
        Dim Line As New MIXERLINE
        ' The mixer reads cbStruct to know how large the passed structure is.
        Line.cbStruct = Marshal.SizeOf(Line)
        Line.dwComponentType = MIXERLINE_COMPONENTTYPE_DST_SPEAKERS
        mixerGetLineInfo(Mixer, Line, MIXER_GETLINEINFOF_COMPONENTTYPE)
        VolumeFader = GetControl(Line.dwLineID, MIXERCONTROL_CONTROLTYPE_VOLUME)
        MuteSwitch = GetControl(Line.dwLineID, MIXERCONTROL_CONTROLTYPE_MUTE)
        LastVolume = GetVolume()
        LastMuted = GetMuted()
    End Sub

    Public Function GetMax() As Integer
        Return VolumeFader.lMaximum
    End Function

    Public Function GetVolume() As Integer
        Return GetValue(VolumeFader)
    End Function

    Public Sub SetVolume(ByVal Volume As Integer)
        SetValue(VolumeFader, Volume)
    End Sub

    Public Function GetMuted() As Boolean
        ' Any nonzero value counts as muted.
        Return GetValue(MuteSwitch) <> 0
    End Function

    Public Sub SetMuted(ByVal Muted As Boolean)
        SetValue(MuteSwitch, If(Muted, 1, 0))
    End Sub

    'Raise the events on the UI thread whenever the mixer differs from what was last seen, whoever changed it
    Private Sub Watch_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Watch.Tick
        ' Both are read before either comparison, so one tick can raise both events, VolumeChanged
        ' first.
        Dim Volume = GetVolume(), Muted = GetMuted()
        If Volume <> LastVolume Then
            ' The baseline is updated before raising, so a handler that reads the volume sees the
            ' same value and each change is reported once.
            LastVolume = Volume
            RaiseEvent VolumeChanged()
        End If
        If Muted <> LastMuted Then
            LastMuted = Muted
            RaiseEvent MuteChanged()
        End If
    End Sub

    ''' <summary>
    ''' Asks for one control of the given type on the line, in an unmanaged buffer sized for one
    ''' MIXERCONTROL. The result is copied into a managed structure before Finally frees the buffer.
    ''' </summary>
    Private Function GetControl(ByVal LineID As Integer, ByVal ControlType As Integer) As MIXERCONTROL
        Dim Controls As New MIXERLINECONTROLS
        Controls.cbStruct = Marshal.SizeOf(Controls)
        Controls.dwLineID = LineID
        Controls.dwControlType = ControlType
        Controls.cControls = 1
        ' The element size comes from the marshalled layout, so it matches what PtrToStructure
        ' reads back.
        Controls.cbmxctrl = Marshal.SizeOf(GetType(MIXERCONTROL))
        Controls.pamxctrl = Marshal.AllocHGlobal(Controls.cbmxctrl)
        Try
            mixerGetLineControls(Mixer, Controls, MIXER_GETLINECONTROLSF_ONEBYTYPE)
            Return Marshal.PtrToStructure(Controls.pamxctrl, GetType(MIXERCONTROL))
        Finally
            Marshal.FreeHGlobal(Controls.pamxctrl)
        End Try
    End Function

    Private Function GetValue(ByVal Control As MIXERCONTROL) As Integer
        ' NewDetails allocates paDetails; it is freed in Finally even if the call or the read
        ' throws.
        Dim Details = NewDetails(Control)
        Try
            mixerGetControlDetails(Mixer, Details, MIXER_GETCONTROLDETAILSF_VALUE)
            Return Marshal.ReadInt32(Details.paDetails)
        Finally
            Marshal.FreeHGlobal(Details.paDetails)
        End Try
    End Function

    Private Sub SetValue(ByVal Control As MIXERCONTROL, ByVal Value As Integer)
        Dim Details = NewDetails(Control)
        Try
            ' The value must be in the buffer before the call, which reads it from there.
            Marshal.WriteInt32(Details.paDetails, Value)
            mixerSetControlDetails(Mixer, Details, MIXER_SETCONTROLDETAILSF_VALUE)
        Finally
            Marshal.FreeHGlobal(Details.paDetails)
        End Try
    End Sub

    'One value for all channels of the control
    Private Function NewDetails(ByVal Control As MIXERCONTROL) As MIXERCONTROLDETAILS
        ' The caller owns paDetails and must free it, as GetValue and SetValue do. cbDetails and
        ' the buffer are four bytes, one Int32, matching ReadInt32 and WriteInt32.
        Dim Details As New MIXERCONTROLDETAILS
        Details.cbStruct = Marshal.SizeOf(Details)
        Details.dwControlID = Control.dwControlID
        Details.cChannels = 1
        Details.cbDetails = 4
        Details.paDetails = Marshal.AllocHGlobal(4)
        Return Details
    End Function
End Class

'The mixer's structures and constants (mmsystem.h), used by Sound and by WinMM
Public Module MixerTypes
    Public Const MMSYSERR_NOERROR As Integer = 0
    Public Const MIXERR_INVALLINE As Integer = 1024
    Public Const MIXERR_INVALCONTROL As Integer = 1025
    Public Const MIXER_GETLINEINFOF_COMPONENTTYPE As Integer = 3
    Public Const MIXER_GETLINECONTROLSF_ONEBYTYPE As Integer = 2
    Public Const MIXER_GETCONTROLDETAILSF_VALUE As Integer = 0
    Public Const MIXER_SETCONTROLDETAILSF_VALUE As Integer = 0
    Public Const MIXERLINE_COMPONENTTYPE_DST_SPEAKERS As Integer = 4
    Public Const MIXERCONTROL_CONTROLTYPE_VOLUME As Integer = &H50030001
    Public Const MIXERCONTROL_CONTROLTYPE_MUTE As Integer = &H20010002

    ''' <summary>
    ''' With CharSet.Ansi, the ByValTStr fields marshal as fixed arrays of single-byte characters,
    ''' matching the A entry points declared in WinMM.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi)> _
    Public Structure MIXERLINE
        Public cbStruct, dwDestination, dwSource, dwLineID, fdwLine As Integer
        ''' <summary>
        ''' dwUser is pointer-sized, so the fields after it move with the process's bitness.
        ''' </summary>
        Public dwUser As IntPtr
        Public dwComponentType, cChannels, cConnections, cControls As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=16)> Public szShortName As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=64)> Public szName As String
        Public dwType, dwDeviceID As Integer
        Public wMid, wPid As Short
        Public vDriverVersion As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=32)> Public szPname As String
    End Structure

    <StructLayout(LayoutKind.Sequential)> _
    Public Structure MIXERLINECONTROLS
        Public cbStruct, dwLineID, dwControlType, cControls, cbmxctrl As Integer
        Public pamxctrl As IntPtr
    End Structure

    'Bounds and Metrics are six values each: Size covers the ones that are not named
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi, Size:=148)> _
    Public Structure MIXERCONTROL
        Public cbStruct, dwControlID, dwControlType, fdwControl, cMultipleItems As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=16)> Public szShortName As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=64)> Public szName As String
        ''' <summary>
        ''' These are the first values of Bounds. Sound reads only lMaximum.
        ''' </summary>
        Public lMinimum, lMaximum As Integer
    End Structure

    <StructLayout(LayoutKind.Sequential)> _
    Public Structure MIXERCONTROLDETAILS
        Public cbStruct, dwControlID, cChannels As Integer
        Public hwndOwner As IntPtr
        Public cbDetails As Integer
        ''' <summary>
        ''' Points at cChannels × cbDetails bytes; with 1 and 4 from NewDetails, that is one Int32.
        ''' </summary>
        Public paDetails As IntPtr
    End Structure
End Module
