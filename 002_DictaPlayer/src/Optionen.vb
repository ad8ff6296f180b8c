' Options dialog that loads the saved volume and jump values, lists the attached joysticks and
' lets the user map each of up to four joystick buttons to a press and a release action. Load
' chooses the device whose PID matches the saved JoyIndex, or device 0, and binds the device list.
' Each selection change then rebuilds joy and refills the action dropdowns. Once a device exists,
' a 200 ms timer turns a button's label red while that button is held. A typed license key is only
' checked for display, and Apply sets a new global license.
Imports DictaPlayer.AForge.Controls

Public Class Optionen

#Region "VarForm"
    ''' <summary>
    ''' The device being polled and mapped; Buttons_Load reads its button count, so it must be set
    ''' before the device list is bound.
    ''' </summary>
    Dim joy As Joystick
    ''' <summary>
    ''' Created only when a device was found; being non-null also tells the selection handler that
    ''' Load has finished binding.
    ''' </summary>
    Dim JoyTimer As Timer
#End Region

#Region "Load"
    Private Sub Optionen_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The setting is stored ten times larger than the slider shows, e.g. 750 appears as 75.
        TRB_Lautstärke.Value = My.Settings.Volumen / 10
        SPE_Forward.Value = My.Settings.JumpForward
        SPE_Back.Value = My.Settings.JumpBack

        Dim deviceList As List(Of Joystick.DeviceInfo) = Joystick.GetAvailableDevices()
        If deviceList.Count > 0 Then

            For Each Dev In deviceList
                ' If several devices share the saved PID, the last one in the list wins.
                If Dev.PID = My.Settings.JoyIndex Then joy = New Joystick(Dev.ID)
            Next

            ' With no PID match, the first device is used so joy is never Nothing past this point.
            If joy Is Nothing Then joy = New Joystick(0)

            With DDL_Gerät
                ' Binding may raise SelectedValueChanged, which calls Buttons_Load; joy is already
                ' assigned above, so that call can read it.
                .DataSource = deviceList
                .DisplayMember = "Name"
                .ValueMember = "PID"
                .AutoCompleteMode = AutoCompleteMode.SuggestAppend
                .DropDownListElement.AutoCompleteAppend.LimitToList = True
                .SelectedValue = joy.Info.PID()
            End With

            ' The timer is created only after binding, so the selection changes raised during Load
            ' keep the joy chosen above instead of replacing it.
            JoyTimer = New Timer
            JoyTimer.Interval = 200
            AddHandler JoyTimer.Tick, AddressOf JoyTimer_Tick
            JoyTimer.Start()
        Else
            ' With no device the timer is never created, so no polling happens and the mappings
            ' cannot be edited.
            DDL_Gerät.Enabled = False
            DDL_Button1_Down.Enabled = False
            DDL_Button2_Down.Enabled = False
            DDL_Button3_Down.Enabled = False
            DDL_Button4_Down.Enabled = False
            DDL_Button1_Up.Enabled = False
            DDL_Button2_Up.Enabled = False
            DDL_Button3_Up.Enabled = False
            DDL_Button4_Up.Enabled = False
        End If
        LAB_LizenzVersion.Text = My.Application.Info.Version.ToString & " " & Parameter.Programlizenz.Lizenz_Bezeichnung

    End Sub
#End Region


