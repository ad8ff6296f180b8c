''' <summary>
''' Tests MediaPlayerClass and the Player control against MCI, reading the device's mode, position
''' and volume through MCI status strings under the player's alias.
''' </summary>
Public Class PlayerTests
    Inherits FensterTests

    <Fact>
    Public Sub MediaPlayerClassOpensAnMp3AndPlaysPausesResumesAndSetsVolumeAndBalance()
        ' The asserts address this device in MCI as test_mp3.
        Dim Player As New MediaPlayerClass(Mp3(), "test mp3")
        Try
            Assert.Equal(10008, Player.Length.TotalMilliseconds)
            Player.PlayIt()
            Assert.True(Player.IsPlaying())
            Player.PauseIt()
            Assert.False(Player.IsPlaying())
            Assert.Equal("paused", Mci("status test_mp3 mode"))
            Player.ResumeIt()
            Assert.True(Player.IsPlaying())
            Player.RewindIt(3000)
            Assert.InRange(CInt(Mci("status test_mp3 position")), 3000, 3500)
            ' SetVolume returns 0 for a value it accepts and -1 for 1001.
            Assert.Equal(0, Player.SetVolume(400))
            Assert.Equal(400, Player.GetVolume())
            Assert.Equal(-1, Player.SetVolume(1001))
            ' A balance of 250 sets the right volume to 250 and the left volume to 1000 - 250 =
            ' 750.
            Player.SetBalance(250)
            Assert.Equal("750", Mci("status test_mp3 left volume"))
            Assert.Equal("250", Mci("status test_mp3 right volume"))
        Finally
            Player.CloseIt()
        End Try
        Assert.Equal("Fehler 263", Mci("status test_mp3 mode"))
        ' The closed device's position reads as 0, once the error box is closed.
        Dim Schliessen As New Timer With {.Interval = 200}
        AddHandler Schliessen.Tick, Sub() Application.OpenForms.OfType(Of Form).LastOrDefault?.Close()
        Schliessen.Start()
        Try
            Assert.Equal(0, Player.Position)
        Finally
            Schliessen.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub PlayerSeeksSetsTheVolumeAndCloses()
        Using P As New Player
            P.Current = Mp3()
            Dim MciName = MciAlias(P)
            P.Position = 4000
            Assert.Equal("4000", Mci("status " & MciName & " position"))
            P.Volume = 300
            Assert.Equal("300", Mci("status " & MciName & " volume"))
            P.Close()
            Assert.Null(P.Current)
            Assert.Equal("Fehler 263", Mci("status " & MciName & " mode"))
        End Using
    End Sub

    <Fact>
    Public Sub AMissingFileRaisesXExceptionWithMcisMessageAndIsNotKept()
        Using P As New Player
            ' The failed open leaves Current at Nothing, and the same Player then opens a valid
            ' file normally.
            Dim Fehler = Assert.Throws(Of XException)(Sub() P.Current = "/tmp/fehlt.mp3")
            Assert.Same(P, Fehler.SenderObject)
            Assert.Contains(vbCrLf & "Fehler 275: The specified file cannot be found.", Fehler.Message)
            Assert.Null(P.Current)

            P.Current = Mp3()
            Assert.Equal(10008, P.Length)
        End Using
    End Sub

    <Fact>
    Public Sub CanPlayRefusesWhatTheListLacksWhateverTheCase()
        ' The extension check ignores case; a .wav file and a name without an extension are
        ' refused.
        Assert.True(Player.CanPlay("/tmp/Diktat.MP3"))
        Assert.False(Player.CanPlay(Wav()))
        Assert.False(Player.CanPlay("/tmp/Diktat"))
    End Sub
End Class
