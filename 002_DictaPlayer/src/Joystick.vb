' Finds and polls game controllers, such as the foot pedal, through winmm's joystick functions.
' GetAvailableDevices tries each index below joyGetNumDevs and keeps the devices whose buttons can
' be read and whose capabilities can be queried, each as a DeviceInfo. A Joystick is built from
' one such ID and throws if the capabilities query fails. Each GetCurrentStatus call reads the
' buttons again and wraps the bit mask in a Status.
Imports System.Runtime.InteropServices

Namespace AForge.Controls

    ''' <summary>
    ''' A game controller (here a foot pedal) read through winmm's joystick API.
    ''' </summary>
    Public Class Joystick

        ''' <summary>
        ''' Each button is one bit of the dwButtons mask, so the mask converts directly; for
        ''' example, 5 means buttons 1 and 3 are down.
        ''' </summary>
        <Flags>
        Public Enum Buttons As UInteger
            Button1 = 1
            Button2 = 2
            Button3 = 4
            Button4 = 8
        End Enum

        Public Class DeviceInfo
            Public ReadOnly Property ID As Integer
            ''' <summary>
            ''' The product ID, which stays the same when the device is plugged in elsewhere.
            ''' </summary>
            Public ReadOnly Property PID As Integer
            Public ReadOnly Property Name As String
            Public ReadOnly Property Buttons As Integer

            Friend Sub New(ID As Integer, Caps As JOYCAPS)
                Me.ID = ID
                PID = Caps.wPid
                Name = Caps.szPname
                Buttons = Caps.wNumButtons
            End Sub
        End Class

        Public Class Status
            Private ReadOnly _Pressed As Buttons

            Friend Sub New(Pressed As Buttons)
                _Pressed = Pressed
            End Sub

            Public Function IsButtonPressed(Button As Buttons) As Boolean
                ' True if any bit of Button is set in the mask; for example, Pressed 5 And Button
                ' 4 gives 4, so True.
                Return (_Pressed And Button) <> 0
            End Function
        End Class

#Region "API"
        ''' <summary>
        ''' Ansi strings match joyGetDevCapsA, the entry point imported below; Marshal.SizeOf of
        ''' this layout is passed as cbjc.
        ''' </summary>
        <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi)>
        Friend Structure JOYCAPS
            Public wMid As UShort
            Public wPid As UShort
            <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=32)> Public szPname As String
            <MarshalAs(UnmanagedType.ByValArray, SizeConst:=6)> Public wAxesRange As Integer()
            Public wNumButtons As Integer
            <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Public wOther As Integer()
            <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=32)> Public szRegKey As String
            <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=260)> Public szOEMVxD As String
        End Structure

        <StructLayout(LayoutKind.Sequential)>
        Private Structure JOYINFOEX
            Public dwSize As Integer
            Public dwFlags As Integer
            <MarshalAs(UnmanagedType.ByValArray, SizeConst:=6)> Public dwPos As Integer()
            Public dwButtons As UInteger
            Public dwButtonNumber As Integer
            Public dwPOV As Integer
            Public dwReserved1 As Integer
            Public dwReserved2 As Integer
        End Structure

        ''' <summary>
        ''' Asks joyGetPosEx to fill dwButtons.
        ''' </summary>
        Private Const JOY_RETURNBUTTONS As Integer = &H80

        <DllImport("winmm.dll")>
        Private Shared Function joyGetNumDevs() As Integer
        End Function

        <DllImport("winmm.dll", EntryPoint:="joyGetDevCapsA")>
        Private Shared Function joyGetDevCaps(uJoyID As IntPtr, ByRef pjc As JOYCAPS, cbjc As Integer) As Integer
        End Function

        <DllImport("winmm.dll")>
        Private Shared Function joyGetPosEx(uJoyID As Integer, ByRef pji As JOYINFOEX) As Integer
        End Function
#End Region

        Public ReadOnly Property Info As DeviceInfo

        Public Sub New(ID As Integer)
            Dim Caps As New JOYCAPS
            ' A nonzero result is a winmm error code, so no DeviceInfo is made for an unknown or
            ' absent ID.
            If joyGetDevCaps(New IntPtr(ID), Caps, Marshal.SizeOf(Caps)) <> 0 Then Throw New ArgumentException("Kein Steuergerät mit der ID " & ID)
            Info = New DeviceInfo(ID, Caps)
        End Sub

        ''' <summary>
        ''' The devices connected now: those whose position can be read.
        ''' </summary>
        Public Shared Function GetAvailableDevices() As List(Of DeviceInfo)
            Dim Devices As New List(Of DeviceInfo)
            ' If joyGetNumDevs returns 0, the loop does not run and the list is empty.
            For ID = 0 To joyGetNumDevs() - 1
                Dim Caps As New JOYCAPS
                ' ReadButtons comes first, so a device that cannot be read is never queried for
                ' capabilities and is left out.
                If ReadButtons(ID).HasValue AndAlso joyGetDevCaps(New IntPtr(ID), Caps, Marshal.SizeOf(Caps)) = 0 Then
                    Devices.Add(New DeviceInfo(ID, Caps))
                End If
            Next
            Return Devices
        End Function

        ''' <summary>
        ''' The buttons pressed now; none while the device cannot be read (unplugged).
        ''' </summary>
        Public Function GetCurrentStatus() As Status
            ' An unreadable device gives the mask 0, so every button reads as released and a
            ' caller that tracks changes sees releases.
            Return New Status(If(ReadButtons(Info.ID), 0UI))
        End Function

        Private Shared Function ReadButtons(ID As Integer) As Buttons?
            Dim Pos As New JOYINFOEX With {.dwFlags = JOY_RETURNBUTTONS}
            ' dwSize is set once the structure exists, because its value is Marshal.SizeOf of that
            ' structure.
            Pos.dwSize = Marshal.SizeOf(Pos)
            If joyGetPosEx(ID, Pos) <> 0 Then Return Nothing
            ' The cast keeps every bit, including those of buttons past the fourth, which have no
            ' name.
            Return CType(Pos.dwButtons, Buttons)
        End Function
    End Class
End Namespace
