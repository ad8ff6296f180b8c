Imports System.Runtime.InteropServices
Imports System.Text

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Media, a pedal and an MCI view that the tests make themselves.
''' </summary>
Module TestMedia
    ''' <summary>
    ''' Frames of MPEG-1 Layer III at 128 kbit/s and 44.1 kHz, 417 bytes each: 384 of them last
    ''' 160128 * 8 / 128 = 10008 ms.
    ''' </summary>
    Function Mp3(Optional Frames As Integer = 384) As String
        Dim Frame(416) As Byte
        Frame(0) = &HFF : Frame(1) = &HFB : Frame(2) = &H90 : Frame(3) = &H64
        Dim Datei = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString & ".mp3")
        Using F = File.Create(Datei)
            For i = 1 To Frames
                F.Write(Frame, 0, Frame.Length)
            Next
        End Using
        Return Datei
    End Function

    ''' <summary>
    ''' A WAV header with one second of 8 kHz 8-bit mono sound.
    ''' </summary>
    Function Wav() As String
        Dim Datei = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString & ".wav")
        Using W As New BinaryWriter(File.Create(Datei))
            W.Write(Encoding.ASCII.GetBytes("RIFF")) : W.Write(36 + 8000) : W.Write(Encoding.ASCII.GetBytes("WAVEfmt "))
            W.Write(16) : W.Write(1S) : W.Write(1S) : W.Write(8000) : W.Write(8000) : W.Write(1S) : W.Write(8S)
            W.Write(Encoding.ASCII.GetBytes("data")) : W.Write(8000) : W.Write(New Byte(7999) {})
        End Using
        Return Datei
    End Function

    Private ReadOnly PedalDatei As String = Path.Combine(Path.GetTempPath(), "pedal-" & Guid.NewGuid.ToString & ".txt")

    ''' <summary>
    ''' Plugs in the stand-in's pedal (product ID 4711, four buttons) with these buttons held down.
    ''' </summary>
    Sub Pedal(ParamArray Pressed As Integer())
        File.WriteAllText(PedalDatei, "pid=4711" & vbLf & "buttons=4" & vbLf & "name=Fusspedal" & vbLf & "pressed=" & String.Join(" ", Pressed) & vbLf)
        Environment.SetEnvironmentVariable("WINMM_JOYSTICK", PedalDatei)
    End Sub

    ''' <summary>
    ''' Plugs in a second pedal (product ID 815, two buttons) beside the first, with these buttons held down.
    ''' </summary>
    Sub ZweitesPedal(ParamArray Pressed As Integer())
        File.WriteAllText(PedalDatei & "2", "pid=815" & vbLf & "buttons=2" & vbLf & "name=Zweitpedal" & vbLf & "pressed=" & String.Join(" ", Pressed) & vbLf)
        Environment.SetEnvironmentVariable("WINMM_JOYSTICK", PedalDatei & ":" & PedalDatei & "2")
    End Sub

    Sub KeinPedal()
        Environment.SetEnvironmentVariable("WINMM_JOYSTICK", PedalDatei & ".fehlt")
    End Sub

    ''' <summary>
    ''' Lets the window's timers and events run for a while.
    ''' </summary>
    Sub Warten(Millisekunden As Integer)
        Dim Ende = Date.Now.AddMilliseconds(Millisekunden)
        Do While Date.Now < Ende
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    <DllImport("winmm.dll", EntryPoint:="mciSendStringA")>
    Private Function mciSendString(Command As String, Buffer As StringBuilder, Size As Integer, Callback As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' What MCI answers to a command, or its error code.
    ''' </summary>
    Function Mci(Command As String) As String
        Dim Buffer As New StringBuilder(256)
        Dim Fehler = mciSendString(Command, Buffer, Buffer.Capacity, IntPtr.Zero)
        Return If(Fehler = 0, Buffer.ToString, "Fehler " & Fehler)
    End Function

    Function MciAlias(P As Player) As String
        Return GetType(Player).GetField("_ID", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(P)
    End Function
End Module

''' <summary>
''' Tests that open windows; each window left open is closed after the test.
''' </summary>
Public MustInherit Class FensterTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each F In Application.OpenForms.OfType(Of Form).ToList
            F.Dispose()
        Next
    End Sub
End Class
