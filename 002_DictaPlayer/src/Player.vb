Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Drawing.Design
Imports System.IO


''' <summary>
''' <see cref="WindowsMediaPlayer"/> cannot be used in MDI containers, so this
''' implements the basics.
''' </summary>
Public Class Player
    Inherits Control
    Implements INotifyPropertyChanged


#Region "API"

    ' Recommended MCI notify code
    Private Enum MCI_NOTIFY
        ''' <summary>
        ''' Values arrive as wParam of MM_MCINOTIFY.
        ''' </summary>
        SUCCESSFUL = 1
        SUPERSEDED = 2
        ABORTED = 4
        FAILURE = 8
    End Enum

    ' Send a command to MCI
    Public Declare Function mciSendString Lib "winmm.dll" Alias "mciSendStringA" (ByVal lpstrCommand As String, ByVal lpstrReturnString As System.Text.StringBuilder, ByVal uReturnLength As Integer, ByVal hwndCallback As IntPtr) As Integer

    ' Return a textual description of an error code
    Private Declare Function mciGetErrorString Lib "winmm" Alias "mciGetErrorStringA" (ByVal fdwError As Integer, ByVal lpszErrorText As StringBuilder, ByVal cchErrorText As Integer) As Integer

#End Region

#Region " Machinery "

    ''' <inheritdoc cref="INotifyPropertyChanged"/>
    Public Event PropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Returns whether the input file is supported or not.
    ''' </summary>
    Public Shared Function CanPlay(File As String) As Boolean
        ' Extensions are lowercased because the list holds only lowercase entries. A file without
        ' extension gives an empty string and returns False.
        Return _KnownMedia.Contains(Path.GetExtension(File).ToLower)
    End Function

    Private Shared _KnownMedia As IList(Of String) = {".wma", ".mp3", ".asf", ".wmv", ".avi", ".qt", ".mov", ".mpg", ".mpeg"}

#End Region

    Public Sub New()
        ' This call initializes the Form internals.
        Me.InitializeComponent()

        ' Don't show when dropped on the form
        Me.Visible = False
    End Sub

    Private _Current As String = Nothing
    Private _Length As Integer
    Private _Position As Integer
    ''' <summary>
    ''' MCI volume units from 0 to 1000, starting at full level.
    ''' </summary>
    Private _RightVolume As Integer = 1000
    Private _LeftVolume As Integer = 1000
    Private _Volume As Integer = 1000
    Private _IsPlaying As Boolean

    ''' <summary>
    ''' Song length in milliseconds.
    ''' </summary>
    Public ReadOnly Property Length As Integer
        Get
            Return _Length
        End Get
    End Property

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        e.Graphics.DrawString(Me.Text, Me.Font, Brushes.Black, Point.Empty)
    End Sub

    Public Property IsPlaying As Boolean
        Get
            Return _IsPlaying
        End Get
        Set(value As Boolean)
            If AssignSave(_IsPlaying, value) Then
                If _IsPlaying Then Play() Else [Stop]()
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(NameOf(IsPlaying)))
            End If
        End Set
    End Property

    Public Property Current As String
        Get
            Return _Current
        End Get
        Set(value As String)
            ' Assigning the same path does nothing. The old file is always closed before a new one
            ' opens, and Nothing or empty only closes.
            If _Current = value Then Return
            ' A file that fails to open is not kept as the current one.
            If Not String.IsNullOrEmpty(_Current) Then Close()
            If Not String.IsNullOrEmpty(value) Then Open(value)
            _Current = value
        End Set
    End Property

    ''' <summary>
    ''' 0 (left) to 1000 (right), 500 is default.
    ''' </summary>
    Public Property LeftVolume As Integer
        Get
            Return _LeftVolume
        End Get
        Set(value As Integer)
            If AssignSave(_LeftVolume, value) Then
                LeftVolSet(_LeftVolume)
            End If
        End Set
    End Property

    ''' <summary>
    ''' 0 (left) to 1000 (right), 500 is default.
    ''' </summary>
    Public Property RightVolume As Integer
        Get
            Return _RightVolume
        End Get
        Set(value As Integer)
            If AssignSave(_RightVolume, value) Then
                RightVolSet(_RightVolume)
            End If
        End Set
    End Property

    ''' <summary>
    ''' 0 (silent) to 1000 (loudest).
    ''' </summary>
    Public Property Volume As Integer
        Get
            Return _Volume
        End Get
        Set(value As Integer)
            If AssignSave(_Volume, value) Then
                VolumeSet(_Volume)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Current position in milliseconds.
    ''' </summary>
    Public Property Position As Integer
        Get
            Return _Position
        End Get
        Set(value As Integer)
            ' Seeking happens only when AssignSave reports a change and the value is non-negative.
            If Not AssignSave(_Position, value) Or value < 0 Then Return
            PositionSet(_Position)
            ' Play is sent again so playback continues from the new position.
            If _IsPlaying Then Play()
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(NameOf(Position)))
        End Set
    End Property

    ''' <summary>
    ''' The notify flag on play plus this control's handle as callback make MCI post MM_MCINOTIFY
    ''' here.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)

        MyBase.WndProc(m)

        ' Song is done playing
        If m.Msg = Declarations.MM_MCINOTIFY Then
            ' Only natural completion resets. Superseded or aborted notifications from stop or a
            ' new play are ignored.
            If m.WParam.ToInt32() = MCI_NOTIFY.SUCCESSFUL Then
                ' And reset the song to the beginning
                IsPlaying = False
                Position = 0
            End If
        End If

    End Sub

