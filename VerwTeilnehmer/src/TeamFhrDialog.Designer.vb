Partial Class TeamFhrDialog
   Inherits System.Windows.Forms.Form

   'Das Formular überschreibt den Löschvorgang der Basisklasse, 
   'um die Komponentenliste zu bereinigen.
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

   'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
   'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
   'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
   Friend WithEvents Teams As System.Windows.Forms.DataGrid
   Friend WithEvents Label4 As System.Windows.Forms.Label
   Friend WithEvents Label2 As System.Windows.Forms.Label
   Friend WithEvents Label3 As System.Windows.Forms.Label
   Friend WithEvents Label5 As System.Windows.Forms.Label
   Friend WithEvents FahrerZu As System.Windows.Forms.DataGrid
   Friend WithEvents FahrerAlle As System.Windows.Forms.DataGrid
   Friend WithEvents FahrerBisher As System.Windows.Forms.DataGrid
   Friend WithEvents btnVorl As System.Windows.Forms.Button
   Friend WithEvents btnBearb As System.Windows.Forms.Button
   Friend WithEvents TourjahrB As System.Windows.Forms.TextBox
   Friend WithEvents TeamNameB As System.Windows.Forms.TextBox
   Friend WithEvents Label6 As System.Windows.Forms.Label
   Friend WithEvents TourjahrV As System.Windows.Forms.TextBox
   Friend WithEvents TeamNameV As System.Windows.Forms.TextBox
   Friend WithEvents btnDel As System.Windows.Forms.Button
   Friend WithEvents Label7 As System.Windows.Forms.Label
   Friend WithEvents Label8 As System.Windows.Forms.Label
   Friend WithEvents Größe As System.Windows.Forms.TextBox
   Friend WithEvents Label9 As System.Windows.Forms.Label
   Friend WithEvents Gewicht As System.Windows.Forms.TextBox
   Friend WithEvents Label10 As System.Windows.Forms.Label
   Friend WithEvents Debut As System.Windows.Forms.TextBox
   Friend WithEvents JJJJ As System.Windows.Forms.TextBox
   Friend WithEvents Label12 As System.Windows.Forms.Label
   Friend WithEvents btnZuordVj As System.Windows.Forms.Button
   Friend WithEvents btnZuordAll As System.Windows.Forms.Button
   Friend WithEvents btnHelp As System.Windows.Forms.Button
   Friend WithEvents btnOK As System.Windows.Forms.Button
   Friend WithEvents btnTmVll As System.Windows.Forms.Button
   Friend WithEvents btnNumm As System.Windows.Forms.Button
   Friend WithEvents btnFhrDn As System.Windows.Forms.Button
   Friend WithEvents btnFhrUp As System.Windows.Forms.Button
   Friend WithEvents Label1 As System.Windows.Forms.Label
   Friend WithEvents btnFhrNeu As System.Windows.Forms.Button

   <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
      Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(TeamFhrDialog))
      Me.Teams = New System.Windows.Forms.DataGrid
      Me.Label4 = New System.Windows.Forms.Label
      Me.FahrerZu = New System.Windows.Forms.DataGrid
      Me.Label2 = New System.Windows.Forms.Label
      Me.Label3 = New System.Windows.Forms.Label
      Me.FahrerAlle = New System.Windows.Forms.DataGrid
      Me.Label5 = New System.Windows.Forms.Label
      Me.FahrerBisher = New System.Windows.Forms.DataGrid
      Me.btnBearb = New System.Windows.Forms.Button
      Me.btnVorl = New System.Windows.Forms.Button
      Me.btnZuordVj = New System.Windows.Forms.Button
      Me.TourjahrB = New System.Windows.Forms.TextBox
      Me.TeamNameB = New System.Windows.Forms.TextBox
      Me.Label6 = New System.Windows.Forms.Label
      Me.TourjahrV = New System.Windows.Forms.TextBox
      Me.TeamNameV = New System.Windows.Forms.TextBox
      Me.btnDel = New System.Windows.Forms.Button
      Me.btnZuordAll = New System.Windows.Forms.Button
      Me.Label7 = New System.Windows.Forms.Label
      Me.Debut = New System.Windows.Forms.TextBox
      Me.Label8 = New System.Windows.Forms.Label
      Me.Größe = New System.Windows.Forms.TextBox
      Me.Label9 = New System.Windows.Forms.Label
      Me.Gewicht = New System.Windows.Forms.TextBox
      Me.JJJJ = New System.Windows.Forms.TextBox
      Me.Label10 = New System.Windows.Forms.Label
      Me.Label12 = New System.Windows.Forms.Label
      Me.btnHelp = New System.Windows.Forms.Button
      Me.btnOK = New System.Windows.Forms.Button
      Me.btnTmVll = New System.Windows.Forms.Button
      Me.btnNumm = New System.Windows.Forms.Button
      Me.btnFhrDn = New System.Windows.Forms.Button
      Me.btnFhrUp = New System.Windows.Forms.Button
      Me.Label1 = New System.Windows.Forms.Label
      Me.btnFhrNeu = New System.Windows.Forms.Button
      CType(Me.Teams, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.FahrerZu, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.FahrerAlle, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.FahrerBisher, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.SuspendLayout()
      '
      'Teams
      '
      Me.Teams.BackColor = System.Drawing.Color.LightYellow
      Me.Teams.BackgroundColor = System.Drawing.Color.LightYellow
      Me.Teams.CaptionVisible = False
      Me.Teams.DataMember = ""
      Me.Teams.HeaderForeColor = System.Drawing.SystemColors.ControlText
      Me.Teams.Location = New System.Drawing.Point(16, 32)
      Me.Teams.Name = "Teams"
      Me.Teams.ReadOnly = True
      Me.Teams.RowHeadersVisible = False
      Me.Teams.RowHeaderWidth = 0
      Me.Teams.Size = New System.Drawing.Size(248, 224)
      Me.Teams.TabIndex = 73
      Me.Teams.TabStop = False
      '
      'Label4
      '
      Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Label4.Location = New System.Drawing.Point(16, 16)
      Me.Label4.Name = "Label4"
      Me.Label4.Size = New System.Drawing.Size(48, 16)
      Me.Label4.TabIndex = 74
      Me.Label4.Text = "Teams: "
      Me.Label4.TextAlign = System.Drawing.ContentAlignment.BottomLeft
      '
      'FahrerZu
      '
      Me.FahrerZu.BackColor = System.Drawing.Color.LightYellow
      Me.FahrerZu.BackgroundColor = System.Drawing.Color.LightYellow
      Me.FahrerZu.CaptionVisible = False
      Me.FahrerZu.DataMember = ""
      Me.FahrerZu.HeaderForeColor = System.Drawing.SystemColors.ControlText
      Me.FahrerZu.Location = New System.Drawing.Point(16, 368)
      Me.FahrerZu.Name = "FahrerZu"
      Me.FahrerZu.ReadOnly = True
      Me.FahrerZu.RowHeadersVisible = False
      Me.FahrerZu.RowHeaderWidth = 0
      Me.FahrerZu.Size = New System.Drawing.Size(248, 176)
      Me.FahrerZu.TabIndex = 76
      Me.FahrerZu.TabStop = False
      '
      'Label2
      '
      Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Label2.Location = New System.Drawing.Point(16, 352)
      Me.Label2.Name = "Label2"
      Me.Label2.Size = New System.Drawing.Size(128, 16)
      Me.Label2.TabIndex = 77
      Me.Label2.Text = "zugeordnete Fahrer"
      Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomLeft
      '
      'Label3
      '
      Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Label3.Location = New System.Drawing.Point(552, 16)
      Me.Label3.Name = "Label3"
      Me.Label3.Size = New System.Drawing.Size(128, 16)
      Me.Label3.TabIndex = 79
      Me.Label3.Text = "alle Fahrer"
      Me.Label3.TextAlign = System.Drawing.ContentAlignment.BottomLeft
      '
      'FahrerAlle
      '
      Me.FahrerAlle.BackColor = System.Drawing.Color.LightYellow
      Me.FahrerAlle.BackgroundColor = System.Drawing.Color.LightYellow
      Me.FahrerAlle.CaptionVisible = False
      Me.FahrerAlle.DataMember = ""
      Me.FahrerAlle.HeaderForeColor = System.Drawing.SystemColors.ControlText
      Me.FahrerAlle.Location = New System.Drawing.Point(552, 32)
      Me.FahrerAlle.Name = "FahrerAlle"
      Me.FahrerAlle.ReadOnly = True
      Me.FahrerAlle.RowHeadersVisible = False
      Me.FahrerAlle.RowHeaderWidth = 0
      Me.FahrerAlle.Size = New System.Drawing.Size(360, 464)
      Me.FahrerAlle.TabIndex = 78
      Me.FahrerAlle.TabStop = False
      '
      'Label5
      '
      Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Label5.Location = New System.Drawing.Point(688, 504)
      Me.Label5.Name = "Label5"
      Me.Label5.Size = New System.Drawing.Size(64, 16)
      Me.Label5.TabIndex = 81
      Me.Label5.Text = "Jahrgang"
      Me.Label5.TextAlign = System.Drawing.ContentAlignment.BottomRight
      '
      'FahrerBisher
      '
      Me.FahrerBisher.BackColor = System.Drawing.Color.LightYellow
      Me.FahrerBisher.BackgroundColor = System.Drawing.Color.LightYellow
      Me.FahrerBisher.CaptionVisible = False
      Me.FahrerBisher.DataMember = ""
      Me.FahrerBisher.HeaderForeColor = System.Drawing.SystemColors.ControlText
      Me.FahrerBisher.Location = New System.Drawing.Point(336, 320)
      Me.FahrerBisher.Name = "FahrerBisher"
      Me.FahrerBisher.ReadOnly = True
      Me.FahrerBisher.RowHeadersVisible = False
      Me.FahrerBisher.RowHeaderWidth = 0
      Me.FahrerBisher.Size = New System.Drawing.Size(200, 176)
      Me.FahrerBisher.TabIndex = 80
      Me.FahrerBisher.TabStop = False
      '
      'btnBearb
      '
      Me.btnBearb.Enabled = False
      Me.btnBearb.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
      Me.btnBearb.Location = New System.Drawing.Point(16, 264)
      Me.btnBearb.Name = "btnBearb"
      Me.btnBearb.Size = New System.Drawing.Size(120, 40)
      Me.btnBearb.TabIndex = 101
      Me.btnBearb.TabStop = False
      Me.btnBearb.Text = "Team bearbeiten  V"
      '
      'btnVorl
      '
      Me.btnVorl.Enabled = False
      Me.btnVorl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
      Me.btnVorl.Location = New System.Drawing.Point(144, 264)
      Me.btnVorl.Name = "btnVorl"
      Me.btnVorl.Size = New System.Drawing.Size(120, 40)
      Me.btnVorl.TabIndex = 100
      Me.btnVorl.TabStop = False
      Me.btnVorl.Text = "Team als Vorlage    - ->"
      '
      'btnZuordVj
      '
      Me.btnZuordVj.Enabled = False
      Me.btnZuordVj.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
      Me.btnZuordVj.Location = New System.Drawing.Point(336, 504)
      Me.btnZuordVj.Name = "btnZuordVj"
      Me.btnZuordVj.Size = New System.Drawing.Size(120, 40)
      Me.btnZuordVj.TabIndex = 100
      Me.btnZuordVj.TabStop = False
      Me.btnZuordVj.Text = "Fahrer zuordnen    < - -"
      '
      'TourjahrB
      '
      Me.TourjahrB.BackColor = System.Drawing.Color.WhiteSmoke
      Me.TourjahrB.Enabled = False
      Me.TourjahrB.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
      Me.TourjahrB.HideSelection = False
      Me.TourjahrB.Location = New System.Drawing.Point(144, 328)
      Me.TourjahrB.MaxLength = 4
      Me.TourjahrB.Name = "TourjahrB"
      Me.TourjahrB.Size = New System.Drawing.Size(40, 22)
      Me.TourjahrB.TabIndex = 103
      Me.TourjahrB.Text = ""
      Me.TourjahrB.WordWrap = False
      '
      'TeamNameB
      '
      Me.TeamNameB.BackColor = System.Drawing.Color.WhiteSmoke
      Me.TeamNameB.Enabled = False
      Me.TeamNameB.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
      Me.TeamNameB.HideSelection = False
      Me.TeamNameB.Location = New System.Drawing.Point(16, 328)
      Me.TeamNameB.MaxLength = 50
      Me.TeamNameB.Name = "TeamNameB"
      Me.TeamNameB.Size = New System.Drawing.Size(120, 22)
      Me.TeamNameB.TabIndex = 102
      Me.TeamNameB.Text = ""
      Me.TeamNameB.WordWrap = False
      '
      'Label6
      '
      Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Label6.Location = New System.Drawing.Point(16, 312)
      Me.Label6.Name = "Label6"
      Me.Label6.Size = New System.Drawing.Size(64, 16)
      Me.Label6.TabIndex = 75
      Me.Label6.Text = "gewählt"
      Me.Label6.TextAlign = System.Drawing.ContentAlignment.BottomLeft
      '
      'TourjahrV
      '
      Me.TourjahrV.BackColor = System.Drawing.Color.WhiteSmoke
      Me.TourjahrV.Enabled = False
      Me.TourjahrV.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
      Me.TourjahrV.HideSelection = False
      Me.TourjahrV.Location = New System.Drawing.Point(496, 280)
      Me.TourjahrV.MaxLength = 4
      Me.TourjahrV.Name = "TourjahrV"
      Me.TourjahrV.Size = New System.Drawing.Size(40, 22)
      Me.TourjahrV.TabIndex = 103
      Me.TourjahrV.Text = ""
      Me.TourjahrV.WordWrap = False
      '
      'TeamNameV
      '
      Me.TeamNameV.BackColor = System.Drawing.Color.WhiteSmoke
      Me.TeamNameV.Enabled = False
      Me.TeamNameV.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
      Me.TeamNameV.HideSelection = False
      Me.TeamNameV.Location = New System.Drawing.Point(336, 280)
      Me.TeamNameV.MaxLength = 50
      Me.TeamNameV.Name = "TeamNameV"
      Me.TeamNameV.Size = New System.Drawing.Size(152, 22)
      Me.TeamNameV.TabIndex = 102
      Me.TeamNameV.Text = ""
      Me.TeamNameV.WordWrap = False
      '
      'btnDel
      '
      Me.btnDel.Enabled = False
      Me.btnDel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
      Me.btnDel.Location = New System.Drawing.Point(16, 552)
      Me.btnDel.Name = "btnDel"
      Me.btnDel.Size = New System.Drawing.Size(76, 56)
      Me.btnDel.TabIndex = 100
      Me.btnDel.TabStop = False
      Me.btnDel.Text = "Fahrer   entfernen"
      '
      'btnZuordAll
      '
      Me.btnZuordAll.Enabled = False
      Me.btnZuordAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
      Me.btnZuordAll.Location = New System.Drawing.Point(552, 504)
      Me.btnZuordAll.Name = "btnZuordAll"
      Me.btnZuordAll.Size = New System.Drawing.Size(120, 40)
      Me.btnZuordAll.TabIndex = 100
      Me.btnZuordAll.TabStop = False
      Me.btnZuordAll.Text = "Fahrer zuordnen    < - -"
      '
      'Label7
      '
      Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Label7.Location = New System.Drawing.Point(680, 528)
      Me.Label7.Name = "Label7"
      Me.Label7.Size = New System.Drawing.Size(72, 16)
      Me.Label7.TabIndex = 81
      Me.Label7.Text = "Debut FenvaLin"
      Me.Label7.TextAlign = System.Drawing.ContentAlignment.BottomRight
      '
      'Debut
      '
      Me.Debut.BackColor = System.Drawing.Color.WhiteSmoke
      Me.Debut.Enabled = False
      Me.Debut.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
      Me.Debut.HideSelection = False
      Me.Debut.Location = New System.Drawing.Point(752, 528)
      Me.Debut.MaxLength = 50
      Me.Debut.Name = "Debut"
      Me.Debut.Size = New System.Drawing.Size(40, 22)
      Me.Debut.TabIndex = 102
      Me.Debut.Text = ""
      Me.Debut.WordWrap = False
      '
      'Label8
      '
      Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Label8.Location = New System.Drawing.Point(800, 504)
      Me.Label8.Name = "Label8"
      Me.Label8.Size = New System.Drawing.Size(48, 16)
      Me.Label8.TabIndex = 107
      Me.Label8.Text = "Größe"
      Me.Label8.TextAlign = System.Drawing.ContentAlignment.BottomRight
      '
      'Größe
      '
      Me.Größe.BackColor = System.Drawing.Color.WhiteSmoke
      Me.Größe.Enabled = False
      Me.Größe.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
      Me.Größe.HideSelection = False
      Me.Größe.Location = New System.Drawing.Point(848, 504)
      Me.Größe.MaxLength = 3
      Me.Größe.Name = "Größe"
      Me.Größe.Size = New System.Drawing.Size(40, 22)
      Me.Größe.TabIndex = 104
      Me.Größe.Text = ""
      Me.Größe.WordWrap = False
      '
      'Label9
      '
      Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Label9.Location = New System.Drawing.Point(792, 528)
      Me.Label9.Name = "Label9"
      Me.Label9.Size = New System.Drawing.Size(56, 16)
      Me.Label9.TabIndex = 106
      Me.Label9.Text = "Gewicht"
      Me.Label9.TextAlign = System.Drawing.ContentAlignment.BottomRight
      '
      'Gewicht
      '
      Me.Gewicht.BackColor = System.Drawing.Color.WhiteSmoke
      Me.Gewicht.Enabled = False
      Me.Gewicht.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
      Me.Gewicht.HideSelection = False
      Me.Gewicht.Location = New System.Drawing.Point(848, 528)
      Me.Gewicht.MaxLength = 2
      Me.Gewicht.Name = "Gewicht"
      Me.Gewicht.Size = New System.Drawing.Size(40, 22)
      Me.Gewicht.TabIndex = 105
      Me.Gewicht.Text = ""
      Me.Gewicht.WordWrap = False
      '
      'JJJJ
      '
      Me.JJJJ.BackColor = System.Drawing.Color.WhiteSmoke
      Me.JJJJ.Enabled = False
      Me.JJJJ.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
      Me.JJJJ.HideSelection = False
      Me.JJJJ.Location = New System.Drawing.Point(752, 504)
      Me.JJJJ.MaxLength = 50
      Me.JJJJ.Name = "JJJJ"
      Me.JJJJ.Size = New System.Drawing.Size(40, 22)
      Me.JJJJ.TabIndex = 102
      Me.JJJJ.Text = ""
      Me.JJJJ.WordWrap = False
      '
      'Label10
      '
      Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Label10.Location = New System.Drawing.Point(336, 304)
      Me.Label10.Name = "Label10"
      Me.Label10.Size = New System.Drawing.Size(104, 16)
      Me.Label10.TabIndex = 77
      Me.Label10.Text = "bisherige Fahrer"
      Me.Label10.TextAlign = System.Drawing.ContentAlignment.BottomLeft
      '
      'Label12
      '
      Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Label12.Location = New System.Drawing.Point(336, 264)
      Me.Label12.Name = "Label12"
      Me.Label12.Size = New System.Drawing.Size(64, 16)
      Me.Label12.TabIndex = 75
      Me.Label12.Text = "gewählt"
      Me.Label12.TextAlign = System.Drawing.ContentAlignment.BottomLeft
      '
      'btnHelp
      '
      Me.btnHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
      Me.btnHelp.Location = New System.Drawing.Point(656, 568)
      Me.btnHelp.Name = "btnHelp"
      Me.btnHelp.Size = New System.Drawing.Size(80, 23)
      Me.btnHelp.TabIndex = 110
      Me.btnHelp.Text = "Hilfe"
      '
      'btnOK
      '
      Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
      Me.btnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
      Me.btnOK.Location = New System.Drawing.Point(552, 568)
      Me.btnOK.Name = "btnOK"
      Me.btnOK.Size = New System.Drawing.Size(80, 23)
      Me.btnOK.TabIndex = 108
      Me.btnOK.Text = "Ende"
      '
      'btnTmVll
      '
      Me.btnTmVll.Enabled = False
      Me.btnTmVll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
      Me.btnTmVll.Location = New System.Drawing.Point(184, 552)
      Me.btnTmVll.Name = "btnTmVll"
      Me.btnTmVll.Size = New System.Drawing.Size(76, 56)
      Me.btnTmVll.TabIndex = 111
      Me.btnTmVll.TabStop = False
      Me.btnTmVll.Text = "Team vollständig setzen"
      '
      'btnNumm
      '
      Me.btnNumm.Enabled = False
      Me.btnNumm.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
      Me.btnNumm.Location = New System.Drawing.Point(100, 552)
      Me.btnNumm.Name = "btnNumm"
      Me.btnNumm.Size = New System.Drawing.Size(76, 56)
      Me.btnNumm.TabIndex = 112
      Me.btnNumm.TabStop = False
      Me.btnNumm.Text = "Start-Nrn neu vergeben"
      '
      'btnFhrDn
      '
      Me.btnFhrDn.Enabled = False
      Me.btnFhrDn.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.btnFhrDn.Image = CType(resources.GetObject("btnFhrDn.Image"), System.Drawing.Image)
      Me.btnFhrDn.ImageAlign = System.Drawing.ContentAlignment.BottomRight
      Me.btnFhrDn.Location = New System.Drawing.Point(272, 376)
      Me.btnFhrDn.Name = "btnFhrDn"
      Me.btnFhrDn.Size = New System.Drawing.Size(40, 40)
      Me.btnFhrDn.TabIndex = 113
      Me.btnFhrDn.TabStop = False
      '
      'btnFhrUp
      '
      Me.btnFhrUp.Enabled = False
      Me.btnFhrUp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
      Me.btnFhrUp.Image = CType(resources.GetObject("btnFhrUp.Image"), System.Drawing.Image)
      Me.btnFhrUp.ImageAlign = System.Drawing.ContentAlignment.BottomRight
      Me.btnFhrUp.Location = New System.Drawing.Point(272, 424)
      Me.btnFhrUp.Name = "btnFhrUp"
      Me.btnFhrUp.Size = New System.Drawing.Size(40, 40)
      Me.btnFhrUp.TabIndex = 114
      Me.btnFhrUp.TabStop = False
      '
      'Label1
      '
      Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Label1.Location = New System.Drawing.Point(240, 336)
      Me.Label1.Name = "Label1"
      Me.Label1.Size = New System.Drawing.Size(80, 32)
      Me.Label1.TabIndex = 115
      Me.Label1.Text = "Position verschieben"
      Me.Label1.TextAlign = System.Drawing.ContentAlignment.BottomRight
      '
      'btnFhrNeu
      '
      Me.btnFhrNeu.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
      Me.btnFhrNeu.Location = New System.Drawing.Point(360, 552)
      Me.btnFhrNeu.Name = "btnFhrNeu"
      Me.btnFhrNeu.Size = New System.Drawing.Size(80, 56)
      Me.btnFhrNeu.TabIndex = 108
      Me.btnFhrNeu.Text = "Fahrer   neu anlegen"
      '
      'TeamFhrDialog
      '
      Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
      Me.ClientSize = New System.Drawing.Size(928, 620)
      Me.Controls.Add(Me.Label1)
      Me.Controls.Add(Me.btnFhrUp)
      Me.Controls.Add(Me.btnFhrDn)
      Me.Controls.Add(Me.btnNumm)
      Me.Controls.Add(Me.btnTmVll)
      Me.Controls.Add(Me.btnHelp)
      Me.Controls.Add(Me.btnOK)
      Me.Controls.Add(Me.Label8)
      Me.Controls.Add(Me.Größe)
      Me.Controls.Add(Me.Gewicht)
      Me.Controls.Add(Me.TourjahrB)
      Me.Controls.Add(Me.TeamNameB)
      Me.Controls.Add(Me.TourjahrV)
      Me.Controls.Add(Me.TeamNameV)
      Me.Controls.Add(Me.Debut)
      Me.Controls.Add(Me.JJJJ)
      Me.Controls.Add(Me.Label9)
      Me.Controls.Add(Me.btnBearb)
      Me.Controls.Add(Me.btnVorl)
      Me.Controls.Add(Me.Label5)
      Me.Controls.Add(Me.FahrerBisher)
      Me.Controls.Add(Me.Label3)
      Me.Controls.Add(Me.FahrerAlle)
      Me.Controls.Add(Me.Label2)
      Me.Controls.Add(Me.FahrerZu)
      Me.Controls.Add(Me.Teams)
      Me.Controls.Add(Me.Label4)
      Me.Controls.Add(Me.btnZuordVj)
      Me.Controls.Add(Me.Label6)
      Me.Controls.Add(Me.btnDel)
      Me.Controls.Add(Me.btnZuordAll)
      Me.Controls.Add(Me.Label7)
      Me.Controls.Add(Me.Label10)
      Me.Controls.Add(Me.Label12)
      Me.Controls.Add(Me.btnFhrNeu)
      Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
      Me.Name = "TeamFhrDialog"
      Me.Text = "Zuordnen Fahrer zu Team"
      CType(Me.Teams, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.FahrerZu, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.FahrerAlle, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.FahrerBisher, System.ComponentModel.ISupportInitialize).EndInit()
      Me.ResumeLayout(False)

   End Sub

End Class
