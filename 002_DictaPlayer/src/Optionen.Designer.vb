<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Optionen
    Inherits Telerik.WinControls.UI.RadForm

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Optionen))
        Me.RadPanel1 = New Telerik.WinControls.UI.RadPanel()
        Me.BTN_Übernehmen = New Telerik.WinControls.UI.RadButton()
        Me.BTN_Abbrechen = New Telerik.WinControls.UI.RadButton()
        Me.TRB_Lautstärke = New Telerik.WinControls.UI.RadTrackBar()
        Me.RadLabel1 = New Telerik.WinControls.UI.RadLabel()
        Me.SPE_Forward = New Telerik.WinControls.UI.RadSpinEditor()
        Me.SPE_Back = New Telerik.WinControls.UI.RadSpinEditor()
        Me.RadLabel2 = New Telerik.WinControls.UI.RadLabel()
        Me.RadLabel3 = New Telerik.WinControls.UI.RadLabel()
        Me.RadLabel4 = New Telerik.WinControls.UI.RadLabel()
        Me.RadLabel5 = New Telerik.WinControls.UI.RadLabel()
        Me.RadGroupBox1 = New Telerik.WinControls.UI.RadGroupBox()
        Me.RadLabel8 = New Telerik.WinControls.UI.RadLabel()
        Me.RadLabel7 = New Telerik.WinControls.UI.RadLabel()
        Me.DDL_Button4_Up = New Telerik.WinControls.UI.RadDropDownList()
        Me.DDL_Button3_Up = New Telerik.WinControls.UI.RadDropDownList()
        Me.DDL_Button2_Up = New Telerik.WinControls.UI.RadDropDownList()
        Me.DDL_Button1_Up = New Telerik.WinControls.UI.RadDropDownList()
        Me.LAB_Button4 = New Telerik.WinControls.UI.RadLabel()
        Me.LAB_Button3 = New Telerik.WinControls.UI.RadLabel()
        Me.LAB_Button2 = New Telerik.WinControls.UI.RadLabel()
        Me.LAB_Button1 = New Telerik.WinControls.UI.RadLabel()
        Me.RadLabel6 = New Telerik.WinControls.UI.RadLabel()
        Me.DDL_Button4_Down = New Telerik.WinControls.UI.RadDropDownList()
        Me.DDL_Button3_Down = New Telerik.WinControls.UI.RadDropDownList()
        Me.DDL_Button2_Down = New Telerik.WinControls.UI.RadDropDownList()
        Me.DDL_Button1_Down = New Telerik.WinControls.UI.RadDropDownList()
        Me.DDL_Gerät = New Telerik.WinControls.UI.RadDropDownList()
        Me.RadGroupBox2 = New Telerik.WinControls.UI.RadGroupBox()
        Me.LAB_LizenzVersion = New Telerik.WinControls.UI.RadLabel()
        Me.LAB_Version = New Telerik.WinControls.UI.RadLabel()
        Me.LAB_Lizensnummer = New Telerik.WinControls.UI.RadLabel()
        Me.TXB_LizenzValue = New Telerik.WinControls.UI.RadButtonTextBox()
        Me.BTN_Licence_Check = New Telerik.WinControls.UI.RadButtonElement()
        Me.BTN_Anfordern = New Telerik.WinControls.UI.RadButton()
        CType(Me.RadPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.RadPanel1.SuspendLayout()
        CType(Me.BTN_Übernehmen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BTN_Abbrechen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TRB_Lautstärke, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SPE_Forward, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SPE_Back, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.RadGroupBox1.SuspendLayout()
        CType(Me.RadLabel8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DDL_Button4_Up, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DDL_Button3_Up, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DDL_Button2_Up, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DDL_Button1_Up, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LAB_Button4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LAB_Button3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LAB_Button2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LAB_Button1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DDL_Button4_Down, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DDL_Button3_Down, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DDL_Button2_Down, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DDL_Button1_Down, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DDL_Gerät, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadGroupBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.RadGroupBox2.SuspendLayout()
        CType(Me.LAB_LizenzVersion, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LAB_Version, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LAB_Lizensnummer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TXB_LizenzValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BTN_Anfordern, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RadPanel1
        '
        Me.RadPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RadPanel1.Controls.Add(Me.BTN_Übernehmen)
        Me.RadPanel1.Controls.Add(Me.BTN_Abbrechen)
        Me.RadPanel1.Location = New System.Drawing.Point(12, 376)
        Me.RadPanel1.Name = "RadPanel1"
        Me.RadPanel1.Size = New System.Drawing.Size(476, 55)
        Me.RadPanel1.TabIndex = 5
        '
        'BTN_Übernehmen
        '
        Me.BTN_Übernehmen.Location = New System.Drawing.Point(229, 7)
        Me.BTN_Übernehmen.Name = "BTN_Übernehmen"
        Me.BTN_Übernehmen.Size = New System.Drawing.Size(114, 38)
        Me.BTN_Übernehmen.TabIndex = 0
        Me.BTN_Übernehmen.Text = "Übernehmen"
        '
        'BTN_Abbrechen
        '
        Me.BTN_Abbrechen.DialogResult = System.Windows.Forms.DialogResult.Abort
        Me.BTN_Abbrechen.Location = New System.Drawing.Point(353, 7)
        Me.BTN_Abbrechen.Name = "BTN_Abbrechen"
        Me.BTN_Abbrechen.Size = New System.Drawing.Size(114, 38)
        Me.BTN_Abbrechen.TabIndex = 1
        Me.BTN_Abbrechen.Text = "Abbrechen"
        '
        'TRB_Lautstärke
        '
        Me.TRB_Lautstärke.LargeTickFrequency = 10
        Me.TRB_Lautstärke.Location = New System.Drawing.Point(21, 29)
        Me.TRB_Lautstärke.Maximum = 100.0!
        Me.TRB_Lautstärke.Name = "TRB_Lautstärke"
        Me.TRB_Lautstärke.Size = New System.Drawing.Size(458, 25)
        Me.TRB_Lautstärke.TabIndex = 0
        Me.TRB_Lautstärke.TickStyle = Telerik.WinControls.Enumerations.TickStyles.TopLeft
        '
        'RadLabel1
        '
        Me.RadLabel1.Location = New System.Drawing.Point(21, 5)
        Me.RadLabel1.Name = "RadLabel1"
        Me.RadLabel1.Size = New System.Drawing.Size(57, 18)
        Me.RadLabel1.TabIndex = 4
        Me.RadLabel1.Text = "Lautstärke"
        '
        'SPE_Forward
        '
        Me.SPE_Forward.Location = New System.Drawing.Point(115, 61)
        Me.SPE_Forward.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SPE_Forward.Name = "SPE_Forward"
        Me.SPE_Forward.NullableValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SPE_Forward.Size = New System.Drawing.Size(100, 20)
        Me.SPE_Forward.TabIndex = 1
        Me.SPE_Forward.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'SPE_Back
        '
        Me.SPE_Back.Location = New System.Drawing.Point(115, 87)
        Me.SPE_Back.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SPE_Back.Name = "SPE_Back"
        Me.SPE_Back.NullableValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SPE_Back.Size = New System.Drawing.Size(100, 20)
        Me.SPE_Back.TabIndex = 2
        Me.SPE_Back.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'RadLabel2
        '
        Me.RadLabel2.Location = New System.Drawing.Point(21, 63)
        Me.RadLabel2.Name = "RadLabel2"
        Me.RadLabel2.Size = New System.Drawing.Size(88, 18)
        Me.RadLabel2.TabIndex = 7
        Me.RadLabel2.Text = "Sprung vorwärts"
        '
        'RadLabel3
        '
        Me.RadLabel3.Location = New System.Drawing.Point(21, 87)
        Me.RadLabel3.Name = "RadLabel3"
        Me.RadLabel3.Size = New System.Drawing.Size(78, 18)
        Me.RadLabel3.TabIndex = 8
        Me.RadLabel3.Text = "Sprung zurück"
        '
        'RadLabel4
        '
        Me.RadLabel4.Location = New System.Drawing.Point(221, 62)
        Me.RadLabel4.Name = "RadLabel4"
        Me.RadLabel4.Size = New System.Drawing.Size(56, 18)
        Me.RadLabel4.TabIndex = 9
        Me.RadLabel4.Text = "Sekunden"
        '
        'RadLabel5
        '
        Me.RadLabel5.Location = New System.Drawing.Point(221, 87)
        Me.RadLabel5.Name = "RadLabel5"
        Me.RadLabel5.Size = New System.Drawing.Size(56, 18)
        Me.RadLabel5.TabIndex = 10
        Me.RadLabel5.Text = "Sekunden"
        '
        'RadGroupBox1
        '
        Me.RadGroupBox1.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me.RadGroupBox1.Controls.Add(Me.RadLabel8)
        Me.RadGroupBox1.Controls.Add(Me.RadLabel7)
        Me.RadGroupBox1.Controls.Add(Me.DDL_Button4_Up)
        Me.RadGroupBox1.Controls.Add(Me.DDL_Button3_Up)
        Me.RadGroupBox1.Controls.Add(Me.DDL_Button2_Up)
        Me.RadGroupBox1.Controls.Add(Me.DDL_Button1_Up)
        Me.RadGroupBox1.Controls.Add(Me.LAB_Button4)
        Me.RadGroupBox1.Controls.Add(Me.LAB_Button3)
        Me.RadGroupBox1.Controls.Add(Me.LAB_Button2)
        Me.RadGroupBox1.Controls.Add(Me.LAB_Button1)
        Me.RadGroupBox1.Controls.Add(Me.RadLabel6)
        Me.RadGroupBox1.Controls.Add(Me.DDL_Button4_Down)
        Me.RadGroupBox1.Controls.Add(Me.DDL_Button3_Down)
        Me.RadGroupBox1.Controls.Add(Me.DDL_Button2_Down)
        Me.RadGroupBox1.Controls.Add(Me.DDL_Button1_Down)
        Me.RadGroupBox1.Controls.Add(Me.DDL_Gerät)
        Me.RadGroupBox1.HeaderText = "Steuergerät"
        Me.RadGroupBox1.Location = New System.Drawing.Point(12, 116)
        Me.RadGroupBox1.Name = "RadGroupBox1"
        Me.RadGroupBox1.Size = New System.Drawing.Size(476, 171)
        Me.RadGroupBox1.TabIndex = 3
        Me.RadGroupBox1.Text = "Steuergerät"
        '
        'RadLabel8
        '
        Me.RadLabel8.Location = New System.Drawing.Point(294, 47)
        Me.RadLabel8.Name = "RadLabel8"
        Me.RadLabel8.Size = New System.Drawing.Size(51, 18)
        Me.RadLabel8.TabIndex = 21
        Me.RadLabel8.Text = "loslassen"
        '
        'RadLabel7
        '
        Me.RadLabel7.Location = New System.Drawing.Point(106, 47)
        Me.RadLabel7.Name = "RadLabel7"
        Me.RadLabel7.Size = New System.Drawing.Size(50, 18)
        Me.RadLabel7.TabIndex = 20
        Me.RadLabel7.Text = "gedrückt"
        '
        'DDL_Button4_Up
        '
        Me.DDL_Button4_Up.DropDownAnimationEnabled = True
        Me.DDL_Button4_Up.Location = New System.Drawing.Point(294, 143)
        Me.DDL_Button4_Up.Name = "DDL_Button4_Up"
        Me.DDL_Button4_Up.Size = New System.Drawing.Size(173, 20)
        Me.DDL_Button4_Up.TabIndex = 8
        '
        'DDL_Button3_Up
        '
        Me.DDL_Button3_Up.DropDownAnimationEnabled = True
        Me.DDL_Button3_Up.Location = New System.Drawing.Point(294, 117)
        Me.DDL_Button3_Up.Name = "DDL_Button3_Up"
        Me.DDL_Button3_Up.Size = New System.Drawing.Size(173, 20)
        Me.DDL_Button3_Up.TabIndex = 6
        '
        'DDL_Button2_Up
        '
        Me.DDL_Button2_Up.DropDownAnimationEnabled = True
        Me.DDL_Button2_Up.Location = New System.Drawing.Point(294, 91)
        Me.DDL_Button2_Up.Name = "DDL_Button2_Up"
        Me.DDL_Button2_Up.Size = New System.Drawing.Size(173, 20)
        Me.DDL_Button2_Up.TabIndex = 4
        '
        'DDL_Button1_Up
        '
        Me.DDL_Button1_Up.DropDownAnimationEnabled = True
        Me.DDL_Button1_Up.Location = New System.Drawing.Point(294, 65)
        Me.DDL_Button1_Up.Name = "DDL_Button1_Up"
        Me.DDL_Button1_Up.Size = New System.Drawing.Size(173, 20)
        Me.DDL_Button1_Up.TabIndex = 2
        '
        'LAB_Button4
        '
        Me.LAB_Button4.Location = New System.Drawing.Point(10, 145)
        Me.LAB_Button4.Name = "LAB_Button4"
        Me.LAB_Button4.Size = New System.Drawing.Size(49, 18)
        Me.LAB_Button4.TabIndex = 15
        Me.LAB_Button4.Text = "Button 4"
        '
        'LAB_Button3
        '
        Me.LAB_Button3.Location = New System.Drawing.Point(10, 119)
        Me.LAB_Button3.Name = "LAB_Button3"
        Me.LAB_Button3.Size = New System.Drawing.Size(49, 18)
        Me.LAB_Button3.TabIndex = 14
        Me.LAB_Button3.Text = "Button 3"
        '
        'LAB_Button2
        '
        Me.LAB_Button2.Location = New System.Drawing.Point(10, 93)
        Me.LAB_Button2.Name = "LAB_Button2"
        Me.LAB_Button2.Size = New System.Drawing.Size(49, 18)
        Me.LAB_Button2.TabIndex = 13
        Me.LAB_Button2.Text = "Button 2"
        '
        'LAB_Button1
        '
        Me.LAB_Button1.Location = New System.Drawing.Point(10, 67)
        Me.LAB_Button1.Name = "LAB_Button1"
        Me.LAB_Button1.Size = New System.Drawing.Size(49, 18)
        Me.LAB_Button1.TabIndex = 12
        Me.LAB_Button1.Text = "Button 1"
        '
        'RadLabel6
        '
        Me.RadLabel6.Location = New System.Drawing.Point(10, 21)
        Me.RadLabel6.Name = "RadLabel6"
        Me.RadLabel6.Size = New System.Drawing.Size(33, 18)
        Me.RadLabel6.TabIndex = 11
        Me.RadLabel6.Text = "Gerät"
        '
        'DDL_Button4_Down
        '
        Me.DDL_Button4_Down.DropDownAnimationEnabled = True
        Me.DDL_Button4_Down.Location = New System.Drawing.Point(103, 143)
        Me.DDL_Button4_Down.Name = "DDL_Button4_Down"
        Me.DDL_Button4_Down.Size = New System.Drawing.Size(172, 20)
        Me.DDL_Button4_Down.TabIndex = 7
        '
        'DDL_Button3_Down
        '
        Me.DDL_Button3_Down.DropDownAnimationEnabled = True
        Me.DDL_Button3_Down.Location = New System.Drawing.Point(103, 117)
        Me.DDL_Button3_Down.Name = "DDL_Button3_Down"
        Me.DDL_Button3_Down.Size = New System.Drawing.Size(172, 20)
        Me.DDL_Button3_Down.TabIndex = 5
        '
        'DDL_Button2_Down
        '
        Me.DDL_Button2_Down.DropDownAnimationEnabled = True
        Me.DDL_Button2_Down.Location = New System.Drawing.Point(103, 91)
        Me.DDL_Button2_Down.Name = "DDL_Button2_Down"
        Me.DDL_Button2_Down.Size = New System.Drawing.Size(172, 20)
        Me.DDL_Button2_Down.TabIndex = 3
        '
        'DDL_Button1_Down
        '
        Me.DDL_Button1_Down.DropDownAnimationEnabled = True
        Me.DDL_Button1_Down.Location = New System.Drawing.Point(103, 65)
        Me.DDL_Button1_Down.Name = "DDL_Button1_Down"
        Me.DDL_Button1_Down.Size = New System.Drawing.Size(172, 20)
        Me.DDL_Button1_Down.TabIndex = 1
        '
        'DDL_Gerät
        '
        Me.DDL_Gerät.DropDownAnimationEnabled = True
        Me.DDL_Gerät.Location = New System.Drawing.Point(103, 21)
        Me.DDL_Gerät.Name = "DDL_Gerät"
        Me.DDL_Gerät.Size = New System.Drawing.Size(364, 20)
        Me.DDL_Gerät.TabIndex = 0
        '
        'RadGroupBox2
        '
        Me.RadGroupBox2.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me.RadGroupBox2.Controls.Add(Me.LAB_LizenzVersion)
        Me.RadGroupBox2.Controls.Add(Me.LAB_Version)
        Me.RadGroupBox2.Controls.Add(Me.LAB_Lizensnummer)
        Me.RadGroupBox2.Controls.Add(Me.TXB_LizenzValue)
        Me.RadGroupBox2.Controls.Add(Me.BTN_Anfordern)
        Me.RadGroupBox2.HeaderText = "Lizenz"
        Me.RadGroupBox2.Location = New System.Drawing.Point(12, 295)
        Me.RadGroupBox2.Name = "RadGroupBox2"
        Me.RadGroupBox2.Size = New System.Drawing.Size(475, 74)
        Me.RadGroupBox2.TabIndex = 4
        Me.RadGroupBox2.Text = "Lizenz"
        '
        'LAB_LizenzVersion
        '
        Me.LAB_LizenzVersion.AutoSize = False
        Me.LAB_LizenzVersion.Location = New System.Drawing.Point(103, 14)
        Me.LAB_LizenzVersion.Name = "LAB_LizenzVersion"
        Me.LAB_LizenzVersion.Size = New System.Drawing.Size(299, 24)
        Me.LAB_LizenzVersion.TabIndex = 15
        '
        'LAB_Version
        '
        Me.LAB_Version.Location = New System.Drawing.Point(10, 17)
        Me.LAB_Version.Name = "LAB_Version"
        Me.LAB_Version.Size = New System.Drawing.Size(88, 18)
        Me.LAB_Version.TabIndex = 13
        Me.LAB_Version.Text = "aktuelle Version:"
        '
        'LAB_Lizensnummer
        '
        Me.LAB_Lizensnummer.Location = New System.Drawing.Point(10, 42)
        Me.LAB_Lizensnummer.Name = "LAB_Lizensnummer"
        Me.LAB_Lizensnummer.Size = New System.Drawing.Size(79, 18)
        Me.LAB_Lizensnummer.TabIndex = 12
        Me.LAB_Lizensnummer.Text = "Lizenznummer"
        '
        'TXB_LizenzValue
        '
        Me.TXB_LizenzValue.Location = New System.Drawing.Point(103, 41)
        Me.TXB_LizenzValue.Name = "TXB_LizenzValue"
        Me.TXB_LizenzValue.RightButtonItems.AddRange(New Telerik.WinControls.RadItem() {Me.BTN_Licence_Check})
        Me.TXB_LizenzValue.Size = New System.Drawing.Size(364, 23)
        Me.TXB_LizenzValue.TabIndex = 1
        '
        'BTN_Licence_Check
        '
        Me.BTN_Licence_Check.Image = My.Resources.Resources.Suche16
        Me.BTN_Licence_Check.ImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.BTN_Licence_Check.Margin = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.BTN_Licence_Check.Name = "BTN_Licence_Check"
        Me.BTN_Licence_Check.Text = ""
        Me.BTN_Licence_Check.UseCompatibleTextRendering = False
        '
        'BTN_Anfordern
        '
        Me.BTN_Anfordern.Location = New System.Drawing.Point(406, 14)
        Me.BTN_Anfordern.Name = "BTN_Anfordern"
        Me.BTN_Anfordern.Size = New System.Drawing.Size(61, 24)
        Me.BTN_Anfordern.TabIndex = 0
        Me.BTN_Anfordern.Text = "anfordern"
        '
        'Optionen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(502, 443)
        Me.Controls.Add(Me.RadGroupBox2)
        Me.Controls.Add(Me.RadGroupBox1)
        Me.Controls.Add(Me.RadLabel5)
        Me.Controls.Add(Me.RadLabel4)
        Me.Controls.Add(Me.RadLabel3)
        Me.Controls.Add(Me.RadLabel2)
        Me.Controls.Add(Me.SPE_Back)
        Me.Controls.Add(Me.SPE_Forward)
        Me.Controls.Add(Me.RadLabel1)
        Me.Controls.Add(Me.TRB_Lautstärke)
        Me.Controls.Add(Me.RadPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Optionen"
        Me.RootElement.ApplyShapeToControl = True
        Me.Text = "Optionen"
        CType(Me.RadPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.RadPanel1.ResumeLayout(False)
        CType(Me.BTN_Übernehmen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BTN_Abbrechen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TRB_Lautstärke, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SPE_Forward, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SPE_Back, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.RadGroupBox1.ResumeLayout(False)
        Me.RadGroupBox1.PerformLayout()
        CType(Me.RadLabel8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DDL_Button4_Up, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DDL_Button3_Up, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DDL_Button2_Up, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DDL_Button1_Up, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LAB_Button4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LAB_Button3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LAB_Button2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LAB_Button1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DDL_Button4_Down, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DDL_Button3_Down, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DDL_Button2_Down, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DDL_Button1_Down, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DDL_Gerät, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadGroupBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.RadGroupBox2.ResumeLayout(False)
        Me.RadGroupBox2.PerformLayout()
        CType(Me.LAB_LizenzVersion, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LAB_Version, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LAB_Lizensnummer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TXB_LizenzValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BTN_Anfordern, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents RadPanel1 As Telerik.WinControls.UI.RadPanel
    Friend WithEvents BTN_Übernehmen As Telerik.WinControls.UI.RadButton
    Friend WithEvents BTN_Abbrechen As Telerik.WinControls.UI.RadButton
    Friend WithEvents TRB_Lautstärke As Telerik.WinControls.UI.RadTrackBar
    Friend WithEvents RadLabel1 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents SPE_Forward As Telerik.WinControls.UI.RadSpinEditor
    Friend WithEvents SPE_Back As Telerik.WinControls.UI.RadSpinEditor
    Friend WithEvents RadLabel2 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadLabel3 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadLabel4 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadLabel5 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadGroupBox1 As Telerik.WinControls.UI.RadGroupBox
    Friend WithEvents LAB_Button4 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents LAB_Button3 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents LAB_Button2 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadLabel6 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents DDL_Button4_Down As Telerik.WinControls.UI.RadDropDownList
    Friend WithEvents DDL_Button3_Down As Telerik.WinControls.UI.RadDropDownList
    Friend WithEvents DDL_Button2_Down As Telerik.WinControls.UI.RadDropDownList
    Friend WithEvents DDL_Button1_Down As Telerik.WinControls.UI.RadDropDownList
    Friend WithEvents DDL_Gerät As Telerik.WinControls.UI.RadDropDownList
    Friend WithEvents RadLabel8 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadLabel7 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents DDL_Button4_Up As Telerik.WinControls.UI.RadDropDownList
    Friend WithEvents DDL_Button3_Up As Telerik.WinControls.UI.RadDropDownList
    Friend WithEvents DDL_Button2_Up As Telerik.WinControls.UI.RadDropDownList
    Friend WithEvents DDL_Button1_Up As Telerik.WinControls.UI.RadDropDownList
    Friend WithEvents LAB_Button1 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadGroupBox2 As Telerik.WinControls.UI.RadGroupBox
    Friend WithEvents LAB_LizenzVersion As Telerik.WinControls.UI.RadLabel
    Friend WithEvents LAB_Version As Telerik.WinControls.UI.RadLabel
    Friend WithEvents LAB_Lizensnummer As Telerik.WinControls.UI.RadLabel
    Friend WithEvents TXB_LizenzValue As Telerik.WinControls.UI.RadButtonTextBox
    Friend WithEvents BTN_Licence_Check As Telerik.WinControls.UI.RadButtonElement
    Friend WithEvents BTN_Anfordern As Telerik.WinControls.UI.RadButton
End Class