#Region "MCI operations"

    ''' <summary>
    ''' Elements are joined with spaces into one MCI command string. A non-zero return is an MCI
    ''' error code, turned into text and thrown. Logging sits in Finally so failed commands are
    ''' logged too.
    ''' </summary>
    Private Function ExecuteMCI(ParamArray Elements() As Object) As String
        Dim Command = StrJoin(Elements, " ")
        ' The buffer is shared, so its result must be read before the next MCI call.
        Dim Buf = ApiBuf.Singleton

        Try

            Dim ErrorCode = mciSendString(Command, Buf.ToApi, Buf.Length, Me.Handle)
            If ErrorCode = 0 Then Return Buf.Result

            mciGetErrorString(ErrorCode, Buf.ToApi, Buf.Length)
            Throw XException.Sender(Me)("Fehler mit folgendem Command:\n'", Command, "'\nFehler ", ErrorCode, ": ", Buf.Result)

        Finally
            DBG("Command: ", Command, vbTab, vbTab, "Result: ", Buf.Result)
        End Try
    End Function

    ''' <summary>
    ''' Each instance gets its own GUID alias, so several players can hold open devices at once
    ''' without clashing.
    ''' </summary>
    Private _ID As String = Guid.NewGuid.ToString

    Private Sub Open(Path As String)
        ExecuteMCI("open", """" & Path & """", "alias", _ID, "parent", Me.Handle)

        ' Time in milliseconds
        ExecuteMCI("set", _ID, "time format milliseconds")

        ' Get the length of the track
        _Length = Integer.Parse(ExecuteMCI("status", _ID, "length"))

        ' Make sure it'll play from the beginning
        Position = 0

        ' The track defaults to centered, set you desired balance.
        LeftVolSet(_LeftVolume)
        ' Stored balance and volume are reapplied because a newly opened device starts centred
        ' and at full volume.
        RightVolSet(_RightVolume)
        VolumeSet(_Volume)
    End Sub

    ''' <summary>
    ''' IsPlaying is cleared first so the stop command and the timer shutdown run before the device
    ''' closes.
    ''' </summary>
    Public Sub Close()
        ' Clean up, needs to be called
        IsPlaying = False
        ExecuteMCI("close", _ID)
        _Current = Nothing
    End Sub

    Private Sub Play()
        ExecuteMCI("play", _ID, "notify")
        ' We need to check the position of our track
        Timer1.Start()
    End Sub

    Private Sub [Stop]()
        ExecuteMCI("stop", _ID)
        ' Stop checking our position now
        Timer1.Stop()
    End Sub

#End Region

#Region "Position tracking"

    ''' <summary>
    ''' Runs every 1000 ms while playing. It writes _Position directly so the setter's seek is not
    ''' triggered.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' Get the current position in milliseconds
        _Position = Integer.Parse(ExecuteMCI("status", _ID, "position"))
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(NameOf(Position)))
    End Sub

    Private Sub PositionSet(Value As Integer)
        ExecuteMCI("seek", _ID, "to", Value)
    End Sub

#End Region

#Region "Volume management"

    Private Sub RightVolSet(Value As Integer)
        ExecuteMCI("setaudio", _ID, "right volume to", Value)
    End Sub

    Private Sub LeftVolSet(Value As Integer)
        ExecuteMCI("setaudio", _ID, "left volume to", Value)
    End Sub

    Private Sub VolumeSet(Value As Integer)
        ExecuteMCI("setaudio", _ID, "volume to", Value)
    End Sub

#Region "Same with getters"

    Private Function VolumeGet() As Integer
        Return Integer.Parse(ExecuteMCI("status", _ID, "volume"))
    End Function

    Private Function RightVolGet() As Integer
        Return Integer.Parse(ExecuteMCI("status", _ID, "right volume"))
    End Function

    Private Function LeftVolGet() As Integer
        Return Integer.Parse(ExecuteMCI("status", _ID, "left volume"))
    End Function

#End Region

#End Region

End Class
