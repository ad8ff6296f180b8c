<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class AudioPlayer
    Inherits Telerik.WinControls.UI.RadForm

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.LAB_Datei = New Telerik.WinControls.UI.RadLabel()
        Me.LAB_Position = New Telerik.WinControls.UI.RadLabel()
        Me.BTN_Öffnen = New Telerik.WinControls.UI.RadButton()
        Me.BTN_Zurück = New Telerik.WinControls.UI.RadButton()
        Me.BTN_PlayStop = New Telerik.WinControls.UI.RadButton()
        Me.BTN_Vor = New Telerik.WinControls.UI.RadButton()
        Me.BTN_Optionen = New Telerik.WinControls.UI.RadButton()
        Me.Player1 = New DictaPlayer.Player()
        Me.JoyTimer = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'LAB_Datei
        '
        Me.LAB_Datei.AutoSize = False
        Me.LAB_Datei.Location = New System.Drawing.Point(12, 9)
        Me.LAB_Datei.Name = "LAB_Datei"
        Me.LAB_Datei.Size = New System.Drawing.Size(456, 18)
        Me.LAB_Datei.Text = "Keine Datei geöffnet"
        '
        'LAB_Position
        '
        Me.LAB_Position.AutoSize = False
        Me.LAB_Position.Location = New System.Drawing.Point(12, 33)
        Me.LAB_Position.Name = "LAB_Position"
        Me.LAB_Position.Size = New System.Drawing.Size(456, 18)
        Me.LAB_Position.Text = "00:00 / 00:00"
        '
        'BTN_Öffnen
        '
        Me.BTN_Öffnen.Location = New System.Drawing.Point(12, 60)
        Me.BTN_Öffnen.Name = "BTN_Öffnen"
        Me.BTN_Öffnen.Size = New System.Drawing.Size(84, 30)
        Me.BTN_Öffnen.TabIndex = 0
        Me.BTN_Öffnen.Text = "Öffnen"
        '
        'BTN_Zurück
        '
        Me.BTN_Zurück.Location = New System.Drawing.Point(105, 60)
        Me.BTN_Zurück.Name = "BTN_Zurück"
        Me.BTN_Zurück.Size = New System.Drawing.Size(84, 30)
        Me.BTN_Zurück.TabIndex = 1
        Me.BTN_Zurück.Text = "<< Zurück"
        '
        'BTN_PlayStop
        '
        Me.BTN_PlayStop.Location = New System.Drawing.Point(198, 60)
        Me.BTN_PlayStop.Name = "BTN_PlayStop"
        Me.BTN_PlayStop.Size = New System.Drawing.Size(84, 30)
        Me.BTN_PlayStop.TabIndex = 2
        Me.BTN_PlayStop.Text = "Wiedergabe"
        '
        'BTN_Vor
        '
        Me.BTN_Vor.Location = New System.Drawing.Point(291, 60)
        Me.BTN_Vor.Name = "BTN_Vor"
        Me.BTN_Vor.Size = New System.Drawing.Size(84, 30)
        Me.BTN_Vor.TabIndex = 3
        Me.BTN_Vor.Text = "Vor >>"
        '
        'BTN_Optionen
        '
        Me.BTN_Optionen.Location = New System.Drawing.Point(384, 60)
        Me.BTN_Optionen.Name = "BTN_Optionen"
        Me.BTN_Optionen.Size = New System.Drawing.Size(84, 30)
        Me.BTN_Optionen.TabIndex = 4
        Me.BTN_Optionen.Text = "Optionen"
        '
        'Player1
        '
        Me.Player1.Name = "Player1"
        '
        'JoyTimer
        '
        Me.JoyTimer.Interval = 100
        '
        'AudioPlayer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(480, 102)
        Me.Controls.Add(Me.LAB_Datei)
        Me.Controls.Add(Me.LAB_Position)
        Me.Controls.Add(Me.BTN_Öffnen)
        Me.Controls.Add(Me.BTN_Zurück)
        Me.Controls.Add(Me.BTN_PlayStop)
        Me.Controls.Add(Me.BTN_Vor)
        Me.Controls.Add(Me.BTN_Optionen)
        Me.Controls.Add(Me.Player1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "AudioPlayer"
        Me.Text = "DictaPlayer"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents LAB_Datei As Telerik.WinControls.UI.RadLabel
    Friend WithEvents LAB_Position As Telerik.WinControls.UI.RadLabel
    Friend WithEvents BTN_Öffnen As Telerik.WinControls.UI.RadButton
    Friend WithEvents BTN_Zurück As Telerik.WinControls.UI.RadButton
    Friend WithEvents BTN_PlayStop As Telerik.WinControls.UI.RadButton
    Friend WithEvents BTN_Vor As Telerik.WinControls.UI.RadButton
    Friend WithEvents BTN_Optionen As Telerik.WinControls.UI.RadButton
    Friend WithEvents Player1 As DictaPlayer.Player
    Friend WithEvents JoyTimer As System.Windows.Forms.Timer
End Class
