Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' Tests the Optionen dialog on its own and through the main window, together with the licence
''' check against a real or an unreachable server.
''' </summary>
Public Class OptionenTests
    Inherits FensterTests

    Public Sub New()
        Parameter.Programlizenz = New Lizenz(True)
        With My.Settings
            .Volumen = 750
            .JumpForward = 4
            .JumpBack = 2
            .JoyIndex = 4711
            .DownEventButton1 = AudioPlayer.AktionString(3)
            .UpEventButton4 = AudioPlayer.AktionString(5)
            .LizenzServer = "http://127.0.0.1:1/"
        End With
    End Sub

    <Fact>
    Public Sub LoadsTheSettingsListsThePedalAndFillsTheButtonListsOfTheDeviceChosen()
        Pedal(2)
        ZweitesPedal(1)
        Dim F As New Optionen
        F.Show()
        Warten(300)

        ' The trackbar shows Volumen divided by 10 (750 becomes 75); BTN_Optionen_Click multiplies
        ' it back by 10 when saving.
        Assert.Equal(75.0!, F.TRB_Lautstärke.Value)
        Assert.Equal(4D, F.SPE_Forward.Value)
        Assert.Equal(2D, F.SPE_Back.Value)
        Assert.Equal("Fusspedal", F.DDL_Gerät.Text)
        ' SelectedValue holds the device's product ID, which BTN_Optionen_Click stores in
        ' JoyIndex.
        Assert.Equal(4711, F.DDL_Gerät.SelectedValue)
        Assert.Equal(AudioPlayer.AktionString.Length, F.DDL_Button1_Down.Items.Count)
        Assert.Equal(AudioPlayer.AktionString(3), F.DDL_Button1_Down.Text)
        Assert.Equal(AudioPlayer.AktionString(5), F.DDL_Button4_Up.Text)
        Assert.True(F.DDL_Button4_Up.Enabled)
        ' The live display marks the button held down.
        Assert.Equal(Color.Red, F.LAB_Button2.BackColor)
        Assert.NotEqual(Color.Red, F.LAB_Button1.BackColor)

        ' Choosing the second pedal moves the button lists and the live display to it.
        F.DDL_Gerät.SelectedIndex = 1
        Warten(300)
        ' The second pedal's settings disable button 3's list, so the lists follow the chosen
        ' device and not the first one.
        Assert.False(F.DDL_Button3_Down.Enabled)
        Assert.Equal(Color.Red, F.LAB_Button1.BackColor)
        Assert.NotEqual(Color.Red, F.LAB_Button2.BackColor)
    End Sub

    <Fact>
    Public Sub WithNoPedalTheDeviceAndButtonListsAreDisabled()
        KeinPedal()
        Dim F As New Optionen
        F.Show()

        Assert.False(F.DDL_Gerät.Enabled)
        Assert.False(F.DDL_Button1_Down.Enabled)
        Assert.False(F.DDL_Button4_Up.Enabled)
    End Sub

    ''' <summary>
    ''' Runs Optionen from the main window's button, and lets Bedienen work the dialog.
    ''' </summary>
    Private Sub OptionenBedienen(Hauptfenster As AudioPlayer, Bedienen As Action(Of Optionen))
        ' PerformClick shows the dialog modally and blocks. This timer ticks inside the dialog's
        ' message loop, finds the open dialog and works it. It stops itself first, so that
        ' Bedienen runs once.
        Dim T As New Timer With {.Interval = 200}
        AddHandler T.Tick, Sub()
                               Dim Dialog = Application.OpenForms.OfType(Of Optionen).FirstOrDefault
                               If Dialog Is Nothing Then Return
                               T.Stop()
                               Bedienen(Dialog)
                           End Sub
        T.Start()
        Hauptfenster.BTN_Optionen.PerformClick()
        ' This runs only after the modal dialog has closed.
        T.Dispose()
    End Sub

    <Fact>
    Public Sub ÜbernehmenSavesTheDialogsValuesAndAbbrechenDiscardsThem()
        Pedal()
        Dim Hauptfenster As New AudioPlayer
        Hauptfenster.Show()
        OptionenBedienen(Hauptfenster, Sub(D)
                                           D.TRB_Lautstärke.Value = 10
                                           D.BTN_Abbrechen.PerformClick()
                                       End Sub)
        ' Abbrechen does not return OK, so BTN_Optionen_Click returns before touching any setting.
        Assert.Equal(750, My.Settings.Volumen)

        OptionenBedienen(Hauptfenster, Sub(D)
                                           D.TRB_Lautstärke.Value = 40
                                           D.SPE_Forward.Value = 7
                                           D.SPE_Back.Value = 3
                                           D.DDL_Button2_Down.Text = AudioPlayer.AktionString(4)
                                           D.DDL_Button1_Up.Text = AudioPlayer.AktionString(2)
                                           D.BTN_Übernehmen.PerformClick()
                                       End Sub)
        ' Trackbar 40 gives 40 * 10 = 400.
        Assert.Equal(400, My.Settings.Volumen)
        Assert.Equal(7, My.Settings.JumpForward)
        Assert.Equal(3, My.Settings.JumpBack)
        ' The device list is enabled, so JoyIndex is taken from its selection, which is still the
        ' 4711 device.
        Assert.Equal(4711, My.Settings.JoyIndex)
        Assert.Equal(AudioPlayer.AktionString(4), My.Settings.DownEventButton2)
        Assert.Equal(AudioPlayer.AktionString(2), My.Settings.UpEventButton1)
        ' A list that was not touched saves the value it was loaded with.
        Assert.Equal(AudioPlayer.AktionString(3), My.Settings.DownEventButton1)
    End Sub

    <Fact>
    Public Sub ATypedKeyIsCheckedWithTheServerAndDescribedAsNotLicensed()
        ' Binding to port 0 makes the system pick a free port; the port is read and released so
        ' that the licence server can take it.
        Dim Frei As New TcpListener(IPAddress.Loopback, 0)
        Frei.Start()
        Dim Port = CType(Frei.LocalEndpoint, IPEndPoint).Port
        Frei.Stop()
        Dim Server = Process.Start(New ProcessStartInfo("mono", "LicenceServer.exe " & Port) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory})
        Try
            ' Waiting for the server's first line makes sure it is listening before the check
            ' sends a request.
            Assert.StartsWith("listening", Server.StandardOutput.ReadLine())
            My.Settings.LizenzServer = "http://127.0.0.1:" & Port & "/"
            KeinPedal()
            Dim F As New Optionen
            F.Show()
            F.TXB_LizenzValue.Text = "ABCD-1234"
            F.BTN_Licence_Check.PerformClick()

            ' The server's next output line holds the request body, and Lizenz serializes the key
            ' into it as JSON.
            Assert.Contains("""key"":""ABCD-1234""", Server.StandardOutput.ReadLine())
            Assert.EndsWith(" nicht lizenziert", F.LAB_LizenzVersion.Text)
            Dim Geprüft As New Lizenz("ABCD-1234")
            Assert.Equal(ProcessOutcome.Success, Geprüft.Ergebnis)
            Assert.Equal(LicenseStatus.Inactive, Geprüft.Status)
            ' Lizenz saves a key only when the outcome is Success and the status is Active, so an
            ' inactive key is not stored.
            Assert.Equal("", My.Settings.Lizenzschluessel)
        Finally
            ' The server process is killed even when an assertion fails, so it does not keep
            ' running after the test.
            Server.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub AnEmptyKeyIsRefusedBeforeAnyRequestAndAnUnreachableServerIsAWebClientError()
        ' Nothing listens at the server's address, so a request would end in WebClientError.
        Dim Leer As New Lizenz("")
        Assert.Equal(ProcessOutcome.LicenseKeyNotPassedError, Leer.Ergebnis)
        Assert.Equal("keine Lizenz", Leer.Lizenz_Bezeichnung)

        Dim Unerreichbar As New Lizenz("ABCD-1234")
        Assert.Equal(ProcessOutcome.WebClientError, Unerreichbar.Ergebnis)
        Assert.Equal("Lizenz nicht prüfbar", Unerreichbar.Lizenz_Bezeichnung)
    End Sub
End Class
