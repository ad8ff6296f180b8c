' Plays a single audio file through the Windows MCI string interface (winmm mciSendString), with
' every command addressed to one alias. The constructor turns the path into 8.3 short form,
' measures the length under a separate temporary alias, and then opens the file under the caller's
' alias, so all later play, pause, seek, status and setaudio commands need that open to have
' succeeded. Each command stores its MCI return code in _err, and GetLastErrorMessage turns the
' latest code into text. The fade methods share _OriginalVolume: FadeOutAndPause records it and
' PlayAndFadeIn ramps back up to it.
Imports System.IO
Imports System.Text
Imports System.Runtime.InteropServices

Public Class MediaPlayerClass

  ''' <summary>
  ''' A zero return means success; any other value is an MCI error code that mciGetErrorString can
  ''' describe.
  ''' </summary>
  <DllImport("winmm.dll")>
  Private Shared Function mciSendString(command As String, buffer As StringBuilder, bufferSize As Integer, hwndCallback As IntPtr) As Integer
  End Function

  <DllImport("winmm.dll", EntryPoint:="mciGetErrorString")>
  Private Shared Function mciGetErrorString(ByVal errCode As Integer, ByVal errMsg As StringBuilder, ByVal bufferSize As Integer) As Integer
  End Function

  <System.Runtime.InteropServices.DllImport("kernel32.dll", CharSet:=System.Runtime.InteropServices.CharSet.Auto, SetLastError:=True)>
  Public Shared Function GetShortPathName(ByVal longPath As String, _
    <System.Runtime.InteropServices.MarshalAs(UnmanagedType.LPTStr)> ByVal ShortPath As System.Text.StringBuilder, _
    <System.Runtime.InteropServices.MarshalAs(UnmanagedType.U4)> ByVal bufferSize As Integer) As Integer
  End Function


  Private _filename As String
  ''' <summary>
  ''' Spaces become underscores so the alias stays one word inside the space-separated MCI command
  ''' strings.
  ''' </summary>
  Private _MediaAlias As String
  Private _Length As TimeSpan
  ''' <summary>
  ''' The last MCI return code; almost every method overwrites it, and 0 means success.
  ''' </summary>
  Private _err As Integer
  Public Property PlaylistId As Integer = 0

  ' Return the short path in 8.3 format.
  Public Function ShortPathName(ByVal Path As String) As String
    Dim fixedSize As Integer = 1024, intReturnCode As Integer
    Dim sbBuffer As New System.Text.StringBuilder(fixedSize)
    intReturnCode = GetShortPathName(Path, sbBuffer, fixedSize)
    ' A zero return code means the API failed, for example because the file does not exist, so the
    ' constructor throws in that case.
    If (intReturnCode <> 0) Then
      Return sbBuffer.ToString
    Else
      Throw New Exception("Failed to return a short path")
    End If
  End Function

  Public Sub New(Filename As String, MediaAlias As String)
    ' The field must be set before GetMp3Length runs, because that method reads it.
    _filename = ShortPathName(Filename)
    _MediaAlias = MediaAlias.Replace(" ", "_")
    _Length = GetMp3Length()

    Try
      My.Application.Log.WriteEntry("MediaPlayerClass.New - calling MCI OPEN")
      ' MCI errors do not throw; they stay in _err. The Catch only handles exceptions raised by
      ' the call itself.
      _err = mciSendString("open """ & _filename & """ alias " & _MediaAlias, Nothing, 0, 0)
    Catch ex As Exception
      MsgBox(ex.ToString & vbNewLine & GetLastErrorMessage())
    End Try
  End Sub


  ''' <summary>
  ''' Closing first frees the alias name so the open below can reuse it. Unlike in the constructor,
  ''' the path is used as given and is not converted to 8.3 form.
  ''' </summary>
  Public Sub NewMP3(Filename As String)
    StopIt()
    CloseIt()

    _filename = Filename
    _Length = GetMp3Length()
    Try
      My.Application.Log.WriteEntry("MediaPlayerClass.NewMP3 - calling MCI OPEN ")
      _err = mciSendString("open """ & Filename & """ alias " & _MediaAlias, Nothing, 0, 0)
    Catch ex As Exception
      MsgBox(ex.ToString & vbNewLine & GetLastErrorMessage())
    End Try
  End Sub


  Public ReadOnly Property Length As TimeSpan
    Get
      Return _Length
    End Get
  End Property

  Private Function GetLength() As TimeSpan
    Dim sb As New StringBuilder(32)
    mciSendString($"open ""{_filename}"" type waveaudio alias wave", Nothing, 0, IntPtr.Zero)
    mciSendString("status wave length", sb, sb.Capacity, IntPtr.Zero)
    mciSendString("close wave", Nothing, 0, IntPtr.Zero)

    Dim milliseconds As Integer = 0
    Integer.TryParse(sb.ToString(), milliseconds)

    Return TimeSpan.FromMilliseconds(milliseconds)
  End Function

  ''' <summary>
  ''' The file is opened under its own alias, mp3audio, so _MediaAlias is never touched. If the open
  ''' fails, the buffer stays empty, TryParse leaves 0 and the result is TimeSpan.Zero. A reply of
  ''' "183000" is read as milliseconds and gives 3 min 3 s.
  ''' </summary>
  Private Function GetMp3Length() As TimeSpan
    Dim sb As New StringBuilder(256)
    mciSendString($"open ""{_filename}"" type MPEGVideo alias mp3audio", Nothing, 0, IntPtr.Zero)
    mciSendString("status mp3audio length", sb, sb.Capacity, IntPtr.Zero)
    mciSendString("close mp3audio", Nothing, 0, IntPtr.Zero)

    Dim milliseconds As Integer = 0
    Integer.TryParse(sb.ToString(), milliseconds)

    Return TimeSpan.FromMilliseconds(milliseconds)
  End Function


  Public Property Position As Integer
    Get
      Dim SB As New StringBuilder(263)
      Dim Status As Integer = mciSendString(("status " & _MediaAlias & " position"), SB, SB.Capacity, 0)
      If Status <> 0 Then
        'An error occoured.
        _err = Status
        ' On failure the code shows a message and the getter returns 0.
        MessageBox.Show("Fehler beim Lesen von 'Position': " & GetLastErrorMessage())
      End If
      ' After an error the buffer is empty and the position reads as 0.
      Dim Pos As Integer = 0
      Integer.TryParse(SB.ToString, Pos)
      Return Pos

    End Get
    Set(value As Integer)
      ' Because the setter also sends play, setting Position always restarts playback, even while
      ' the file is paused.
      Dim Status As Integer = mciSendString("seek " & _MediaAlias & " to " & value, Nothing, 0, 0)
      If Status <> 0 Then
        'An error occoured.
        _err = Status
        MessageBox.Show("Fehler beim Setzen von 'Position'" & GetLastErrorMessage())
      End If

      ' Wenn Play nun beendet wird, weil die Position unter die Länge gesetzt wird, dann
      ' hat "play" keine Wirkung.
      ' Der folgende Code ist notwendig um Play wieder aufzunehmen:
      Status = mciSendString("play " & _MediaAlias, Nothing, 0, 0)
      If Status <> 0 Then
        ' An error occoured.
        _err = Status
        MessageBox.Show("Fehler beim Aufruf von 'Play': " & GetLastErrorMessage())
      End If
    End Set
  End Property

  Public Function PlayIt(Optional WaitUntilFinishedPlaying As Boolean = False) As Integer
    Try
      My.Application.Log.WriteEntry("MediaPlayerClass.PlayIt - calling MCI PLAY")
      _err = mciSendString("play " & _MediaAlias, Nothing, 0, 0)
    Catch ex As Exception
      MsgBox(ex.ToString)
    End Try

    ' When waiting is requested, the calling thread blocks and polls every 250 ms until the mode
    ' is no longer "playing". After the loop, _err holds the code of the last status query, not
    ' the code of play.
    Do While WaitUntilFinishedPlaying
      If IsPlaying() Then
        System.Threading.Thread.Sleep(250)
      Else
        Exit Do
      End If
    Loop
    Return _err
  End Function

  Public Function PauseIt() As Integer
    _err = mciSendString("pause " & _MediaAlias, Nothing, 0, 0)
    Return _err
  End Function

  Public Function ResumeIt() As Integer
    _err = mciSendString("resume " & _MediaAlias, Nothing, 0, 0)
    Return _err
  End Function

  Public Function StopIt() As Boolean
    ' This sends close, so the alias is released and further playback needs a new open through
    ' NewMP3. A nonzero code converts to True.
    _err = mciSendString("close " & _MediaAlias, Nothing, 0, 0)
    Return (_err)  'Returns true if fail
  End Function

  Public Function RewindIt(Steps As Integer) As Integer
    ' The start position uses the same units as Position.
    _err = mciSendString("Play " & _MediaAlias & " from " & Steps, Nothing, 0, 0)
    Return _err
  End Function

  Public Function CloseIt() As Boolean 'Returns Error Code
    _err = mciSendString("close " & _MediaAlias, Nothing, 0, 0)
    Return (_err)   'Returns true if fail
  End Function

  Public Function IsPlaying() As Boolean
    Dim sb As New StringBuilder(128)
    _err = mciSendString("status " & _MediaAlias & " mode", sb, sb.Capacity, 0)
    ' Only a 7-character mode can count as playing. "stopped" also has 7 characters but fails the
    ' comparison, and an empty buffer after an error gives False.
    If sb.Length = 7 Then
      Return (sb.ToString.Substring(0, 7) = "playing")
    Else
      Return False
    End If
  End Function


  Public Function SetVolume(vol As Integer) As Integer
    ''range 0 - 1000
    _err = -1
    ' An out-of-range value sends no command and returns -1.
    If vol >= 0 And vol <= 1000 Then
      _err = mciSendString("setaudio " & _MediaAlias & " volume to " & vol.ToString, Nothing, 0, 0)
    End If
    Return _err
  End Function

  ''' <summary>
  ''' The default of 1000 makes PlayAndFadeIn ramp to full volume if no fade-out came before it.
  ''' </summary>
  Dim _OriginalVolume As Integer = 1000

  Public Sub FadeOutAndPause()
    ' Aktuelle Lautstärke ermitteln
    _OriginalVolume = GetVolume()
    ' The fade takes 30 steps of 100 ms, about 3 s. With an original volume of 600 the levels are
    ' 600, 580, … and end at 20, and then the pause silences the sound.
    For i As Integer = 30 To 1 Step -1
      SetVolume(Int(i / 30 * _OriginalVolume))
      System.Threading.Thread.Sleep(100)
    Next
    PauseIt()
  End Sub

  Public Sub PlayAndFadeIn()
    PlayIt()
    ' Playback resumes at whatever volume was left, for example 20 after a fade-out, and climbs to
    ' exactly _OriginalVolume at i = 30.
    For i As Integer = 1 To 30
      SetVolume(Int(i / 30 * _OriginalVolume))
      System.Threading.Thread.Sleep(100)
    Next
  End Sub

  ' Aktuelle Lautstärke ermitteln 
  Public Function GetVolume() As Integer
    Dim sb As New StringBuilder(128)
    _err = mciSendString("status " & _MediaAlias & " volume", sb, sb.Capacity, 0)
    If _err = 0 Then
      ' On success the reply is expected to be numeric; CInt throws on any other text.
      Return CInt(sb.ToString)
    Else
      Return 1000
    End If
  End Function

  Public Function SetBalance(bal As Integer) As Integer
    ''range 0 - 1000
    If bal >= 0 AndAlso bal <= 1000 Then
      ' Balance 0 gives left 1000 and right 0, and 500 gives both channels 500. Only the
      ' right-channel result stays in _err.
      _err = mciSendString("setaudio " & _MediaAlias & " left volume to " & (1000 - bal).ToString, Nothing, 0, 0)
      _err = mciSendString("setaudio " & _MediaAlias & " right volume to " & bal.ToString, Nothing, 0, 0)
    End If
    Return _err
  End Function

  Public Function GetLastErrorMessage() As String
    Dim sb As New StringBuilder(128)
    ' This describes whatever code is currently in _err, so it must be called before another
    ' command overwrites it.
    mciGetErrorString(_err, sb, sb.Capacity)
    Return sb.ToString.Trim
  End Function

End Class