#Region "JoyTimer"
    ''' <summary>
    ''' Polls only buttons 1 to 4; Nothing resets the label to its default colour.
    ''' </summary>
    Private Sub JoyTimer_Tick(sender As Object, e As EventArgs)
        Dim st As Joystick.Status = joy.GetCurrentStatus()

        If st.IsButtonPressed(Joystick.Buttons.Button1) Then LAB_Button1.BackColor = Color.Red Else LAB_Button1.BackColor = Nothing
        If st.IsButtonPressed(Joystick.Buttons.Button2) Then LAB_Button2.BackColor = Color.Red Else LAB_Button2.BackColor = Nothing
        If st.IsButtonPressed(Joystick.Buttons.Button3) Then LAB_Button3.BackColor = Color.Red Else LAB_Button3.BackColor = Nothing
        If st.IsButtonPressed(Joystick.Buttons.Button4) Then LAB_Button4.BackColor = Color.Red Else LAB_Button4.BackColor = Nothing


    End Sub

    Private Sub Optionen_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ' The null check covers the case where Load found no device.
        JoyTimer?.Dispose()
    End Sub
#End Region

#Region "Button"
    Private Sub BTN_Übernehmen_Click(sender As Object, e As EventArgs) Handles BTN_Übernehmen.Click
        ' The global license is replaced with one built from True, whatever key was typed.
        Parameter.Programlizenz = New Lizenz(True)
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub BTN_Abbrechen_Click(sender As Object, e As EventArgs) Handles BTN_Abbrechen.Click
        ' Callers see Abort, not Cancel, when the dialog is dismissed this way.
        Me.DialogResult = DialogResult.Abort
    End Sub
#End Region

#Region "Button_ComboBox"
    ''' <summary>
    ''' Button n's pair is enabled only if the device reports more than n-1 buttons, e.g. a
    ''' two-button device leaves buttons 3 and 4 disabled. Each dropdown gets its own Clone of the
    ''' action list and shows the saved action.
    ''' </summary>
    Private Sub Buttons_Load()

        With DDL_Button1_Down
            .Enabled = (joy.Info.Buttons > 0)
            .DataSource = AudioPlayer.AktionString.Clone
            .AutoCompleteMode = AutoCompleteMode.SuggestAppend
            .DropDownListElement.AutoCompleteAppend.LimitToList = True
            .Text = My.Settings.DownEventButton1
        End With

        With DDL_Button1_Up
            .Enabled = (joy.Info.Buttons > 0)
            .DataSource = AudioPlayer.AktionString.Clone
            .AutoCompleteMode = AutoCompleteMode.SuggestAppend
            .DropDownListElement.AutoCompleteAppend.LimitToList = True
            .Text = My.Settings.UpEventButton1
        End With

        With DDL_Button2_Down
            .Enabled = (joy.Info.Buttons > 1)
            .DataSource = AudioPlayer.AktionString.Clone
            .AutoCompleteMode = AutoCompleteMode.SuggestAppend
            .DropDownListElement.AutoCompleteAppend.LimitToList = True
            .Text = My.Settings.DownEventButton2
        End With

        With DDL_Button2_Up
            .Enabled = (joy.Info.Buttons > 1)
            .DataSource = AudioPlayer.AktionString.Clone
            .AutoCompleteMode = AutoCompleteMode.SuggestAppend
            .DropDownListElement.AutoCompleteAppend.LimitToList = True
            .Text = My.Settings.UpEventButton2
        End With

        With DDL_Button3_Down
            .Enabled = (joy.Info.Buttons > 2)
            .DataSource = AudioPlayer.AktionString.Clone
            .AutoCompleteMode = AutoCompleteMode.SuggestAppend
            .DropDownListElement.AutoCompleteAppend.LimitToList = True
            .Text = My.Settings.DownEventButton3
        End With

        With DDL_Button3_Up
            .Enabled = (joy.Info.Buttons > 2)
            .DataSource = AudioPlayer.AktionString.Clone
            .AutoCompleteMode = AutoCompleteMode.SuggestAppend
            .DropDownListElement.AutoCompleteAppend.LimitToList = True
            .Text = My.Settings.UpEventButton3
        End With

        With DDL_Button4_Down
            .Enabled = (joy.Info.Buttons > 3)
            .DataSource = AudioPlayer.AktionString.Clone
            .AutoCompleteMode = AutoCompleteMode.SuggestAppend
            .DropDownListElement.AutoCompleteAppend.LimitToList = True
            .Text = My.Settings.DownEventButton4
        End With

        With DDL_Button4_Up
            .Enabled = (joy.Info.Buttons > 3)
            .DataSource = AudioPlayer.AktionString.Clone
            .AutoCompleteMode = AutoCompleteMode.SuggestAppend
            .DropDownListElement.AutoCompleteAppend.LimitToList = True
            .Text = My.Settings.UpEventButton4
        End With
    End Sub

    Private Sub DDL_Gerät_SelectedValueChanged(sender As Object, e As EventArgs) Handles DDL_Gerät.SelectedValueChanged
        ' Once Load has bound the list and started the timer, joy follows the device chosen.
        If JoyTimer IsNot Nothing AndAlso DDL_Gerät.SelectedIndex >= 0 Then joy = New Joystick(CType(DDL_Gerät.DataSource, List(Of Joystick.DeviceInfo))(DDL_Gerät.SelectedIndex).ID)
        ' Runs on every change, including those raised while Load binds the list.
        Buttons_Load()
    End Sub
#End Region

#Region "Lizenz"
    ''' <summary>
    ''' Opens the product page in the default browser.
    ''' </summary>
    Private Sub BTN_Anfordern_Click(sender As Object, e As EventArgs) Handles BTN_Anfordern.Click
        System.Diagnostics.Process.Start("https://www.software-vendor.example/produkt/dicta-player/")
    End Sub

    Private Sub TXB_LizenzValue_KeyUp(sender As Object, e As KeyEventArgs) Handles TXB_LizenzValue.KeyUp
        If TXB_LizenzValue.Text.Length > 0 Then
            ' Modifiers must be exactly Control, so Ctrl+Shift+V does not trigger a check.
            If e.KeyValue = Keys.Enter Or (e.Modifiers = Keys.Control AndAlso e.KeyCode = Keys.V) Then
                LizenzValue_Check()
            End If
        End If
    End Sub

    Private Sub BTN_Licence_Check_Click(sender As Object, e As EventArgs) Handles BTN_Licence_Check.Click
        If TXB_LizenzValue.Text.Length > 0 Then LizenzValue_Check()
    End Sub

    ''' <summary>
    ''' The test license only changes the label and is not stored in Parameter.Programlizenz.
    ''' </summary>
    Private Sub LizenzValue_Check()
        Dim pruefLizenz = New Lizenz(TXB_LizenzValue.Text)
        LAB_LizenzVersion.Text = My.Application.Info.Version.ToString & " " & pruefLizenz.Lizenz_Bezeichnung
    End Sub

#End Region
End Class
