Imports FenvaLin.Server.BackgroundCalc

Partial Public Class CpRahmen
    Inherits System.Windows.Forms.Form
    Implements ICockpit

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CpRahmen))
        Me.gpSimulation = New System.Windows.Forms.GroupBox
        Me.SimUhrzeit = New System.Windows.Forms.TextBox
        Me.Label46 = New System.Windows.Forms.Label
        Me.SimGefZeit = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.SimTeamN = New System.Windows.Forms.TextBox
        Me.SimTeamAbk = New System.Windows.Forms.TextBox
        Me.SimDatum = New System.Windows.Forms.TextBox
        Me.SimEtappe = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.SimTour = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.SimName = New System.Windows.Forms.TextBox
        Me.gpEtappe = New System.Windows.Forms.GroupBox
        Me.EtpBonus = New System.Windows.Forms.TextBox
        Me.Label74 = New System.Windows.Forms.Label
        Me.BtnKarte = New System.Windows.Forms.Button
        Me.Label44 = New System.Windows.Forms.Label
        Me.EtpBerg = New System.Windows.Forms.TextBox
        Me.Label50 = New System.Windows.Forms.Label
        Me.EtpSprint = New System.Windows.Forms.TextBox
        Me.Label37 = New System.Windows.Forms.Label
        Me.BtnEtp = New System.Windows.Forms.Button
        Me.EtpLg = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.EtpZOHöhe = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.EtpZO = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.EtpHDiff = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.EtpSOHöhe = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.EtpSO = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.EtpBeschr = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.gpTeams = New System.Windows.Forms.GroupBox
        Me.BtnTm = New System.Windows.Forms.Button
        Me.Teams = New System.Windows.Forms.DataGrid
        Me.StageStartGroup = New System.Windows.Forms.GroupBox
        Me.EABild = New System.Windows.Forms.PictureBox
        Me.EtAbKmSt = New System.Windows.Forms.TextBox
        Me.Label59 = New System.Windows.Forms.Label
        Me.EtAbBerg = New System.Windows.Forms.TextBox
        Me.Label58 = New System.Windows.Forms.Label
        Me.EtAbSprint = New System.Windows.Forms.TextBox
        Me.Label51 = New System.Windows.Forms.Label
        Me.BtnEtAb = New System.Windows.Forms.Button
        Me.EtAbLg = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.EtAbZOH = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.EtAbZO = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.EtAbHDiff = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.EtAbSOH = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.EtAbSO = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.gpWetter = New System.Windows.Forms.GroupBox
        Me.WetterRQ = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.BtnWetter = New System.Windows.Forms.Button
        Me.WetterWRicht = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.WetterWind = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.WetterRegen = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.WetterBew = New System.Windows.Forms.TextBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.WetterTemp = New System.Windows.Forms.TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.SprintPointsBox = New System.Windows.Forms.GroupBox
        Me.SprPunkte = New System.Windows.Forms.DataGrid
        Me.BtnSP = New System.Windows.Forms.Button
        Me.MountainPointsBox = New System.Windows.Forms.GroupBox
        Me.BrgPunkte = New System.Windows.Forms.DataGrid
        Me.BtnBP = New System.Windows.Forms.Button
        Me.gpGruppen = New System.Windows.Forms.GroupBox
        Me.BtnGrp = New System.Windows.Forms.Button
        Me.Gruppen = New System.Windows.Forms.DataGrid
        Me.gpFahrer = New System.Windows.Forms.GroupBox
        Me.BtnFaAll = New System.Windows.Forms.Button
        Me.DriverButton = New System.Windows.Forms.Button
        Me.Fahrer = New System.Windows.Forms.DataGrid
        Me.gpSturz = New System.Windows.Forms.GroupBox
        Me.BtnSturz = New System.Windows.Forms.Button
        Me.Sturz = New System.Windows.Forms.DataGrid
        Me.gpPanne = New System.Windows.Forms.GroupBox
        Me.BtnPanne = New System.Windows.Forms.Button
        Me.Panne = New System.Windows.Forms.DataGrid
        Me.gpVerletzung = New System.Windows.Forms.GroupBox
        Me.BtnVerletzung = New System.Windows.Forms.Button
        Me.Verletzung = New System.Windows.Forms.DataGrid
        Me.SubjectGroup = New System.Windows.Forms.GroupBox
        Me.AvailableNowCheck = New System.Windows.Forms.CheckBox
        Me.EquipNowCheck = New System.Windows.Forms.CheckBox
        Me.Label73 = New System.Windows.Forms.Label
        Me.BtnFreeze = New System.Windows.Forms.Button
        Me.ZPosAuto = New System.Windows.Forms.RadioButton
        Me.ZPosMan = New System.Windows.Forms.RadioButton
        Me.Label71 = New System.Windows.Forms.Label
        Me.Label72 = New System.Windows.Forms.Label
        Me.Label70 = New System.Windows.Forms.Label
        Me.Label53 = New System.Windows.Forms.Label
        Me.VfFahrer3 = New System.Windows.Forms.TextBox
        Me.VfFahrer4 = New System.Windows.Forms.TextBox
        Me.Label68 = New System.Windows.Forms.Label
        Me.VfFahrer1 = New System.Windows.Forms.TextBox
        Me.VfFahrer2 = New System.Windows.Forms.TextBox
        Me.VfFahrer5 = New System.Windows.Forms.TextBox
        Me.FLBedarf = New System.Windows.Forms.CheckBox
        Me.AufgZul = New System.Windows.Forms.CheckBox
        Me.Label48 = New System.Windows.Forms.Label
        Me.VVBring = New System.Windows.Forms.TextBox
        Me.Label47 = New System.Windows.Forms.Label
        Me.Label45 = New System.Windows.Forms.Label
        Me.VVBedarf = New System.Windows.Forms.CheckBox
        Me.TTDebut = New System.Windows.Forms.TextBox
        Me.Label42 = New System.Windows.Forms.Label
        Me.VerfAktion = New System.Windows.Forms.TextBox
        Me.AusrAktion = New System.Windows.Forms.TextBox
        Me.ZielPos = New System.Windows.Forms.TextBox
        Me.LabelPos1 = New System.Windows.Forms.Label
        Me.BtnZurück = New System.Windows.Forms.Button
        Me.BtnAkt = New System.Windows.Forms.Button
        Me.Label38 = New System.Windows.Forms.Label
        Me.SubjectMirrorField = New System.Windows.Forms.TextBox
        Me.TaskBreakCheck = New System.Windows.Forms.CheckBox
        Me.AufgZug = New System.Windows.Forms.CheckBox
        Me.AufgTmp = New System.Windows.Forms.CheckBox
        Me.AufgVerf = New System.Windows.Forms.CheckBox
        Me.AufgAusr = New System.Windows.Forms.CheckBox
        Me.TaskTimeCheck = New System.Windows.Forms.CheckBox
        Me.AufgPl = New System.Windows.Forms.CheckBox
        Me.AufgSprH = New System.Windows.Forms.CheckBox
        Me.AufgSpr = New System.Windows.Forms.CheckBox
        Me.AufgAdj = New System.Windows.Forms.CheckBox
        Me.AufgSieg = New System.Windows.Forms.CheckBox
        Me.RouteWeatherCheck = New System.Windows.Forms.CheckBox
        Me.RoTmp = New System.Windows.Forms.CheckBox
        Me.RoVerf = New System.Windows.Forms.CheckBox
        Me.RoAusr = New System.Windows.Forms.CheckBox
        Me.RouteTimeCheck = New System.Windows.Forms.CheckBox
        Me.RoKlet = New System.Windows.Forms.CheckBox
        Me.RouteHandCheck = New System.Windows.Forms.CheckBox
        Me.RouteSpeechCheck = New System.Windows.Forms.CheckBox
        Me.RouteAdjustCheck = New System.Windows.Forms.CheckBox
        Me.RoChef = New System.Windows.Forms.CheckBox
        Me.LabelAufgabe = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.TTGewicht = New System.Windows.Forms.TextBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.TTZulGetr = New System.Windows.Forms.TextBox
        Me.SubjectApprovedVV = New System.Windows.Forms.TextBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.TTVorrGetr = New System.Windows.Forms.TextBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.SubjectStockVV = New System.Windows.Forms.TextBox
        Me.Label32 = New System.Windows.Forms.Label
        Me.SubjectAverageLoad = New System.Windows.Forms.TextBox
        Me.Label33 = New System.Windows.Forms.Label
        Me.SubjectCurrentLoad = New System.Windows.Forms.TextBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.SubjectCurrentCapacity = New System.Windows.Forms.TextBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.TTTagesform = New System.Windows.Forms.TextBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.TTTourform = New System.Windows.Forms.TextBox
        Me.Label31 = New System.Windows.Forms.Label
        Me.BtnTT = New System.Windows.Forms.Button
        Me.TTJahrgang = New System.Windows.Forms.TextBox
        Me.TTGröße = New System.Windows.Forms.TextBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.TTGrdVerl = New System.Windows.Forms.TextBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.RecommendationField1 = New System.Windows.Forms.TextBox
        Me.RecommendationField2 = New System.Windows.Forms.TextBox
        Me.RecommendationField3 = New System.Windows.Forms.TextBox
        Me.Label69 = New System.Windows.Forms.Label
        Me.AufgScho = New System.Windows.Forms.CheckBox
        Me.gpStraße = New System.Windows.Forms.GroupBox
        Me.Label40 = New System.Windows.Forms.Label
        Me.StrBreite = New System.Windows.Forms.TextBox
        Me.StrKurven = New System.Windows.Forms.TextBox
        Me.Label39 = New System.Windows.Forms.Label
        Me.BtnStraße = New System.Windows.Forms.Button
        Me.StrUmgebung = New System.Windows.Forms.TextBox
        Me.Label41 = New System.Windows.Forms.Label
        Me.StrSteigGef = New System.Windows.Forms.TextBox
        Me.lblUmwNeig = New System.Windows.Forms.Label
        Me.StrBelag = New System.Windows.Forms.TextBox
        Me.Label43 = New System.Windows.Forms.Label
        Me.StrKmStand = New System.Windows.Forms.TextBox
        Me.lblUmwKm = New System.Windows.Forms.Label
        Me.gpSteuerung = New System.Windows.Forms.GroupBox
        Me.Auftrag = New System.Windows.Forms.CheckBox
        Me.AlarmHD = New System.Windows.Forms.TextBox
        Me.Label60 = New System.Windows.Forms.Label
        Me.BtnHelp = New System.Windows.Forms.Button
        Me.LblGsAuto = New System.Windows.Forms.Label
        Me.SimGsAuto = New System.Windows.Forms.CheckBox
        Me.LblTakt2 = New System.Windows.Forms.Label
        Me.LblTakt1 = New System.Windows.Forms.Label
        Me.TaktSekunden = New System.Windows.Forms.TrackBar
        Me.BtnSchritt = New System.Windows.Forms.Button
        Me.AvgGeschw = New System.Windows.Forms.TextBox
        Me.BtnEnde = New System.Windows.Forms.Button
        Me.BtnSave = New System.Windows.Forms.Button
        Me.BtnCancel = New System.Windows.Forms.Button
        Me.LblSimCalc = New System.Windows.Forms.Label
        Me.simCalc = New System.Windows.Forms.TextBox
        Me.BtnWeiter = New System.Windows.Forms.Button
        Me.LblZeitraffer = New System.Windows.Forms.Label
        Me.Zeitraffer = New System.Windows.Forms.TrackBar
        Me.BtnStart = New System.Windows.Forms.Button
        Me.BtnPause = New System.Windows.Forms.Button
        Me.ZwZtGroup = New System.Windows.Forms.GroupBox
        Me.BtnZZall = New System.Windows.Forms.Button
        Me.BtnZZ = New System.Windows.Forms.Button
        Me.ZzGrid = New System.Windows.Forms.DataGrid
        Me.BtnEndZtTmAlle = New System.Windows.Forms.Button
        Me.FinalTimeGroup = New System.Windows.Forms.GroupBox
        Me.BtnEzDlg = New System.Windows.Forms.Button
        Me.BtnEzAll = New System.Windows.Forms.Button
        Me.BtnEZt = New System.Windows.Forms.Button
        Me.SubjectTimes = New System.Windows.Forms.DataGrid
        Me.gpGesStEz = New System.Windows.Forms.GroupBox
        Me.BtnEtpDlg = New System.Windows.Forms.Button
        Me.BtnGesDlg = New System.Windows.Forms.Button
        Me.BtnGesAll = New System.Windows.Forms.Button
        Me.BtnGesStEz = New System.Windows.Forms.Button
        Me.OverviewSingleGrid = New System.Windows.Forms.DataGrid
        Me.gpGesStTm = New System.Windows.Forms.GroupBox
        Me.BtnGesTmDlg = New System.Windows.Forms.Button
        Me.OverviewTimeGrid = New System.Windows.Forms.DataGrid
        Me.BtnGesStEzTm = New System.Windows.Forms.Button
        Me.gpAusgeschieden = New System.Windows.Forms.GroupBox
        Me.BtnAuss = New System.Windows.Forms.Button
        Me.Ausgeschieden = New System.Windows.Forms.DataGrid
        Me.gpEndZtTm = New System.Windows.Forms.GroupBox
        Me.BtnEZtTm = New System.Windows.Forms.Button
        Me.TTEzTm = New System.Windows.Forms.DataGrid
        Me.gpHeli = New System.Windows.Forms.GroupBox
        Me.BtnHeliSpurKlein = New System.Windows.Forms.Button
        Me.BtnHeliSpurGroß = New System.Windows.Forms.Button
        Me.Label49 = New System.Windows.Forms.Label
        Me.TextBox9 = New System.Windows.Forms.TextBox
        Me.TextBox10 = New System.Windows.Forms.TextBox
        Me.TextBox5 = New System.Windows.Forms.TextBox
        Me.TextBox6 = New System.Windows.Forms.TextBox
        Me.TextBox7 = New System.Windows.Forms.TextBox
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.gpHeliFb = New System.Windows.Forms.Panel
        Me.LblPos = New System.Windows.Forms.Label
        Me.LblWind = New System.Windows.Forms.Label
        Me.WindRi = New System.Windows.Forms.PictureBox
        Me.Engpass = New System.Windows.Forms.PictureBox
        Me.ActiveLanePanel = New System.Windows.Forms.Panel
        Me.pFahrbahn7 = New System.Windows.Forms.Panel
        Me.pFahrbahn8 = New System.Windows.Forms.Panel
        Me.LanePanel6 = New System.Windows.Forms.Panel
        Me.LanePanel5 = New System.Windows.Forms.Panel
        Me.pFahrbahn = New System.Windows.Forms.Panel
        Me.pFahrbahn4 = New System.Windows.Forms.Panel
        Me.pFahrbahn2 = New System.Windows.Forms.Panel
        Me.pFahrbahn1 = New System.Windows.Forms.Panel
        Me.BtnHeli = New System.Windows.Forms.Button
        Me.gpGesStSpr = New System.Windows.Forms.GroupBox
        Me.BtnGesSprDlg = New System.Windows.Forms.Button
        Me.OverviewSpeedGrid = New System.Windows.Forms.DataGrid
        Me.BtnStSpr = New System.Windows.Forms.Button
        Me.gpGesStBrg = New System.Windows.Forms.GroupBox
        Me.BtnGesBrgDlg = New System.Windows.Forms.Button
        Me.OverviewBearingGrid = New System.Windows.Forms.DataGrid
        Me.BtnStBrg = New System.Windows.Forms.Button
        Me.gpGesStNaw = New System.Windows.Forms.GroupBox
        Me.OverviewNavigationGrid = New System.Windows.Forms.DataGrid
        Me.BtnStNaw = New System.Windows.Forms.Button
        Me.gpHeliStr = New System.Windows.Forms.GroupBox
        Me.PanMaßstab = New System.Windows.Forms.Panel
        Me.Label57 = New System.Windows.Forms.Label
        Me.LblMaßstab = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Label52 = New System.Windows.Forms.Label
        Me.BtnMaßstabMinus = New System.Windows.Forms.Button
        Me.BtnMaßstabPlus = New System.Windows.Forms.Button
        Me.Label56 = New System.Windows.Forms.Label
        Me.Label55 = New System.Windows.Forms.Label
        Me.Label54 = New System.Windows.Forms.Label
        Me.picStgGef = New System.Windows.Forms.PictureBox
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.Panel8 = New System.Windows.Forms.Panel
        Me.Panel9 = New System.Windows.Forms.Panel
        Me.Panel10 = New System.Windows.Forms.Panel
        Me.BtnHeliStr = New System.Windows.Forms.Button
        Me.StreckeAkt = New System.Windows.Forms.PictureBox
        Me.SprGroup = New System.Windows.Forms.GroupBox
        Me.BtnSpr = New System.Windows.Forms.Button
        Me.SprGrid = New System.Windows.Forms.DataGrid
        Me.BtnSprAll = New System.Windows.Forms.Button
        Me.LblGesStand = New System.Windows.Forms.Label
        Me.gpBrg = New System.Windows.Forms.GroupBox
        Me.BtnBrgAll = New System.Windows.Forms.Button
        Me.BtnBrg = New System.Windows.Forms.Button
        Me.BrgGrid = New System.Windows.Forms.DataGrid
        Me.gpAggrFhr = New System.Windows.Forms.GroupBox
        Me.BtnAggrFhr = New System.Windows.Forms.Button
        Me.TTaggrFhr = New System.Windows.Forms.DataGrid
        Me.gpGesAggrFhr = New System.Windows.Forms.GroupBox
        Me.BtnGesAggrFhr = New System.Windows.Forms.Button
        Me.GesAggrFhr = New System.Windows.Forms.DataGrid
        Me.gpProfil = New System.Windows.Forms.GroupBox
        Me.BtnProfEtp = New System.Windows.Forms.Button
        Me.BtnProfEtAb = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label61 = New System.Windows.Forms.Label
        Me.Label62 = New System.Windows.Forms.Label
        Me.Panel11 = New System.Windows.Forms.Panel
        Me.Label63 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Label64 = New System.Windows.Forms.Label
        Me.Label65 = New System.Windows.Forms.Label
        Me.Label66 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Label67 = New System.Windows.Forms.Label
        Me.Panel12 = New System.Windows.Forms.Panel
        Me.Panel13 = New System.Windows.Forms.Panel
        Me.Panel14 = New System.Windows.Forms.Panel
        Me.Panel15 = New System.Windows.Forms.Panel
        Me.Panel16 = New System.Windows.Forms.Panel
        Me.Panel17 = New System.Windows.Forms.Panel
        Me.Panel18 = New System.Windows.Forms.Panel
        Me.Panel19 = New System.Windows.Forms.Panel
        Me.BtnProfil = New System.Windows.Forms.Button
        Me.Profil = New System.Windows.Forms.PictureBox
        Me.gpSimulation.SuspendLayout()
        Me.gpEtappe.SuspendLayout()
        Me.gpTeams.SuspendLayout()
        CType(Me.Teams, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StageStartGroup.SuspendLayout()
        CType(Me.EABild, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpWetter.SuspendLayout()
        Me.SprintPointsBox.SuspendLayout()
        CType(Me.SprPunkte, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MountainPointsBox.SuspendLayout()
        CType(Me.BrgPunkte, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpGruppen.SuspendLayout()
        CType(Me.Gruppen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpFahrer.SuspendLayout()
        CType(Me.Fahrer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpSturz.SuspendLayout()
        CType(Me.Sturz, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpPanne.SuspendLayout()
        CType(Me.Panne, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpVerletzung.SuspendLayout()
        CType(Me.Verletzung, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SubjectGroup.SuspendLayout()
        Me.gpStraße.SuspendLayout()
        Me.gpSteuerung.SuspendLayout()
        CType(Me.TaktSekunden, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Zeitraffer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ZwZtGroup.SuspendLayout()
        CType(Me.ZzGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FinalTimeGroup.SuspendLayout()
        CType(Me.SubjectTimes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpGesStEz.SuspendLayout()
        CType(Me.OverviewSingleGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpGesStTm.SuspendLayout()
        CType(Me.OverviewTimeGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpAusgeschieden.SuspendLayout()
        CType(Me.Ausgeschieden, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpEndZtTm.SuspendLayout()
        CType(Me.TTEzTm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpHeli.SuspendLayout()
        Me.gpHeliFb.SuspendLayout()
        CType(Me.WindRi, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Engpass, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpGesStSpr.SuspendLayout()
        CType(Me.OverviewSpeedGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpGesStBrg.SuspendLayout()
        CType(Me.OverviewBearingGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpGesStNaw.SuspendLayout()
        CType(Me.OverviewNavigationGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpHeliStr.SuspendLayout()
        Me.PanMaßstab.SuspendLayout()
        CType(Me.picStgGef, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StreckeAkt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SprGroup.SuspendLayout()
        CType(Me.SprGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpBrg.SuspendLayout()
        CType(Me.BrgGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpAggrFhr.SuspendLayout()
        CType(Me.TTaggrFhr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpGesAggrFhr.SuspendLayout()
        CType(Me.GesAggrFhr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpProfil.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Profil, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gpSimulation
        '
        Me.gpSimulation.Controls.Add(Me.SimUhrzeit)
        Me.gpSimulation.Controls.Add(Me.Label46)
        Me.gpSimulation.Controls.Add(Me.SimGefZeit)
        Me.gpSimulation.Controls.Add(Me.Label10)
        Me.gpSimulation.Controls.Add(Me.SimTeamN)
        Me.gpSimulation.Controls.Add(Me.SimTeamAbk)
        Me.gpSimulation.Controls.Add(Me.SimDatum)
        Me.gpSimulation.Controls.Add(Me.SimEtappe)
        Me.gpSimulation.Controls.Add(Me.Label9)
        Me.gpSimulation.Controls.Add(Me.SimTour)
        Me.gpSimulation.Controls.Add(Me.Label8)
        Me.gpSimulation.Controls.Add(Me.SimName)
        Me.gpSimulation.Location = New System.Drawing.Point(0, 0)
        Me.gpSimulation.Name = "gpSimulation"
        Me.gpSimulation.Size = New System.Drawing.Size(960, 34)
        Me.gpSimulation.TabIndex = 0
        Me.gpSimulation.TabStop = False
        Me.gpSimulation.Text = "Simulation"
        '
        'SimUhrzeit
        '
        Me.SimUhrzeit.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SimUhrzeit.Location = New System.Drawing.Point(906, 12)
        Me.SimUhrzeit.Name = "SimUhrzeit"
        Me.SimUhrzeit.ReadOnly = True
        Me.SimUhrzeit.Size = New System.Drawing.Size(48, 20)
        Me.SimUhrzeit.TabIndex = 17
        Me.SimUhrzeit.TabStop = False
        Me.SimUhrzeit.Text = "17:00:00"
        '
        'Label46
        '
        Me.Label46.Location = New System.Drawing.Point(796, 12)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(46, 16)
        Me.Label46.TabIndex = 16
        Me.Label46.Text = "Sim-Zeit"
        Me.Label46.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'SimGefZeit
        '
        Me.SimGefZeit.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SimGefZeit.Location = New System.Drawing.Point(736, 12)
        Me.SimGefZeit.Name = "SimGefZeit"
        Me.SimGefZeit.ReadOnly = True
        Me.SimGefZeit.Size = New System.Drawing.Size(48, 20)
        Me.SimGefZeit.TabIndex = 15
        Me.SimGefZeit.TabStop = False
        Me.SimGefZeit.Text = "00:00:00"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(691, 12)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(45, 16)
        Me.Label10.TabIndex = 14
        Me.Label10.Text = "Fahrzeit"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'SimTeamN
        '
        Me.SimTeamN.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SimTeamN.Location = New System.Drawing.Point(534, 12)
        Me.SimTeamN.Name = "SimTeamN"
        Me.SimTeamN.ReadOnly = True
        Me.SimTeamN.Size = New System.Drawing.Size(120, 20)
        Me.SimTeamN.TabIndex = 13
        Me.SimTeamN.TabStop = False
        Me.SimTeamN.Text = "WWW"
        '
        'SimTeamAbk
        '
        Me.SimTeamAbk.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SimTeamAbk.Location = New System.Drawing.Point(494, 12)
        Me.SimTeamAbk.Name = "SimTeamAbk"
        Me.SimTeamAbk.ReadOnly = True
        Me.SimTeamAbk.Size = New System.Drawing.Size(40, 20)
        Me.SimTeamAbk.TabIndex = 12
        Me.SimTeamAbk.Text = "WWW"
        '
        'SimDatum
        '
        Me.SimDatum.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SimDatum.Location = New System.Drawing.Point(844, 12)
        Me.SimDatum.Name = "SimDatum"
        Me.SimDatum.ReadOnly = True
        Me.SimDatum.Size = New System.Drawing.Size(60, 20)
        Me.SimDatum.TabIndex = 11
        Me.SimDatum.TabStop = False
        Me.SimDatum.Text = "24.07.2002"
        '
        'SimEtappe
        '
        Me.SimEtappe.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SimEtappe.Location = New System.Drawing.Point(344, 12)
        Me.SimEtappe.Name = "SimEtappe"
        Me.SimEtappe.ReadOnly = True
        Me.SimEtappe.Size = New System.Drawing.Size(60, 20)
        Me.SimEtappe.TabIndex = 10
        Me.SimEtappe.TabStop = False
        Me.SimEtappe.Text = "22.Etappe"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(404, 12)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(88, 16)
        Me.Label9.TabIndex = 9
        Me.Label9.Text = "betreutes Team"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'SimTour
        '
        Me.SimTour.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SimTour.Location = New System.Drawing.Point(306, 12)
        Me.SimTour.Name = "SimTour"
        Me.SimTour.ReadOnly = True
        Me.SimTour.Size = New System.Drawing.Size(32, 20)
        Me.SimTour.TabIndex = 8
        Me.SimTour.TabStop = False
        Me.SimTour.Text = "2002"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(273, 12)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(32, 16)
        Me.Label8.TabIndex = 5
        Me.Label8.Text = "Tour"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'SimName
        '
        Me.SimName.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SimName.Location = New System.Drawing.Point(2, 12)
        Me.SimName.Name = "SimName"
        Me.SimName.ReadOnly = True
        Me.SimName.Size = New System.Drawing.Size(266, 20)
        Me.SimName.TabIndex = 0
        Me.SimName.TabStop = False
        Me.SimName.Text = "SimName"
        '
        'gpEtappe
        '
        Me.gpEtappe.Controls.Add(Me.EtpBonus)
        Me.gpEtappe.Controls.Add(Me.Label74)
        Me.gpEtappe.Controls.Add(Me.BtnKarte)
        Me.gpEtappe.Controls.Add(Me.Label44)
        Me.gpEtappe.Controls.Add(Me.EtpBerg)
        Me.gpEtappe.Controls.Add(Me.Label50)
        Me.gpEtappe.Controls.Add(Me.EtpSprint)
        Me.gpEtappe.Controls.Add(Me.Label37)
        Me.gpEtappe.Controls.Add(Me.BtnEtp)
        Me.gpEtappe.Controls.Add(Me.EtpLg)
        Me.gpEtappe.Controls.Add(Me.Label5)
        Me.gpEtappe.Controls.Add(Me.EtpZOHöhe)
        Me.gpEtappe.Controls.Add(Me.Label6)
        Me.gpEtappe.Controls.Add(Me.EtpZO)
        Me.gpEtappe.Controls.Add(Me.Label7)
        Me.gpEtappe.Controls.Add(Me.EtpHDiff)
        Me.gpEtappe.Controls.Add(Me.Label4)
        Me.gpEtappe.Controls.Add(Me.EtpSOHöhe)
        Me.gpEtappe.Controls.Add(Me.Label3)
        Me.gpEtappe.Controls.Add(Me.EtpSO)
        Me.gpEtappe.Controls.Add(Me.Label2)
        Me.gpEtappe.Controls.Add(Me.EtpBeschr)
        Me.gpEtappe.Controls.Add(Me.Label1)
        Me.gpEtappe.Location = New System.Drawing.Point(0, 136)
        Me.gpEtappe.Name = "gpEtappe"
        Me.gpEtappe.Size = New System.Drawing.Size(272, 236)
        Me.gpEtappe.TabIndex = 1
        Me.gpEtappe.TabStop = False
        Me.gpEtappe.Text = "Etappe"
        '
        'EtpBonus
        '
        Me.EtpBonus.BackColor = System.Drawing.Color.WhiteSmoke
        Me.EtpBonus.Location = New System.Drawing.Point(80, 188)
        Me.EtpBonus.Name = "EtpBonus"
        Me.EtpBonus.ReadOnly = True
        Me.EtpBonus.Size = New System.Drawing.Size(160, 20)
        Me.EtpBonus.TabIndex = 44
        Me.EtpBonus.TabStop = False
        '
        'Label74
        '
        Me.Label74.Location = New System.Drawing.Point(16, 188)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(64, 16)
        Me.Label74.TabIndex = 43
        Me.Label74.Text = "Bonus (km)"
        Me.Label74.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'BtnKarte
        '
        Me.BtnKarte.Location = New System.Drawing.Point(16, 40)
        Me.BtnKarte.Name = "BtnKarte"
        Me.BtnKarte.Size = New System.Drawing.Size(56, 23)
        Me.BtnKarte.TabIndex = 42
        Me.BtnKarte.Text = "Karte"
        '
        'Label44
        '
        Me.Label44.Location = New System.Drawing.Point(8, 152)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(48, 16)
        Me.Label44.TabIndex = 19
        Me.Label44.Text = "Wertung"
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'EtpBerg
        '
        Me.EtpBerg.BackColor = System.Drawing.Color.WhiteSmoke
        Me.EtpBerg.Location = New System.Drawing.Point(80, 212)
        Me.EtpBerg.Name = "EtpBerg"
        Me.EtpBerg.ReadOnly = True
        Me.EtpBerg.Size = New System.Drawing.Size(160, 20)
        Me.EtpBerg.TabIndex = 18
        Me.EtpBerg.TabStop = False
        '
        'Label50
        '
        Me.Label50.Location = New System.Drawing.Point(16, 212)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(64, 16)
        Me.Label50.TabIndex = 17
        Me.Label50.Text = "Berg (km)"
        Me.Label50.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'EtpSprint
        '
        Me.EtpSprint.BackColor = System.Drawing.Color.WhiteSmoke
        Me.EtpSprint.Location = New System.Drawing.Point(80, 164)
        Me.EtpSprint.Name = "EtpSprint"
        Me.EtpSprint.ReadOnly = True
        Me.EtpSprint.Size = New System.Drawing.Size(160, 20)
        Me.EtpSprint.TabIndex = 16
        Me.EtpSprint.TabStop = False
        '
        'Label37
        '
        Me.Label37.Location = New System.Drawing.Point(16, 160)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(64, 20)
        Me.Label37.TabIndex = 15
        Me.Label37.Text = "Sprint (km)"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'BtnEtp
        '
        Me.BtnEtp.Location = New System.Drawing.Point(244, 8)
        Me.BtnEtp.Name = "BtnEtp"
        Me.BtnEtp.Size = New System.Drawing.Size(23, 23)
        Me.BtnEtp.TabIndex = 14
        '
        'EtpLg
        '
        Me.EtpLg.BackColor = System.Drawing.Color.WhiteSmoke
        Me.EtpLg.Location = New System.Drawing.Point(208, 92)
        Me.EtpLg.Name = "EtpLg"
        Me.EtpLg.ReadOnly = True
        Me.EtpLg.Size = New System.Drawing.Size(32, 20)
        Me.EtpLg.TabIndex = 13
        Me.EtpLg.TabStop = False
        Me.EtpLg.Text = "222,2"
        Me.EtpLg.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(132, 92)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 16)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Etappenlänge."
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'EtpZOHöhe
        '
        Me.EtpZOHöhe.BackColor = System.Drawing.Color.WhiteSmoke
        Me.EtpZOHöhe.Location = New System.Drawing.Point(80, 140)
        Me.EtpZOHöhe.Name = "EtpZOHöhe"
        Me.EtpZOHöhe.ReadOnly = True
        Me.EtpZOHöhe.Size = New System.Drawing.Size(32, 20)
        Me.EtpZOHöhe.TabIndex = 11
        Me.EtpZOHöhe.TabStop = False
        Me.EtpZOHöhe.Text = "2222"
        Me.EtpZOHöhe.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(48, 140)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(32, 16)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Höhe"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'EtpZO
        '
        Me.EtpZO.BackColor = System.Drawing.Color.WhiteSmoke
        Me.EtpZO.Location = New System.Drawing.Point(80, 116)
        Me.EtpZO.Name = "EtpZO"
        Me.EtpZO.ReadOnly = True
        Me.EtpZO.Size = New System.Drawing.Size(160, 20)
        Me.EtpZO.TabIndex = 9
        Me.EtpZO.TabStop = False
        Me.EtpZO.Text = "TextBox2  TextBox2  TextBox2  "
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(26, 116)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(56, 16)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "Ziel-Ort."
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'EtpHDiff
        '
        Me.EtpHDiff.BackColor = System.Drawing.Color.WhiteSmoke
        Me.EtpHDiff.Location = New System.Drawing.Point(208, 140)
        Me.EtpHDiff.Name = "EtpHDiff"
        Me.EtpHDiff.ReadOnly = True
        Me.EtpHDiff.Size = New System.Drawing.Size(32, 20)
        Me.EtpHDiff.TabIndex = 7
        Me.EtpHDiff.TabStop = False
        Me.EtpHDiff.Text = "-2222"
        Me.EtpHDiff.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(124, 140)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(88, 16)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "HöhenDifferenz."
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'EtpSOHöhe
        '
        Me.EtpSOHöhe.BackColor = System.Drawing.Color.WhiteSmoke
        Me.EtpSOHöhe.Location = New System.Drawing.Point(80, 92)
        Me.EtpSOHöhe.Name = "EtpSOHöhe"
        Me.EtpSOHöhe.ReadOnly = True
        Me.EtpSOHöhe.Size = New System.Drawing.Size(32, 20)
        Me.EtpSOHöhe.TabIndex = 5
        Me.EtpSOHöhe.TabStop = False
        Me.EtpSOHöhe.Text = "2222"
        Me.EtpSOHöhe.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(24, 92)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 16)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Höhe"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'EtpSO
        '
        Me.EtpSO.BackColor = System.Drawing.Color.WhiteSmoke
        Me.EtpSO.Location = New System.Drawing.Point(80, 68)
        Me.EtpSO.Name = "EtpSO"
        Me.EtpSO.ReadOnly = True
        Me.EtpSO.Size = New System.Drawing.Size(160, 20)
        Me.EtpSO.TabIndex = 3
        Me.EtpSO.TabStop = False
        Me.EtpSO.Text = "TextBox2  TextBox2  TextBox2  "
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(26, 68)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Start-Ort."
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'EtpBeschr
        '
        Me.EtpBeschr.BackColor = System.Drawing.Color.WhiteSmoke
        Me.EtpBeschr.Location = New System.Drawing.Point(80, 16)
        Me.EtpBeschr.Multiline = True
        Me.EtpBeschr.Name = "EtpBeschr"
        Me.EtpBeschr.ReadOnly = True
        Me.EtpBeschr.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.EtpBeschr.Size = New System.Drawing.Size(160, 48)
        Me.EtpBeschr.TabIndex = 1
        Me.EtpBeschr.TabStop = False
        Me.EtpBeschr.Text = "TextBox1  TextBox1  TextBox1  TextBox1  "
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(1, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Beschreibung"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'gpTeams
        '
        Me.gpTeams.Controls.Add(Me.BtnTm)
        Me.gpTeams.Controls.Add(Me.Teams)
        Me.gpTeams.Location = New System.Drawing.Point(0, 34)
        Me.gpTeams.Name = "gpTeams"
        Me.gpTeams.Size = New System.Drawing.Size(272, 102)
        Me.gpTeams.TabIndex = 2
        Me.gpTeams.TabStop = False
        Me.gpTeams.Text = "Teams"
        '
        'BtnTm
        '
        Me.BtnTm.Image = CType(resources.GetObject("BtnTm.Image"), System.Drawing.Image)
        Me.BtnTm.Location = New System.Drawing.Point(244, 8)
        Me.BtnTm.Name = "BtnTm"
        Me.BtnTm.Size = New System.Drawing.Size(23, 23)
        Me.BtnTm.TabIndex = 23
        '
        'Teams
        '
        Me.Teams.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Teams.BackgroundColor = System.Drawing.Color.LightYellow
        Me.Teams.CaptionVisible = False
        Me.Teams.DataMember = ""
        Me.Teams.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.Teams.Location = New System.Drawing.Point(0, 12)
        Me.Teams.Name = "Teams"
        Me.Teams.ReadOnly = True
        Me.Teams.RowHeadersVisible = False
        Me.Teams.RowHeaderWidth = 0
        Me.Teams.Size = New System.Drawing.Size(244, 90)
        Me.Teams.TabIndex = 22
        '
        'StageStartGroup
        '
        Me.StageStartGroup.Controls.Add(Me.EABild)
        Me.StageStartGroup.Controls.Add(Me.EtAbKmSt)
        Me.StageStartGroup.Controls.Add(Me.Label59)
        Me.StageStartGroup.Controls.Add(Me.EtAbBerg)
        Me.StageStartGroup.Controls.Add(Me.Label58)
        Me.StageStartGroup.Controls.Add(Me.EtAbSprint)
        Me.StageStartGroup.Controls.Add(Me.Label51)
        Me.StageStartGroup.Controls.Add(Me.BtnEtAb)
        Me.StageStartGroup.Controls.Add(Me.EtAbLg)
        Me.StageStartGroup.Controls.Add(Me.Label11)
        Me.StageStartGroup.Controls.Add(Me.EtAbZOH)
        Me.StageStartGroup.Controls.Add(Me.Label12)
        Me.StageStartGroup.Controls.Add(Me.EtAbZO)
        Me.StageStartGroup.Controls.Add(Me.Label13)
        Me.StageStartGroup.Controls.Add(Me.EtAbHDiff)
        Me.StageStartGroup.Controls.Add(Me.Label14)
        Me.StageStartGroup.Controls.Add(Me.EtAbSOH)
        Me.StageStartGroup.Controls.Add(Me.Label15)
        Me.StageStartGroup.Controls.Add(Me.EtAbSO)
        Me.StageStartGroup.Controls.Add(Me.Label16)
        Me.StageStartGroup.Location = New System.Drawing.Point(0, 372)
        Me.StageStartGroup.Name = "gpEtAb"
        Me.StageStartGroup.Size = New System.Drawing.Size(272, 246)
        Me.StageStartGroup.TabIndex = 3
        Me.StageStartGroup.TabStop = False
        Me.StageStartGroup.Text = "Etappen-Abschnitt"
        '
        'EABild
        '
        Me.EABild.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.EABild.Image = CType(resources.GetObject("EABild.Image"), System.Drawing.Image)
        Me.EABild.Location = New System.Drawing.Point(4, 136)
        Me.EABild.Name = "EABild"
        Me.EABild.Size = New System.Drawing.Size(264, 108)
        Me.EABild.TabIndex = 88
        Me.EABild.TabStop = False
        '
        'EtAbKmSt
        '
        Me.EtAbKmSt.BackColor = System.Drawing.Color.WhiteSmoke
        Me.EtAbKmSt.Location = New System.Drawing.Point(208, 40)
        Me.EtAbKmSt.Name = "EtAbKmSt"
        Me.EtAbKmSt.ReadOnly = True
        Me.EtAbKmSt.Size = New System.Drawing.Size(32, 20)
        Me.EtAbKmSt.TabIndex = 22
        Me.EtAbKmSt.TabStop = False
        Me.EtAbKmSt.Text = "222,2"
        Me.EtAbKmSt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label59
        '
        Me.Label59.Location = New System.Drawing.Point(184, 40)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(24, 16)
        Me.Label59.TabIndex = 21
        Me.Label59.Text = "bis:"
        Me.Label59.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'EtAbBerg
        '
        Me.EtAbBerg.BackColor = System.Drawing.Color.WhiteSmoke
        Me.EtAbBerg.Location = New System.Drawing.Point(208, 112)
        Me.EtAbBerg.Name = "EtAbBerg"
        Me.EtAbBerg.ReadOnly = True
        Me.EtAbBerg.Size = New System.Drawing.Size(32, 20)
        Me.EtAbBerg.TabIndex = 20
        Me.EtAbBerg.TabStop = False
        Me.EtAbBerg.Text = "nein"
        '
        'Label58
        '
        Me.Label58.Location = New System.Drawing.Point(112, 112)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(96, 16)
        Me.Label58.TabIndex = 19
        Me.Label58.Text = "Bergwertung (Kat)"
        Me.Label58.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'EtAbSprint
        '
        Me.EtAbSprint.BackColor = System.Drawing.Color.WhiteSmoke
        Me.EtAbSprint.Location = New System.Drawing.Point(80, 112)
        Me.EtAbSprint.Name = "EtAbSprint"
        Me.EtAbSprint.ReadOnly = True
        Me.EtAbSprint.Size = New System.Drawing.Size(32, 20)
        Me.EtAbSprint.TabIndex = 18
        Me.EtAbSprint.TabStop = False
        Me.EtAbSprint.Text = "nein"
        '
        'Label51
        '
        Me.Label51.Location = New System.Drawing.Point(4, 112)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(76, 16)
        Me.Label51.TabIndex = 17
        Me.Label51.Text = "Sprintwertung"
        Me.Label51.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'BtnEtAb
        '
        Me.BtnEtAb.Location = New System.Drawing.Point(244, 8)
        Me.BtnEtAb.Name = "BtnEtAb"
        Me.BtnEtAb.Size = New System.Drawing.Size(23, 23)
        Me.BtnEtAb.TabIndex = 14
        '
        'EtAbLg
        '
        Me.EtAbLg.BackColor = System.Drawing.Color.WhiteSmoke
        Me.EtAbLg.Location = New System.Drawing.Point(144, 40)
        Me.EtAbLg.Name = "EtAbLg"
        Me.EtAbLg.ReadOnly = True
        Me.EtAbLg.Size = New System.Drawing.Size(32, 20)
        Me.EtAbLg.TabIndex = 13
        Me.EtAbLg.TabStop = False
        Me.EtAbLg.Text = "222,2"
        Me.EtAbLg.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(112, 40)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(36, 16)
        Me.Label11.TabIndex = 12
        Me.Label11.Text = "Länge"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'EtAbZOH
        '
        Me.EtAbZOH.BackColor = System.Drawing.Color.WhiteSmoke
        Me.EtAbZOH.Location = New System.Drawing.Point(80, 88)
        Me.EtAbZOH.Name = "EtAbZOH"
        Me.EtAbZOH.ReadOnly = True
        Me.EtAbZOH.Size = New System.Drawing.Size(32, 20)
        Me.EtAbZOH.TabIndex = 11
        Me.EtAbZOH.TabStop = False
        Me.EtAbZOH.Text = "2222"
        Me.EtAbZOH.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(24, 88)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(56, 16)
        Me.Label12.TabIndex = 10
        Me.Label12.Text = "Höhe"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'EtAbZO
        '
        Me.EtAbZO.BackColor = System.Drawing.Color.WhiteSmoke
        Me.EtAbZO.Location = New System.Drawing.Point(80, 64)
        Me.EtAbZO.Name = "EtAbZO"
        Me.EtAbZO.ReadOnly = True
        Me.EtAbZO.Size = New System.Drawing.Size(160, 20)
        Me.EtAbZO.TabIndex = 9
        Me.EtAbZO.TabStop = False
        Me.EtAbZO.Text = "TextBox2  TextBox2  TextBox2  "
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(26, 64)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(56, 16)
        Me.Label13.TabIndex = 8
        Me.Label13.Text = "Ziel-Ort:"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'EtAbHDiff
        '
        Me.EtAbHDiff.BackColor = System.Drawing.Color.WhiteSmoke
        Me.EtAbHDiff.Location = New System.Drawing.Point(208, 88)
        Me.EtAbHDiff.Name = "EtAbHDiff"
        Me.EtAbHDiff.ReadOnly = True
        Me.EtAbHDiff.Size = New System.Drawing.Size(32, 20)
        Me.EtAbHDiff.TabIndex = 7
        Me.EtAbHDiff.TabStop = False
        Me.EtAbHDiff.Text = "-2222"
        Me.EtAbHDiff.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(120, 88)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(88, 16)
        Me.Label14.TabIndex = 6
        Me.Label14.Text = "HöhenDifferenz."
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'EtAbSOH
        '
        Me.EtAbSOH.BackColor = System.Drawing.Color.WhiteSmoke
        Me.EtAbSOH.Location = New System.Drawing.Point(80, 40)
        Me.EtAbSOH.Name = "EtAbSOH"
        Me.EtAbSOH.ReadOnly = True
        Me.EtAbSOH.Size = New System.Drawing.Size(32, 20)
        Me.EtAbSOH.TabIndex = 5
        Me.EtAbSOH.TabStop = False
        Me.EtAbSOH.Text = "2222"
        Me.EtAbSOH.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(24, 40)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(56, 16)
        Me.Label15.TabIndex = 4
        Me.Label15.Text = "Höhe"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'EtAbSO
        '
        Me.EtAbSO.BackColor = System.Drawing.Color.WhiteSmoke
        Me.EtAbSO.Location = New System.Drawing.Point(80, 16)
        Me.EtAbSO.Name = "EtAbSO"
        Me.EtAbSO.ReadOnly = True
        Me.EtAbSO.Size = New System.Drawing.Size(160, 20)
        Me.EtAbSO.TabIndex = 3
        Me.EtAbSO.TabStop = False
        Me.EtAbSO.Text = "TextBox2  TextBox2  TextBox2  "
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(26, 16)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(56, 16)
        Me.Label16.TabIndex = 2
        Me.Label16.Text = "Start-Ort:"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'gpWetter
        '
        Me.gpWetter.Controls.Add(Me.WetterRQ)
        Me.gpWetter.Controls.Add(Me.Label17)
        Me.gpWetter.Controls.Add(Me.BtnWetter)
        Me.gpWetter.Controls.Add(Me.WetterWRicht)
        Me.gpWetter.Controls.Add(Me.Label18)
        Me.gpWetter.Controls.Add(Me.WetterWind)
        Me.gpWetter.Controls.Add(Me.Label19)
        Me.gpWetter.Controls.Add(Me.WetterRegen)
        Me.gpWetter.Controls.Add(Me.Label20)
        Me.gpWetter.Controls.Add(Me.WetterBew)
        Me.gpWetter.Controls.Add(Me.Label21)
        Me.gpWetter.Controls.Add(Me.WetterTemp)
        Me.gpWetter.Controls.Add(Me.Label22)
        Me.gpWetter.Location = New System.Drawing.Point(0, 616)
        Me.gpWetter.Name = "gpWetter"
        Me.gpWetter.Size = New System.Drawing.Size(272, 112)
        Me.gpWetter.TabIndex = 4
        Me.gpWetter.TabStop = False
        Me.gpWetter.Text = "Wetter-Bedingungen"
        '
        'WetterRQ
        '
        Me.WetterRQ.BackColor = System.Drawing.Color.WhiteSmoke
        Me.WetterRQ.Location = New System.Drawing.Point(208, 16)
        Me.WetterRQ.Name = "WetterRQ"
        Me.WetterRQ.ReadOnly = True
        Me.WetterRQ.Size = New System.Drawing.Size(32, 20)
        Me.WetterRQ.TabIndex = 16
        Me.WetterRQ.TabStop = False
        Me.WetterRQ.Text = "50%"
        Me.WetterRQ.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(136, 16)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(72, 16)
        Me.Label17.TabIndex = 15
        Me.Label17.Text = "Regenqoute"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'BtnWetter
        '
        Me.BtnWetter.Location = New System.Drawing.Point(244, 8)
        Me.BtnWetter.Name = "BtnWetter"
        Me.BtnWetter.Size = New System.Drawing.Size(23, 23)
        Me.BtnWetter.TabIndex = 14
        '
        'WetterWRicht
        '
        Me.WetterWRicht.BackColor = System.Drawing.Color.WhiteSmoke
        Me.WetterWRicht.Location = New System.Drawing.Point(80, 88)
        Me.WetterWRicht.Name = "WetterWRicht"
        Me.WetterWRicht.ReadOnly = True
        Me.WetterWRicht.Size = New System.Drawing.Size(104, 20)
        Me.WetterWRicht.TabIndex = 11
        Me.WetterWRicht.TabStop = False
        Me.WetterWRicht.Text = "20 Grad - NNO"
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(8, 88)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(72, 16)
        Me.Label18.TabIndex = 10
        Me.Label18.Text = "Wind aus"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'WetterWind
        '
        Me.WetterWind.BackColor = System.Drawing.Color.WhiteSmoke
        Me.WetterWind.Location = New System.Drawing.Point(80, 64)
        Me.WetterWind.Name = "WetterWind"
        Me.WetterWind.ReadOnly = True
        Me.WetterWind.Size = New System.Drawing.Size(104, 20)
        Me.WetterWind.TabIndex = 9
        Me.WetterWind.TabStop = False
        Me.WetterWind.Text = "7 stürmischer Wind"
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(16, 64)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(64, 16)
        Me.Label19.TabIndex = 8
        Me.Label19.Text = "Windstärke"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'WetterRegen
        '
        Me.WetterRegen.BackColor = System.Drawing.Color.WhiteSmoke
        Me.WetterRegen.Location = New System.Drawing.Point(208, 40)
        Me.WetterRegen.Name = "WetterRegen"
        Me.WetterRegen.ReadOnly = True
        Me.WetterRegen.Size = New System.Drawing.Size(32, 20)
        Me.WetterRegen.TabIndex = 7
        Me.WetterRegen.TabStop = False
        Me.WetterRegen.Text = "8/8"
        Me.WetterRegen.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(136, 40)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(72, 16)
        Me.Label20.TabIndex = 6
        Me.Label20.Text = "Regenstärke"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'WetterBew
        '
        Me.WetterBew.BackColor = System.Drawing.Color.WhiteSmoke
        Me.WetterBew.Location = New System.Drawing.Point(80, 40)
        Me.WetterBew.Name = "WetterBew"
        Me.WetterBew.ReadOnly = True
        Me.WetterBew.Size = New System.Drawing.Size(32, 20)
        Me.WetterBew.TabIndex = 5
        Me.WetterBew.TabStop = False
        Me.WetterBew.Text = "2/8"
        Me.WetterBew.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(16, 40)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(64, 16)
        Me.Label21.TabIndex = 4
        Me.Label21.Text = "Bewölkung"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'WetterTemp
        '
        Me.WetterTemp.BackColor = System.Drawing.Color.WhiteSmoke
        Me.WetterTemp.Location = New System.Drawing.Point(80, 16)
        Me.WetterTemp.Name = "WetterTemp"
        Me.WetterTemp.ReadOnly = True
        Me.WetterTemp.Size = New System.Drawing.Size(32, 20)
        Me.WetterTemp.TabIndex = 3
        Me.WetterTemp.TabStop = False
        Me.WetterTemp.Text = "22,2"
        Me.WetterTemp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(22, 16)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(64, 16)
        Me.Label22.TabIndex = 2
        Me.Label22.Text = "Temperatur"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'SprintPointsBox
        '
        Me.SprintPointsBox.Controls.Add(Me.SprPunkte)
        Me.SprintPointsBox.Controls.Add(Me.BtnSP)
        Me.SprintPointsBox.Location = New System.Drawing.Point(0, 816)
        Me.SprintPointsBox.Name = "gpSprPkt"
        Me.SprintPointsBox.Size = New System.Drawing.Size(272, 32)
        Me.SprintPointsBox.TabIndex = 5
        Me.SprintPointsBox.TabStop = False
        Me.SprintPointsBox.Text = "Vergabe Sprint-Punkte"
        '
        'SprPunkte
        '
        Me.SprPunkte.BackgroundColor = System.Drawing.Color.WhiteSmoke
        Me.SprPunkte.CaptionVisible = False
        Me.SprPunkte.DataMember = ""
        Me.SprPunkte.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.SprPunkte.Location = New System.Drawing.Point(0, 12)
        Me.SprPunkte.Name = "SprPunkte"
        Me.SprPunkte.ReadOnly = True
        Me.SprPunkte.RowHeadersVisible = False
        Me.SprPunkte.RowHeaderWidth = 0
        Me.SprPunkte.Size = New System.Drawing.Size(240, 72)
        Me.SprPunkte.TabIndex = 23
        Me.SprPunkte.TabStop = False
        '
        'BtnSP
        '
        Me.BtnSP.Location = New System.Drawing.Point(244, 8)
        Me.BtnSP.Name = "BtnSP"
        Me.BtnSP.Size = New System.Drawing.Size(23, 23)
        Me.BtnSP.TabIndex = 14
        '
        'MountainPointsBox
        '
        Me.MountainPointsBox.Controls.Add(Me.BrgPunkte)
        Me.MountainPointsBox.Controls.Add(Me.BtnBP)
        Me.MountainPointsBox.Location = New System.Drawing.Point(0, 848)
        Me.MountainPointsBox.Name = "gpBrgPkt"
        Me.MountainPointsBox.Size = New System.Drawing.Size(272, 32)
        Me.MountainPointsBox.TabIndex = 6
        Me.MountainPointsBox.TabStop = False
        Me.MountainPointsBox.Text = "Vergabe Berg-Punkte"
        '
        'BrgPunkte
        '
        Me.BrgPunkte.BackgroundColor = System.Drawing.Color.WhiteSmoke
        Me.BrgPunkte.CaptionVisible = False
        Me.BrgPunkte.DataMember = ""
        Me.BrgPunkte.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.BrgPunkte.Location = New System.Drawing.Point(0, 12)
        Me.BrgPunkte.Name = "BrgPunkte"
        Me.BrgPunkte.ReadOnly = True
        Me.BrgPunkte.RowHeadersVisible = False
        Me.BrgPunkte.RowHeaderWidth = 0
        Me.BrgPunkte.Size = New System.Drawing.Size(240, 72)
        Me.BrgPunkte.TabIndex = 23
        Me.BrgPunkte.TabStop = False
        '
        'BtnBP
        '
        Me.BtnBP.Location = New System.Drawing.Point(244, 8)
        Me.BtnBP.Name = "BtnBP"
        Me.BtnBP.Size = New System.Drawing.Size(23, 23)
        Me.BtnBP.TabIndex = 14
        '
        'gpGruppen
        '
        Me.gpGruppen.Controls.Add(Me.BtnGrp)
        Me.gpGruppen.Controls.Add(Me.Gruppen)
        Me.gpGruppen.Location = New System.Drawing.Point(272, 136)
        Me.gpGruppen.Name = "gpGruppen"
        Me.gpGruppen.Size = New System.Drawing.Size(416, 32)
        Me.gpGruppen.TabIndex = 7
        Me.gpGruppen.TabStop = False
        Me.gpGruppen.Text = "Gruppen                                                  Distanz zu"
        '
        'BtnGrp
        '
        Me.BtnGrp.Location = New System.Drawing.Point(388, 8)
        Me.BtnGrp.Name = "BtnGrp"
        Me.BtnGrp.Size = New System.Drawing.Size(23, 23)
        Me.BtnGrp.TabIndex = 23
        '
        'Gruppen
        '
        Me.Gruppen.BackgroundColor = System.Drawing.SystemColors.Info
        Me.Gruppen.CaptionVisible = False
        Me.Gruppen.DataMember = ""
        Me.Gruppen.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.Gruppen.Location = New System.Drawing.Point(0, 12)
        Me.Gruppen.Name = "Gruppen"
        Me.Gruppen.ReadOnly = True
        Me.Gruppen.RowHeadersVisible = False
        Me.Gruppen.RowHeaderWidth = 0
        Me.Gruppen.Size = New System.Drawing.Size(384, 100)
        Me.Gruppen.TabIndex = 22
        Me.Gruppen.TabStop = False
        '
        'gpFahrer
        '
        Me.gpFahrer.Controls.Add(Me.BtnFaAll)
        Me.gpFahrer.Controls.Add(Me.DriverButton)
        Me.gpFahrer.Controls.Add(Me.Fahrer)
        Me.gpFahrer.Location = New System.Drawing.Point(272, 168)
        Me.gpFahrer.Name = "gpFahrer"
        Me.gpFahrer.Size = New System.Drawing.Size(416, 32)
        Me.gpFahrer.TabIndex = 8
        Me.gpFahrer.TabStop = False
        Me.gpFahrer.Text = "Fahrer                                      Vortag                     Aktuell"
        '
        'BtnFaAll
        '
        Me.BtnFaAll.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnFaAll.Enabled = False
        Me.BtnFaAll.Location = New System.Drawing.Point(384, 40)
        Me.BtnFaAll.Name = "BtnFaAll"
        Me.BtnFaAll.Size = New System.Drawing.Size(30, 23)
        Me.BtnFaAll.TabIndex = 71
        Me.BtnFaAll.Text = "alle"
        Me.BtnFaAll.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DriverButton
        '
        Me.DriverButton.Location = New System.Drawing.Point(388, 8)
        Me.DriverButton.Name = "BtnFhr"
        Me.DriverButton.Size = New System.Drawing.Size(23, 23)
        Me.DriverButton.TabIndex = 23
        '
        'Fahrer
        '
        Me.Fahrer.BackgroundColor = System.Drawing.SystemColors.Info
        Me.Fahrer.CaptionVisible = False
        Me.Fahrer.DataMember = ""
        Me.Fahrer.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.Fahrer.Location = New System.Drawing.Point(0, 12)
        Me.Fahrer.Name = "Fahrer"
        Me.Fahrer.ReadOnly = True
        Me.Fahrer.RowHeadersVisible = False
        Me.Fahrer.RowHeaderWidth = 0
        Me.Fahrer.Size = New System.Drawing.Size(384, 154)
        Me.Fahrer.TabIndex = 22
        Me.Fahrer.TabStop = False
        '
        'gpSturz
        '
        Me.gpSturz.Controls.Add(Me.BtnSturz)
        Me.gpSturz.Controls.Add(Me.Sturz)
        Me.gpSturz.Location = New System.Drawing.Point(272, 640)
        Me.gpSturz.Name = "gpSturz"
        Me.gpSturz.Size = New System.Drawing.Size(416, 32)
        Me.gpSturz.TabIndex = 9
        Me.gpSturz.TabStop = False
        Me.gpSturz.Text = "Stürze"
        '
        'BtnSturz
        '
        Me.BtnSturz.Location = New System.Drawing.Point(388, 8)
        Me.BtnSturz.Name = "BtnSturz"
        Me.BtnSturz.Size = New System.Drawing.Size(23, 23)
        Me.BtnSturz.TabIndex = 23
        '
        'Sturz
        '
        Me.Sturz.BackgroundColor = System.Drawing.SystemColors.Info
        Me.Sturz.CaptionVisible = False
        Me.Sturz.DataMember = ""
        Me.Sturz.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.Sturz.Location = New System.Drawing.Point(0, 12)
        Me.Sturz.Name = "Sturz"
        Me.Sturz.ReadOnly = True
        Me.Sturz.RowHeadersVisible = False
        Me.Sturz.RowHeaderWidth = 0
        Me.Sturz.Size = New System.Drawing.Size(384, 86)
        Me.Sturz.TabIndex = 22
        Me.Sturz.TabStop = False
        '
        'gpPanne
        '
        Me.gpPanne.Controls.Add(Me.BtnPanne)
        Me.gpPanne.Controls.Add(Me.Panne)
        Me.gpPanne.Location = New System.Drawing.Point(272, 608)
        Me.gpPanne.Name = "gpPanne"
        Me.gpPanne.Size = New System.Drawing.Size(416, 32)
        Me.gpPanne.TabIndex = 10
        Me.gpPanne.TabStop = False
        Me.gpPanne.Text = "Pannen"
        '
        'BtnPanne
        '
        Me.BtnPanne.Location = New System.Drawing.Point(388, 8)
        Me.BtnPanne.Name = "BtnPanne"
        Me.BtnPanne.Size = New System.Drawing.Size(23, 23)
        Me.BtnPanne.TabIndex = 23
        '
        'Panne
        '
        Me.Panne.BackgroundColor = System.Drawing.SystemColors.Info
        Me.Panne.CaptionVisible = False
        Me.Panne.DataMember = ""
        Me.Panne.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.Panne.Location = New System.Drawing.Point(0, 12)
        Me.Panne.Name = "Panne"
        Me.Panne.ReadOnly = True
        Me.Panne.RowHeadersVisible = False
        Me.Panne.RowHeaderWidth = 0
        Me.Panne.Size = New System.Drawing.Size(384, 106)
        Me.Panne.TabIndex = 22
        Me.Panne.TabStop = False
        '
        'gpVerletzung
        '
        Me.gpVerletzung.Controls.Add(Me.BtnVerletzung)
        Me.gpVerletzung.Controls.Add(Me.Verletzung)
        Me.gpVerletzung.Location = New System.Drawing.Point(272, 672)
        Me.gpVerletzung.Name = "gpVerletzung"
        Me.gpVerletzung.Size = New System.Drawing.Size(416, 32)
        Me.gpVerletzung.TabIndex = 11
        Me.gpVerletzung.TabStop = False
        Me.gpVerletzung.Text = "Verletzungen"
        '
        'BtnVerletzung
        '
        Me.BtnVerletzung.Location = New System.Drawing.Point(388, 8)
        Me.BtnVerletzung.Name = "BtnVerletzung"
        Me.BtnVerletzung.Size = New System.Drawing.Size(23, 23)
        Me.BtnVerletzung.TabIndex = 23
        '
        'Verletzung
        '
        Me.Verletzung.BackgroundColor = System.Drawing.SystemColors.Info
        Me.Verletzung.CaptionVisible = False
        Me.Verletzung.DataMember = ""
        Me.Verletzung.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.Verletzung.Location = New System.Drawing.Point(0, 12)
        Me.Verletzung.Name = "Verletzung"
        Me.Verletzung.ReadOnly = True
        Me.Verletzung.RowHeadersVisible = False
        Me.Verletzung.RowHeaderWidth = 0
        Me.Verletzung.Size = New System.Drawing.Size(384, 106)
        Me.Verletzung.TabIndex = 22
        Me.Verletzung.TabStop = False
        '
        'SubjectGroup
        '
        Me.SubjectGroup.Controls.Add(Me.AvailableNowCheck)
        Me.SubjectGroup.Controls.Add(Me.EquipNowCheck)
        Me.SubjectGroup.Controls.Add(Me.Label73)
        Me.SubjectGroup.Controls.Add(Me.BtnFreeze)
        Me.SubjectGroup.Controls.Add(Me.ZPosAuto)
        Me.SubjectGroup.Controls.Add(Me.ZPosMan)
        Me.SubjectGroup.Controls.Add(Me.Label71)
        Me.SubjectGroup.Controls.Add(Me.Label72)
        Me.SubjectGroup.Controls.Add(Me.Label70)
        Me.SubjectGroup.Controls.Add(Me.Label53)
        Me.SubjectGroup.Controls.Add(Me.VfFahrer3)
        Me.SubjectGroup.Controls.Add(Me.VfFahrer4)
        Me.SubjectGroup.Controls.Add(Me.Label68)
        Me.SubjectGroup.Controls.Add(Me.VfFahrer1)
        Me.SubjectGroup.Controls.Add(Me.VfFahrer2)
        Me.SubjectGroup.Controls.Add(Me.VfFahrer5)
        Me.SubjectGroup.Controls.Add(Me.FLBedarf)
        Me.SubjectGroup.Controls.Add(Me.AufgZul)
        Me.SubjectGroup.Controls.Add(Me.Label48)
        Me.SubjectGroup.Controls.Add(Me.VVBring)
        Me.SubjectGroup.Controls.Add(Me.Label47)
        Me.SubjectGroup.Controls.Add(Me.Label45)
        Me.SubjectGroup.Controls.Add(Me.VVBedarf)
        Me.SubjectGroup.Controls.Add(Me.TTDebut)
        Me.SubjectGroup.Controls.Add(Me.Label42)
        Me.SubjectGroup.Controls.Add(Me.VerfAktion)
        Me.SubjectGroup.Controls.Add(Me.AusrAktion)
        Me.SubjectGroup.Controls.Add(Me.ZielPos)
        Me.SubjectGroup.Controls.Add(Me.LabelPos1)
        Me.SubjectGroup.Controls.Add(Me.BtnZurück)
        Me.SubjectGroup.Controls.Add(Me.BtnAkt)
        Me.SubjectGroup.Controls.Add(Me.Label38)
        Me.SubjectGroup.Controls.Add(Me.SubjectMirrorField)
        Me.SubjectGroup.Controls.Add(Me.TaskBreakCheck)
        Me.SubjectGroup.Controls.Add(Me.AufgZug)
        Me.SubjectGroup.Controls.Add(Me.AufgTmp)
        Me.SubjectGroup.Controls.Add(Me.AufgVerf)
        Me.SubjectGroup.Controls.Add(Me.AufgAusr)
        Me.SubjectGroup.Controls.Add(Me.TaskTimeCheck)
        Me.SubjectGroup.Controls.Add(Me.AufgPl)
        Me.SubjectGroup.Controls.Add(Me.AufgSprH)
        Me.SubjectGroup.Controls.Add(Me.AufgSpr)
        Me.SubjectGroup.Controls.Add(Me.AufgAdj)
        Me.SubjectGroup.Controls.Add(Me.AufgSieg)
        Me.SubjectGroup.Controls.Add(Me.RouteWeatherCheck)
        Me.SubjectGroup.Controls.Add(Me.RoTmp)
        Me.SubjectGroup.Controls.Add(Me.RoVerf)
        Me.SubjectGroup.Controls.Add(Me.RoAusr)
        Me.SubjectGroup.Controls.Add(Me.RouteTimeCheck)
        Me.SubjectGroup.Controls.Add(Me.RoKlet)
        Me.SubjectGroup.Controls.Add(Me.RouteHandCheck)
        Me.SubjectGroup.Controls.Add(Me.RouteSpeechCheck)
        Me.SubjectGroup.Controls.Add(Me.RouteAdjustCheck)
        Me.SubjectGroup.Controls.Add(Me.RoChef)
        Me.SubjectGroup.Controls.Add(Me.LabelAufgabe)
        Me.SubjectGroup.Controls.Add(Me.Label36)
        Me.SubjectGroup.Controls.Add(Me.TTGewicht)
        Me.SubjectGroup.Controls.Add(Me.Label23)
        Me.SubjectGroup.Controls.Add(Me.Label35)
        Me.SubjectGroup.Controls.Add(Me.Label34)
        Me.SubjectGroup.Controls.Add(Me.TTZulGetr)
        Me.SubjectGroup.Controls.Add(Me.SubjectApprovedVV)
        Me.SubjectGroup.Controls.Add(Me.Label28)
        Me.SubjectGroup.Controls.Add(Me.TTVorrGetr)
        Me.SubjectGroup.Controls.Add(Me.Label30)
        Me.SubjectGroup.Controls.Add(Me.SubjectStockVV)
        Me.SubjectGroup.Controls.Add(Me.Label32)
        Me.SubjectGroup.Controls.Add(Me.SubjectAverageLoad)
        Me.SubjectGroup.Controls.Add(Me.Label33)
        Me.SubjectGroup.Controls.Add(Me.SubjectCurrentLoad)
        Me.SubjectGroup.Controls.Add(Me.Label24)
        Me.SubjectGroup.Controls.Add(Me.SubjectCurrentCapacity)
        Me.SubjectGroup.Controls.Add(Me.Label27)
        Me.SubjectGroup.Controls.Add(Me.TTTagesform)
        Me.SubjectGroup.Controls.Add(Me.Label25)
        Me.SubjectGroup.Controls.Add(Me.TTTourform)
        Me.SubjectGroup.Controls.Add(Me.Label31)
        Me.SubjectGroup.Controls.Add(Me.BtnTT)
        Me.SubjectGroup.Controls.Add(Me.TTJahrgang)
        Me.SubjectGroup.Controls.Add(Me.TTGröße)
        Me.SubjectGroup.Controls.Add(Me.Label26)
        Me.SubjectGroup.Controls.Add(Me.TTGrdVerl)
        Me.SubjectGroup.Controls.Add(Me.Label29)
        Me.SubjectGroup.Controls.Add(Me.RecommendationField1)
        Me.SubjectGroup.Controls.Add(Me.RecommendationField2)
        Me.SubjectGroup.Controls.Add(Me.RecommendationField3)
        Me.SubjectGroup.Controls.Add(Me.Label69)
        Me.SubjectGroup.Controls.Add(Me.AufgScho)
        Me.SubjectGroup.Location = New System.Drawing.Point(272, 200)
        Me.SubjectGroup.Name = "gpTT"
        Me.SubjectGroup.Size = New System.Drawing.Size(416, 400)
        Me.SubjectGroup.TabIndex = 12
        Me.SubjectGroup.TabStop = False
        Me.SubjectGroup.Text = "Team-Mitglied"
        '
        'AvailableNowCheck
        '
        Me.AvailableNowCheck.Enabled = False
        Me.AvailableNowCheck.Location = New System.Drawing.Point(328, 196)
        Me.AvailableNowCheck.Name = "VerfJtzt"
        Me.AvailableNowCheck.Size = New System.Drawing.Size(48, 16)
        Me.AvailableNowCheck.TabIndex = 103
        Me.AvailableNowCheck.Text = "jetzt"
        '
        'EquipNowCheck
        '
        Me.EquipNowCheck.Enabled = False
        Me.EquipNowCheck.Location = New System.Drawing.Point(328, 176)
        Me.EquipNowCheck.Name = "AusrJtzt"
        Me.EquipNowCheck.Size = New System.Drawing.Size(48, 16)
        Me.EquipNowCheck.TabIndex = 102
        Me.EquipNowCheck.Text = "jetzt"
        '
        'Label73
        '
        Me.Label73.Location = New System.Drawing.Point(88, 372)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(64, 16)
        Me.Label73.TabIndex = 101
        Me.Label73.Text = "Änderung"
        Me.Label73.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'BtnFreeze
        '
        Me.BtnFreeze.Location = New System.Drawing.Point(160, 370)
        Me.BtnFreeze.Name = "BtnFreeze"
        Me.BtnFreeze.Size = New System.Drawing.Size(64, 23)
        Me.BtnFreeze.TabIndex = 100
        Me.BtnFreeze.Text = "Zulassen"
        '
        'ZPosAuto
        '
        Me.ZPosAuto.Location = New System.Drawing.Point(280, 296)
        Me.ZPosAuto.Name = "ZPosAuto"
        Me.ZPosAuto.Size = New System.Drawing.Size(48, 16)
        Me.ZPosAuto.TabIndex = 99
        Me.ZPosAuto.Text = "auto"
        '
        'ZPosMan
        '
        Me.ZPosMan.Location = New System.Drawing.Point(328, 296)
        Me.ZPosMan.Name = "ZPosMan"
        Me.ZPosMan.Size = New System.Drawing.Size(48, 16)
        Me.ZPosMan.TabIndex = 98
        Me.ZPosMan.Text = "man"
        '
        'Label71
        '
        Me.Label71.Location = New System.Drawing.Point(142, 216)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(16, 16)
        Me.Label71.TabIndex = 97
        Me.Label71.Text = "ml"
        Me.Label71.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label72
        '
        Me.Label72.Location = New System.Drawing.Point(142, 196)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(8, 16)
        Me.Label72.TabIndex = 96
        Me.Label72.Text = "g"
        Me.Label72.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label70
        '
        Me.Label70.Location = New System.Drawing.Point(142, 176)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(16, 16)
        Me.Label70.TabIndex = 95
        Me.Label70.Text = "ml"
        Me.Label70.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label53
        '
        Me.Label53.Location = New System.Drawing.Point(142, 156)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(8, 16)
        Me.Label53.TabIndex = 94
        Me.Label53.Text = "g"
        Me.Label53.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'VfFahrer3
        '
        Me.VfFahrer3.Location = New System.Drawing.Point(208, 344)
        Me.VfFahrer3.MaxLength = 3
        Me.VfFahrer3.Name = "VfFahrer3"
        Me.VfFahrer3.Size = New System.Drawing.Size(24, 20)
        Me.VfFahrer3.TabIndex = 89
        Me.VfFahrer3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'VfFahrer4
        '
        Me.VfFahrer4.Location = New System.Drawing.Point(232, 344)
        Me.VfFahrer4.MaxLength = 3
        Me.VfFahrer4.Name = "VfFahrer4"
        Me.VfFahrer4.Size = New System.Drawing.Size(24, 20)
        Me.VfFahrer4.TabIndex = 90
        Me.VfFahrer4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label68
        '
        Me.Label68.Location = New System.Drawing.Point(32, 344)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(120, 16)
        Me.Label68.TabIndex = 90
        Me.Label68.Text = "verfolgen von (StartNr)"
        Me.Label68.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'VfFahrer1
        '
        Me.VfFahrer1.Location = New System.Drawing.Point(160, 344)
        Me.VfFahrer1.MaxLength = 3
        Me.VfFahrer1.Name = "VfFahrer1"
        Me.VfFahrer1.Size = New System.Drawing.Size(24, 20)
        Me.VfFahrer1.TabIndex = 87
        Me.VfFahrer1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'VfFahrer2
        '
        Me.VfFahrer2.Location = New System.Drawing.Point(184, 344)
        Me.VfFahrer2.MaxLength = 3
        Me.VfFahrer2.Name = "VfFahrer2"
        Me.VfFahrer2.Size = New System.Drawing.Size(24, 20)
        Me.VfFahrer2.TabIndex = 88
        Me.VfFahrer2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'VfFahrer5
        '
        Me.VfFahrer5.Location = New System.Drawing.Point(256, 344)
        Me.VfFahrer5.MaxLength = 3
        Me.VfFahrer5.Name = "VfFahrer5"
        Me.VfFahrer5.Size = New System.Drawing.Size(24, 20)
        Me.VfFahrer5.TabIndex = 91
        Me.VfFahrer5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'FLBedarf
        '
        Me.FLBedarf.Location = New System.Drawing.Point(200, 276)
        Me.FLBedarf.Name = "FLBedarf"
        Me.FLBedarf.Size = New System.Drawing.Size(46, 16)
        Me.FLBedarf.TabIndex = 68
        Me.FLBedarf.Text = "Getr"
        '
        'AufgZul
        '
        Me.AufgZul.Location = New System.Drawing.Point(46, 256)
        Me.AufgZul.Name = "AufgZul"
        Me.AufgZul.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.AufgZul.Size = New System.Drawing.Size(128, 16)
        Me.AufgZul.TabIndex = 70
        Me.AufgZul.Text = "Zuladung wegwerfen"
        '
        'Label48
        '
        Me.Label48.Location = New System.Drawing.Point(24, 320)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(128, 16)
        Me.Label48.TabIndex = 86
        Me.Label48.Text = "versorgen von (StartNr)"
        Me.Label48.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'VVBring
        '
        Me.VVBring.Location = New System.Drawing.Point(160, 296)
        Me.VVBring.MaxLength = 3
        Me.VVBring.Name = "VVBring"
        Me.VVBring.Size = New System.Drawing.Size(24, 20)
        Me.VVBring.TabIndex = 71
        Me.VVBring.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label47
        '
        Me.Label47.Location = New System.Drawing.Point(16, 296)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(136, 16)
        Me.Label47.TabIndex = 84
        Me.Label47.Text = "versorgen durch (StartNr)"
        Me.Label47.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label45
        '
        Me.Label45.Location = New System.Drawing.Point(24, 276)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(128, 16)
        Me.Label45.TabIndex = 83
        Me.Label45.Text = "Versorgung erforderlich"
        Me.Label45.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'VVBedarf
        '
        Me.VVBedarf.Location = New System.Drawing.Point(160, 276)
        Me.VVBedarf.Name = "VVBedarf"
        Me.VVBedarf.Size = New System.Drawing.Size(44, 16)
        Me.VVBedarf.TabIndex = 67
        Me.VVBedarf.Text = "Vpfl"
        '
        'TTDebut
        '
        Me.TTDebut.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TTDebut.Location = New System.Drawing.Point(192, 16)
        Me.TTDebut.Name = "TTDebut"
        Me.TTDebut.ReadOnly = True
        Me.TTDebut.Size = New System.Drawing.Size(32, 20)
        Me.TTDebut.TabIndex = 81
        Me.TTDebut.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label42
        '
        Me.Label42.Location = New System.Drawing.Point(156, 16)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(34, 16)
        Me.Label42.TabIndex = 80
        Me.Label42.Text = "Debut"
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'VerfAktion
        '
        Me.VerfAktion.BackColor = System.Drawing.Color.WhiteSmoke
        Me.VerfAktion.Location = New System.Drawing.Point(384, 196)
        Me.VerfAktion.Name = "VerfAktion"
        Me.VerfAktion.ReadOnly = True
        Me.VerfAktion.Size = New System.Drawing.Size(26, 20)
        Me.VerfAktion.TabIndex = 79
        Me.VerfAktion.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'AusrAktion
        '
        Me.AusrAktion.BackColor = System.Drawing.Color.WhiteSmoke
        Me.AusrAktion.Location = New System.Drawing.Point(384, 176)
        Me.AusrAktion.Name = "AusrAktion"
        Me.AusrAktion.ReadOnly = True
        Me.AusrAktion.Size = New System.Drawing.Size(26, 20)
        Me.AusrAktion.TabIndex = 78
        Me.AusrAktion.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ZielPos
        '
        Me.ZielPos.Enabled = False
        Me.ZielPos.Location = New System.Drawing.Point(248, 276)
        Me.ZielPos.MaxLength = 3
        Me.ZielPos.Name = "ZielPos"
        Me.ZielPos.Size = New System.Drawing.Size(24, 20)
        Me.ZielPos.TabIndex = 69
        Me.ZielPos.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LabelPos1
        '
        Me.LabelPos1.Location = New System.Drawing.Point(272, 276)
        Me.LabelPos1.Name = "LabelPos1"
        Me.LabelPos1.Size = New System.Drawing.Size(92, 16)
        Me.LabelPos1.TabIndex = 74
        Me.LabelPos1.Text = "Position anfahren"
        Me.LabelPos1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnZurück
        '
        Me.BtnZurück.Enabled = False
        Me.BtnZurück.Location = New System.Drawing.Point(320, 370)
        Me.BtnZurück.Name = "BtnZurück"
        Me.BtnZurück.Size = New System.Drawing.Size(64, 23)
        Me.BtnZurück.TabIndex = 76
        Me.BtnZurück.Text = "Verwerfen"
        '
        'BtnAkt
        '
        Me.BtnAkt.Enabled = False
        Me.BtnAkt.Location = New System.Drawing.Point(240, 370)
        Me.BtnAkt.Name = "BtnAkt"
        Me.BtnAkt.Size = New System.Drawing.Size(64, 23)
        Me.BtnAkt.TabIndex = 75
        Me.BtnAkt.Text = "Aktivieren"
        '
        'Label38
        '
        Me.Label38.Location = New System.Drawing.Point(8, 96)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(104, 16)
        Me.Label38.TabIndex = 69
        Me.Label38.Text = "akt.Flüssigk.Stand"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'SubjectMirrorField
        '
        Me.SubjectMirrorField.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SubjectMirrorField.Location = New System.Drawing.Point(112, 96)
        Me.SubjectMirrorField.Name = "TTFlSpgl"
        Me.SubjectMirrorField.ReadOnly = True
        Me.SubjectMirrorField.Size = New System.Drawing.Size(32, 20)
        Me.SubjectMirrorField.TabIndex = 68
        Me.SubjectMirrorField.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TaskBreakCheck
        '
        Me.TaskBreakCheck.Location = New System.Drawing.Point(248, 256)
        Me.TaskBreakCheck.Name = "AufgBKr"
        Me.TaskBreakCheck.Size = New System.Drawing.Size(136, 16)
        Me.TaskBreakCheck.TabIndex = 66
        Me.TaskBreakCheck.Text = "belg.Kreisel mitfahren"
        '
        'AufgZug
        '
        Me.AufgZug.Location = New System.Drawing.Point(328, 216)
        Me.AufgZug.Name = "AufgZug"
        Me.AufgZug.Size = New System.Drawing.Size(83, 20)
        Me.AufgZug.TabIndex = 65
        Me.AufgZug.Text = "Zug bilden"
        '
        'AufgTmp
        '
        Me.AufgTmp.Location = New System.Drawing.Point(248, 216)
        Me.AufgTmp.Name = "AufgTmp"
        Me.AufgTmp.Size = New System.Drawing.Size(64, 20)
        Me.AufgTmp.TabIndex = 65
        Me.AufgTmp.Text = "steigern"
        '
        'AufgVerf
        '
        Me.AufgVerf.Location = New System.Drawing.Point(248, 196)
        Me.AufgVerf.Name = "AufgVerf"
        Me.AufgVerf.Size = New System.Drawing.Size(80, 20)
        Me.AufgVerf.TabIndex = 64
        Me.AufgVerf.Text = "verfolgen"
        '
        'AufgAusr
        '
        Me.AufgAusr.Enabled = False
        Me.AufgAusr.Location = New System.Drawing.Point(248, 176)
        Me.AufgAusr.Name = "AufgAusr"
        Me.AufgAusr.Size = New System.Drawing.Size(80, 16)
        Me.AufgAusr.TabIndex = 63
        Me.AufgAusr.Text = "ausreissen"
        '
        'TaskTimeCheck
        '
        Me.TaskTimeCheck.Enabled = False
        Me.TaskTimeCheck.Location = New System.Drawing.Point(248, 156)
        Me.TaskTimeCheck.Name = "AufgZt"
        Me.TaskTimeCheck.Size = New System.Drawing.Size(104, 16)
        Me.TaskTimeCheck.TabIndex = 62
        Me.TaskTimeCheck.Text = "auf Zeit fahren"
        '
        'AufgPl
        '
        Me.AufgPl.Enabled = False
        Me.AufgPl.Location = New System.Drawing.Point(248, 136)
        Me.AufgPl.Name = "AufgPl"
        Me.AufgPl.Size = New System.Drawing.Size(104, 16)
        Me.AufgPl.TabIndex = 61
        Me.AufgPl.Text = "auf Platz fahren"
        '
        'AufgSprH
        '
        Me.AufgSprH.Location = New System.Drawing.Point(248, 116)
        Me.AufgSprH.Name = "AufgSprH"
        Me.AufgSprH.Size = New System.Drawing.Size(104, 16)
        Me.AufgSprH.TabIndex = 60
        Me.AufgSprH.Text = "Sprint anziehen"
        '
        'AufgSpr
        '
        Me.AufgSpr.Location = New System.Drawing.Point(248, 96)
        Me.AufgSpr.Name = "AufgSpr"
        Me.AufgSpr.Size = New System.Drawing.Size(104, 16)
        Me.AufgSpr.TabIndex = 59
        Me.AufgSpr.Text = "sprinten"
        '
        'AufgAdj
        '
        Me.AufgAdj.Location = New System.Drawing.Point(248, 76)
        Me.AufgAdj.Name = "AufgAdj"
        Me.AufgAdj.Size = New System.Drawing.Size(112, 16)
        Me.AufgAdj.TabIndex = 58
        Me.AufgAdj.Text = "Chef abschirmen"
        '
        'AufgSieg
        '
        Me.AufgSieg.Enabled = False
        Me.AufgSieg.Location = New System.Drawing.Point(248, 55)
        Me.AufgSieg.Name = "AufgSieg"
        Me.AufgSieg.Size = New System.Drawing.Size(104, 20)
        Me.AufgSieg.TabIndex = 57
        Me.AufgSieg.Text = "auf Sieg fahren"
        '
        'RouteWeatherCheck
        '
        Me.RouteWeatherCheck.Enabled = False
        Me.RouteWeatherCheck.Location = New System.Drawing.Point(160, 236)
        Me.RouteWeatherCheck.Name = "RoWT"
        Me.RouteWeatherCheck.Size = New System.Drawing.Size(80, 16)
        Me.RouteWeatherCheck.TabIndex = 56
        Me.RouteWeatherCheck.Text = "Helfer"
        '
        'RoTmp
        '
        Me.RoTmp.Enabled = False
        Me.RoTmp.Location = New System.Drawing.Point(160, 216)
        Me.RoTmp.Name = "RoTmp"
        Me.RoTmp.Size = New System.Drawing.Size(104, 16)
        Me.RoTmp.TabIndex = 55
        Me.RoTmp.Text = "TempoFahrer"
        '
        'RoVerf
        '
        Me.RoVerf.Enabled = False
        Me.RoVerf.Location = New System.Drawing.Point(160, 196)
        Me.RoVerf.Name = "RoVerf"
        Me.RoVerf.Size = New System.Drawing.Size(104, 20)
        Me.RoVerf.TabIndex = 54
        Me.RoVerf.Text = "Verfolger"
        '
        'RoAusr
        '
        Me.RoAusr.Enabled = False
        Me.RoAusr.Location = New System.Drawing.Point(160, 176)
        Me.RoAusr.Name = "RoAusr"
        Me.RoAusr.Size = New System.Drawing.Size(80, 16)
        Me.RoAusr.TabIndex = 53
        Me.RoAusr.Text = "Ausreisser"
        '
        'RouteTimeCheck
        '
        Me.RouteTimeCheck.Enabled = False
        Me.RouteTimeCheck.Location = New System.Drawing.Point(160, 156)
        Me.RouteTimeCheck.Name = "RoZf"
        Me.RouteTimeCheck.Size = New System.Drawing.Size(80, 16)
        Me.RouteTimeCheck.TabIndex = 52
        Me.RouteTimeCheck.Text = "Zeitfahrer"
        '
        'RoKlet
        '
        Me.RoKlet.Enabled = False
        Me.RoKlet.Location = New System.Drawing.Point(160, 136)
        Me.RoKlet.Name = "RoKlet"
        Me.RoKlet.Size = New System.Drawing.Size(80, 16)
        Me.RoKlet.TabIndex = 51
        Me.RoKlet.Text = "Bergfahrer"
        '
        'RouteHandCheck
        '
        Me.RouteHandCheck.Enabled = False
        Me.RouteHandCheck.Location = New System.Drawing.Point(160, 116)
        Me.RouteHandCheck.Name = "RoSprH"
        Me.RouteHandCheck.Size = New System.Drawing.Size(104, 16)
        Me.RouteHandCheck.TabIndex = 50
        Me.RouteHandCheck.Text = "Sprint-Helfer"
        '
        'RouteSpeechCheck
        '
        Me.RouteSpeechCheck.Enabled = False
        Me.RouteSpeechCheck.Location = New System.Drawing.Point(160, 95)
        Me.RouteSpeechCheck.Name = "RoSpr"
        Me.RouteSpeechCheck.Size = New System.Drawing.Size(80, 20)
        Me.RouteSpeechCheck.TabIndex = 49
        Me.RouteSpeechCheck.Text = "Sprinter"
        '
        'RouteAdjustCheck
        '
        Me.RouteAdjustCheck.Location = New System.Drawing.Point(160, 75)
        Me.RouteAdjustCheck.Name = "RoAdj"
        Me.RouteAdjustCheck.Size = New System.Drawing.Size(80, 20)
        Me.RouteAdjustCheck.TabIndex = 48
        Me.RouteAdjustCheck.Text = "Adjutant"
        '
        'RoChef
        '
        Me.RoChef.Enabled = False
        Me.RoChef.Location = New System.Drawing.Point(160, 56)
        Me.RoChef.Name = "RoChef"
        Me.RoChef.Size = New System.Drawing.Size(80, 16)
        Me.RoChef.TabIndex = 47
        Me.RoChef.Text = "TeamChef"
        '
        'LabelAufgabe
        '
        Me.LabelAufgabe.Location = New System.Drawing.Point(244, 40)
        Me.LabelAufgabe.Name = "LabelAufgabe"
        Me.LabelAufgabe.Size = New System.Drawing.Size(96, 16)
        Me.LabelAufgabe.TabIndex = 46
        Me.LabelAufgabe.Text = "aktuelle Aufgabe"
        '
        'Label36
        '
        Me.Label36.Location = New System.Drawing.Point(156, 40)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(80, 16)
        Me.Label36.TabIndex = 45
        Me.Label36.Text = "Rolle im Team"
        '
        'TTGewicht
        '
        Me.TTGewicht.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TTGewicht.Location = New System.Drawing.Point(352, 16)
        Me.TTGewicht.Name = "TTGewicht"
        Me.TTGewicht.ReadOnly = True
        Me.TTGewicht.Size = New System.Drawing.Size(32, 20)
        Me.TTGewicht.TabIndex = 44
        Me.TTGewicht.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(304, 16)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(46, 16)
        Me.Label23.TabIndex = 43
        Me.Label23.Text = "Gewicht"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(8, 236)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(104, 16)
        Me.Label35.TabIndex = 42
        Me.Label35.Text = "Grad Verletzung"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(8, 216)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(104, 16)
        Me.Label34.TabIndex = 41
        Me.Label34.Text = "Zuladung Getränke"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'TTZulGetr
        '
        Me.TTZulGetr.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TTZulGetr.Location = New System.Drawing.Point(112, 216)
        Me.TTZulGetr.Name = "TTZulGetr"
        Me.TTZulGetr.ReadOnly = True
        Me.TTZulGetr.Size = New System.Drawing.Size(32, 20)
        Me.TTZulGetr.TabIndex = 40
        Me.TTZulGetr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'SubjectApprovedVV
        '
        Me.SubjectApprovedVV.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SubjectApprovedVV.Location = New System.Drawing.Point(112, 196)
        Me.SubjectApprovedVV.Name = "TTZulVV"
        Me.SubjectApprovedVV.ReadOnly = True
        Me.SubjectApprovedVV.Size = New System.Drawing.Size(32, 20)
        Me.SubjectApprovedVV.TabIndex = 38
        Me.SubjectApprovedVV.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(8, 176)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(104, 16)
        Me.Label28.TabIndex = 36
        Me.Label28.Text = "Vorrat Getränke"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'TTVorrGetr
        '
        Me.TTVorrGetr.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TTVorrGetr.Location = New System.Drawing.Point(112, 176)
        Me.TTVorrGetr.Name = "TTVorrGetr"
        Me.TTVorrGetr.ReadOnly = True
        Me.TTVorrGetr.Size = New System.Drawing.Size(32, 20)
        Me.TTVorrGetr.TabIndex = 35
        Me.TTVorrGetr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(8, 156)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(104, 16)
        Me.Label30.TabIndex = 34
        Me.Label30.Text = "Vorrat Verpflegung"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'SubjectStockVV
        '
        Me.SubjectStockVV.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SubjectStockVV.Location = New System.Drawing.Point(112, 156)
        Me.SubjectStockVV.Name = "TTVorrVV"
        Me.SubjectStockVV.ReadOnly = True
        Me.SubjectStockVV.Size = New System.Drawing.Size(32, 20)
        Me.SubjectStockVV.TabIndex = 33
        Me.SubjectStockVV.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(8, 136)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(104, 16)
        Me.Label32.TabIndex = 32
        Me.Label32.Text = "durchschn.Leistung"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'SubjectAverageLoad
        '
        Me.SubjectAverageLoad.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SubjectAverageLoad.Location = New System.Drawing.Point(112, 136)
        Me.SubjectAverageLoad.Name = "TTAvgLst"
        Me.SubjectAverageLoad.ReadOnly = True
        Me.SubjectAverageLoad.Size = New System.Drawing.Size(32, 20)
        Me.SubjectAverageLoad.TabIndex = 31
        Me.SubjectAverageLoad.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(8, 116)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(104, 16)
        Me.Label33.TabIndex = 30
        Me.Label33.Text = "aktuelle Leistung"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'SubjectCurrentLoad
        '
        Me.SubjectCurrentLoad.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SubjectCurrentLoad.Location = New System.Drawing.Point(112, 116)
        Me.SubjectCurrentLoad.Name = "TTAktLst"
        Me.SubjectCurrentLoad.ReadOnly = True
        Me.SubjectCurrentLoad.Size = New System.Drawing.Size(32, 20)
        Me.SubjectCurrentLoad.TabIndex = 29
        Me.SubjectCurrentLoad.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(8, 76)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(104, 16)
        Me.Label24.TabIndex = 28
        Me.Label24.Text = "aktuelle Kapazität"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'SubjectCurrentCapacity
        '
        Me.SubjectCurrentCapacity.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SubjectCurrentCapacity.Enabled = False
        Me.SubjectCurrentCapacity.Location = New System.Drawing.Point(112, 76)
        Me.SubjectCurrentCapacity.Name = "TTAktKap"
        Me.SubjectCurrentCapacity.ReadOnly = True
        Me.SubjectCurrentCapacity.Size = New System.Drawing.Size(32, 20)
        Me.SubjectCurrentCapacity.TabIndex = 27
        Me.SubjectCurrentCapacity.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(8, 56)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(104, 16)
        Me.Label27.TabIndex = 26
        Me.Label27.Text = "Tagesform"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'TTTagesform
        '
        Me.TTTagesform.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TTTagesform.Enabled = False
        Me.TTTagesform.Location = New System.Drawing.Point(112, 56)
        Me.TTTagesform.Name = "TTTagesform"
        Me.TTTagesform.ReadOnly = True
        Me.TTTagesform.Size = New System.Drawing.Size(32, 20)
        Me.TTTagesform.TabIndex = 25
        Me.TTTagesform.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(8, 36)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(104, 16)
        Me.Label25.TabIndex = 24
        Me.Label25.Text = "Tour-Form"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'TTTourform
        '
        Me.TTTourform.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TTTourform.Enabled = False
        Me.TTTourform.Location = New System.Drawing.Point(112, 36)
        Me.TTTourform.Name = "TTTourform"
        Me.TTTourform.ReadOnly = True
        Me.TTTourform.Size = New System.Drawing.Size(32, 20)
        Me.TTTourform.TabIndex = 23
        Me.TTTourform.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(8, 16)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(104, 16)
        Me.Label31.TabIndex = 20
        Me.Label31.Text = "Jahrgang"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'BtnTT
        '
        Me.BtnTT.Location = New System.Drawing.Point(388, 8)
        Me.BtnTT.Name = "BtnTT"
        Me.BtnTT.Size = New System.Drawing.Size(23, 23)
        Me.BtnTT.TabIndex = 14
        '
        'TTJahrgang
        '
        Me.TTJahrgang.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TTJahrgang.Location = New System.Drawing.Point(112, 16)
        Me.TTJahrgang.Name = "TTJahrgang"
        Me.TTJahrgang.ReadOnly = True
        Me.TTJahrgang.Size = New System.Drawing.Size(32, 20)
        Me.TTJahrgang.TabIndex = 11
        Me.TTJahrgang.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TTGröße
        '
        Me.TTGröße.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TTGröße.Location = New System.Drawing.Point(272, 16)
        Me.TTGröße.Name = "TTGröße"
        Me.TTGröße.ReadOnly = True
        Me.TTGröße.Size = New System.Drawing.Size(32, 20)
        Me.TTGröße.TabIndex = 7
        Me.TTGröße.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(232, 16)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(40, 16)
        Me.Label26.TabIndex = 6
        Me.Label26.Text = "Größe"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'TTGrdVerl
        '
        Me.TTGrdVerl.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TTGrdVerl.Location = New System.Drawing.Point(112, 236)
        Me.TTGrdVerl.Name = "TTGrdVerl"
        Me.TTGrdVerl.ReadOnly = True
        Me.TTGrdVerl.Size = New System.Drawing.Size(32, 20)
        Me.TTGrdVerl.TabIndex = 5
        Me.TTGrdVerl.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(8, 196)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(104, 16)
        Me.Label29.TabIndex = 0
        Me.Label29.Text = "Zulad. Verpflegung"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'RecommendationField1
        '
        Me.RecommendationField1.Location = New System.Drawing.Point(160, 320)
        Me.RecommendationField1.MaxLength = 3
        Me.RecommendationField1.Name = "VVEmpf1"
        Me.RecommendationField1.Size = New System.Drawing.Size(24, 20)
        Me.RecommendationField1.TabIndex = 72
        Me.RecommendationField1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'RecommendationField2
        '
        Me.RecommendationField2.Location = New System.Drawing.Point(184, 320)
        Me.RecommendationField2.MaxLength = 3
        Me.RecommendationField2.Name = "VVEmpf2"
        Me.RecommendationField2.Size = New System.Drawing.Size(24, 20)
        Me.RecommendationField2.TabIndex = 73
        Me.RecommendationField2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'RecommendationField3
        '
        Me.RecommendationField3.Location = New System.Drawing.Point(208, 320)
        Me.RecommendationField3.MaxLength = 3
        Me.RecommendationField3.Name = "VVEmpf3"
        Me.RecommendationField3.Size = New System.Drawing.Size(24, 20)
        Me.RecommendationField3.TabIndex = 74
        Me.RecommendationField3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label69
        '
        Me.Label69.Location = New System.Drawing.Point(280, 344)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(108, 16)
        Me.Label69.TabIndex = 90
        Me.Label69.Text = "aus fremden Teams"
        Me.Label69.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'AufgScho
        '
        Me.AufgScho.Location = New System.Drawing.Point(248, 236)
        Me.AufgScho.Name = "AufgScho"
        Me.AufgScho.Size = New System.Drawing.Size(136, 16)
        Me.AufgScho.TabIndex = 66
        Me.AufgScho.Text = "schonen"
        '
        'gpStraße
        '
        Me.gpStraße.Controls.Add(Me.Label40)
        Me.gpStraße.Controls.Add(Me.StrBreite)
        Me.gpStraße.Controls.Add(Me.StrKurven)
        Me.gpStraße.Controls.Add(Me.Label39)
        Me.gpStraße.Controls.Add(Me.BtnStraße)
        Me.gpStraße.Controls.Add(Me.StrUmgebung)
        Me.gpStraße.Controls.Add(Me.Label41)
        Me.gpStraße.Controls.Add(Me.StrSteigGef)
        Me.gpStraße.Controls.Add(Me.lblUmwNeig)
        Me.gpStraße.Controls.Add(Me.StrBelag)
        Me.gpStraße.Controls.Add(Me.Label43)
        Me.gpStraße.Controls.Add(Me.StrKmStand)
        Me.gpStraße.Controls.Add(Me.lblUmwKm)
        Me.gpStraße.Location = New System.Drawing.Point(0, 728)
        Me.gpStraße.Name = "gpStraße"
        Me.gpStraße.Size = New System.Drawing.Size(272, 88)
        Me.gpStraße.TabIndex = 13
        Me.gpStraße.TabStop = False
        Me.gpStraße.Text = "Straßen-Bedingungen"
        '
        'Label40
        '
        Me.Label40.Location = New System.Drawing.Point(178, 42)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(40, 16)
        Me.Label40.TabIndex = 18
        Me.Label40.Text = "Kurven"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'StrBreite
        '
        Me.StrBreite.BackColor = System.Drawing.Color.WhiteSmoke
        Me.StrBreite.Location = New System.Drawing.Point(144, 40)
        Me.StrBreite.Name = "StrBreite"
        Me.StrBreite.ReadOnly = True
        Me.StrBreite.Size = New System.Drawing.Size(22, 20)
        Me.StrBreite.TabIndex = 17
        Me.StrBreite.TabStop = False
        Me.StrBreite.Text = "12"
        Me.StrBreite.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'StrKurven
        '
        Me.StrKurven.BackColor = System.Drawing.Color.WhiteSmoke
        Me.StrKurven.Location = New System.Drawing.Point(218, 40)
        Me.StrKurven.Name = "StrKurven"
        Me.StrKurven.ReadOnly = True
        Me.StrKurven.Size = New System.Drawing.Size(22, 20)
        Me.StrKurven.TabIndex = 16
        Me.StrKurven.TabStop = False
        Me.StrKurven.Text = "10"
        Me.StrKurven.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label39
        '
        Me.Label39.Location = New System.Drawing.Point(111, 40)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(34, 16)
        Me.Label39.TabIndex = 15
        Me.Label39.Text = "Breite"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'BtnStraße
        '
        Me.BtnStraße.Location = New System.Drawing.Point(244, 8)
        Me.BtnStraße.Name = "BtnStraße"
        Me.BtnStraße.Size = New System.Drawing.Size(23, 23)
        Me.BtnStraße.TabIndex = 14
        '
        'StrUmgebung
        '
        Me.StrUmgebung.BackColor = System.Drawing.Color.WhiteSmoke
        Me.StrUmgebung.Location = New System.Drawing.Point(72, 64)
        Me.StrUmgebung.Name = "StrUmgebung"
        Me.StrUmgebung.ReadOnly = True
        Me.StrUmgebung.Size = New System.Drawing.Size(168, 20)
        Me.StrUmgebung.TabIndex = 9
        Me.StrUmgebung.TabStop = False
        Me.StrUmgebung.Text = "Felder, Wiesen, Wäldchen"
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(8, 64)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(64, 16)
        Me.Label41.TabIndex = 8
        Me.Label41.Text = "Umgebung"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'StrSteigGef
        '
        Me.StrSteigGef.BackColor = System.Drawing.Color.WhiteSmoke
        Me.StrSteigGef.Location = New System.Drawing.Point(210, 16)
        Me.StrSteigGef.Name = "StrSteigGef"
        Me.StrSteigGef.ReadOnly = True
        Me.StrSteigGef.Size = New System.Drawing.Size(30, 20)
        Me.StrSteigGef.TabIndex = 7
        Me.StrSteigGef.TabStop = False
        Me.StrSteigGef.Text = "-20%"
        Me.StrSteigGef.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblUmwNeig
        '
        Me.lblUmwNeig.Location = New System.Drawing.Point(124, 16)
        Me.lblUmwNeig.Name = "lblUmwNeig"
        Me.lblUmwNeig.Size = New System.Drawing.Size(88, 16)
        Me.lblUmwNeig.TabIndex = 6
        Me.lblUmwNeig.Text = "Steigung/Gefälle"
        Me.lblUmwNeig.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'StrBelag
        '
        Me.StrBelag.BackColor = System.Drawing.Color.WhiteSmoke
        Me.StrBelag.Location = New System.Drawing.Point(72, 40)
        Me.StrBelag.Name = "StrBelag"
        Me.StrBelag.ReadOnly = True
        Me.StrBelag.Size = New System.Drawing.Size(22, 20)
        Me.StrBelag.TabIndex = 5
        Me.StrBelag.TabStop = False
        Me.StrBelag.Text = "10"
        Me.StrBelag.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label43
        '
        Me.Label43.Location = New System.Drawing.Point(8, 40)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(64, 16)
        Me.Label43.TabIndex = 4
        Me.Label43.Text = "Belag"
        Me.Label43.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'StrKmStand
        '
        Me.StrKmStand.BackColor = System.Drawing.Color.WhiteSmoke
        Me.StrKmStand.Location = New System.Drawing.Point(72, 16)
        Me.StrKmStand.Name = "StrKmStand"
        Me.StrKmStand.ReadOnly = True
        Me.StrKmStand.Size = New System.Drawing.Size(46, 20)
        Me.StrKmStand.TabIndex = 3
        Me.StrKmStand.TabStop = False
        Me.StrKmStand.Text = "222,222"
        Me.StrKmStand.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblUmwKm
        '
        Me.lblUmwKm.Location = New System.Drawing.Point(10, 16)
        Me.lblUmwKm.Name = "lblUmwKm"
        Me.lblUmwKm.Size = New System.Drawing.Size(64, 16)
        Me.lblUmwKm.TabIndex = 2
        Me.lblUmwKm.Text = "km-Stand"
        Me.lblUmwKm.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'gpSteuerung
        '
        Me.gpSteuerung.Controls.Add(Me.Auftrag)
        Me.gpSteuerung.Controls.Add(Me.AlarmHD)
        Me.gpSteuerung.Controls.Add(Me.Label60)
        Me.gpSteuerung.Controls.Add(Me.BtnHelp)
        Me.gpSteuerung.Controls.Add(Me.LblGsAuto)
        Me.gpSteuerung.Controls.Add(Me.SimGsAuto)
        Me.gpSteuerung.Controls.Add(Me.LblTakt2)
        Me.gpSteuerung.Controls.Add(Me.LblTakt1)
        Me.gpSteuerung.Controls.Add(Me.TaktSekunden)
        Me.gpSteuerung.Controls.Add(Me.BtnSchritt)
        Me.gpSteuerung.Controls.Add(Me.AvgGeschw)
        Me.gpSteuerung.Controls.Add(Me.BtnEnde)
        Me.gpSteuerung.Controls.Add(Me.BtnSave)
        Me.gpSteuerung.Controls.Add(Me.BtnCancel)
        Me.gpSteuerung.Controls.Add(Me.LblSimCalc)
        Me.gpSteuerung.Controls.Add(Me.simCalc)
        Me.gpSteuerung.Controls.Add(Me.BtnWeiter)
        Me.gpSteuerung.Controls.Add(Me.LblZeitraffer)
        Me.gpSteuerung.Controls.Add(Me.Zeitraffer)
        Me.gpSteuerung.Controls.Add(Me.BtnStart)
        Me.gpSteuerung.Controls.Add(Me.BtnPause)
        Me.gpSteuerung.Location = New System.Drawing.Point(272, 34)
        Me.gpSteuerung.Name = "gpSteuerung"
        Me.gpSteuerung.Size = New System.Drawing.Size(416, 102)
        Me.gpSteuerung.TabIndex = 14
        Me.gpSteuerung.TabStop = False
        Me.gpSteuerung.Text = "Steuerung / Simulationsgeschwindigkeit"
        '
        'Auftrag
        '
        Me.Auftrag.Location = New System.Drawing.Point(251, 41)
        Me.Auftrag.Name = "Auftrag"
        Me.Auftrag.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Auftrag.Size = New System.Drawing.Size(96, 16)
        Me.Auftrag.TabIndex = 71
        Me.Auftrag.Text = "mit Aufträgen"
        '
        'AlarmHD
        '
        Me.AlarmHD.BackColor = System.Drawing.Color.WhiteSmoke
        Me.AlarmHD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AlarmHD.ForeColor = System.Drawing.Color.Red
        Me.AlarmHD.Location = New System.Drawing.Point(137, 40)
        Me.AlarmHD.Name = "AlarmHD"
        Me.AlarmHD.ReadOnly = True
        Me.AlarmHD.Size = New System.Drawing.Size(28, 20)
        Me.AlarmHD.TabIndex = 54
        Me.AlarmHD.TabStop = False
        '
        'Label60
        '
        Me.Label60.Location = New System.Drawing.Point(64, 40)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(72, 16)
        Me.Label60.TabIndex = 53
        Me.Label60.Text = "Hunger/Durst"
        Me.Label60.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'BtnHelp
        '
        Me.BtnHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.BtnHelp.Location = New System.Drawing.Point(294, 16)
        Me.BtnHelp.Name = "BtnHelp"
        Me.BtnHelp.Size = New System.Drawing.Size(52, 23)
        Me.BtnHelp.TabIndex = 52
        Me.BtnHelp.Text = "Hilfe"
        '
        'LblGsAuto
        '
        Me.LblGsAuto.Location = New System.Drawing.Point(299, 62)
        Me.LblGsAuto.Name = "LblGsAuto"
        Me.LblGsAuto.Size = New System.Drawing.Size(34, 16)
        Me.LblGsAuto.TabIndex = 51
        Me.LblGsAuto.Text = "auto+"
        Me.LblGsAuto.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'SimGsAuto
        '
        Me.SimGsAuto.Checked = True
        Me.SimGsAuto.CheckState = System.Windows.Forms.CheckState.Checked
        Me.SimGsAuto.Location = New System.Drawing.Point(333, 65)
        Me.SimGsAuto.Name = "SimGsAuto"
        Me.SimGsAuto.Size = New System.Drawing.Size(16, 16)
        Me.SimGsAuto.TabIndex = 50
        Me.SimGsAuto.Text = "auto"
        '
        'LblTakt2
        '
        Me.LblTakt2.Location = New System.Drawing.Point(32, 26)
        Me.LblTakt2.Name = "LblTakt2"
        Me.LblTakt2.Size = New System.Drawing.Size(24, 64)
        Me.LblTakt2.TabIndex = 49
        Me.LblTakt2.Text = "2,0  1,5  1,0  0,5 0,1"
        '
        'LblTakt1
        '
        Me.LblTakt1.Location = New System.Drawing.Point(4, 14)
        Me.LblTakt1.Name = "LblTakt1"
        Me.LblTakt1.Size = New System.Drawing.Size(56, 16)
        Me.LblTakt1.TabIndex = 48
        Me.LblTakt1.Text = "Takt (sec)"
        '
        'TaktSekunden
        '
        Me.TaktSekunden.LargeChange = 1
        Me.TaktSekunden.Location = New System.Drawing.Point(0, 18)
        Me.TaktSekunden.Maximum = 4
        Me.TaktSekunden.Name = "TaktSekunden"
        Me.TaktSekunden.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.TaktSekunden.Size = New System.Drawing.Size(45, 78)
        Me.TaktSekunden.TabIndex = 47
        Me.TaktSekunden.TabStop = False
        Me.TaktSekunden.Value = 4
        '
        'BtnSchritt
        '
        Me.BtnSchritt.Enabled = False
        Me.BtnSchritt.Location = New System.Drawing.Point(237, 16)
        Me.BtnSchritt.Name = "BtnSchritt"
        Me.BtnSchritt.Size = New System.Drawing.Size(52, 23)
        Me.BtnSchritt.TabIndex = 46
        Me.BtnSchritt.Text = "Schritt"
        '
        'AvgGeschw
        '
        Me.AvgGeschw.BackColor = System.Drawing.Color.WhiteSmoke
        Me.AvgGeschw.Location = New System.Drawing.Point(320, 80)
        Me.AvgGeschw.Name = "AvgGeschw"
        Me.AvgGeschw.ReadOnly = True
        Me.AvgGeschw.Size = New System.Drawing.Size(28, 20)
        Me.AvgGeschw.TabIndex = 44
        Me.AvgGeschw.Text = "Neutr"
        '
        'BtnEnde
        '
        Me.BtnEnde.Enabled = False
        Me.BtnEnde.Location = New System.Drawing.Point(352, 44)
        Me.BtnEnde.Name = "BtnEnde"
        Me.BtnEnde.Size = New System.Drawing.Size(56, 23)
        Me.BtnEnde.TabIndex = 43
        Me.BtnEnde.Text = "Ende"
        '
        'BtnSave
        '
        Me.BtnSave.Enabled = False
        Me.BtnSave.Location = New System.Drawing.Point(351, 16)
        Me.BtnSave.Name = "BtnSave"
        Me.BtnSave.Size = New System.Drawing.Size(56, 23)
        Me.BtnSave.TabIndex = 42
        Me.BtnSave.Text = "Sichern"
        '
        'BtnCancel
        '
        Me.BtnCancel.Location = New System.Drawing.Point(352, 72)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(56, 23)
        Me.BtnCancel.TabIndex = 41
        Me.BtnCancel.Text = "Abbruch"
        '
        'LblSimCalc
        '
        Me.LblSimCalc.Location = New System.Drawing.Point(162, 40)
        Me.LblSimCalc.Name = "LblSimCalc"
        Me.LblSimCalc.Size = New System.Drawing.Size(48, 16)
        Me.LblSimCalc.TabIndex = 37
        Me.LblSimCalc.Text = "mS/Tkt:"
        Me.LblSimCalc.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'simCalc
        '
        Me.simCalc.BackColor = System.Drawing.Color.WhiteSmoke
        Me.simCalc.Location = New System.Drawing.Point(208, 40)
        Me.simCalc.Name = "simCalc"
        Me.simCalc.ReadOnly = True
        Me.simCalc.Size = New System.Drawing.Size(24, 20)
        Me.simCalc.TabIndex = 16
        Me.simCalc.TabStop = False
        '
        'BtnWeiter
        '
        Me.BtnWeiter.Enabled = False
        Me.BtnWeiter.Location = New System.Drawing.Point(180, 16)
        Me.BtnWeiter.Name = "BtnWeiter"
        Me.BtnWeiter.Size = New System.Drawing.Size(52, 23)
        Me.BtnWeiter.TabIndex = 8
        Me.BtnWeiter.Text = "Weiter"
        '
        'LblZeitraffer
        '
        Me.LblZeitraffer.Location = New System.Drawing.Point(56, 82)
        Me.LblZeitraffer.Name = "LblZeitraffer"
        Me.LblZeitraffer.Size = New System.Drawing.Size(264, 16)
        Me.LblZeitraffer.TabIndex = 7
        Me.LblZeitraffer.Text = "     1/2  norm. *2     *4     *8   *16   *32  *64 *128 *256"
        '
        'Zeitraffer
        '
        Me.Zeitraffer.AutoSize = False
        Me.Zeitraffer.Enabled = False
        Me.Zeitraffer.LargeChange = 1
        Me.Zeitraffer.Location = New System.Drawing.Point(72, 50)
        Me.Zeitraffer.Maximum = 9
        Me.Zeitraffer.Name = "Zeitraffer"
        Me.Zeitraffer.Size = New System.Drawing.Size(240, 28)
        Me.Zeitraffer.TabIndex = 1
        Me.Zeitraffer.TabStop = False
        Me.Zeitraffer.Value = 1
        '
        'BtnStart
        '
        Me.BtnStart.Location = New System.Drawing.Point(66, 16)
        Me.BtnStart.Name = "BtnStart"
        Me.BtnStart.Size = New System.Drawing.Size(52, 23)
        Me.BtnStart.TabIndex = 0
        Me.BtnStart.Text = "Start"
        '
        'BtnPause
        '
        Me.BtnPause.Enabled = False
        Me.BtnPause.Location = New System.Drawing.Point(123, 16)
        Me.BtnPause.Name = "BtnPause"
        Me.BtnPause.Size = New System.Drawing.Size(52, 23)
        Me.BtnPause.TabIndex = 0
        Me.BtnPause.Text = "Pause"
        '
        'ZwZtGroup
        '
        Me.ZwZtGroup.Controls.Add(Me.BtnZZall)
        Me.ZwZtGroup.Controls.Add(Me.BtnZZ)
        Me.ZwZtGroup.Controls.Add(Me.ZzGrid)
        Me.ZwZtGroup.Controls.Add(Me.BtnEndZtTmAlle)
        Me.ZwZtGroup.Location = New System.Drawing.Point(688, 64)
        Me.ZwZtGroup.Name = "gpZwZt"
        Me.ZwZtGroup.Size = New System.Drawing.Size(416, 132)
        Me.ZwZtGroup.TabIndex = 15
        Me.ZwZtGroup.TabStop = False
        Me.ZwZtGroup.Text = "Zwischenzeit bei km "
        '
        'BtnZZall
        '
        Me.BtnZZall.Location = New System.Drawing.Point(384, 40)
        Me.BtnZZall.Name = "BtnZZall"
        Me.BtnZZall.Size = New System.Drawing.Size(32, 32)
        Me.BtnZZall.TabIndex = 25
        Me.BtnZZall.Text = "alle ZZt"
        Me.BtnZZall.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnZZ
        '
        Me.BtnZZ.Location = New System.Drawing.Point(388, 8)
        Me.BtnZZ.Name = "BtnZZ"
        Me.BtnZZ.Size = New System.Drawing.Size(23, 23)
        Me.BtnZZ.TabIndex = 24
        '
        'ZzGrid
        '
        Me.ZzGrid.BackgroundColor = System.Drawing.SystemColors.Info
        Me.ZzGrid.CaptionVisible = False
        Me.ZzGrid.DataMember = ""
        Me.ZzGrid.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.ZzGrid.Location = New System.Drawing.Point(0, 12)
        Me.ZzGrid.Name = "TTZz"
        Me.ZzGrid.ReadOnly = True
        Me.ZzGrid.RowHeadersVisible = False
        Me.ZzGrid.RowHeaderWidth = 0
        Me.ZzGrid.Size = New System.Drawing.Size(384, 154)
        Me.ZzGrid.TabIndex = 23
        Me.ZzGrid.TabStop = False
        '
        'BtnEndZtTmAlle
        '
        Me.BtnEndZtTmAlle.Enabled = False
        Me.BtnEndZtTmAlle.Location = New System.Drawing.Point(384, 80)
        Me.BtnEndZtTmAlle.Name = "BtnEndZtTmAlle"
        Me.BtnEndZtTmAlle.Size = New System.Drawing.Size(32, 32)
        Me.BtnEndZtTmAlle.TabIndex = 72
        Me.BtnEndZtTmAlle.Text = "alle Fhr"
        Me.BtnEndZtTmAlle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FinalTimeGroup
        '
        Me.FinalTimeGroup.Controls.Add(Me.BtnEzDlg)
        Me.FinalTimeGroup.Controls.Add(Me.BtnEzAll)
        Me.FinalTimeGroup.Controls.Add(Me.BtnEZt)
        Me.FinalTimeGroup.Controls.Add(Me.SubjectTimes)
        Me.FinalTimeGroup.Location = New System.Drawing.Point(688, 504)
        Me.FinalTimeGroup.Name = "gpEndZt"
        Me.FinalTimeGroup.Size = New System.Drawing.Size(416, 32)
        Me.FinalTimeGroup.TabIndex = 18
        Me.FinalTimeGroup.TabStop = False
        Me.FinalTimeGroup.Text = "Endstand Etappe"
        '
        'BtnEzDlg
        '
        Me.BtnEzDlg.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnEzDlg.Image = CType(resources.GetObject("BtnEzDlg.Image"), System.Drawing.Image)
        Me.BtnEzDlg.Location = New System.Drawing.Point(340, 72)
        Me.BtnEzDlg.Name = "BtnEzDlg"
        Me.BtnEzDlg.Size = New System.Drawing.Size(30, 23)
        Me.BtnEzDlg.TabIndex = 73
        Me.BtnEzDlg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnEzDlg.Visible = False
        '
        'BtnEzAll
        '
        Me.BtnEzAll.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnEzAll.Enabled = False
        Me.BtnEzAll.Location = New System.Drawing.Point(340, 40)
        Me.BtnEzAll.Name = "BtnEzAll"
        Me.BtnEzAll.Size = New System.Drawing.Size(30, 23)
        Me.BtnEzAll.TabIndex = 72
        Me.BtnEzAll.Text = "alle"
        Me.BtnEzAll.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnEZt
        '
        Me.BtnEZt.Location = New System.Drawing.Point(388, 8)
        Me.BtnEZt.Name = "BtnEZt"
        Me.BtnEZt.Size = New System.Drawing.Size(23, 23)
        Me.BtnEZt.TabIndex = 25
        '
        'SubjectTimes
        '
        Me.SubjectTimes.BackgroundColor = System.Drawing.SystemColors.Info
        Me.SubjectTimes.CaptionVisible = False
        Me.SubjectTimes.DataMember = ""
        Me.SubjectTimes.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.SubjectTimes.Location = New System.Drawing.Point(0, 12)
        Me.SubjectTimes.Name = "TTZz4"
        Me.SubjectTimes.ReadOnly = True
        Me.SubjectTimes.RowHeadersVisible = False
        Me.SubjectTimes.RowHeaderWidth = 0
        Me.SubjectTimes.Size = New System.Drawing.Size(384, 244)
        Me.SubjectTimes.TabIndex = 23
        '
        'gpGesStEz
        '
        Me.gpGesStEz.Controls.Add(Me.BtnEtpDlg)
        Me.gpGesStEz.Controls.Add(Me.BtnGesDlg)
        Me.gpGesStEz.Controls.Add(Me.BtnGesAll)
        Me.gpGesStEz.Controls.Add(Me.BtnGesStEz)
        Me.gpGesStEz.Controls.Add(Me.OverviewSingleGrid)
        Me.gpGesStEz.Location = New System.Drawing.Point(1104, 64)
        Me.gpGesStEz.Name = "gpGesStEz"
        Me.gpGesStEz.Size = New System.Drawing.Size(416, 32)
        Me.gpGesStEz.TabIndex = 19
        Me.gpGesStEz.TabStop = False
        Me.gpGesStEz.Text = "Gesamtstand Einzel"
        '
        'BtnEtpDlg
        '
        Me.BtnEtpDlg.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.BtnEtpDlg.Image = CType(resources.GetObject("BtnEtpDlg.Image"), System.Drawing.Image)
        Me.BtnEtpDlg.Location = New System.Drawing.Point(384, 104)
        Me.BtnEtpDlg.Name = "BtnEtpDlg"
        Me.BtnEtpDlg.Size = New System.Drawing.Size(30, 23)
        Me.BtnEtpDlg.TabIndex = 74
        Me.BtnEtpDlg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnGesDlg
        '
        Me.BtnGesDlg.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnGesDlg.Image = CType(resources.GetObject("BtnGesDlg.Image"), System.Drawing.Image)
        Me.BtnGesDlg.Location = New System.Drawing.Point(384, 72)
        Me.BtnGesDlg.Name = "BtnGesDlg"
        Me.BtnGesDlg.Size = New System.Drawing.Size(30, 23)
        Me.BtnGesDlg.TabIndex = 73
        Me.BtnGesDlg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnGesAll
        '
        Me.BtnGesAll.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnGesAll.Enabled = False
        Me.BtnGesAll.Location = New System.Drawing.Point(384, 40)
        Me.BtnGesAll.Name = "BtnGesAll"
        Me.BtnGesAll.Size = New System.Drawing.Size(30, 23)
        Me.BtnGesAll.TabIndex = 72
        Me.BtnGesAll.Text = "alle"
        Me.BtnGesAll.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnGesStEz
        '
        Me.BtnGesStEz.Location = New System.Drawing.Point(388, 8)
        Me.BtnGesStEz.Name = "BtnGesStEz"
        Me.BtnGesStEz.Size = New System.Drawing.Size(23, 23)
        Me.BtnGesStEz.TabIndex = 24
        '
        'OverviewSingleGrid
        '
        Me.OverviewSingleGrid.BackgroundColor = System.Drawing.SystemColors.Info
        Me.OverviewSingleGrid.CaptionVisible = False
        Me.OverviewSingleGrid.DataMember = ""
        Me.OverviewSingleGrid.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.OverviewSingleGrid.Location = New System.Drawing.Point(0, 12)
        Me.OverviewSingleGrid.Name = "GesStEz"
        Me.OverviewSingleGrid.ReadOnly = True
        Me.OverviewSingleGrid.RowHeadersVisible = False
        Me.OverviewSingleGrid.RowHeaderWidth = 0
        Me.OverviewSingleGrid.Size = New System.Drawing.Size(384, 320)
        Me.OverviewSingleGrid.TabIndex = 23
        Me.OverviewSingleGrid.TabStop = False
        '
        'gpGesStTm
        '
        Me.gpGesStTm.Controls.Add(Me.BtnGesTmDlg)
        Me.gpGesStTm.Controls.Add(Me.OverviewTimeGrid)
        Me.gpGesStTm.Controls.Add(Me.BtnGesStEzTm)
        Me.gpGesStTm.Location = New System.Drawing.Point(1104, 192)
        Me.gpGesStTm.Name = "gpGesStTm"
        Me.gpGesStTm.Size = New System.Drawing.Size(416, 32)
        Me.gpGesStTm.TabIndex = 20
        Me.gpGesStTm.TabStop = False
        Me.gpGesStTm.Text = "Gesamtstand Team"
        '
        'BtnGesTmDlg
        '
        Me.BtnGesTmDlg.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnGesTmDlg.Image = CType(resources.GetObject("BtnGesTmDlg.Image"), System.Drawing.Image)
        Me.BtnGesTmDlg.Location = New System.Drawing.Point(384, 40)
        Me.BtnGesTmDlg.Name = "BtnGesTmDlg"
        Me.BtnGesTmDlg.Size = New System.Drawing.Size(30, 23)
        Me.BtnGesTmDlg.TabIndex = 74
        Me.BtnGesTmDlg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'OverviewTimeGrid
        '
        Me.OverviewTimeGrid.BackgroundColor = System.Drawing.SystemColors.Info
        Me.OverviewTimeGrid.CaptionVisible = False
        Me.OverviewTimeGrid.DataMember = ""
        Me.OverviewTimeGrid.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.OverviewTimeGrid.Location = New System.Drawing.Point(0, 12)
        Me.OverviewTimeGrid.Name = "GesStTm"
        Me.OverviewTimeGrid.ReadOnly = True
        Me.OverviewTimeGrid.RowHeadersVisible = False
        Me.OverviewTimeGrid.RowHeaderWidth = 0
        Me.OverviewTimeGrid.Size = New System.Drawing.Size(384, 154)
        Me.OverviewTimeGrid.TabIndex = 25
        Me.OverviewTimeGrid.TabStop = False
        '
        'BtnGesStEzTm
        '
        Me.BtnGesStEzTm.Location = New System.Drawing.Point(388, 8)
        Me.BtnGesStEzTm.Name = "BtnGesStEzTm"
        Me.BtnGesStEzTm.Size = New System.Drawing.Size(23, 23)
        Me.BtnGesStEzTm.TabIndex = 24
        '
        'gpAusgeschieden
        '
        Me.gpAusgeschieden.Controls.Add(Me.BtnAuss)
        Me.gpAusgeschieden.Controls.Add(Me.Ausgeschieden)
        Me.gpAusgeschieden.Location = New System.Drawing.Point(272, 704)
        Me.gpAusgeschieden.Name = "gpAusgeschieden"
        Me.gpAusgeschieden.Size = New System.Drawing.Size(416, 32)
        Me.gpAusgeschieden.TabIndex = 21
        Me.gpAusgeschieden.TabStop = False
        Me.gpAusgeschieden.Text = "Ausgeschieden"
        '
        'BtnAuss
        '
        Me.BtnAuss.Location = New System.Drawing.Point(388, 8)
        Me.BtnAuss.Name = "BtnAuss"
        Me.BtnAuss.Size = New System.Drawing.Size(23, 23)
        Me.BtnAuss.TabIndex = 23
        '
        'Ausgeschieden
        '
        Me.Ausgeschieden.BackgroundColor = System.Drawing.SystemColors.Info
        Me.Ausgeschieden.CaptionVisible = False
        Me.Ausgeschieden.DataMember = ""
        Me.Ausgeschieden.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.Ausgeschieden.Location = New System.Drawing.Point(0, 12)
        Me.Ausgeschieden.Name = "Ausgeschieden"
        Me.Ausgeschieden.ReadOnly = True
        Me.Ausgeschieden.RowHeadersVisible = False
        Me.Ausgeschieden.RowHeaderWidth = 0
        Me.Ausgeschieden.Size = New System.Drawing.Size(384, 106)
        Me.Ausgeschieden.TabIndex = 22
        Me.Ausgeschieden.TabStop = False
        '
        'gpEndZtTm
        '
        Me.gpEndZtTm.Controls.Add(Me.BtnEZtTm)
        Me.gpEndZtTm.Controls.Add(Me.TTEzTm)
        Me.gpEndZtTm.Location = New System.Drawing.Point(688, 536)
        Me.gpEndZtTm.Name = "gpEndZtTm"
        Me.gpEndZtTm.Size = New System.Drawing.Size(416, 32)
        Me.gpEndZtTm.TabIndex = 40
        Me.gpEndZtTm.TabStop = False
        Me.gpEndZtTm.Text = "Endstand Team"
        '
        'BtnEZtTm
        '
        Me.BtnEZtTm.Location = New System.Drawing.Point(388, 8)
        Me.BtnEZtTm.Name = "BtnEZtTm"
        Me.BtnEZtTm.Size = New System.Drawing.Size(23, 23)
        Me.BtnEZtTm.TabIndex = 24
        '
        'TTEzTm
        '
        Me.TTEzTm.BackgroundColor = System.Drawing.SystemColors.Info
        Me.TTEzTm.CaptionVisible = False
        Me.TTEzTm.DataMember = ""
        Me.TTEzTm.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.TTEzTm.Location = New System.Drawing.Point(0, 12)
        Me.TTEzTm.Name = "TTEzTm"
        Me.TTEzTm.ReadOnly = True
        Me.TTEzTm.RowHeadersVisible = False
        Me.TTEzTm.RowHeaderWidth = 0
        Me.TTEzTm.Size = New System.Drawing.Size(384, 166)
        Me.TTEzTm.TabIndex = 23
        '
        'gpHeli
        '
        Me.gpHeli.Controls.Add(Me.BtnHeliSpurKlein)
        Me.gpHeli.Controls.Add(Me.BtnHeliSpurGroß)
        Me.gpHeli.Controls.Add(Me.Label49)
        Me.gpHeli.Controls.Add(Me.TextBox9)
        Me.gpHeli.Controls.Add(Me.TextBox10)
        Me.gpHeli.Controls.Add(Me.TextBox5)
        Me.gpHeli.Controls.Add(Me.TextBox6)
        Me.gpHeli.Controls.Add(Me.TextBox7)
        Me.gpHeli.Controls.Add(Me.TextBox3)
        Me.gpHeli.Controls.Add(Me.TextBox4)
        Me.gpHeli.Controls.Add(Me.TextBox2)
        Me.gpHeli.Controls.Add(Me.TextBox1)
        Me.gpHeli.Controls.Add(Me.gpHeliFb)
        Me.gpHeli.Controls.Add(Me.pFahrbahn7)
        Me.gpHeli.Controls.Add(Me.pFahrbahn8)
        Me.gpHeli.Controls.Add(Me.LanePanel6)
        Me.gpHeli.Controls.Add(Me.LanePanel5)
        Me.gpHeli.Controls.Add(Me.pFahrbahn)
        Me.gpHeli.Controls.Add(Me.pFahrbahn4)
        Me.gpHeli.Controls.Add(Me.pFahrbahn2)
        Me.gpHeli.Controls.Add(Me.pFahrbahn1)
        Me.gpHeli.Controls.Add(Me.BtnHeli)
        Me.gpHeli.Location = New System.Drawing.Point(688, 600)
        Me.gpHeli.Name = "gpHeli"
        Me.gpHeli.Size = New System.Drawing.Size(416, 355)
        Me.gpHeli.TabIndex = 41
        Me.gpHeli.TabStop = False
        Me.gpHeli.Text = "HelikopterSicht Gruppe "
        '
        'BtnHeliSpurKlein
        '
        Me.BtnHeliSpurKlein.Enabled = False
        Me.BtnHeliSpurKlein.Image = CType(resources.GetObject("BtnHeliSpurKlein.Image"), System.Drawing.Image)
        Me.BtnHeliSpurKlein.Location = New System.Drawing.Point(360, 8)
        Me.BtnHeliSpurKlein.Name = "BtnHeliSpurKlein"
        Me.BtnHeliSpurKlein.Size = New System.Drawing.Size(23, 23)
        Me.BtnHeliSpurKlein.TabIndex = 87
        '
        'BtnHeliSpurGroß
        '
        Me.BtnHeliSpurGroß.Enabled = False
        Me.BtnHeliSpurGroß.Image = CType(resources.GetObject("BtnHeliSpurGroß.Image"), System.Drawing.Image)
        Me.BtnHeliSpurGroß.Location = New System.Drawing.Point(334, 8)
        Me.BtnHeliSpurGroß.Name = "BtnHeliSpurGroß"
        Me.BtnHeliSpurGroß.Size = New System.Drawing.Size(23, 23)
        Me.BtnHeliSpurGroß.TabIndex = 86
        '
        'Label49
        '
        Me.Label49.Enabled = False
        Me.Label49.Location = New System.Drawing.Point(2, 16)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(34, 16)
        Me.Label49.TabIndex = 85
        Me.Label49.Text = "Belag"
        Me.Label49.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox9
        '
        Me.TextBox9.BackColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.TextBox9.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox9.Enabled = False
        Me.TextBox9.Location = New System.Drawing.Point(168, 16)
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(16, 13)
        Me.TextBox9.TabIndex = 84
        Me.TextBox9.TabStop = False
        Me.TextBox9.Text = "9"
        Me.TextBox9.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox10
        '
        Me.TextBox10.BackColor = System.Drawing.Color.FromArgb(CType(CType(143, Byte), Integer), CType(CType(143, Byte), Integer), CType(CType(143, Byte), Integer))
        Me.TextBox10.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox10.Enabled = False
        Me.TextBox10.Location = New System.Drawing.Point(152, 16)
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.Size = New System.Drawing.Size(16, 13)
        Me.TextBox10.TabIndex = 83
        Me.TextBox10.TabStop = False
        Me.TextBox10.Text = "8"
        Me.TextBox10.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox5
        '
        Me.TextBox5.BackColor = System.Drawing.Color.FromArgb(CType(CType(159, Byte), Integer), CType(CType(159, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.TextBox5.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox5.Enabled = False
        Me.TextBox5.Location = New System.Drawing.Point(136, 16)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(16, 13)
        Me.TextBox5.TabIndex = 82
        Me.TextBox5.TabStop = False
        Me.TextBox5.Text = "7"
        Me.TextBox5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox6
        '
        Me.TextBox6.BackColor = System.Drawing.Color.FromArgb(CType(CType(175, Byte), Integer), CType(CType(175, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.TextBox6.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox6.Enabled = False
        Me.TextBox6.Location = New System.Drawing.Point(120, 16)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(16, 13)
        Me.TextBox6.TabIndex = 81
        Me.TextBox6.TabStop = False
        Me.TextBox6.Text = "6"
        Me.TextBox6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox7
        '
        Me.TextBox7.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.TextBox7.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox7.Enabled = False
        Me.TextBox7.Location = New System.Drawing.Point(104, 16)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(16, 13)
        Me.TextBox7.TabIndex = 80
        Me.TextBox7.TabStop = False
        Me.TextBox7.Text = "5"
        Me.TextBox7.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox3
        '
        Me.TextBox3.BackColor = System.Drawing.Color.FromArgb(CType(CType(207, Byte), Integer), CType(CType(207, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.TextBox3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox3.Enabled = False
        Me.TextBox3.Location = New System.Drawing.Point(88, 16)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(16, 13)
        Me.TextBox3.TabIndex = 79
        Me.TextBox3.TabStop = False
        Me.TextBox3.Text = "4"
        Me.TextBox3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox4
        '
        Me.TextBox4.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.TextBox4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox4.Enabled = False
        Me.TextBox4.Location = New System.Drawing.Point(72, 16)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(16, 13)
        Me.TextBox4.TabIndex = 78
        Me.TextBox4.TabStop = False
        Me.TextBox4.Text = "3"
        Me.TextBox4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox2
        '
        Me.TextBox2.BackColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox2.Enabled = False
        Me.TextBox2.Location = New System.Drawing.Point(56, 16)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(16, 13)
        Me.TextBox2.TabIndex = 77
        Me.TextBox2.TabStop = False
        Me.TextBox2.Text = "2"
        Me.TextBox2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.Color.White
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox1.Enabled = False
        Me.TextBox1.Location = New System.Drawing.Point(40, 16)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(16, 13)
        Me.TextBox1.TabIndex = 76
        Me.TextBox1.TabStop = False
        Me.TextBox1.Text = "1"
        Me.TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'gpHeliFb
        '
        Me.gpHeliFb.AutoScroll = True
        Me.gpHeliFb.Controls.Add(Me.LblPos)
        Me.gpHeliFb.Controls.Add(Me.LblWind)
        Me.gpHeliFb.Controls.Add(Me.WindRi)
        Me.gpHeliFb.Controls.Add(Me.Engpass)
        Me.gpHeliFb.Controls.Add(Me.ActiveLanePanel)
        Me.gpHeliFb.Location = New System.Drawing.Point(8, 32)
        Me.gpHeliFb.Name = "gpHeliFb"
        Me.gpHeliFb.Size = New System.Drawing.Size(400, 80)
        Me.gpHeliFb.TabIndex = 75
        '
        'LblPos
        '
        Me.LblPos.Enabled = False
        Me.LblPos.Location = New System.Drawing.Point(328, 8)
        Me.LblPos.Name = "LblPos"
        Me.LblPos.Size = New System.Drawing.Size(30, 16)
        Me.LblPos.TabIndex = 93
        Me.LblPos.Text = "Pos"
        Me.LblPos.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LblWind
        '
        Me.LblWind.Enabled = False
        Me.LblWind.Location = New System.Drawing.Point(-2, 8)
        Me.LblWind.Name = "LblWind"
        Me.LblWind.Size = New System.Drawing.Size(32, 16)
        Me.LblWind.TabIndex = 92
        Me.LblWind.Text = "Wind"
        Me.LblWind.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'WindRi
        '
        Me.WindRi.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.WindRi.Enabled = False
        Me.WindRi.Location = New System.Drawing.Point(4, 24)
        Me.WindRi.Name = "WindRi"
        Me.WindRi.Size = New System.Drawing.Size(24, 24)
        Me.WindRi.TabIndex = 91
        Me.WindRi.TabStop = False
        '
        'Engpass
        '
        Me.Engpass.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Engpass.Enabled = False
        Me.Engpass.Location = New System.Drawing.Point(4, 56)
        Me.Engpass.Name = "Engpass"
        Me.Engpass.Size = New System.Drawing.Size(24, 24)
        Me.Engpass.TabIndex = 90
        Me.Engpass.TabStop = False
        '
        'ActiveLanePanel
        '
        Me.ActiveLanePanel.Location = New System.Drawing.Point(32, 0)
        Me.ActiveLanePanel.Name = "FahrbahnAkt"
        Me.ActiveLanePanel.Size = New System.Drawing.Size(296, 408)
        Me.ActiveLanePanel.TabIndex = 38
        '
        'pFahrbahn7
        '
        Me.pFahrbahn7.BackColor = System.Drawing.SystemColors.Control
        Me.pFahrbahn7.Location = New System.Drawing.Point(48, 16)
        Me.pFahrbahn7.Name = "pFahrbahn7"
        Me.pFahrbahn7.Size = New System.Drawing.Size(0, 0)
        Me.pFahrbahn7.TabIndex = 36
        '
        'pFahrbahn8
        '
        Me.pFahrbahn8.BackColor = System.Drawing.SystemColors.Control
        Me.pFahrbahn8.Location = New System.Drawing.Point(56, 16)
        Me.pFahrbahn8.Name = "pFahrbahn8"
        Me.pFahrbahn8.Size = New System.Drawing.Size(0, 0)
        Me.pFahrbahn8.TabIndex = 35
        '
        'LanePanel6
        '
        Me.LanePanel6.BackColor = System.Drawing.SystemColors.Control
        Me.LanePanel6.Location = New System.Drawing.Point(40, 16)
        Me.LanePanel6.Name = "pFahrbahn6"
        Me.LanePanel6.Size = New System.Drawing.Size(0, 0)
        Me.LanePanel6.TabIndex = 34
        '
        'LanePanel5
        '
        Me.LanePanel5.BackColor = System.Drawing.SystemColors.Control
        Me.LanePanel5.Location = New System.Drawing.Point(32, 16)
        Me.LanePanel5.Name = "pFahrbahn5"
        Me.LanePanel5.Size = New System.Drawing.Size(0, 0)
        Me.LanePanel5.TabIndex = 33
        '
        'pFahrbahn
        '
        Me.pFahrbahn.BackColor = System.Drawing.SystemColors.Control
        Me.pFahrbahn.Location = New System.Drawing.Point(16, 16)
        Me.pFahrbahn.Name = "pFahrbahn"
        Me.pFahrbahn.Size = New System.Drawing.Size(0, 0)
        Me.pFahrbahn.TabIndex = 32
        '
        'pFahrbahn4
        '
        Me.pFahrbahn4.BackColor = System.Drawing.SystemColors.Control
        Me.pFahrbahn4.Location = New System.Drawing.Point(24, 16)
        Me.pFahrbahn4.Name = "pFahrbahn4"
        Me.pFahrbahn4.Size = New System.Drawing.Size(0, 0)
        Me.pFahrbahn4.TabIndex = 31
        '
        'pFahrbahn2
        '
        Me.pFahrbahn2.BackColor = System.Drawing.SystemColors.Control
        Me.pFahrbahn2.Location = New System.Drawing.Point(8, 16)
        Me.pFahrbahn2.Name = "pFahrbahn2"
        Me.pFahrbahn2.Size = New System.Drawing.Size(0, 0)
        Me.pFahrbahn2.TabIndex = 30
        '
        'pFahrbahn1
        '
        Me.pFahrbahn1.BackColor = System.Drawing.SystemColors.Control
        Me.pFahrbahn1.Location = New System.Drawing.Point(0, 16)
        Me.pFahrbahn1.Name = "pFahrbahn1"
        Me.pFahrbahn1.Size = New System.Drawing.Size(0, 0)
        Me.pFahrbahn1.TabIndex = 29
        '
        'BtnHeli
        '
        Me.BtnHeli.Location = New System.Drawing.Point(388, 8)
        Me.BtnHeli.Name = "BtnHeli"
        Me.BtnHeli.Size = New System.Drawing.Size(23, 23)
        Me.BtnHeli.TabIndex = 24
        '
        'gpGesStSpr
        '
        Me.gpGesStSpr.Controls.Add(Me.BtnGesSprDlg)
        Me.gpGesStSpr.Controls.Add(Me.OverviewSpeedGrid)
        Me.gpGesStSpr.Controls.Add(Me.BtnStSpr)
        Me.gpGesStSpr.Location = New System.Drawing.Point(1104, 96)
        Me.gpGesStSpr.Name = "gpGesStSpr"
        Me.gpGesStSpr.Size = New System.Drawing.Size(416, 32)
        Me.gpGesStSpr.TabIndex = 42
        Me.gpGesStSpr.TabStop = False
        Me.gpGesStSpr.Text = "Gesamtstand Sprint"
        '
        'BtnGesSprDlg
        '
        Me.BtnGesSprDlg.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnGesSprDlg.Image = CType(resources.GetObject("BtnGesSprDlg.Image"), System.Drawing.Image)
        Me.BtnGesSprDlg.Location = New System.Drawing.Point(384, 40)
        Me.BtnGesSprDlg.Name = "BtnGesSprDlg"
        Me.BtnGesSprDlg.Size = New System.Drawing.Size(30, 23)
        Me.BtnGesSprDlg.TabIndex = 73
        Me.BtnGesSprDlg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'OverviewSpeedGrid
        '
        Me.OverviewSpeedGrid.BackgroundColor = System.Drawing.SystemColors.Info
        Me.OverviewSpeedGrid.CaptionVisible = False
        Me.OverviewSpeedGrid.DataMember = ""
        Me.OverviewSpeedGrid.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.OverviewSpeedGrid.Location = New System.Drawing.Point(0, 12)
        Me.OverviewSpeedGrid.Name = "GesStSpr"
        Me.OverviewSpeedGrid.ReadOnly = True
        Me.OverviewSpeedGrid.RowHeadersVisible = False
        Me.OverviewSpeedGrid.RowHeaderWidth = 0
        Me.OverviewSpeedGrid.Size = New System.Drawing.Size(384, 320)
        Me.OverviewSpeedGrid.TabIndex = 25
        Me.OverviewSpeedGrid.TabStop = False
        '
        'BtnStSpr
        '
        Me.BtnStSpr.Location = New System.Drawing.Point(388, 8)
        Me.BtnStSpr.Name = "BtnStSpr"
        Me.BtnStSpr.Size = New System.Drawing.Size(23, 23)
        Me.BtnStSpr.TabIndex = 24
        '
        'gpGesStBrg
        '
        Me.gpGesStBrg.Controls.Add(Me.BtnGesBrgDlg)
        Me.gpGesStBrg.Controls.Add(Me.OverviewBearingGrid)
        Me.gpGesStBrg.Controls.Add(Me.BtnStBrg)
        Me.gpGesStBrg.Location = New System.Drawing.Point(1104, 128)
        Me.gpGesStBrg.Name = "gpGesStBrg"
        Me.gpGesStBrg.Size = New System.Drawing.Size(416, 32)
        Me.gpGesStBrg.TabIndex = 43
        Me.gpGesStBrg.TabStop = False
        Me.gpGesStBrg.Text = "Gesamtstand Berg"
        '
        'BtnGesBrgDlg
        '
        Me.BtnGesBrgDlg.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnGesBrgDlg.Image = CType(resources.GetObject("BtnGesBrgDlg.Image"), System.Drawing.Image)
        Me.BtnGesBrgDlg.Location = New System.Drawing.Point(384, 40)
        Me.BtnGesBrgDlg.Name = "BtnGesBrgDlg"
        Me.BtnGesBrgDlg.Size = New System.Drawing.Size(30, 23)
        Me.BtnGesBrgDlg.TabIndex = 73
        Me.BtnGesBrgDlg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'OverviewBearingGrid
        '
        Me.OverviewBearingGrid.BackgroundColor = System.Drawing.SystemColors.Info
        Me.OverviewBearingGrid.CaptionVisible = False
        Me.OverviewBearingGrid.DataMember = ""
        Me.OverviewBearingGrid.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.OverviewBearingGrid.Location = New System.Drawing.Point(0, 12)
        Me.OverviewBearingGrid.Name = "GesStBrg"
        Me.OverviewBearingGrid.ReadOnly = True
        Me.OverviewBearingGrid.RowHeadersVisible = False
        Me.OverviewBearingGrid.RowHeaderWidth = 0
        Me.OverviewBearingGrid.Size = New System.Drawing.Size(384, 320)
        Me.OverviewBearingGrid.TabIndex = 26
        Me.OverviewBearingGrid.TabStop = False
        '
        'BtnStBrg
        '
        Me.BtnStBrg.Location = New System.Drawing.Point(388, 8)
        Me.BtnStBrg.Name = "BtnStBrg"
        Me.BtnStBrg.Size = New System.Drawing.Size(23, 23)
        Me.BtnStBrg.TabIndex = 24
        '
        'gpGesStNaw
        '
        Me.gpGesStNaw.Controls.Add(Me.OverviewNavigationGrid)
        Me.gpGesStNaw.Controls.Add(Me.BtnStNaw)
        Me.gpGesStNaw.Location = New System.Drawing.Point(1104, 160)
        Me.gpGesStNaw.Name = "gpGesStNaw"
        Me.gpGesStNaw.Size = New System.Drawing.Size(416, 32)
        Me.gpGesStNaw.TabIndex = 44
        Me.gpGesStNaw.TabStop = False
        Me.gpGesStNaw.Text = "Gesamtstand NachwuchsFahrer"
        '
        'OverviewNavigationGrid
        '
        Me.OverviewNavigationGrid.BackgroundColor = System.Drawing.SystemColors.Info
        Me.OverviewNavigationGrid.CaptionVisible = False
        Me.OverviewNavigationGrid.DataMember = ""
        Me.OverviewNavigationGrid.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.OverviewNavigationGrid.Location = New System.Drawing.Point(0, 12)
        Me.OverviewNavigationGrid.Name = "GesStNaw"
        Me.OverviewNavigationGrid.ReadOnly = True
        Me.OverviewNavigationGrid.RowHeadersVisible = False
        Me.OverviewNavigationGrid.RowHeaderWidth = 0
        Me.OverviewNavigationGrid.Size = New System.Drawing.Size(384, 320)
        Me.OverviewNavigationGrid.TabIndex = 27
        Me.OverviewNavigationGrid.TabStop = False
        '
        'BtnStNaw
        '
        Me.BtnStNaw.Location = New System.Drawing.Point(388, 8)
        Me.BtnStNaw.Name = "BtnStNaw"
        Me.BtnStNaw.Size = New System.Drawing.Size(23, 23)
        Me.BtnStNaw.TabIndex = 24
        '
        'gpHeliStr
        '
        Me.gpHeliStr.Controls.Add(Me.PanMaßstab)
        Me.gpHeliStr.Controls.Add(Me.Label56)
        Me.gpHeliStr.Controls.Add(Me.Label55)
        Me.gpHeliStr.Controls.Add(Me.Label54)
        Me.gpHeliStr.Controls.Add(Me.picStgGef)
        Me.gpHeliStr.Controls.Add(Me.Panel3)
        Me.gpHeliStr.Controls.Add(Me.Panel4)
        Me.gpHeliStr.Controls.Add(Me.Panel5)
        Me.gpHeliStr.Controls.Add(Me.Panel6)
        Me.gpHeliStr.Controls.Add(Me.Panel7)
        Me.gpHeliStr.Controls.Add(Me.Panel8)
        Me.gpHeliStr.Controls.Add(Me.Panel9)
        Me.gpHeliStr.Controls.Add(Me.Panel10)
        Me.gpHeliStr.Controls.Add(Me.BtnHeliStr)
        Me.gpHeliStr.Controls.Add(Me.StreckeAkt)
        Me.gpHeliStr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gpHeliStr.Location = New System.Drawing.Point(1104, 256)
        Me.gpHeliStr.Name = "gpHeliStr"
        Me.gpHeliStr.Size = New System.Drawing.Size(416, 458)
        Me.gpHeliStr.TabIndex = 45
        Me.gpHeliStr.TabStop = False
        Me.gpHeliStr.Text = "HeliSicht Strecke für "
        '
        'PanMaßstab
        '
        Me.PanMaßstab.BackColor = System.Drawing.Color.White
        Me.PanMaßstab.Controls.Add(Me.Label57)
        Me.PanMaßstab.Controls.Add(Me.LblMaßstab)
        Me.PanMaßstab.Controls.Add(Me.Panel2)
        Me.PanMaßstab.Controls.Add(Me.Label52)
        Me.PanMaßstab.Controls.Add(Me.BtnMaßstabMinus)
        Me.PanMaßstab.Controls.Add(Me.BtnMaßstabPlus)
        Me.PanMaßstab.Location = New System.Drawing.Point(72, 416)
        Me.PanMaßstab.Name = "PanMaßstab"
        Me.PanMaßstab.Size = New System.Drawing.Size(264, 24)
        Me.PanMaßstab.TabIndex = 92
        '
        'Label57
        '
        Me.Label57.Location = New System.Drawing.Point(108, 8)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(48, 12)
        Me.Label57.TabIndex = 97
        Me.Label57.Text = "Maßstab"
        '
        'LblMaßstab
        '
        Me.LblMaßstab.Location = New System.Drawing.Point(212, 8)
        Me.LblMaßstab.Name = "LblMaßstab"
        Me.LblMaßstab.Size = New System.Drawing.Size(32, 12)
        Me.LblMaßstab.TabIndex = 96
        Me.LblMaßstab.Text = "200m"
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Location = New System.Drawing.Point(32, 2)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(200, 2)
        Me.Panel2.TabIndex = 95
        '
        'Label52
        '
        Me.Label52.Location = New System.Drawing.Point(28, 8)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(20, 12)
        Me.Label52.TabIndex = 94
        Me.Label52.Text = "0m"
        '
        'BtnMaßstabMinus
        '
        Me.BtnMaßstabMinus.BackColor = System.Drawing.SystemColors.Control
        Me.BtnMaßstabMinus.Image = CType(resources.GetObject("BtnMaßstabMinus.Image"), System.Drawing.Image)
        Me.BtnMaßstabMinus.Location = New System.Drawing.Point(240, 0)
        Me.BtnMaßstabMinus.Name = "BtnMaßstabMinus"
        Me.BtnMaßstabMinus.Size = New System.Drawing.Size(23, 23)
        Me.BtnMaßstabMinus.TabIndex = 25
        Me.BtnMaßstabMinus.UseVisualStyleBackColor = False
        '
        'BtnMaßstabPlus
        '
        Me.BtnMaßstabPlus.BackColor = System.Drawing.SystemColors.Control
        Me.BtnMaßstabPlus.Image = CType(resources.GetObject("BtnMaßstabPlus.Image"), System.Drawing.Image)
        Me.BtnMaßstabPlus.Location = New System.Drawing.Point(0, 0)
        Me.BtnMaßstabPlus.Name = "BtnMaßstabPlus"
        Me.BtnMaßstabPlus.Size = New System.Drawing.Size(23, 23)
        Me.BtnMaßstabPlus.TabIndex = 24
        Me.BtnMaßstabPlus.UseVisualStyleBackColor = False
        '
        'Label56
        '
        Me.Label56.BackColor = System.Drawing.Color.Yellow
        Me.Label56.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label56.Location = New System.Drawing.Point(198, 17)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(12, 10)
        Me.Label56.TabIndex = 90
        Me.Label56.Text = "0"
        Me.Label56.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label55
        '
        Me.Label55.Location = New System.Drawing.Point(280, 16)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(40, 16)
        Me.Label55.TabIndex = 89
        Me.Label55.Text = "+20%"
        Me.Label55.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label54
        '
        Me.Label54.Location = New System.Drawing.Point(96, 16)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(32, 16)
        Me.Label54.TabIndex = 88
        Me.Label54.Text = "-20%"
        Me.Label54.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'picStgGef
        '
        Me.picStgGef.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picStgGef.Image = CType(resources.GetObject("picStgGef.Image"), System.Drawing.Image)
        Me.picStgGef.Location = New System.Drawing.Point(128, 16)
        Me.picStgGef.Name = "picStgGef"
        Me.picStgGef.Size = New System.Drawing.Size(156, 13)
        Me.picStgGef.TabIndex = 87
        Me.picStgGef.TabStop = False
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.SystemColors.Control
        Me.Panel3.Location = New System.Drawing.Point(48, 16)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(0, 0)
        Me.Panel3.TabIndex = 36
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.SystemColors.Control
        Me.Panel4.Location = New System.Drawing.Point(56, 16)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(0, 0)
        Me.Panel4.TabIndex = 35
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.SystemColors.Control
        Me.Panel5.Location = New System.Drawing.Point(40, 16)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(0, 0)
        Me.Panel5.TabIndex = 34
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.SystemColors.Control
        Me.Panel6.Location = New System.Drawing.Point(32, 16)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(0, 0)
        Me.Panel6.TabIndex = 33
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.SystemColors.Control
        Me.Panel7.Location = New System.Drawing.Point(16, 16)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(0, 0)
        Me.Panel7.TabIndex = 32
        '
        'Panel8
        '
        Me.Panel8.BackColor = System.Drawing.SystemColors.Control
        Me.Panel8.Location = New System.Drawing.Point(24, 16)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(0, 0)
        Me.Panel8.TabIndex = 31
        '
        'Panel9
        '
        Me.Panel9.BackColor = System.Drawing.SystemColors.Control
        Me.Panel9.Location = New System.Drawing.Point(8, 16)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(0, 0)
        Me.Panel9.TabIndex = 30
        '
        'Panel10
        '
        Me.Panel10.BackColor = System.Drawing.SystemColors.Control
        Me.Panel10.Location = New System.Drawing.Point(0, 16)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(0, 0)
        Me.Panel10.TabIndex = 29
        '
        'BtnHeliStr
        '
        Me.BtnHeliStr.Location = New System.Drawing.Point(388, 8)
        Me.BtnHeliStr.Name = "BtnHeliStr"
        Me.BtnHeliStr.Size = New System.Drawing.Size(23, 23)
        Me.BtnHeliStr.TabIndex = 24
        '
        'StreckeAkt
        '
        Me.StreckeAkt.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.StreckeAkt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.StreckeAkt.Location = New System.Drawing.Point(0, 32)
        Me.StreckeAkt.Name = "StreckeAkt"
        Me.StreckeAkt.Size = New System.Drawing.Size(408, 383)
        Me.StreckeAkt.TabIndex = 91
        Me.StreckeAkt.TabStop = False
        '
        'SprGroup
        '
        Me.SprGroup.Controls.Add(Me.BtnSpr)
        Me.SprGroup.Controls.Add(Me.SprGrid)
        Me.SprGroup.Controls.Add(Me.BtnSprAll)
        Me.SprGroup.Location = New System.Drawing.Point(688, 160)
        Me.SprGroup.Name = "gpSpr"
        Me.SprGroup.Size = New System.Drawing.Size(416, 88)
        Me.SprGroup.TabIndex = 46
        Me.SprGroup.TabStop = False
        Me.SprGroup.Text = "Sprintergebnis bei km "
        '
        'BtnSpr
        '
        Me.BtnSpr.Location = New System.Drawing.Point(388, 8)
        Me.BtnSpr.Name = "BtnSpr"
        Me.BtnSpr.Size = New System.Drawing.Size(23, 23)
        Me.BtnSpr.TabIndex = 25
        '
        'SprGrid
        '
        Me.SprGrid.BackgroundColor = System.Drawing.SystemColors.Info
        Me.SprGrid.CaptionVisible = False
        Me.SprGrid.DataMember = ""
        Me.SprGrid.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.SprGrid.Location = New System.Drawing.Point(0, 12)
        Me.SprGrid.Name = "TTSpr"
        Me.SprGrid.ReadOnly = True
        Me.SprGrid.RowHeadersVisible = False
        Me.SprGrid.RowHeaderWidth = 0
        Me.SprGrid.Size = New System.Drawing.Size(384, 74)
        Me.SprGrid.TabIndex = 23
        Me.SprGrid.TabStop = False
        '
        'BtnSprAll
        '
        Me.BtnSprAll.Location = New System.Drawing.Point(384, 40)
        Me.BtnSprAll.Name = "BtnSprAll"
        Me.BtnSprAll.Size = New System.Drawing.Size(32, 32)
        Me.BtnSprAll.TabIndex = 25
        Me.BtnSprAll.Text = "alle Spr"
        Me.BtnSprAll.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblGesStand
        '
        Me.LblGesStand.Location = New System.Drawing.Point(1020, 16)
        Me.LblGesStand.Name = "LblGesStand"
        Me.LblGesStand.Size = New System.Drawing.Size(152, 16)
        Me.LblGesStand.TabIndex = 49
        Me.LblGesStand.Text = "vor Etappenstart"
        Me.LblGesStand.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'gpBrg
        '
        Me.gpBrg.Controls.Add(Me.BtnBrgAll)
        Me.gpBrg.Controls.Add(Me.BtnBrg)
        Me.gpBrg.Controls.Add(Me.BrgGrid)
        Me.gpBrg.Location = New System.Drawing.Point(688, 256)
        Me.gpBrg.Name = "gpBrg"
        Me.gpBrg.Size = New System.Drawing.Size(416, 88)
        Me.gpBrg.TabIndex = 50
        Me.gpBrg.TabStop = False
        Me.gpBrg.Text = "Bergwertung bei km "
        '
        'BtnBrgAll
        '
        Me.BtnBrgAll.Location = New System.Drawing.Point(384, 40)
        Me.BtnBrgAll.Name = "BtnBrgAll"
        Me.BtnBrgAll.Size = New System.Drawing.Size(32, 32)
        Me.BtnBrgAll.TabIndex = 26
        Me.BtnBrgAll.Text = "alle BW"
        Me.BtnBrgAll.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnBrg
        '
        Me.BtnBrg.Location = New System.Drawing.Point(388, 8)
        Me.BtnBrg.Name = "BtnBrg"
        Me.BtnBrg.Size = New System.Drawing.Size(23, 23)
        Me.BtnBrg.TabIndex = 25
        '
        'BrgGrid
        '
        Me.BrgGrid.BackgroundColor = System.Drawing.SystemColors.Info
        Me.BrgGrid.CaptionVisible = False
        Me.BrgGrid.DataMember = ""
        Me.BrgGrid.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.BrgGrid.Location = New System.Drawing.Point(0, 12)
        Me.BrgGrid.Name = "TTBrg"
        Me.BrgGrid.ReadOnly = True
        Me.BrgGrid.RowHeadersVisible = False
        Me.BrgGrid.RowHeaderWidth = 0
        Me.BrgGrid.Size = New System.Drawing.Size(384, 74)
        Me.BrgGrid.TabIndex = 23
        Me.BrgGrid.TabStop = False
        '
        'gpAggrFhr
        '
        Me.gpAggrFhr.Controls.Add(Me.BtnAggrFhr)
        Me.gpAggrFhr.Controls.Add(Me.TTaggrFhr)
        Me.gpAggrFhr.Location = New System.Drawing.Point(688, 568)
        Me.gpAggrFhr.Name = "gpAggrFhr"
        Me.gpAggrFhr.Size = New System.Drawing.Size(416, 32)
        Me.gpAggrFhr.TabIndex = 58
        Me.gpAggrFhr.TabStop = False
        Me.gpAggrFhr.Text = "Wertung aggressivster Fahrer"
        '
        'BtnAggrFhr
        '
        Me.BtnAggrFhr.Location = New System.Drawing.Point(388, 8)
        Me.BtnAggrFhr.Name = "BtnAggrFhr"
        Me.BtnAggrFhr.Size = New System.Drawing.Size(23, 23)
        Me.BtnAggrFhr.TabIndex = 24
        '
        'TTaggrFhr
        '
        Me.TTaggrFhr.BackgroundColor = System.Drawing.SystemColors.Info
        Me.TTaggrFhr.CaptionVisible = False
        Me.TTaggrFhr.DataMember = ""
        Me.TTaggrFhr.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.TTaggrFhr.Location = New System.Drawing.Point(0, 12)
        Me.TTaggrFhr.Name = "TTaggrFhr"
        Me.TTaggrFhr.ReadOnly = True
        Me.TTaggrFhr.RowHeadersVisible = False
        Me.TTaggrFhr.RowHeaderWidth = 0
        Me.TTaggrFhr.Size = New System.Drawing.Size(384, 154)
        Me.TTaggrFhr.TabIndex = 23
        '
        'gpGesAggrFhr
        '
        Me.gpGesAggrFhr.Controls.Add(Me.BtnGesAggrFhr)
        Me.gpGesAggrFhr.Controls.Add(Me.GesAggrFhr)
        Me.gpGesAggrFhr.Location = New System.Drawing.Point(1104, 224)
        Me.gpGesAggrFhr.Name = "gpGesAggrFhr"
        Me.gpGesAggrFhr.Size = New System.Drawing.Size(416, 32)
        Me.gpGesAggrFhr.TabIndex = 59
        Me.gpGesAggrFhr.TabStop = False
        Me.gpGesAggrFhr.Text = "Gesamtwertung aggressivster Fahrer"
        '
        'BtnGesAggrFhr
        '
        Me.BtnGesAggrFhr.Image = CType(resources.GetObject("BtnGesAggrFhr.Image"), System.Drawing.Image)
        Me.BtnGesAggrFhr.Location = New System.Drawing.Point(388, 8)
        Me.BtnGesAggrFhr.Name = "BtnGesAggrFhr"
        Me.BtnGesAggrFhr.Size = New System.Drawing.Size(23, 23)
        Me.BtnGesAggrFhr.TabIndex = 24
        '
        'GesAggrFhr
        '
        Me.GesAggrFhr.BackgroundColor = System.Drawing.SystemColors.Info
        Me.GesAggrFhr.CaptionVisible = False
        Me.GesAggrFhr.DataMember = ""
        Me.GesAggrFhr.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.GesAggrFhr.Location = New System.Drawing.Point(0, 12)
        Me.GesAggrFhr.Name = "GesAggrFhr"
        Me.GesAggrFhr.ReadOnly = True
        Me.GesAggrFhr.RowHeadersVisible = False
        Me.GesAggrFhr.RowHeaderWidth = 0
        Me.GesAggrFhr.Size = New System.Drawing.Size(384, 154)
        Me.GesAggrFhr.TabIndex = 23
        Me.GesAggrFhr.TabStop = False
        '
        'gpProfil
        '
        Me.gpProfil.Controls.Add(Me.BtnProfEtp)
        Me.gpProfil.Controls.Add(Me.BtnProfEtAb)
        Me.gpProfil.Controls.Add(Me.Panel1)
        Me.gpProfil.Controls.Add(Me.Label64)
        Me.gpProfil.Controls.Add(Me.Label65)
        Me.gpProfil.Controls.Add(Me.Label66)
        Me.gpProfil.Controls.Add(Me.PictureBox1)
        Me.gpProfil.Controls.Add(Me.Label67)
        Me.gpProfil.Controls.Add(Me.Panel12)
        Me.gpProfil.Controls.Add(Me.Panel13)
        Me.gpProfil.Controls.Add(Me.Panel14)
        Me.gpProfil.Controls.Add(Me.Panel15)
        Me.gpProfil.Controls.Add(Me.Panel16)
        Me.gpProfil.Controls.Add(Me.Panel17)
        Me.gpProfil.Controls.Add(Me.Panel18)
        Me.gpProfil.Controls.Add(Me.Panel19)
        Me.gpProfil.Controls.Add(Me.BtnProfil)
        Me.gpProfil.Controls.Add(Me.Profil)
        Me.gpProfil.Location = New System.Drawing.Point(688, 34)
        Me.gpProfil.Name = "gpProfil"
        Me.gpProfil.Size = New System.Drawing.Size(832, 32)
        Me.gpProfil.TabIndex = 60
        Me.gpProfil.TabStop = False
        Me.gpProfil.Text = "Streckenprofil Etappe"
        '
        'BtnProfEtp
        '
        Me.BtnProfEtp.BackColor = System.Drawing.SystemColors.Control
        Me.BtnProfEtp.Location = New System.Drawing.Point(555, 8)
        Me.BtnProfEtp.Name = "BtnProfEtp"
        Me.BtnProfEtp.Size = New System.Drawing.Size(60, 23)
        Me.BtnProfEtp.TabIndex = 95
        Me.BtnProfEtp.Text = "Etappe"
        Me.BtnProfEtp.UseVisualStyleBackColor = False
        '
        'BtnProfEtAb
        '
        Me.BtnProfEtAb.BackColor = System.Drawing.SystemColors.Control
        Me.BtnProfEtAb.Location = New System.Drawing.Point(618, 8)
        Me.BtnProfEtAb.Name = "BtnProfEtAb"
        Me.BtnProfEtAb.Size = New System.Drawing.Size(60, 23)
        Me.BtnProfEtAb.TabIndex = 94
        Me.BtnProfEtAb.Text = "Abschnitt"
        Me.BtnProfEtAb.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.Label61)
        Me.Panel1.Controls.Add(Me.Label62)
        Me.Panel1.Controls.Add(Me.Panel11)
        Me.Panel1.Controls.Add(Me.Label63)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.Button2)
        Me.Panel1.Location = New System.Drawing.Point(0, 416)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(264, 24)
        Me.Panel1.TabIndex = 92
        '
        'Label61
        '
        Me.Label61.Location = New System.Drawing.Point(108, 8)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(48, 12)
        Me.Label61.TabIndex = 97
        Me.Label61.Text = "Maßstab"
        '
        'Label62
        '
        Me.Label62.Location = New System.Drawing.Point(212, 8)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(32, 12)
        Me.Label62.TabIndex = 96
        Me.Label62.Text = "200m"
        '
        'Panel11
        '
        Me.Panel11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel11.Location = New System.Drawing.Point(32, 2)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(200, 2)
        Me.Panel11.TabIndex = 95
        '
        'Label63
        '
        Me.Label63.Location = New System.Drawing.Point(28, 8)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(20, 12)
        Me.Label63.TabIndex = 94
        Me.Label63.Text = "0m"
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.Control
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.Location = New System.Drawing.Point(240, 0)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(23, 23)
        Me.Button1.TabIndex = 25
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.SystemColors.Control
        Me.Button2.Image = CType(resources.GetObject("Button2.Image"), System.Drawing.Image)
        Me.Button2.Location = New System.Drawing.Point(0, 0)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(23, 23)
        Me.Button2.TabIndex = 24
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Label64
        '
        Me.Label64.BackColor = System.Drawing.Color.Yellow
        Me.Label64.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label64.Location = New System.Drawing.Point(286, 18)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(8, 10)
        Me.Label64.TabIndex = 90
        Me.Label64.Text = "0"
        Me.Label64.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label65
        '
        Me.Label65.Location = New System.Drawing.Point(368, 16)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(26, 16)
        Me.Label65.TabIndex = 89
        Me.Label65.Text = "+20"
        Me.Label65.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label66
        '
        Me.Label66.Location = New System.Drawing.Point(200, 16)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(22, 16)
        Me.Label66.TabIndex = 88
        Me.Label66.Text = "-20"
        Me.Label66.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(216, 16)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(156, 13)
        Me.PictureBox1.TabIndex = 87
        Me.PictureBox1.TabStop = False
        '
        'Label67
        '
        Me.Label67.Location = New System.Drawing.Point(2, 16)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(206, 16)
        Me.Label67.TabIndex = 86
        Me.Label67.Text = "durchschnittl. Neigung / Steigung (in %)"
        Me.Label67.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel12
        '
        Me.Panel12.BackColor = System.Drawing.SystemColors.Control
        Me.Panel12.Location = New System.Drawing.Point(48, 16)
        Me.Panel12.Name = "Panel12"
        Me.Panel12.Size = New System.Drawing.Size(0, 0)
        Me.Panel12.TabIndex = 36
        '
        'Panel13
        '
        Me.Panel13.BackColor = System.Drawing.SystemColors.Control
        Me.Panel13.Location = New System.Drawing.Point(56, 16)
        Me.Panel13.Name = "Panel13"
        Me.Panel13.Size = New System.Drawing.Size(0, 0)
        Me.Panel13.TabIndex = 35
        '
        'Panel14
        '
        Me.Panel14.BackColor = System.Drawing.SystemColors.Control
        Me.Panel14.Location = New System.Drawing.Point(40, 16)
        Me.Panel14.Name = "Panel14"
        Me.Panel14.Size = New System.Drawing.Size(0, 0)
        Me.Panel14.TabIndex = 34
        '
        'Panel15
        '
        Me.Panel15.BackColor = System.Drawing.SystemColors.Control
        Me.Panel15.Location = New System.Drawing.Point(32, 16)
        Me.Panel15.Name = "Panel15"
        Me.Panel15.Size = New System.Drawing.Size(0, 0)
        Me.Panel15.TabIndex = 33
        '
        'Panel16
        '
        Me.Panel16.BackColor = System.Drawing.SystemColors.Control
        Me.Panel16.Location = New System.Drawing.Point(16, 16)
        Me.Panel16.Name = "Panel16"
        Me.Panel16.Size = New System.Drawing.Size(0, 0)
        Me.Panel16.TabIndex = 32
        '
        'Panel17
        '
        Me.Panel17.BackColor = System.Drawing.SystemColors.Control
        Me.Panel17.Location = New System.Drawing.Point(24, 16)
        Me.Panel17.Name = "Panel17"
        Me.Panel17.Size = New System.Drawing.Size(0, 0)
        Me.Panel17.TabIndex = 31
        '
        'Panel18
        '
        Me.Panel18.BackColor = System.Drawing.SystemColors.Control
        Me.Panel18.Location = New System.Drawing.Point(8, 16)
        Me.Panel18.Name = "Panel18"
        Me.Panel18.Size = New System.Drawing.Size(0, 0)
        Me.Panel18.TabIndex = 30
        '
        'Panel19
        '
        Me.Panel19.BackColor = System.Drawing.SystemColors.Control
        Me.Panel19.Location = New System.Drawing.Point(0, 16)
        Me.Panel19.Name = "Panel19"
        Me.Panel19.Size = New System.Drawing.Size(0, 0)
        Me.Panel19.TabIndex = 29
        '
        'BtnProfil
        '
        Me.BtnProfil.Image = CType(resources.GetObject("BtnProfil.Image"), System.Drawing.Image)
        Me.BtnProfil.Location = New System.Drawing.Point(803, 8)
        Me.BtnProfil.Name = "BtnProfil"
        Me.BtnProfil.Size = New System.Drawing.Size(23, 23)
        Me.BtnProfil.TabIndex = 24
        '
        'Profil
        '
        Me.Profil.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Profil.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Profil.Location = New System.Drawing.Point(0, 32)
        Me.Profil.Name = "Profil"
        Me.Profil.Size = New System.Drawing.Size(828, 232)
        Me.Profil.TabIndex = 91
        Me.Profil.TabStop = False
        '
        'CpRahmen
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(1583, 1007)
        Me.Controls.Add(Me.gpGesAggrFhr)
        Me.Controls.Add(Me.gpAggrFhr)
        Me.Controls.Add(Me.gpBrg)
        Me.Controls.Add(Me.LblGesStand)
        Me.Controls.Add(Me.SprGroup)
        Me.Controls.Add(Me.gpHeliStr)
        Me.Controls.Add(Me.gpGesStNaw)
        Me.Controls.Add(Me.gpGesStBrg)
        Me.Controls.Add(Me.gpGesStSpr)
        Me.Controls.Add(Me.gpHeli)
        Me.Controls.Add(Me.gpEndZtTm)
        Me.Controls.Add(Me.gpAusgeschieden)
        Me.Controls.Add(Me.gpGesStTm)
        Me.Controls.Add(Me.FinalTimeGroup)
        Me.Controls.Add(Me.ZwZtGroup)
        Me.Controls.Add(Me.gpSteuerung)
        Me.Controls.Add(Me.gpStraße)
        Me.Controls.Add(Me.SubjectGroup)
        Me.Controls.Add(Me.gpVerletzung)
        Me.Controls.Add(Me.gpPanne)
        Me.Controls.Add(Me.gpSturz)
        Me.Controls.Add(Me.gpFahrer)
        Me.Controls.Add(Me.gpGruppen)
        Me.Controls.Add(Me.MountainPointsBox)
        Me.Controls.Add(Me.SprintPointsBox)
        Me.Controls.Add(Me.gpWetter)
        Me.Controls.Add(Me.StageStartGroup)
        Me.Controls.Add(Me.gpTeams)
        Me.Controls.Add(Me.gpEtappe)
        Me.Controls.Add(Me.gpSimulation)
        Me.Controls.Add(Me.gpGesStEz)
        Me.Controls.Add(Me.gpProfil)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "CpRahmen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Cockpit  Simulation  Tour de France"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.gpSimulation.ResumeLayout(False)
        Me.gpSimulation.PerformLayout()
        Me.gpEtappe.ResumeLayout(False)
        Me.gpEtappe.PerformLayout()
        Me.gpTeams.ResumeLayout(False)
        CType(Me.Teams, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StageStartGroup.ResumeLayout(False)
        Me.StageStartGroup.PerformLayout()
        CType(Me.EABild, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpWetter.ResumeLayout(False)
        Me.gpWetter.PerformLayout()
        Me.SprintPointsBox.ResumeLayout(False)
        CType(Me.SprPunkte, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MountainPointsBox.ResumeLayout(False)
        CType(Me.BrgPunkte, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpGruppen.ResumeLayout(False)
        CType(Me.Gruppen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpFahrer.ResumeLayout(False)
        CType(Me.Fahrer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpSturz.ResumeLayout(False)
        CType(Me.Sturz, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpPanne.ResumeLayout(False)
        CType(Me.Panne, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpVerletzung.ResumeLayout(False)
        CType(Me.Verletzung, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SubjectGroup.ResumeLayout(False)
        Me.SubjectGroup.PerformLayout()
        Me.gpStraße.ResumeLayout(False)
        Me.gpStraße.PerformLayout()
        Me.gpSteuerung.ResumeLayout(False)
        Me.gpSteuerung.PerformLayout()
        CType(Me.TaktSekunden, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Zeitraffer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ZwZtGroup.ResumeLayout(False)
        CType(Me.ZzGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FinalTimeGroup.ResumeLayout(False)
        CType(Me.SubjectTimes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpGesStEz.ResumeLayout(False)
        CType(Me.OverviewSingleGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpGesStTm.ResumeLayout(False)
        CType(Me.OverviewTimeGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpAusgeschieden.ResumeLayout(False)
        CType(Me.Ausgeschieden, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpEndZtTm.ResumeLayout(False)
        CType(Me.TTEzTm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpHeli.ResumeLayout(False)
        Me.gpHeli.PerformLayout()
        Me.gpHeliFb.ResumeLayout(False)
        CType(Me.WindRi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Engpass, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpGesStSpr.ResumeLayout(False)
        CType(Me.OverviewSpeedGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpGesStBrg.ResumeLayout(False)
        CType(Me.OverviewBearingGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpGesStNaw.ResumeLayout(False)
        CType(Me.OverviewNavigationGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpHeliStr.ResumeLayout(False)
        Me.PanMaßstab.ResumeLayout(False)
        CType(Me.picStgGef, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StreckeAkt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SprGroup.ResumeLayout(False)
        CType(Me.SprGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpBrg.ResumeLayout(False)
        CType(Me.BrgGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpAggrFhr.ResumeLayout(False)
        CType(Me.TTaggrFhr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpGesAggrFhr.ResumeLayout(False)
        CType(Me.GesAggrFhr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpProfil.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Profil, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
