Imports System
Imports System.Windows
Imports System.Data
Imports OleDb
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms
Imports FenvaLin.Server.Simulator
Imports FenvaLin.Server.BackgroundCalc
Imports FenvaLin.Server.SimSupport
Imports FenvaLin.Server.SteuerAlgo

#Region "CpRahmen"
Partial Public Class CpRahmen
    Inherits System.Windows.Forms.Form
    Implements FenvaLin.Server.BackgroundCalc.ICockpit

    ''' <summary>
    ''' While this transaction is open, every OleDbCommand run on conn must have it set in its
    ''' Transaction property, or OleDb throws InvalidOperationException.
    ''' </summary>
    Private trans As OleDbTransaction

    'Initilaisierungs-, Start- u Zielhandle nach W32-Convention
    Private ctInitHdl As Object
    ''' <summary>
    ''' Stays Nothing until assigned, like the other handle fields next to it. Because it is typed
    ''' As Object it accepts any value, and a value type stored in it is boxed.
    ''' </summary>
    Private ctStHdl As Object
    Private ctZielHdl As Object
    'Screen-elemente

    'Zugriff auf Datenbanken
    'Datenbank-Typ

    'Simulation 
    Private smSim As SimSimulation
    ''' <summary>
    ''' Every simulation field from here down starts as Nothing. smSim, declared just above, is read
    ''' through its EtpTypZf flag by the team toggle when it closes and by the group toggle when it
    ''' opens. It must therefore be assigned before either button is clicked, or those clicks throw
    ''' NullReferenceException.
    ''' </summary>
    Private smSpieler As SimSpieler
    Private smSplrTemp As SimSpieler
    Private smEtp As SimEtappe
    ''' <summary>
    ''' Public, unlike the simulation fields around it, so code outside this form can read or
    ''' replace this object, and the form sees any replacement at once.
    ''' </summary>
    Public smEtAb As SimEtAb
    ''' <summary>
    ''' Private, unlike smEtAb above, so only code inside this class can read or replace it.
    ''' </summary>
    Private smEtAbZZ As SimEtAbZZ
    Private smZZ As SimZwischenZeit
    Private smStrAb As SimStrAb
    Private _groupSettings As SimGruppe
    Private smTeam As SimSimTeam
    ''' <summary>
    ''' smTT, smTTEmpf and smTTtemp share the type SimTT but are three separate fields; assigning
    ''' one of them leaves the other two unchanged.
    ''' </summary>
    Private smTT As SimTT
    Private smTTEmpf As SimTT
    Private smTTtemp As SimTT
    Private smStand As SimStand
    Private smStandtemp As SimStand
    Private smTaktik As SimTaktik
    Private smCalcStand As SimCalcStand
    Private smSturz As SimSturz
    Private smPanne As SimPanne
    Private smVerl As SimVerletzung
    Private smVersorg As SimVersorgung

    ''' <summary>
    ''' False until set, so the form starts out inactive.
    ''' </summary>
    Private mActive As Boolean

    Private EtAbIdxDisp, StrAbIdxDisp As Integer

    Private _maxZzIdx, _maxSwIdx, _maxBwIdx As Integer

    ''' <summary>
    ''' These counters and lastNrZZ all hold 0 until assigned, so any positive count compared with
    ''' them differs on the first comparison.
    ''' </summary>
    Private lastCountSt As Integer
    Private lastCountPa As Integer
    Private lastCountVL As Integer
    Private lastCountAuss As Integer
    Private lastCountZZ As Integer
    Private lastNrZZ As Integer
    ''' <summary>
    ''' Holds TimeSpan.Zero until assigned.
    ''' </summary>
    Private ZeitSumAlt As TimeSpan
    'Sprint und Bergwertung

    ''' <summary>
    ''' These scratch fields are shared by every routine that uses them. Each assignment overwrites
    ''' the previous reference, so a value must be used before another routine reuses the field.
    ''' </summary>
    Private dsColumn As DataColumn
    Private dsRow As DataRow

    'Konfigurationsvariable für das Cockpit
    'globale Einstellungen, müssen via Konfiguration beeinflusst werden können


    'Variable, die vom Cockpit intern verwendet werden
    Private _cntCalcTakte As Integer
    Private _cntNotDisp As Integer
    Private _DisplayFhrSchritt As Boolean

    Private _TaktikCnt As Integer
    ''' <summary>
    ''' Long rather than Integer, so ids above 2147483647 still fit.
    ''' </summary>
    Private _EtpId As Long
    ''' <summary>
    ''' Starts as Nothing rather than as a text, so calling a String member such as Length on it
    ''' before assignment throws NullReferenceException.
    ''' </summary>
    Private _EtpTyp As String
    ''' <summary>
    ''' The group-box toggles read smSim.EtpTypZf, not this field, both to choose between
    ''' fillFahrerZf and fillFahrer and to lock the group panel. Changing only this field does not
    ''' affect either choice.
    ''' </summary>
    Private _EtpTypZf As Boolean
    ''' <summary>
    ''' Passed to fillFahrerZf or fillFahrer each time the team panel is closed, so it must already
    ''' name the team whose riders are to be listed at that moment.
    ''' </summary>
    Private _SelectTm As Integer
    Private _SelectTmAlt As Integer
    ''' <summary>
    ''' Passed to fillFahrer together with _SelectTm when the team panel closes on a stage that is
    ''' not EtpTypZf; on EtpTypZf stages the team toggle does not use it.
    ''' </summary>
    Private _SelectGr As Integer
    Private _SelectGrFhr As Integer
    Private _SelectTT As Boolean
    Private _TeamAktiv As Boolean
    Private _updTTaktiv As Boolean
    Private _lastMaxIdxZZ As Integer
    Private _lastIdxSprNr As Integer
    Private _lastIdxBrgNr As Integer
    Private _btnZZMan As Boolean
    ''' <summary>
    ''' Single keeps about seven significant digits, so comparisons against this length should allow
    ''' for rounding.
    ''' </summary>
    Private _NeutrLg As Single
    'wird von renn- Humantakte und rennsimulator geprüft.
    Private _NeutrEnde As Boolean
    Private _ClickVorher As Boolean
    Private _EingabeZiel As Boolean
    Private _CntBildFehl As Integer

    ''' <summary>
    ''' Integer, so this scale moves only in whole steps, unlike the Single scale above it.
    ''' </summary>
    Private _HeliSpurMaßstab As Integer

    'lastZZ: speichert die beiden Zwischenzeiten (Siegerzeit und Zzeit Spitzengruppe)
    ''' <summary>
    ''' In a VB declaration every name before an As takes that type, so all five fields here are
    ''' Integer and start at 0.
    ''' </summary>
    Private _VVBringNeu, _VVEmpf1Neu As Integer, _VVEmpf2Neu, _VVEmpf3Neu As Integer, _ZielPosNeu As Integer
    Private _VfFahrer1Neu, _VfFahrer2Neu, _VfFahrer3Neu, _VfFahrer4Neu, _VfFahrer5Neu As Integer
    ''' <summary>
    ''' WithEvents ties Handles clauses to the field itself. Assigning another control to it moves
    ''' the handlers to the new control, and setting it to Nothing removes them. Friend access lets
    ''' any code in the assembly reach these controls directly.
    ''' </summary>
    Friend WithEvents BtnHeliSpurKlein As System.Windows.Forms.Button
    Friend WithEvents BtnHeliSpurGroß As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents EtpBonus As System.Windows.Forms.TextBox
    Friend WithEvents Label74 As System.Windows.Forms.Label
    Friend WithEvents AufgZug As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Starts at 0, which is also the index of a grid's first row, so before assignment it reads as
    ''' if the first row were selected.
    ''' </summary>
    Private GridRowSelected As Integer

    ''' <summary>
    ''' Stays Nothing until a container is assigned, so any code that disposes through it has to
    ''' test for Nothing first.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    Friend WithEvents SimName As System.Windows.Forms.TextBox
    Friend WithEvents SimUhrzeit As System.Windows.Forms.TextBox
    Friend WithEvents EtpLg As System.Windows.Forms.TextBox
    Friend WithEvents EtpZOHöhe As System.Windows.Forms.TextBox
    Friend WithEvents EtpZO As System.Windows.Forms.TextBox
    Friend WithEvents EtpHDiff As System.Windows.Forms.TextBox
    Friend WithEvents EtpSOHöhe As System.Windows.Forms.TextBox
    Friend WithEvents EtpSO As System.Windows.Forms.TextBox
    Friend WithEvents EtpBeschr As System.Windows.Forms.TextBox
    ''' <summary>
    ''' This is the older System.Windows.Forms.DataGrid, so it is laid out by the DataGridTableStyle
    ''' entries above, not by DataGridView column settings.
    ''' </summary>
    Friend WithEvents Teams As System.Windows.Forms.DataGrid
    Friend WithEvents SimTour As System.Windows.Forms.TextBox
    Friend WithEvents SimEtappe As System.Windows.Forms.TextBox
    Friend WithEvents SimDatum As System.Windows.Forms.TextBox
    Friend WithEvents SimTeamAbk As System.Windows.Forms.TextBox
    Friend WithEvents SimTeamN As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Its click runs BtnEtpClick_exec, which flips gpEtappe between _GrBoxHMin and _EtpHMax and
    ''' then calls locateEtAb, so StageStartGroup and every panel after it move with the new height.
    ''' </summary>
    Friend WithEvents BtnEtp As System.Windows.Forms.Button
    ''' <summary>
    ''' Its click toggles StageStartGroup between _GrBoxHMin and _EtAbHMax. Only when opening does
    ''' it also replace the EABild picture, and the previous picture is disposed unless it is the
    ''' one still shown.
    ''' </summary>
    Friend WithEvents BtnEtAb As System.Windows.Forms.Button
    Friend WithEvents EtAbLg As System.Windows.Forms.TextBox
    Friend WithEvents EtAbZOH As System.Windows.Forms.TextBox
    Friend WithEvents EtAbZO As System.Windows.Forms.TextBox
    Friend WithEvents EtAbHDiff As System.Windows.Forms.TextBox
    Friend WithEvents EtAbSOH As System.Windows.Forms.TextBox
    Friend WithEvents EtAbSO As System.Windows.Forms.TextBox
    Friend WithEvents WetterWRicht As System.Windows.Forms.TextBox
    Friend WithEvents WetterWind As System.Windows.Forms.TextBox
    Friend WithEvents WetterRegen As System.Windows.Forms.TextBox
    Friend WithEvents WetterBew As System.Windows.Forms.TextBox
    Friend WithEvents WetterTemp As System.Windows.Forms.TextBox
    Friend WithEvents WetterRQ As System.Windows.Forms.TextBox
    Friend WithEvents SprPunkte As System.Windows.Forms.DataGrid
    ''' <summary>
    ''' Its click toggles SprintPointsBox between _GrBoxHMin and _SP_BPHMax and then calls locateBP,
    ''' which moves only MountainPointsBox.
    ''' </summary>
    Friend WithEvents BtnSP As System.Windows.Forms.Button
    ''' <summary>
    ''' Its Height is the team panel's only open or closed state. Setting the height anywhere else
    ''' without calling locateEtp leaves gpEtappe and the panels below it in their old places.
    ''' </summary>
    Friend WithEvents gpTeams As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Shares the open height _SP_BPHMax with MountainPointsBox; its bottom edge, Location.Y +
    ''' Height, becomes MountainPointsBox's top in locateBP.
    ''' </summary>
    Friend WithEvents SprintPointsBox As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Moved only by locateBP. Its own toggle changes its height but moves nothing, so a control
    ''' placed below it would not follow that change.
    ''' </summary>
    Friend WithEvents MountainPointsBox As System.Windows.Forms.GroupBox
    Friend WithEvents BrgPunkte As System.Windows.Forms.DataGrid
    ''' <summary>
    ''' Its click runs BtnBrgPktClick_exec. If _GrBoxHMin were 20 and the box 40 high, a click would
    ''' set the height to 20. At 20 or less, the next click sets it to _SP_BPHMax.
    ''' </summary>
    Friend WithEvents BtnBP As System.Windows.Forms.Button
    ''' <summary>
    ''' Its click runs BtnTmClick_exec. Closing refills the rider list, while opening only resizes;
    ''' both paths then resize Teams and call locateEtp.
    ''' </summary>
    Friend WithEvents BtnTm As System.Windows.Forms.Button
    ''' <summary>
    ''' Heads a second layout chain: locateFa places gpFahrer at this box's Location.Y + Height,
    ''' independent of the chain that runs from Teams to MountainPointsBox.
    ''' </summary>
    Friend WithEvents gpGruppen As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Its Click is bound by the Handles clause on BtnGr_Click, so the handler is found under that
    ''' name rather than under this field's name.
    ''' </summary>
    Friend WithEvents BtnGrp As System.Windows.Forms.Button
    ''' <summary>
    ''' Its height is reset to gpGruppen.Height - 12 after every group toggle; with a box height of
    ''' 150 the list becomes 138.
    ''' </summary>
    Friend WithEvents Gruppen As System.Windows.Forms.DataGrid
    ''' <summary>
    ''' Moved by locateFa to sit directly under gpGruppen; locateTT then continues the layout from
    ''' this box's position.
    ''' </summary>
    Friend WithEvents gpFahrer As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Its Click is handled by BtnFa_Click, which runs BtnFhr_exec, so neither routine is named
    ''' after this field.
    ''' </summary>
    Friend WithEvents DriverButton As System.Windows.Forms.Button
    Friend WithEvents Fahrer As System.Windows.Forms.DataGrid
    Friend WithEvents SubjectGroup As System.Windows.Forms.GroupBox
    Friend WithEvents BtnTT As System.Windows.Forms.Button
    Friend WithEvents gpSturz As System.Windows.Forms.GroupBox
    Friend WithEvents Sturz As System.Windows.Forms.DataGrid
    Friend WithEvents BtnSturz As System.Windows.Forms.Button
    Friend WithEvents gpPanne As System.Windows.Forms.GroupBox
    Friend WithEvents Panne As System.Windows.Forms.DataGrid
    Friend WithEvents gpVerletzung As System.Windows.Forms.GroupBox
    Friend WithEvents BtnVerletzung As System.Windows.Forms.Button
    Friend WithEvents Verletzung As System.Windows.Forms.DataGrid
    Friend WithEvents FinalTimeGroup As System.Windows.Forms.GroupBox
    Friend WithEvents SubjectTimes As System.Windows.Forms.DataGrid
    Friend WithEvents TaskBreakCheck As System.Windows.Forms.CheckBox
    Friend WithEvents AufgTmp As System.Windows.Forms.CheckBox
    Friend WithEvents AufgVerf As System.Windows.Forms.CheckBox
    Friend WithEvents AufgAusr As System.Windows.Forms.CheckBox
    Friend WithEvents TaskTimeCheck As System.Windows.Forms.CheckBox
    Friend WithEvents AufgPl As System.Windows.Forms.CheckBox
    Friend WithEvents AufgSprH As System.Windows.Forms.CheckBox
    Friend WithEvents AufgSpr As System.Windows.Forms.CheckBox
    Friend WithEvents AufgAdj As System.Windows.Forms.CheckBox
    Friend WithEvents RouteWeatherCheck As System.Windows.Forms.CheckBox
    Friend WithEvents RoTmp As System.Windows.Forms.CheckBox
    Friend WithEvents RoVerf As System.Windows.Forms.CheckBox
    Friend WithEvents RoAusr As System.Windows.Forms.CheckBox
    Friend WithEvents RouteTimeCheck As System.Windows.Forms.CheckBox
    Friend WithEvents RoKlet As System.Windows.Forms.CheckBox
    Friend WithEvents RouteHandCheck As System.Windows.Forms.CheckBox
    Friend WithEvents RouteSpeechCheck As System.Windows.Forms.CheckBox
    Friend WithEvents RouteAdjustCheck As System.Windows.Forms.CheckBox
    Friend WithEvents RoChef As System.Windows.Forms.CheckBox
    Friend WithEvents RecommendationField1 As System.Windows.Forms.TextBox
    Friend WithEvents RecommendationField2 As System.Windows.Forms.TextBox
    Friend WithEvents RecommendationField3 As System.Windows.Forms.TextBox
    Friend WithEvents TTGewicht As System.Windows.Forms.TextBox
    Friend WithEvents TTZulGetr As System.Windows.Forms.TextBox
    Friend WithEvents SubjectApprovedVV As System.Windows.Forms.TextBox
    Friend WithEvents TTVorrGetr As System.Windows.Forms.TextBox
    Friend WithEvents SubjectStockVV As System.Windows.Forms.TextBox
    Friend WithEvents SubjectAverageLoad As System.Windows.Forms.TextBox
    Friend WithEvents SubjectCurrentLoad As System.Windows.Forms.TextBox
    Friend WithEvents SubjectCurrentCapacity As System.Windows.Forms.TextBox
    Friend WithEvents TTTagesform As System.Windows.Forms.TextBox
    Friend WithEvents TTTourform As System.Windows.Forms.TextBox
    Friend WithEvents TTJahrgang As System.Windows.Forms.TextBox
    Friend WithEvents TTGröße As System.Windows.Forms.TextBox
    Friend WithEvents TTGrdVerl As System.Windows.Forms.TextBox
    Friend WithEvents SubjectMirrorField As System.Windows.Forms.TextBox
    Friend WithEvents StrKurven As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Its click toggles gpStraße between _GrBoxHMin and _StrHMax and then calls locateSP, which
    ''' moves the sprint and mountain point boxes.
    ''' </summary>
    Friend WithEvents BtnStraße As System.Windows.Forms.Button
    Friend WithEvents StrUmgebung As System.Windows.Forms.TextBox
    Friend WithEvents StrSteigGef As System.Windows.Forms.TextBox
    Friend WithEvents StrBelag As System.Windows.Forms.TextBox
    Friend WithEvents StrKmStand As System.Windows.Forms.TextBox
    Friend WithEvents StrBreite As System.Windows.Forms.TextBox
    Friend WithEvents gpSimulation As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' locateEtp sets its Y to gpTeams.Location.Y + gpTeams.Height, so with the team box at Y 10
    ''' and 100 high it lands at Y 110. The chain never changes its X.
    ''' </summary>
    Friend WithEvents gpEtappe As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Placed by locateEtAb directly under gpEtappe; its toggle opens it to _EtAbHMax.
    ''' </summary>
    Friend WithEvents StageStartGroup As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Placed by locateUmw directly under StageStartGroup; BtnWetter opens it to _UmwHMax.
    ''' </summary>
    Friend WithEvents gpWetter As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Placed by locateStrAb directly under gpWetter; its bottom edge fixes the top of
    ''' SprintPointsBox.
    ''' </summary>
    Friend WithEvents gpStraße As System.Windows.Forms.GroupBox
    Friend WithEvents gpSteuerung As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Its Enabled state is read when StageStartGroup is opened. If it is enabled, the fixed
    ''' Fahrerfeld.JPG picture is loaded; if not, dispEABild sets the picture.
    ''' </summary>
    Friend WithEvents BtnStart As System.Windows.Forms.Button
    ''' <summary>
    ''' A TrackBar's Value must lie within Minimum..Maximum. Assigning a value outside that range
    ''' throws ArgumentOutOfRangeException, so a computed value must be clamped first.
    ''' </summary>
    Friend WithEvents Zeitraffer As System.Windows.Forms.TrackBar
    Friend WithEvents BtnWeiter As System.Windows.Forms.Button
    Friend WithEvents BtnAkt As System.Windows.Forms.Button
    Friend WithEvents BtnZurück As System.Windows.Forms.Button
    Friend WithEvents simCalc As System.Windows.Forms.TextBox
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
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents BtnEZt As System.Windows.Forms.Button
    Friend WithEvents BtnPause As System.Windows.Forms.Button
    Friend WithEvents BtnSave As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents BtnGesStEz As System.Windows.Forms.Button
    Friend WithEvents BtnGesStEzTm As System.Windows.Forms.Button
    Friend WithEvents BtnEnde As System.Windows.Forms.Button
    Friend WithEvents BtnFaAll As System.Windows.Forms.Button
    Friend WithEvents BtnGesAll As System.Windows.Forms.Button
    Friend WithEvents gpAusgeschieden As System.Windows.Forms.GroupBox
    Friend WithEvents Ausgeschieden As System.Windows.Forms.DataGrid
    Friend WithEvents BtnAuss As System.Windows.Forms.Button
    Friend WithEvents gpEndZtTm As System.Windows.Forms.GroupBox
    Friend WithEvents BtnEZtTm As System.Windows.Forms.Button
    ''' <summary>
    ''' Laid out by formTableEzTm, whose style maps to a table named "EzTm"; a bound table with any
    ''' other name is shown without that layout.
    ''' </summary>
    Friend WithEvents TTEzTm As System.Windows.Forms.DataGrid
    Friend WithEvents BtnEzAll As System.Windows.Forms.Button
    Friend WithEvents AvgGeschw As System.Windows.Forms.TextBox
    Friend WithEvents SimGefZeit As System.Windows.Forms.TextBox
    Friend WithEvents BtnHeli As System.Windows.Forms.Button
    Friend WithEvents pFahrbahn1 As System.Windows.Forms.Panel
    Friend WithEvents pFahrbahn2 As System.Windows.Forms.Panel
    Friend WithEvents pFahrbahn As System.Windows.Forms.Panel
    Friend WithEvents pFahrbahn4 As System.Windows.Forms.Panel
    Friend WithEvents pFahrbahn7 As System.Windows.Forms.Panel
    Friend WithEvents pFahrbahn8 As System.Windows.Forms.Panel
    Friend WithEvents lblUmwKm As System.Windows.Forms.Label
    Friend WithEvents gpBrg As System.Windows.Forms.GroupBox
    Friend WithEvents BtnBrg As System.Windows.Forms.Button
    Friend WithEvents TTDebut As System.Windows.Forms.TextBox
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    ''' <summary>
    ''' The same Minimum..Maximum rule as for Zeitraffer applies to this TrackBar's Value.
    ''' </summary>
    Friend WithEvents TaktSekunden As System.Windows.Forms.TrackBar
    Friend WithEvents LblTakt2 As System.Windows.Forms.Label
    Friend WithEvents LblTakt1 As System.Windows.Forms.Label
    Friend WithEvents SimGsAuto As System.Windows.Forms.CheckBox
    Friend WithEvents LblGsAuto As System.Windows.Forms.Label
    Friend WithEvents LblSimCalc As System.Windows.Forms.Label
    ''' <summary>
    ''' Its click toggles gpWetter between _GrBoxHMin and _UmwHMax and then calls locateStrAb, so
    ''' gpStraße and both point boxes follow the new height.
    ''' </summary>
    Friend WithEvents BtnWetter As System.Windows.Forms.Button
    Friend WithEvents BtnPanne As System.Windows.Forms.Button
    ''' <summary>
    ''' When replacing this box's Image, follow the toggle code's order: keep the old image, assign
    ''' the new one, then dispose the old one, so the control never paints a disposed image.
    ''' </summary>
    Friend WithEvents picStgGef As System.Windows.Forms.PictureBox
    Friend WithEvents BtnEzDlg As System.Windows.Forms.Button
    Friend WithEvents BtnGesDlg As System.Windows.Forms.Button
    Friend WithEvents BtnGesSprDlg As System.Windows.Forms.Button
    Friend WithEvents BtnGesBrgDlg As System.Windows.Forms.Button
    Friend WithEvents BtnGesTmDlg As System.Windows.Forms.Button
    Friend WithEvents VVBedarf As System.Windows.Forms.CheckBox
    Friend WithEvents FLBedarf As System.Windows.Forms.CheckBox
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents VVBring As System.Windows.Forms.TextBox
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents AufgSieg As System.Windows.Forms.CheckBox
    Friend WithEvents BtnHelp As System.Windows.Forms.Button
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents EtAbKmSt As System.Windows.Forms.TextBox
    Friend WithEvents AufgZul As System.Windows.Forms.CheckBox
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents AlarmHD As System.Windows.Forms.TextBox
    Friend WithEvents LblPos As System.Windows.Forms.Label
    Friend WithEvents gpAggrFhr As System.Windows.Forms.GroupBox
    Friend WithEvents BtnAggrFhr As System.Windows.Forms.Button
    ''' <summary>
    ''' Laid out by formTableAggrFhr with the mapping name "TTAggrFhr". Its points are
    ''' right-aligned, unlike the centred points in the sprint and mountain stage tables.
    ''' </summary>
    Friend WithEvents TTaggrFhr As System.Windows.Forms.DataGrid
    Friend WithEvents BtnGesAggrFhr As System.Windows.Forms.Button
    ''' <summary>
    ''' Laid out by formTableGesAggrFhr with the mapping name "GesAggrFhr". It uses the wider lenSnN
    ''' name column and the lenH1MS points column, as the other overall tables do.
    ''' </summary>
    Friend WithEvents GesAggrFhr As System.Windows.Forms.DataGrid
    Friend WithEvents gpGesAggrFhr As System.Windows.Forms.GroupBox
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents Panel12 As System.Windows.Forms.Panel
    Friend WithEvents Panel13 As System.Windows.Forms.Panel
    Friend WithEvents Panel14 As System.Windows.Forms.Panel
    Friend WithEvents Panel15 As System.Windows.Forms.Panel
    Friend WithEvents Panel16 As System.Windows.Forms.Panel
    Friend WithEvents Panel17 As System.Windows.Forms.Panel
    Friend WithEvents Panel18 As System.Windows.Forms.Panel
    Friend WithEvents Panel19 As System.Windows.Forms.Panel
    Friend WithEvents BtnProfil As System.Windows.Forms.Button
    Friend WithEvents BtnProfEtp As System.Windows.Forms.Button
    Friend WithEvents BtnEtpDlg As System.Windows.Forms.Button
    Friend WithEvents BtnKarte As System.Windows.Forms.Button
    Friend WithEvents BtnEndZtTmAlle As System.Windows.Forms.Button

End Class 'Rahmen
#End Region
