Partial Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub Buttons_Wheat()
        If Not loop_gestartet Then
            btnAuslösen.BackColor = Color.Wheat
            btnFotosetup.BackColor = Color.Wheat
            btnBlitz.BackColor = Color.Wheat
            btnFotosUndAuslösen.BackColor = Color.Wheat
            btnFotosUndAuslösen.Enabled = False
            btnAuslösen.Enabled = False
            btnFotosetup.Enabled = False
            btnBlitz.Enabled = False
        Else
            btnAuslösen.BackColor = Color.YellowGreen
            btnFotosetup.BackColor = Color.YellowGreen
            btnBlitz.BackColor = Color.YellowGreen
            btnFotosUndAuslösen.BackColor = Color.YellowGreen
            btnFotosUndAuslösen.Enabled = False
            btnFotosetup.Enabled = False
            btnBlitz.Enabled = False
            Fotosetup_Taster = False
        End If
    End Sub
    Private Sub Buttons_Grey()
        cT_Bereit = True
        btnAuslösen.Enabled = True
        btnFotosUndAuslösen.Enabled = True
        btnFotosetup.Enabled = True
        btnBlitz.Enabled = True
        btnAuslösen.BackColor = Farbe_Buttons
        btnFotosUndAuslösen.BackColor = Farbe_Buttons
        btnFotosetup.BackColor = Farbe_Buttons
        btnBlitz.BackColor = Farbe_Buttons
        If Fotosetup_Taster = True Then btnFotosetup.BackColor = Color.ForestGreen
    End Sub


    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.MenuStrip = New System.Windows.Forms.MenuStrip()
        Me.DateiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NeuesSetupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetupÖffnenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SpeichernToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SpeichernAlslToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BeendenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BearbeitenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OptionenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FullHDToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.COMPortToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NachtmodusToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SyncToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HSyncToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ASyncToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DatenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.BlablaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TimerLoop = New System.Windows.Forms.Timer(Me.components)
        Me.TimerVentleer0 = New System.Windows.Forms.Timer(Me.components)
        Me.TimerConnect = New System.Windows.Forms.Timer(Me.components)
        Me.COMPort = New System.IO.Ports.SerialPort(Me.components)
        Me.TimerVentleer1 = New System.Windows.Forms.Timer(Me.components)
        Me.TimerVentleer2 = New System.Windows.Forms.Timer(Me.components)
        Me.TimerVentleer3 = New System.Windows.Forms.Timer(Me.components)
        Me.TimerVentleer4 = New System.Windows.Forms.Timer(Me.components)
        Me.TimerVentleer5 = New System.Windows.Forms.Timer(Me.components)
        Me.TimerVentleer6 = New System.Windows.Forms.Timer(Me.components)
        Me.TimerVentleer7 = New System.Windows.Forms.Timer(Me.components)
        Me.TimerVentleer8 = New System.Windows.Forms.Timer(Me.components)
        Me.TimerVentleer9 = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip
        '
        Me.MenuStrip.BackColor = System.Drawing.SystemColors.ControlLight
        Me.MenuStrip.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Visible
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DateiToolStripMenuItem, Me.BearbeitenToolStripMenuItem, Me.SyncToolStripMenuItem})
        Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Size = New System.Drawing.Size(980, 29)
        Me.MenuStrip.TabIndex = 1
        Me.MenuStrip.Text = "MenuStrip"
        '
        'DateiToolStripMenuItem
        '
        Me.DateiToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NeuesSetupToolStripMenuItem, Me.SetupÖffnenToolStripMenuItem, Me.SpeichernToolStripMenuItem, Me.SpeichernAlslToolStripMenuItem, Me.BeendenToolStripMenuItem})
        Me.DateiToolStripMenuItem.Name = "DateiToolStripMenuItem"
        Me.DateiToolStripMenuItem.Size = New System.Drawing.Size(58, 25)
        Me.DateiToolStripMenuItem.Text = "Datei"
        '
        'NeuesSetupToolStripMenuItem
        '
        Me.NeuesSetupToolStripMenuItem.Name = "NeuesSetupToolStripMenuItem"
        Me.NeuesSetupToolStripMenuItem.Size = New System.Drawing.Size(181, 26)
        Me.NeuesSetupToolStripMenuItem.Text = "Neues Setup"
        '
        'SetupÖffnenToolStripMenuItem
        '
        Me.SetupÖffnenToolStripMenuItem.Name = "SetupÖffnenToolStripMenuItem"
        Me.SetupÖffnenToolStripMenuItem.Size = New System.Drawing.Size(181, 26)
        Me.SetupÖffnenToolStripMenuItem.Text = "Setup öffnen"
        '
        'SpeichernToolStripMenuItem
        '
        Me.SpeichernToolStripMenuItem.Name = "SpeichernToolStripMenuItem"
        Me.SpeichernToolStripMenuItem.Size = New System.Drawing.Size(181, 26)
        Me.SpeichernToolStripMenuItem.Text = "Speichern"
        '
        'SpeichernAlslToolStripMenuItem
        '
        Me.SpeichernAlslToolStripMenuItem.Name = "SpeichernAlslToolStripMenuItem"
        Me.SpeichernAlslToolStripMenuItem.Size = New System.Drawing.Size(181, 26)
        Me.SpeichernAlslToolStripMenuItem.Text = "Speichern als..."
        '
        'BeendenToolStripMenuItem
        '
        Me.BeendenToolStripMenuItem.Name = "BeendenToolStripMenuItem"
        Me.BeendenToolStripMenuItem.Size = New System.Drawing.Size(181, 26)
        Me.BeendenToolStripMenuItem.Text = "Beenden"
        '
        'BearbeitenToolStripMenuItem
        '
        Me.BearbeitenToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OptionenToolStripMenuItem, Me.FullHDToolStripMenuItem, Me.COMPortToolStripMenuItem, Me.NachtmodusToolStripMenuItem})
        Me.BearbeitenToolStripMenuItem.Name = "BearbeitenToolStripMenuItem"
        Me.BearbeitenToolStripMenuItem.Size = New System.Drawing.Size(96, 25)
        Me.BearbeitenToolStripMenuItem.Text = "Bearbeiten"
        '
        'OptionenToolStripMenuItem
        '
        Me.OptionenToolStripMenuItem.Name = "OptionenToolStripMenuItem"
        Me.OptionenToolStripMenuItem.Size = New System.Drawing.Size(169, 26)
        Me.OptionenToolStripMenuItem.Text = "Optionen"
        '
        'FullHDToolStripMenuItem
        '
        Me.FullHDToolStripMenuItem.CheckOnClick = True
        Me.FullHDToolStripMenuItem.Name = "FullHDToolStripMenuItem"
        Me.FullHDToolStripMenuItem.Size = New System.Drawing.Size(169, 26)
        Me.FullHDToolStripMenuItem.Text = "FullHD"
        '
        'COMPortToolStripMenuItem
        '
        Me.COMPortToolStripMenuItem.Name = "COMPortToolStripMenuItem"
        Me.COMPortToolStripMenuItem.Size = New System.Drawing.Size(169, 26)
        Me.COMPortToolStripMenuItem.Text = "COM-Port"
        '
        'NachtmodusToolStripMenuItem
        '
        Me.NachtmodusToolStripMenuItem.CheckOnClick = True
        Me.NachtmodusToolStripMenuItem.Name = "NachtmodusToolStripMenuItem"
        Me.NachtmodusToolStripMenuItem.Size = New System.Drawing.Size(169, 26)
        Me.NachtmodusToolStripMenuItem.Text = "Nachtmodus"
        '
        'SyncToolStripMenuItem
        '
        Me.SyncToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HSyncToolStripMenuItem, Me.ASyncToolStripMenuItem, Me.DatenToolStripMenuItem})
        Me.SyncToolStripMenuItem.Name = "SyncToolStripMenuItem"
        Me.SyncToolStripMenuItem.Size = New System.Drawing.Size(55, 25)
        Me.SyncToolStripMenuItem.Text = "Sync"
        '
        'HSyncToolStripMenuItem
        '
        Me.HSyncToolStripMenuItem.CheckOnClick = True
        Me.HSyncToolStripMenuItem.Name = "HSyncToolStripMenuItem"
        Me.HSyncToolStripMenuItem.Size = New System.Drawing.Size(180, 26)
        Me.HSyncToolStripMenuItem.Text = "Blitz Sync"
        '
        'ASyncToolStripMenuItem
        '
        Me.ASyncToolStripMenuItem.CheckOnClick = True
        Me.ASyncToolStripMenuItem.Name = "ASyncToolStripMenuItem"
        Me.ASyncToolStripMenuItem.Size = New System.Drawing.Size(180, 26)
        Me.ASyncToolStripMenuItem.Text = "Bulb Sync"
        '
        'DatenToolStripMenuItem
        '
        Me.DatenToolStripMenuItem.Name = "DatenToolStripMenuItem"
        Me.DatenToolStripMenuItem.Size = New System.Drawing.Size(180, 26)
        Me.DatenToolStripMenuItem.Text = "Daten"
        Me.DatenToolStripMenuItem.Visible = False
        '
        'ColorDialog1
        '
        Me.ColorDialog1.AnyColor = True
        Me.ColorDialog1.FullOpen = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'BlablaToolStripMenuItem
        '
        Me.BlablaToolStripMenuItem.Name = "BlablaToolStripMenuItem"
        Me.BlablaToolStripMenuItem.Size = New System.Drawing.Size(64, 25)
        Me.BlablaToolStripMenuItem.Text = "blabla"
        '
        'TimerLoop
        '
        Me.TimerLoop.Interval = 1
        '
        'TimerVentleer0
        '
        Me.TimerVentleer0.Interval = 60000
        '
        'COMPort
        '
        Me.COMPort.PortName = "Port"
        '
        'TimerVentleer1
        '
        Me.TimerVentleer1.Interval = 60000
        '
        'TimerVentleer2
        '
        Me.TimerVentleer2.Interval = 60000
        '
        'TimerVentleer3
        '
        Me.TimerVentleer3.Interval = 60000
        '
        'TimerVentleer4
        '
        Me.TimerVentleer4.Interval = 60000
        '
        'TimerVentleer5
        '
        Me.TimerVentleer5.Interval = 60000
        '
        'TimerVentleer6
        '
        Me.TimerVentleer6.Interval = 60000
        '
        'TimerVentleer7
        '
        Me.TimerVentleer7.Interval = 60000
        '
        'TimerVentleer8
        '
        Me.TimerVentleer8.Interval = 60000
        '
        'TimerVentleer9
        '
        Me.TimerVentleer9.Interval = 60000
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(980, 460)
        Me.Controls.Add(Me.MenuStrip)
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form1"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "TricklerGUI"
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents MenuStrip As MenuStrip
    Friend WithEvents DateiToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents NeuesSetupToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SetupÖffnenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SpeichernToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SpeichernAlslToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents BeendenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents BearbeitenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FullHDToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ColorDialog1 As ColorDialog
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents SaveFileDialog1 As SaveFileDialog
    Friend WithEvents SyncToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents HSyncToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ASyncToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents BlablaToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OptionenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TimerLoop As Timer
    Friend WithEvents TimerVentleer0 As Timer
    Friend WithEvents COMPortToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DatenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TimerConnect As Timer
    Friend WithEvents COMPort As IO.Ports.SerialPort
    Friend WithEvents TimerVentleer1 As Timer
    Friend WithEvents TimerVentleer2 As Timer
    Friend WithEvents TimerVentleer3 As Timer
    Friend WithEvents TimerVentleer4 As Timer
    Friend WithEvents TimerVentleer5 As Timer
End Class
