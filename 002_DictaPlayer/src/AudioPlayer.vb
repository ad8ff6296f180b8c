Imports System.ComponentModel
Imports DictaPlayer.AForge.Controls

''' <summary>
''' The main window: opens a dictation, plays it through the Player control and runs the actions
''' that the settings name for the foot pedal's buttons.
''' </summary>
Public Class AudioPlayer

    ''' <summary>
    ''' The player's actions a pedal button can run, by the names the settings hold.
    ''' </summary>
    Public Shared AktionString As String() = {"keine Aktion", "Wiedergabe", "Stopp", "Wiedergabe/Stopp", "Sprung vorwärts", "Sprung zurück"}

    Private joy As Joystick
    Private _Gedrückt As Boolean()

    Private Sub AudioPlayer_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Parameter.Programlizenz = New Lizenz(True)
        Pedal_Verbinden()
    End Sub

    Private Sub AudioPlayer_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        If My.Application.CommandLineArgs.Count > 0 AndAlso Player.CanPlay(My.Application.CommandLineArgs(0)) Then
            Datei_Öffnen(My.Application.CommandLineArgs(0))
        End If
        Parameter.Update_Check()
    End Sub

#Region "Datei"
    Private Sub BTN_Öffnen_Click(sender As Object, e As EventArgs) Handles BTN_Öffnen.Click
        Using Dialog As New OpenFileDialog With {.Filter = "Diktate|*.mp3;*.wma;*.asf;*.wmv;*.avi;*.qt;*.mov;*.mpg;*.mpeg|Alle Dateien|*.*"}
            If Dialog.ShowDialog(Me) <> DialogResult.OK Then Return
            If Player.CanPlay(Dialog.FileName) Then
                Datei_Öffnen(Dialog.FileName)
            Else
                MessageBox.Show(Me, "Diese Datei kann nicht abgespielt werden.", Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' While the file is still being written or copied, the Status window shows and the form waits
    ''' without freezing. A file that disappears ends the wait; opening it then reports the error.
    ''' </summary>
    Friend Sub Datei_Öffnen(Datei As String)
        If Parameter.DateiInBenutzung(Datei) AndAlso IO.File.Exists(Datei) Then
            Using Warten As New Status
                Warten.Show(Me)
                Do
                    Application.DoEvents()
                    Threading.Thread.Sleep(100)
                Loop While Parameter.DateiInBenutzung(Datei) AndAlso IO.File.Exists(Datei)
            End Using
        End If

        Try
            Player1.Current = Datei
            Player1.Volume = My.Settings.Volumen
            LAB_Datei.Text = IO.Path.GetFileName(Datei)
        Catch ex As XException
            LAB_Datei.Text = "Keine Datei geöffnet"
            MessageBox.Show(Me, ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Anzeige_Aktualisieren()
    End Sub
#End Region

#Region "Wiedergabe"
    ''' <summary>
    ''' Runs the action of that name from AktionString; without an open file there is nothing to do.
    ''' </summary>
    Friend Sub Aktion(Name As String)
        If Player1.Current Is Nothing Then Return
        Try
            Select Case Array.IndexOf(AktionString, Name)
                Case 1 : Player1.IsPlaying = True
                Case 2 : Player1.IsPlaying = False
                Case 3 : Player1.IsPlaying = Not Player1.IsPlaying
                Case 4 : Player1.Position = Math.Min(Player1.Length, Player1.Position + My.Settings.JumpForward * 1000)
                Case 5 : Player1.Position = Math.Max(0, Player1.Position - My.Settings.JumpBack * 1000)
            End Select
        Catch ex As XException
            MessageBox.Show(Me, ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub BTN_PlayStop_Click(sender As Object, e As EventArgs) Handles BTN_PlayStop.Click
        Aktion(AktionString(3))
    End Sub

    Private Sub BTN_Vor_Click(sender As Object, e As EventArgs) Handles BTN_Vor.Click
        Aktion(AktionString(4))
    End Sub

    Private Sub BTN_Zurück_Click(sender As Object, e As EventArgs) Handles BTN_Zurück.Click
        Aktion(AktionString(5))
    End Sub

    Private Sub Player1_PropertyChanged(sender As Object, e As PropertyChangedEventArgs) Handles Player1.PropertyChanged
        Anzeige_Aktualisieren()
    End Sub

    Private Sub Anzeige_Aktualisieren()
        LAB_Position.Text = Zeit(Player1.Position) & " / " & Zeit(Player1.Length)
        BTN_PlayStop.Text = If(Player1.IsPlaying, "Stopp", "Wiedergabe")
    End Sub

    Private Shared Function Zeit(Millisekunden As Integer) As String
        Return TimeSpan.FromMilliseconds(Millisekunden).ToString("mm\:ss")
    End Function
#End Region

#Region "Optionen"
    Private Sub BTN_Optionen_Click(sender As Object, e As EventArgs) Handles BTN_Optionen.Click
        Using Dialog As New Optionen
            If Dialog.ShowDialog(Me) <> DialogResult.OK Then Return
            With My.Settings
                .Volumen = CInt(Dialog.TRB_Lautstärke.Value * 10)
                .JumpForward = Dialog.SPE_Forward.Value
                .JumpBack = Dialog.SPE_Back.Value
                If Dialog.DDL_Gerät.Enabled Then .JoyIndex = Dialog.DDL_Gerät.SelectedValue
                .DownEventButton1 = Dialog.DDL_Button1_Down.Text
                .DownEventButton2 = Dialog.DDL_Button2_Down.Text
                .DownEventButton3 = Dialog.DDL_Button3_Down.Text
                .DownEventButton4 = Dialog.DDL_Button4_Down.Text
                .UpEventButton1 = Dialog.DDL_Button1_Up.Text
                .UpEventButton2 = Dialog.DDL_Button2_Up.Text
                .UpEventButton3 = Dialog.DDL_Button3_Up.Text
                .UpEventButton4 = Dialog.DDL_Button4_Up.Text
                .Save()
            End With
        End Using
        If Player1.Current IsNot Nothing Then Player1.Volume = My.Settings.Volumen
        Pedal_Verbinden()
    End Sub
#End Region

#Region "Fußpedal"
    ''' <summary>
    ''' Polls the saved device (by product ID), else the first one found.
    ''' </summary>
    Private Sub Pedal_Verbinden()
        Dim Geräte = Joystick.GetAvailableDevices()
        JoyTimer.Stop()
        joy = Nothing
        If Geräte.Count = 0 Then Return
        Dim Gerät = If(Geräte.Find(Function(d) d.PID = My.Settings.JoyIndex), Geräte(0))
        joy = New Joystick(Gerät.ID)
        _Gedrückt = New Boolean(3) {}
        JoyTimer.Start()
    End Sub

    ''' <summary>
    ''' A button's press runs the action DownEventButtonN names, its release the one UpEventButtonN names.
    ''' </summary>
    Private Sub JoyTimer_Tick(sender As Object, e As EventArgs) Handles JoyTimer.Tick
        Dim st = joy.GetCurrentStatus()
        For i = 0 To 3
            Dim Gedrückt = st.IsButtonPressed(CType(1 << i, Joystick.Buttons))
            If Gedrückt = _Gedrückt(i) Then Continue For
            _Gedrückt(i) = Gedrückt
            Aktion(My.Settings(If(Gedrückt, "DownEventButton", "UpEventButton") & (i + 1)))
        Next
    End Sub
#End Region
End Class
