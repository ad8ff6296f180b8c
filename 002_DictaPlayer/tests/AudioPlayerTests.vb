''' <summary>
''' Drives the AudioPlayer form directly, with no pedal or with a simulated one, and checks the
''' player's state both through Player1 and through MCI status queries on the player's alias. The
''' constructor's settings fix the numbers the tests expect: jumps of 3 s forward and 2 s back, and
''' a volume of 600.
''' </summary>
Public Class AudioPlayerTests
    Inherits FensterTests

    Private ReadOnly Hauptfenster As New AudioPlayer

    Public Sub New()
        My.Settings.JumpForward = 3
        My.Settings.JumpBack = 2
        My.Settings.Volumen = 600
    End Sub

    <Fact>
    Public Sub AFileOpenedInTheMainWindowPlaysThroughThePlayer()
        KeinPedal()
        Hauptfenster.Show()
        Hauptfenster.Datei_Öffnen(Mp3())

        Assert.Equal(10008, Hauptfenster.Player1.Length)
        Assert.Equal("00:00 / 00:10", Hauptfenster.LAB_Position.Text)
        ' BTN_PlayStop and the jump buttons need a file to be open, because Aktion returns early
        ' while Player1.Current is Nothing; the volume setting of 600 reaches MCI unchanged.
        Assert.Equal("600", Mci("status " & MciAlias(Hauptfenster.Player1) & " volume"))
        Hauptfenster.BTN_PlayStop.PerformClick()
        Assert.True(Hauptfenster.Player1.IsPlaying)
        Assert.Equal("playing", Mci("status " & MciAlias(Hauptfenster.Player1) & " mode"))
        Hauptfenster.BTN_Vor.PerformClick()
        Hauptfenster.BTN_Vor.PerformClick()
        ' Two forward jumps from 0: 0 + 3000 = 3000, then 6000. Math.Min in Aktion would cap this
        ' at the Length of 10008.
        Assert.Equal(6000, Hauptfenster.Player1.Position)
        Assert.Equal("00:06 / 00:10", Hauptfenster.LAB_Position.Text)
        Hauptfenster.BTN_Zurück.PerformClick()
        ' 6000 - 2 * 1000 = 4000; Math.Max keeps a back jump from going below 0.
        Assert.Equal(4000, Hauptfenster.Player1.Position)
        Warten(1200)
        ' About 1.2 s of playback from 4000 ms, with some slack for timing.
        Assert.InRange(Hauptfenster.Player1.Position, 4900, 6000)
        Hauptfenster.BTN_PlayStop.PerformClick()
        Assert.False(Hauptfenster.Player1.IsPlaying)
        Assert.Equal("stopped", Mci("status " & MciAlias(Hauptfenster.Player1) & " mode"))
    End Sub

    <Fact>
    Public Sub APedalPressAndReleaseRunTheActionsTheSettingsName()
        My.Settings.JoyIndex = 4711
        My.Settings.DownEventButton3 = AudioPlayer.AktionString(1)
        My.Settings.UpEventButton3 = AudioPlayer.AktionString(2)
        My.Settings.DownEventButton1 = AudioPlayer.AktionString(0)
        Pedal()
        Hauptfenster.Show()
        Hauptfenster.Datei_Öffnen(Mp3())

        ' Button 3's press is set to Wiedergabe and button 1's to keine Aktion. The asserts expect
        ' playback after Pedal(1, 3) and a stop after Pedal(1), which is where UpEventButton3
        ' (Stopp) fires once JoyTimer sees the change.
        Pedal(1, 3)
        Warten(400)
        Assert.True(Hauptfenster.Player1.IsPlaying)
        Pedal(1)
        Warten(400)
        Assert.False(Hauptfenster.Player1.IsPlaying)
    End Sub

    <Fact>
    Public Sub AFileInUseIsOpenedOnlyOnceItIsFree()
        KeinPedal()
        Hauptfenster.Show()
        Dim Datei = Mp3()
        ' With FileShare.None, DateiInBenutzung reports the file as in use, so Datei_Öffnen stays
        ' in its wait loop.
        Dim Sperre As New FileStream(Datei, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
        Dim Wartefenster As Status = Nothing
        ' This Tick can only run from the Application.DoEvents calls inside Datei_Öffnen's wait
        ' loop. It records the Status window, checks that nothing has been opened yet, and then
        ' releases the lock, which ends the wait.
        Dim Freigabe As New Timer With {.Interval = 500}
        AddHandler Freigabe.Tick, Sub()
                                      Freigabe.Stop()
                                      Wartefenster = Application.OpenForms.OfType(Of Status).FirstOrDefault
                                      Assert.Null(Hauptfenster.Player1.Current)
                                      Sperre.Dispose()
                                  End Sub
        Freigabe.Start()

        Hauptfenster.Datei_Öffnen(Datei)

        Assert.NotNull(Wartefenster)
        ' The Using block in Datei_Öffnen disposes the Status window once the wait is over.
        Assert.True(Wartefenster.IsDisposed)
        Assert.Equal(Datei, Hauptfenster.Player1.Current)
    End Sub
End Class
