Partial Class EASelDialog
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

    Friend WithEvents btnRkop As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents btnDel As System.Windows.Forms.Button
    Friend WithEvents btnESC As System.Windows.Forms.Button
    Friend WithEvents btnKarte As System.Windows.Forms.Button
    Friend WithEvents EtpStartOrt As System.Windows.Forms.TextBox
    Friend WithEvents EtpZielOrt As System.Windows.Forms.TextBox
    Friend WithEvents EtpHDiff As System.Windows.Forms.TextBox
    Friend WithEvents EtpTyp As System.Windows.Forms.TextBox
    Friend WithEvents EtpStat As System.Windows.Forms.TextBox
    Friend WithEvents Abschnitte As System.Windows.Forms.DataGrid
    Friend WithEvents EAPlanLg As System.Windows.Forms.TextBox
    Friend WithEvents EANeutrLg As System.Windows.Forms.TextBox
    Friend WithEvents EAPlanDauer As System.Windows.Forms.TextBox
    Friend WithEvents EAKalkLg As System.Windows.Forms.TextBox
    Friend WithEvents EAIstLg As System.Windows.Forms.TextBox
    Friend WithEvents EAHDiff As System.Windows.Forms.TextBox
    Friend WithEvents EAkmStand As System.Windows.Forms.TextBox
    Friend WithEvents PlanKurv As System.Windows.Forms.TextBox
    Friend WithEvents PlanHWechsel As System.Windows.Forms.TextBox
    Friend WithEvents PlanStrBel As System.Windows.Forms.TextBox
    Friend WithEvents PlanStrBr As System.Windows.Forms.TextBox
    Friend WithEvents PlanRundkurs As System.Windows.Forms.CheckBox
    Friend WithEvents btnMod As System.Windows.Forms.Button
    Friend WithEvents btnDiv As System.Windows.Forms.Button
    Friend WithEvents EtpBeschr As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Umgebung As System.Windows.Forms.DataGrid
    Friend WithEvents UmgebungIst As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents EAZielOrt As System.Windows.Forms.TextBox
    Friend WithEvents EAStartOrt As System.Windows.Forms.TextBox
    Friend WithEvents btnUpd As System.Windows.Forms.Button
    Friend WithEvents btnCheck As System.Windows.Forms.Button
    Friend WithEvents btnOrtNeu As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EASelDialog))
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.EtpStartOrt = New System.Windows.Forms.TextBox
        Me.EtpZielOrt = New System.Windows.Forms.TextBox
        Me.EtpHDiff = New System.Windows.Forms.TextBox
        Me.EtpTyp = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.EtpStat = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Abschnitte = New System.Windows.Forms.DataGrid
        Me.EAPlanLg = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.EANeutrLg = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.EAPlanDauer = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.EAKalkLg = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.EAIstLg = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.EAHDiff = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.EAkmStand = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.PlanKurv = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.PlanHWechsel = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.PlanStrBel = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.PlanStrBr = New System.Windows.Forms.TextBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.PlanRundkurs = New System.Windows.Forms.CheckBox
        Me.btnMod = New System.Windows.Forms.Button
        Me.btnDiv = New System.Windows.Forms.Button
        Me.btnHelp = New System.Windows.Forms.Button
        Me.btnDel = New System.Windows.Forms.Button
        Me.btnUpd = New System.Windows.Forms.Button
        Me.btnESC = New System.Windows.Forms.Button
        Me.btnKarte = New System.Windows.Forms.Button
        Me.EtpBeschr = New System.Windows.Forms.TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.Umgebung = New System.Windows.Forms.DataGrid
        Me.UmgebungIst = New System.Windows.Forms.TextBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.EAZielOrt = New System.Windows.Forms.TextBox
        Me.EAStartOrt = New System.Windows.Forms.TextBox
        Me.btnCheck = New System.Windows.Forms.Button
        Me.btnOrtNeu = New System.Windows.Forms.Button
        Me.btnRkop = New System.Windows.Forms.Button
        CType(Me.Abschnitte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Umgebung, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        'Label1
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 16)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Etappe"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        'Label2
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(56, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 16)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "Zielort"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomRight
        'Label3
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(56, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 16)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "Startort"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.BottomRight
        'EtpStartOrt
        Me.EtpStartOrt.BackColor = System.Drawing.Color.WhiteSmoke
        Me.EtpStartOrt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.EtpStartOrt.HideSelection = False
        Me.EtpStartOrt.Location = New System.Drawing.Point(112, 14)
        Me.EtpStartOrt.MaxLength = 30
        Me.EtpStartOrt.Name = "EtpStartOrt"
        Me.EtpStartOrt.ReadOnly = True
        Me.EtpStartOrt.Size = New System.Drawing.Size(168, 22)
        Me.EtpStartOrt.TabIndex = 35
        Me.EtpStartOrt.TabStop = False
        Me.EtpStartOrt.WordWrap = False
        'EtpZielOrt
        Me.EtpZielOrt.BackColor = System.Drawing.Color.WhiteSmoke
        Me.EtpZielOrt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.EtpZielOrt.HideSelection = False
        Me.EtpZielOrt.Location = New System.Drawing.Point(112, 38)
        Me.EtpZielOrt.MaxLength = 30
        Me.EtpZielOrt.Name = "EtpZielOrt"
        Me.EtpZielOrt.ReadOnly = True
        Me.EtpZielOrt.Size = New System.Drawing.Size(168, 22)
        Me.EtpZielOrt.TabIndex = 36
        Me.EtpZielOrt.TabStop = False
        Me.EtpZielOrt.WordWrap = False
        'EtpHDiff
        Me.EtpHDiff.BackColor = System.Drawing.Color.WhiteSmoke
        Me.EtpHDiff.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.EtpHDiff.HideSelection = False
        Me.EtpHDiff.Location = New System.Drawing.Point(408, 38)
        Me.EtpHDiff.MaxLength = 30
        Me.EtpHDiff.Name = "EtpHDiff"
        Me.EtpHDiff.ReadOnly = True
        Me.EtpHDiff.Size = New System.Drawing.Size(40, 22)
        Me.EtpHDiff.TabIndex = 40
        Me.EtpHDiff.TabStop = False
        Me.EtpHDiff.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.EtpHDiff.WordWrap = False
        'EtpTyp
        Me.EtpTyp.BackColor = System.Drawing.Color.WhiteSmoke
        Me.EtpTyp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.EtpTyp.HideSelection = False
        Me.EtpTyp.Location = New System.Drawing.Point(408, 14)
        Me.EtpTyp.MaxLength = 30
        Me.EtpTyp.Name = "EtpTyp"
        Me.EtpTyp.ReadOnly = True
        Me.EtpTyp.Size = New System.Drawing.Size(136, 22)
        Me.EtpTyp.TabIndex = 39
        Me.EtpTyp.TabStop = False
        Me.EtpTyp.WordWrap = False
        'Label4
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(320, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(88, 16)
        Me.Label4.TabIndex = 38
        Me.Label4.Text = "Etappentyp"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.BottomRight
        'Label5
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(304, 40)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(104, 16)
        Me.Label5.TabIndex = 37
        Me.Label5.Text = "Höhendifferenz"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.BottomRight
        'EtpStat
        Me.EtpStat.BackColor = System.Drawing.Color.WhiteSmoke
        Me.EtpStat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.EtpStat.HideSelection = False
        Me.EtpStat.Location = New System.Drawing.Point(616, 14)
        Me.EtpStat.MaxLength = 30
        Me.EtpStat.Name = "EtpStat"
        Me.EtpStat.ReadOnly = True
        Me.EtpStat.Size = New System.Drawing.Size(88, 22)
        Me.EtpStat.TabIndex = 42
        Me.EtpStat.TabStop = False
        Me.EtpStat.WordWrap = False
        'Label6
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(568, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(48, 16)
        Me.Label6.TabIndex = 41
        Me.Label6.Text = "Status"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.BottomRight
        'Label7
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(8, 104)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(72, 16)
        Me.Label7.TabIndex = 43
        Me.Label7.Text = "Abschnitte"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        'Abschnitte
        Me.Abschnitte.BackColor = System.Drawing.Color.LightYellow
        Me.Abschnitte.BackgroundColor = System.Drawing.Color.LightYellow
        Me.Abschnitte.CaptionVisible = False
        Me.Abschnitte.DataMember = ""
        Me.Abschnitte.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.Abschnitte.Location = New System.Drawing.Point(112, 104)
        Me.Abschnitte.Name = "Abschnitte"
        Me.Abschnitte.ReadOnly = True
        Me.Abschnitte.RowHeadersVisible = False
        Me.Abschnitte.RowHeaderWidth = 0
        Me.Abschnitte.Size = New System.Drawing.Size(592, 344)
        Me.Abschnitte.TabIndex = 68
        Me.Abschnitte.TabStop = False
        'EAPlanLg
        Me.EAPlanLg.BackColor = System.Drawing.Color.White
        Me.EAPlanLg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.EAPlanLg.HideSelection = False
        Me.EAPlanLg.Location = New System.Drawing.Point(208, 486)
        Me.EAPlanLg.MaxLength = 6
        Me.EAPlanLg.Name = "EAPlanLg"
        Me.EAPlanLg.Size = New System.Drawing.Size(48, 22)
        Me.EAPlanLg.TabIndex = 2
        Me.EAPlanLg.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.EAPlanLg.WordWrap = False
        'Label8
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(16, 456)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(72, 32)
        Me.Label8.TabIndex = 71
        Me.Label8.Text = "gewählter Abschnitt"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        'Label9
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(112, 512)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(88, 32)
        Me.Label9.TabIndex = 72
        Me.Label9.Text = "inklusive Rest Neutralisation"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.BottomRight
        'Label10
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(100, 488)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(100, 16)
        Me.Label10.TabIndex = 73
        Me.Label10.Text = "Plan-Länge (m)"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.BottomRight
        'EANeutrLg
        Me.EANeutrLg.BackColor = System.Drawing.Color.White
        Me.EANeutrLg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.EANeutrLg.HideSelection = False
        Me.EANeutrLg.Location = New System.Drawing.Point(208, 518)
        Me.EANeutrLg.MaxLength = 6
        Me.EANeutrLg.Name = "EANeutrLg"
        Me.EANeutrLg.Size = New System.Drawing.Size(48, 22)
        Me.EANeutrLg.TabIndex = 74
        Me.EANeutrLg.TabStop = False
        Me.EANeutrLg.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.EANeutrLg.WordWrap = False
        'Label11
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(272, 480)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(72, 32)
        Me.Label11.TabIndex = 76
        Me.Label11.Text = "Plandauer (in Min)"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.BottomRight
        'EAPlanDauer
        Me.EAPlanDauer.BackColor = System.Drawing.Color.WhiteSmoke
        Me.EAPlanDauer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.EAPlanDauer.HideSelection = False
        Me.EAPlanDauer.Location = New System.Drawing.Point(352, 486)
        Me.EAPlanDauer.MaxLength = 30
        Me.EAPlanDauer.Name = "EAPlanDauer"
        Me.EAPlanDauer.ReadOnly = True
        Me.EAPlanDauer.Size = New System.Drawing.Size(32, 22)
        Me.EAPlanDauer.TabIndex = 75
        Me.EAPlanDauer.TabStop = False
        Me.EAPlanDauer.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.EAPlanDauer.WordWrap = False
        'Label12
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(384, 480)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(104, 32)
        Me.Label12.TabIndex = 78
        Me.Label12.Text = "kalkulierte Mind.Länge (m)"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.BottomRight
        'EAKalkLg
        Me.EAKalkLg.BackColor = System.Drawing.Color.WhiteSmoke
        Me.EAKalkLg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.EAKalkLg.HideSelection = False
        Me.EAKalkLg.Location = New System.Drawing.Point(496, 486)
        Me.EAKalkLg.MaxLength = 30
        Me.EAKalkLg.Name = "EAKalkLg"
        Me.EAKalkLg.ReadOnly = True
        Me.EAKalkLg.Size = New System.Drawing.Size(48, 22)
        Me.EAKalkLg.TabIndex = 77
        Me.EAKalkLg.TabStop = False
        Me.EAKalkLg.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.EAKalkLg.WordWrap = False
        'Label13
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(400, 520)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(88, 16)
        Me.Label13.TabIndex = 80
        Me.Label13.Text = "Ist-Länge (m)"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.BottomRight
        'EAIstLg
        Me.EAIstLg.BackColor = System.Drawing.Color.WhiteSmoke
        Me.EAIstLg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.EAIstLg.HideSelection = False
        Me.EAIstLg.Location = New System.Drawing.Point(496, 518)
        Me.EAIstLg.MaxLength = 30
        Me.EAIstLg.Name = "EAIstLg"
        Me.EAIstLg.ReadOnly = True
        Me.EAIstLg.Size = New System.Drawing.Size(48, 22)
        Me.EAIstLg.TabIndex = 79
        Me.EAIstLg.TabStop = False
        Me.EAIstLg.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.EAIstLg.WordWrap = False
        'Label14
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(568, 512)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(80, 32)
        Me.Label14.TabIndex = 84
        Me.Label14.Text = "Höhen-differenz (m)"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.BottomRight
        'EAHDiff
        Me.EAHDiff.BackColor = System.Drawing.Color.WhiteSmoke
        Me.EAHDiff.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.EAHDiff.HideSelection = False
        Me.EAHDiff.Location = New System.Drawing.Point(656, 518)
        Me.EAHDiff.MaxLength = 30
        Me.EAHDiff.Name = "EAHDiff"
        Me.EAHDiff.ReadOnly = True
        Me.EAHDiff.Size = New System.Drawing.Size(48, 22)
        Me.EAHDiff.TabIndex = 83
        Me.EAHDiff.TabStop = False
        Me.EAHDiff.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.EAHDiff.WordWrap = False
        'Label15
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(560, 488)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(88, 16)
        Me.Label15.TabIndex = 82
        Me.Label15.Text = "km-Stand (m)"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.BottomRight
        'EAkmStand
        Me.EAkmStand.BackColor = System.Drawing.Color.WhiteSmoke
        Me.EAkmStand.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.EAkmStand.HideSelection = False
        Me.EAkmStand.Location = New System.Drawing.Point(656, 486)
        Me.EAkmStand.MaxLength = 30
        Me.EAkmStand.Name = "EAkmStand"
        Me.EAkmStand.ReadOnly = True
        Me.EAkmStand.Size = New System.Drawing.Size(48, 22)
        Me.EAkmStand.TabIndex = 81
        Me.EAkmStand.TabStop = False
        Me.EAkmStand.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.EAkmStand.WordWrap = False
        'Label16
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(16, 560)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(88, 32)
        Me.Label16.TabIndex = 85
        Me.Label16.Text = "Planwerte Strecke"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        'Label17
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(120, 560)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(80, 16)
        Me.Label17.TabIndex = 87
        Me.Label17.Text = "Kurven"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.BottomRight
        'PlanKurv
        Me.PlanKurv.BackColor = System.Drawing.Color.White
        Me.PlanKurv.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.PlanKurv.HideSelection = False
        Me.PlanKurv.Location = New System.Drawing.Point(208, 560)
        Me.PlanKurv.MaxLength = 1
        Me.PlanKurv.Name = "PlanKurv"
        Me.PlanKurv.Size = New System.Drawing.Size(24, 22)
        Me.PlanKurv.TabIndex = 3
        Me.PlanKurv.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.PlanKurv.WordWrap = False
        'Label18
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(104, 584)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(96, 16)
        Me.Label18.TabIndex = 89
        Me.Label18.Text = "Höhenwechsel"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.BottomRight
        'PlanHWechsel
        Me.PlanHWechsel.BackColor = System.Drawing.Color.White
        Me.PlanHWechsel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.PlanHWechsel.HideSelection = False
        Me.PlanHWechsel.Location = New System.Drawing.Point(208, 584)
        Me.PlanHWechsel.MaxLength = 2
        Me.PlanHWechsel.Name = "PlanHWechsel"
        Me.PlanHWechsel.Size = New System.Drawing.Size(24, 22)
        Me.PlanHWechsel.TabIndex = 4
        Me.PlanHWechsel.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.PlanHWechsel.WordWrap = False
        'Label19
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(104, 632)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(96, 16)
        Me.Label19.TabIndex = 93
        Me.Label19.Text = "Straßenbelag"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.BottomRight
        'PlanStrBel
        Me.PlanStrBel.BackColor = System.Drawing.Color.White
        Me.PlanStrBel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.PlanStrBel.HideSelection = False
        Me.PlanStrBel.Location = New System.Drawing.Point(208, 632)
        Me.PlanStrBel.MaxLength = 1
        Me.PlanStrBel.Name = "PlanStrBel"
        Me.PlanStrBel.Size = New System.Drawing.Size(24, 22)
        Me.PlanStrBel.TabIndex = 6
        Me.PlanStrBel.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.PlanStrBel.WordWrap = False
        'Label20
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(112, 608)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(88, 16)
        Me.Label20.TabIndex = 91
        Me.Label20.Text = "Straßenbreite"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.BottomRight
        'PlanStrBr
        Me.PlanStrBr.BackColor = System.Drawing.Color.White
        Me.PlanStrBr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.PlanStrBr.HideSelection = False
        Me.PlanStrBr.Location = New System.Drawing.Point(208, 608)
        Me.PlanStrBr.MaxLength = 2
        Me.PlanStrBr.Name = "PlanStrBr"
        Me.PlanStrBr.Size = New System.Drawing.Size(24, 22)
        Me.PlanStrBr.TabIndex = 5
        Me.PlanStrBr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.PlanStrBr.WordWrap = False
        'Label21
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(256, 560)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(80, 16)
        Me.Label21.TabIndex = 95
        Me.Label21.Text = "Umgebung"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.BottomRight
        'PlanRundkurs
        Me.PlanRundkurs.Enabled = False
        Me.PlanRundkurs.Location = New System.Drawing.Point(456, 40)
        Me.PlanRundkurs.Name = "PlanRundkurs"
        Me.PlanRundkurs.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.PlanRundkurs.Size = New System.Drawing.Size(88, 16)
        Me.PlanRundkurs.TabIndex = 96
        Me.PlanRundkurs.TabStop = False
        Me.PlanRundkurs.Text = "Rundkurs "
        'btnMod
        Me.btnMod.Enabled = False
        Me.btnMod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnMod.Location = New System.Drawing.Point(568, 586)
        Me.btnMod.Name = "btnMod"
        Me.btnMod.Size = New System.Drawing.Size(144, 23)
        Me.btnMod.TabIndex = 103
        Me.btnMod.Text = "Abschnitt modellieren"
        'btnDiv
        Me.btnDiv.Enabled = False
        Me.btnDiv.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnDiv.Location = New System.Drawing.Point(568, 560)
        Me.btnDiv.Name = "btnDiv"
        Me.btnDiv.Size = New System.Drawing.Size(144, 23)
        Me.btnDiv.TabIndex = 102
        Me.btnDiv.Text = "Abschnitt teilen"
        'btnHelp
        Me.btnHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnHelp.Location = New System.Drawing.Point(456, 690)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(88, 23)
        Me.btnHelp.TabIndex = 101
        Me.btnHelp.Text = "Hilfe"
        'btnDel
        Me.btnDel.Enabled = False
        Me.btnDel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnDel.Location = New System.Drawing.Point(568, 638)
        Me.btnDel.Name = "btnDel"
        Me.btnDel.Size = New System.Drawing.Size(144, 23)
        Me.btnDel.TabIndex = 100
        Me.btnDel.Text = "Abschnitt löschen"
        'btnUpd
        Me.btnUpd.Enabled = False
        Me.btnUpd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnUpd.Location = New System.Drawing.Point(176, 690)
        Me.btnUpd.Name = "btnUpd"
        Me.btnUpd.Size = New System.Drawing.Size(88, 23)
        Me.btnUpd.TabIndex = 7
        Me.btnUpd.Text = "Ändern"
        'btnESC
        Me.btnESC.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnESC.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnESC.Location = New System.Drawing.Point(344, 690)
        Me.btnESC.Name = "btnESC"
        Me.btnESC.Size = New System.Drawing.Size(88, 23)
        Me.btnESC.TabIndex = 1
        Me.btnESC.Text = "OK"
        'btnKarte
        Me.btnKarte.Enabled = False
        Me.btnKarte.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnKarte.Location = New System.Drawing.Point(568, 690)
        Me.btnKarte.Name = "btnKarte"
        Me.btnKarte.Size = New System.Drawing.Size(144, 23)
        Me.btnKarte.TabIndex = 1
        Me.btnKarte.Text = "Karte anzeigen"
        'EtpBeschr
        Me.EtpBeschr.BackColor = System.Drawing.Color.WhiteSmoke
        Me.EtpBeschr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.EtpBeschr.HideSelection = False
        Me.EtpBeschr.Location = New System.Drawing.Point(112, 62)
        Me.EtpBeschr.MaxLength = 30
        Me.EtpBeschr.Name = "EtpBeschr"
        Me.EtpBeschr.ReadOnly = True
        Me.EtpBeschr.Size = New System.Drawing.Size(592, 22)
        Me.EtpBeschr.TabIndex = 104
        Me.EtpBeschr.TabStop = False
        Me.EtpBeschr.WordWrap = False
        'Label22
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(24, 64)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(88, 16)
        Me.Label22.TabIndex = 105
        Me.Label22.Text = "Beschreibung"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.BottomRight
        'Umgebung
        Me.Umgebung.BackColor = System.Drawing.Color.LightYellow
        Me.Umgebung.BackgroundColor = System.Drawing.Color.LightYellow
        Me.Umgebung.CaptionVisible = False
        Me.Umgebung.DataMember = ""
        Me.Umgebung.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.Umgebung.Location = New System.Drawing.Point(344, 592)
        Me.Umgebung.Name = "Umgebung"
        Me.Umgebung.ReadOnly = True
        Me.Umgebung.RowHeadersVisible = False
        Me.Umgebung.RowHeaderWidth = 0
        Me.Umgebung.Size = New System.Drawing.Size(200, 64)
        Me.Umgebung.TabIndex = 106
        Me.Umgebung.TabStop = False
        'UmgebungIst
        Me.UmgebungIst.BackColor = System.Drawing.Color.WhiteSmoke
        Me.UmgebungIst.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.UmgebungIst.HideSelection = False
        Me.UmgebungIst.Location = New System.Drawing.Point(344, 560)
        Me.UmgebungIst.MaxLength = 30
        Me.UmgebungIst.Name = "UmgebungIst"
        Me.UmgebungIst.ReadOnly = True
        Me.UmgebungIst.Size = New System.Drawing.Size(200, 22)
        Me.UmgebungIst.TabIndex = 107
        Me.UmgebungIst.TabStop = False
        Me.UmgebungIst.WordWrap = False
        'Label23
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(256, 592)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(80, 16)
        Me.Label23.TabIndex = 108
        Me.Label23.Text = "neu setzen"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.BottomRight
        'EAZielOrt
        Me.EAZielOrt.BackColor = System.Drawing.Color.WhiteSmoke
        Me.EAZielOrt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.EAZielOrt.HideSelection = False
        Me.EAZielOrt.Location = New System.Drawing.Point(352, 456)
        Me.EAZielOrt.MaxLength = 30
        Me.EAZielOrt.Name = "EAZielOrt"
        Me.EAZielOrt.ReadOnly = True
        Me.EAZielOrt.Size = New System.Drawing.Size(240, 22)
        Me.EAZielOrt.TabIndex = 109
        Me.EAZielOrt.TabStop = False
        Me.EAZielOrt.WordWrap = False
        'EAStartOrt
        Me.EAStartOrt.BackColor = System.Drawing.Color.WhiteSmoke
        Me.EAStartOrt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.EAStartOrt.HideSelection = False
        Me.EAStartOrt.Location = New System.Drawing.Point(112, 456)
        Me.EAStartOrt.MaxLength = 30
        Me.EAStartOrt.Name = "EAStartOrt"
        Me.EAStartOrt.ReadOnly = True
        Me.EAStartOrt.Size = New System.Drawing.Size(240, 22)
        Me.EAStartOrt.TabIndex = 110
        Me.EAStartOrt.TabStop = False
        Me.EAStartOrt.WordWrap = False
        'btnCheck
        Me.btnCheck.Enabled = False
        Me.btnCheck.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnCheck.Location = New System.Drawing.Point(568, 664)
        Me.btnCheck.Name = "btnCheck"
        Me.btnCheck.Size = New System.Drawing.Size(144, 23)
        Me.btnCheck.TabIndex = 111
        Me.btnCheck.Text = "Strecke prüfen"
        'btnOrtNeu
        Me.btnOrtNeu.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnOrtNeu.Location = New System.Drawing.Point(16, 690)
        Me.btnOrtNeu.Name = "btnOrtNeu"
        Me.btnOrtNeu.Size = New System.Drawing.Size(96, 23)
        Me.btnOrtNeu.TabIndex = 112
        Me.btnOrtNeu.Text = "Ort ergänzen"
        'btnRkop
        Me.btnRkop.Enabled = False
        Me.btnRkop.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnRkop.Location = New System.Drawing.Point(568, 612)
        Me.btnRkop.Name = "btnRkop"
        Me.btnRkop.Size = New System.Drawing.Size(144, 23)
        Me.btnRkop.TabIndex = 113
        Me.btnRkop.Text = "Runde kopieren"
        'EASelDialog
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
        Me.ClientSize = New System.Drawing.Size(720, 718)
        Me.Controls.Add(Me.btnRkop)
        Me.Controls.Add(Me.btnOrtNeu)
        Me.Controls.Add(Me.btnCheck)
        Me.Controls.Add(Me.EAStartOrt)
        Me.Controls.Add(Me.EAZielOrt)
        Me.Controls.Add(Me.UmgebungIst)
        Me.Controls.Add(Me.EtpBeschr)
        Me.Controls.Add(Me.PlanStrBel)
        Me.Controls.Add(Me.PlanStrBr)
        Me.Controls.Add(Me.PlanHWechsel)
        Me.Controls.Add(Me.PlanKurv)
        Me.Controls.Add(Me.EAHDiff)
        Me.Controls.Add(Me.EAkmStand)
        Me.Controls.Add(Me.EAIstLg)
        Me.Controls.Add(Me.EAKalkLg)
        Me.Controls.Add(Me.EAPlanDauer)
        Me.Controls.Add(Me.EANeutrLg)
        Me.Controls.Add(Me.EAPlanLg)
        Me.Controls.Add(Me.EtpStat)
        Me.Controls.Add(Me.EtpHDiff)
        Me.Controls.Add(Me.EtpTyp)
        Me.Controls.Add(Me.EtpZielOrt)
        Me.Controls.Add(Me.EtpStartOrt)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.Umgebung)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.btnMod)
        Me.Controls.Add(Me.btnDiv)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnDel)
        Me.Controls.Add(Me.btnUpd)
        Me.Controls.Add(Me.btnESC)
        Me.Controls.Add(Me.btnKarte)
        Me.Controls.Add(Me.PlanRundkurs)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Abschnitte)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "EASelDialog"
        Me.Text = "Bearbeitung Etappen-Abschnitte"
        CType(Me.Abschnitte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Umgebung, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
