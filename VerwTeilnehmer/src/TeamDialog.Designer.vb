Partial Public Class TeamDialog
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang der Basisklasse, um Komponenten zu bereinigen.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Teams As System.Windows.Forms.DataGrid
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TeamAusw As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Kurzform As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Tourjahr As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents UCI As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Trikot1 As System.Windows.Forms.ListBox
    Friend WithEvents btnDel As System.Windows.Forms.Button
    Friend WithEvents btnKop As System.Windows.Forms.Button
    Friend WithEvents TeamName As System.Windows.Forms.TextBox
    Friend WithEvents btnArb As System.Windows.Forms.Button
    Friend WithEvents Trikot4 As System.Windows.Forms.ListBox
    Friend WithEvents Trikot3 As System.Windows.Forms.ListBox
    Friend WithEvents Trikot2 As System.Windows.Forms.ListBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Hose2 As System.Windows.Forms.ListBox
    Friend WithEvents Hose1 As System.Windows.Forms.ListBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents StNrVon As System.Windows.Forms.TextBox
    Friend WithEvents StNrBis As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Sponsor1 As System.Windows.Forms.TextBox
    Friend WithEvents Sponsor2 As System.Windows.Forms.TextBox
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents btnUpd As System.Windows.Forms.Button
    Friend WithEvents btnESC As System.Windows.Forms.Button
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents Herkunft As System.Windows.Forms.ListBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TrikotBild As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label

    'HINWEIS: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TeamDialog))
        Me.Teams = New System.Windows.Forms.DataGrid
        Me.TeamAusw = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.TeamName = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Kurzform = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Tourjahr = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.UCI = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.StNrVon = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Trikot1 = New System.Windows.Forms.ListBox
        Me.btnDel = New System.Windows.Forms.Button
        Me.btnKop = New System.Windows.Forms.Button
        Me.btnArb = New System.Windows.Forms.Button
        Me.Trikot4 = New System.Windows.Forms.ListBox
        Me.Trikot3 = New System.Windows.Forms.ListBox
        Me.Trikot2 = New System.Windows.Forms.ListBox
        Me.StNrBis = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Hose2 = New System.Windows.Forms.ListBox
        Me.Hose1 = New System.Windows.Forms.ListBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Sponsor1 = New System.Windows.Forms.TextBox
        Me.Sponsor2 = New System.Windows.Forms.TextBox
        Me.btnNew = New System.Windows.Forms.Button
        Me.btnUpd = New System.Windows.Forms.Button
        Me.btnESC = New System.Windows.Forms.Button
        Me.btnHelp = New System.Windows.Forms.Button
        Me.Herkunft = New System.Windows.Forms.ListBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.TrikotBild = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        CType(Me.Teams, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Teams
        '
        Me.Teams.BackColor = System.Drawing.Color.LightYellow
        Me.Teams.BackgroundColor = System.Drawing.Color.LightYellow
        Me.Teams.CaptionVisible = False
        Me.Teams.DataMember = ""
        Me.Teams.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.Teams.Location = New System.Drawing.Point(72, 48)
        Me.Teams.Name = "Teams"
        Me.Teams.ReadOnly = True
        Me.Teams.RowHeadersVisible = False
        Me.Teams.RowHeaderWidth = 0
        Me.Teams.Size = New System.Drawing.Size(224, 360)
        Me.Teams.TabIndex = 69
        Me.Teams.TabStop = False
        '
        'TeamAusw
        '
        Me.TeamAusw.BackColor = System.Drawing.SystemColors.Window
        Me.TeamAusw.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TeamAusw.HideSelection = False
        Me.TeamAusw.Location = New System.Drawing.Point(72, 16)
        Me.TeamAusw.MaxLength = 30
        Me.TeamAusw.Name = "TeamAusw"
        Me.TeamAusw.Size = New System.Drawing.Size(40, 22)
        Me.TeamAusw.TabIndex = 68
        Me.TeamAusw.TabStop = False
        Me.TeamAusw.WordWrap = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 16)
        Me.Label1.TabIndex = 71
        Me.Label1.Text = "Auswahl: "
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(24, 48)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(48, 16)
        Me.Label4.TabIndex = 70
        Me.Label4.Text = "Teams: "
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'TeamName
        '
        Me.TeamName.BackColor = System.Drawing.SystemColors.Window
        Me.TeamName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TeamName.HideSelection = False
        Me.TeamName.Location = New System.Drawing.Point(480, 16)
        Me.TeamName.MaxLength = 50
        Me.TeamName.Name = "TeamName"
        Me.TeamName.Size = New System.Drawing.Size(208, 22)
        Me.TeamName.TabIndex = 1
        Me.TeamName.WordWrap = False
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(432, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 16)
        Me.Label2.TabIndex = 73
        Me.Label2.Text = "Name: "
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(720, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(48, 16)
        Me.Label5.TabIndex = 77
        Me.Label5.Text = "Kürzel: "
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Kurzform
        '
        Me.Kurzform.BackColor = System.Drawing.SystemColors.Window
        Me.Kurzform.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Kurzform.HideSelection = False
        Me.Kurzform.Location = New System.Drawing.Point(768, 16)
        Me.Kurzform.MaxLength = 3
        Me.Kurzform.Name = "Kurzform"
        Me.Kurzform.Size = New System.Drawing.Size(40, 22)
        Me.Kurzform.TabIndex = 2
        Me.Kurzform.WordWrap = False
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(416, 48)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(64, 16)
        Me.Label7.TabIndex = 81
        Me.Label7.Text = "Tourjahr: "
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Tourjahr
        '
        Me.Tourjahr.BackColor = System.Drawing.SystemColors.Window
        Me.Tourjahr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Tourjahr.HideSelection = False
        Me.Tourjahr.Location = New System.Drawing.Point(480, 48)
        Me.Tourjahr.MaxLength = 4
        Me.Tourjahr.Name = "Tourjahr"
        Me.Tourjahr.Size = New System.Drawing.Size(40, 22)
        Me.Tourjahr.TabIndex = 3
        Me.Tourjahr.WordWrap = False
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(400, 272)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 16)
        Me.Label3.TabIndex = 83
        Me.Label3.Text = "UCI-Klasse: "
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'UCI
        '
        Me.UCI.BackColor = System.Drawing.SystemColors.Window
        Me.UCI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.UCI.HideSelection = False
        Me.UCI.Location = New System.Drawing.Point(480, 272)
        Me.UCI.MaxLength = 3
        Me.UCI.Name = "UCI"
        Me.UCI.Size = New System.Drawing.Size(40, 22)
        Me.UCI.TabIndex = 6
        Me.UCI.WordWrap = False
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(664, 48)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(104, 16)
        Me.Label6.TabIndex = 85
        Me.Label6.Text = "Start-Nummern "
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'StNrVon
        '
        Me.StNrVon.BackColor = System.Drawing.SystemColors.Window
        Me.StNrVon.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.StNrVon.HideSelection = False
        Me.StNrVon.Location = New System.Drawing.Point(780, 48)
        Me.StNrVon.MaxLength = 3
        Me.StNrVon.Name = "StNrVon"
        Me.StNrVon.Size = New System.Drawing.Size(28, 22)
        Me.StNrVon.TabIndex = 4
        Me.StNrVon.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.StNrVon.WordWrap = False
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(736, 272)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(48, 16)
        Me.Label8.TabIndex = 87
        Me.Label8.Text = "Nation: "
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(480, 104)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(112, 16)
        Me.Label9.TabIndex = 89
        Me.Label9.Text = "Farben Trikot: "
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Trikot1
        '
        Me.Trikot1.BackColor = System.Drawing.SystemColors.Info
        Me.Trikot1.Location = New System.Drawing.Point(480, 120)
        Me.Trikot1.Name = "Trikot1"
        Me.Trikot1.Size = New System.Drawing.Size(64, 134)
        Me.Trikot1.TabIndex = 90
        Me.Trikot1.TabStop = False
        '
        'btnDel
        '
        Me.btnDel.Enabled = False
        Me.btnDel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnDel.Location = New System.Drawing.Point(136, 424)
        Me.btnDel.Name = "btnDel"
        Me.btnDel.Size = New System.Drawing.Size(96, 23)
        Me.btnDel.TabIndex = 112
        Me.btnDel.TabStop = False
        Me.btnDel.Text = "Löschen"
        '
        'btnKop
        '
        Me.btnKop.Enabled = False
        Me.btnKop.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnKop.Location = New System.Drawing.Point(312, 232)
        Me.btnKop.Name = "btnKop"
        Me.btnKop.Size = New System.Drawing.Size(96, 23)
        Me.btnKop.TabIndex = 110
        Me.btnKop.TabStop = False
        Me.btnKop.Text = "Kopieren    ->"
        '
        'btnArb
        '
        Me.btnArb.Enabled = False
        Me.btnArb.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnArb.Location = New System.Drawing.Point(312, 192)
        Me.btnArb.Name = "btnArb"
        Me.btnArb.Size = New System.Drawing.Size(96, 23)
        Me.btnArb.TabIndex = 111
        Me.btnArb.TabStop = False
        Me.btnArb.Text = "Bearbeiten ->"
        '
        'Trikot4
        '
        Me.Trikot4.BackColor = System.Drawing.SystemColors.Info
        Me.Trikot4.Location = New System.Drawing.Point(672, 120)
        Me.Trikot4.Name = "Trikot4"
        Me.Trikot4.Size = New System.Drawing.Size(64, 134)
        Me.Trikot4.TabIndex = 113
        Me.Trikot4.TabStop = False
        '
        'Trikot3
        '
        Me.Trikot3.BackColor = System.Drawing.SystemColors.Info
        Me.Trikot3.Location = New System.Drawing.Point(608, 120)
        Me.Trikot3.Name = "Trikot3"
        Me.Trikot3.Size = New System.Drawing.Size(64, 134)
        Me.Trikot3.TabIndex = 114
        Me.Trikot3.TabStop = False
        '
        'Trikot2
        '
        Me.Trikot2.BackColor = System.Drawing.SystemColors.Info
        Me.Trikot2.Location = New System.Drawing.Point(544, 120)
        Me.Trikot2.Name = "Trikot2"
        Me.Trikot2.Size = New System.Drawing.Size(64, 134)
        Me.Trikot2.TabIndex = 115
        Me.Trikot2.TabStop = False
        '
        'StNrBis
        '
        Me.StNrBis.BackColor = System.Drawing.Color.WhiteSmoke
        Me.StNrBis.Enabled = False
        Me.StNrBis.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.StNrBis.HideSelection = False
        Me.StNrBis.Location = New System.Drawing.Point(836, 48)
        Me.StNrBis.MaxLength = 3
        Me.StNrBis.Name = "StNrBis"
        Me.StNrBis.Size = New System.Drawing.Size(28, 22)
        Me.StNrBis.TabIndex = 116
        Me.StNrBis.TabStop = False
        Me.StNrBis.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.StNrBis.WordWrap = False
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(808, 48)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(24, 16)
        Me.Label10.TabIndex = 117
        Me.Label10.Text = "bis"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Hose2
        '
        Me.Hose2.BackColor = System.Drawing.SystemColors.Info
        Me.Hose2.Location = New System.Drawing.Point(800, 120)
        Me.Hose2.Name = "Hose2"
        Me.Hose2.Size = New System.Drawing.Size(64, 134)
        Me.Hose2.TabIndex = 120
        Me.Hose2.TabStop = False
        '
        'Hose1
        '
        Me.Hose1.BackColor = System.Drawing.SystemColors.Info
        Me.Hose1.Location = New System.Drawing.Point(736, 120)
        Me.Hose1.Name = "Hose1"
        Me.Hose1.Size = New System.Drawing.Size(64, 134)
        Me.Hose1.TabIndex = 119
        Me.Hose1.TabStop = False
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(736, 104)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(88, 16)
        Me.Label11.TabIndex = 118
        Me.Label11.Text = "Farben Hose: "
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(408, 304)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(72, 16)
        Me.Label12.TabIndex = 122
        Me.Label12.Text = "Sponsoren: "
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Sponsor1
        '
        Me.Sponsor1.BackColor = System.Drawing.SystemColors.Window
        Me.Sponsor1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Sponsor1.HideSelection = False
        Me.Sponsor1.Location = New System.Drawing.Point(480, 304)
        Me.Sponsor1.MaxLength = 60
        Me.Sponsor1.Name = "Sponsor1"
        Me.Sponsor1.Size = New System.Drawing.Size(256, 22)
        Me.Sponsor1.TabIndex = 7
        Me.Sponsor1.WordWrap = False
        '
        'Sponsor2
        '
        Me.Sponsor2.BackColor = System.Drawing.SystemColors.Window
        Me.Sponsor2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Sponsor2.HideSelection = False
        Me.Sponsor2.Location = New System.Drawing.Point(480, 328)
        Me.Sponsor2.MaxLength = 60
        Me.Sponsor2.Name = "Sponsor2"
        Me.Sponsor2.Size = New System.Drawing.Size(256, 22)
        Me.Sponsor2.TabIndex = 8
        Me.Sponsor2.WordWrap = False
        '
        'btnNew
        '
        Me.btnNew.Enabled = False
        Me.btnNew.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnNew.Location = New System.Drawing.Point(552, 424)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(80, 23)
        Me.btnNew.TabIndex = 9
        Me.btnNew.Text = "Anlegen"
        '
        'btnUpd
        '
        Me.btnUpd.Enabled = False
        Me.btnUpd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnUpd.Location = New System.Drawing.Point(656, 424)
        Me.btnUpd.Name = "btnUpd"
        Me.btnUpd.Size = New System.Drawing.Size(80, 23)
        Me.btnUpd.TabIndex = 10
        Me.btnUpd.Text = "Ändern"
        '
        'btnESC
        '
        Me.btnESC.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnESC.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnESC.Location = New System.Drawing.Point(296, 424)
        Me.btnESC.Name = "btnESC"
        Me.btnESC.Size = New System.Drawing.Size(80, 23)
        Me.btnESC.TabIndex = 127
        Me.btnESC.TabStop = False
        Me.btnESC.Text = "Ende"
        '
        'btnHelp
        '
        Me.btnHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnHelp.Location = New System.Drawing.Point(400, 424)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(80, 23)
        Me.btnHelp.TabIndex = 126
        Me.btnHelp.TabStop = False
        Me.btnHelp.Text = "Hilfe"
        '
        'Herkunft
        '
        Me.Herkunft.BackColor = System.Drawing.SystemColors.Info
        Me.Herkunft.Location = New System.Drawing.Point(784, 272)
        Me.Herkunft.Name = "Herkunft"
        Me.Herkunft.Size = New System.Drawing.Size(80, 134)
        Me.Herkunft.TabIndex = 128
        Me.Herkunft.TabStop = False
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(368, 80)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(112, 16)
        Me.Label13.TabIndex = 129
        Me.Label13.Text = "Dateiname Trikot: "
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'TrikotBild
        '
        Me.TrikotBild.BackColor = System.Drawing.SystemColors.Window
        Me.TrikotBild.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TrikotBild.HideSelection = False
        Me.TrikotBild.Location = New System.Drawing.Point(480, 80)
        Me.TrikotBild.MaxLength = 30
        Me.TrikotBild.Name = "TrikotBild"
        Me.TrikotBild.Size = New System.Drawing.Size(128, 22)
        Me.TrikotBild.TabIndex = 5
        Me.TrikotBild.WordWrap = False
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(608, 80)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(48, 16)
        Me.Label14.TabIndex = 73
        Me.Label14.Text = ".JPG"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(424, 104)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(48, 16)
        Me.Label15.TabIndex = 73
        Me.Label15.Text = "oder"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'TeamDialog
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(880, 462)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Herkunft)
        Me.Controls.Add(Me.btnESC)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnNew)
        Me.Controls.Add(Me.btnUpd)
        Me.Controls.Add(Me.Sponsor2)
        Me.Controls.Add(Me.Sponsor1)
        Me.Controls.Add(Me.StNrBis)
        Me.Controls.Add(Me.StNrVon)
        Me.Controls.Add(Me.UCI)
        Me.Controls.Add(Me.Tourjahr)
        Me.Controls.Add(Me.Kurzform)
        Me.Controls.Add(Me.TeamName)
        Me.Controls.Add(Me.TeamAusw)
        Me.Controls.Add(Me.TrikotBild)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Hose2)
        Me.Controls.Add(Me.Hose1)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Trikot2)
        Me.Controls.Add(Me.Trikot3)
        Me.Controls.Add(Me.Trikot4)
        Me.Controls.Add(Me.btnDel)
        Me.Controls.Add(Me.btnKop)
        Me.Controls.Add(Me.btnArb)
        Me.Controls.Add(Me.Trikot1)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Teams)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label15)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "TeamDialog"
        Me.Text = "TeamDialog"
        CType(Me.Teams, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
