' Builds the cockpit form around a database connection and three handler objects supplied by the
' caller, then takes its data and simulation state from those handlers instead of creating its
' own. The constructor's order matters: InitializeComponent builds the controls, the connection
' and handlers are stored, the master-data tables are read from the second handler, the simulation
' objects are read from the first, and then BtnTTClick_exec runs as if its button had been
' clicked. Any exception in these steps is caught, so the form is still created, with whatever
' state was set before the failure. The many fields hold grid styles, height limits, column widths
' and tooltip texts.
Imports OleDb

Imports FenvaLin.Server.Simulator
Imports FenvaLin.Server.BackgroundCalc


Partial Public Class CpRahmen

    Inherits System.Windows.Forms.Form
    Implements FenvaLin.Server.BackgroundCalc.ICockpit

    ''' <summary>
    ''' This instance is replaced by conDB in the constructor.
    ''' </summary>
    Private conn As OleDbConnection = New OleDbConnection
    Private cpHeli As CpHeliSicht = New CpHeliSicht
    Private cpProf As SubGeografie.PicProfil = New SubGeografie.PicProfil
    ''' <summary>
    ''' Field initializers run before the constructor body, so the controller receives this form
    ''' before InitializeComponent has created its controls.
    ''' </summary>
    Private mController As FahrtController = New FahrtController(Me)
    Private dbTyp As FenvaLin.Server.DB_Daten.Typ = New FenvaLin.Server.DB_Daten.Typ
    Private smFunk As SmFunktionen = New SmFunktionen
    Private smHilfe As helpFenvaLin = New helpFenvaLin

    ''' <summary>
    ''' These empty tables are placeholders; the constructor points each field at the table the
    ''' second handler exposes, so the form works on the handler's table objects.
    ''' </summary>
    Private _dsTableSP As DataTable = New DataTable
    Private _dsTableBP As DataTable = New DataTable
    Private _dsTableTm As DataTable = New DataTable
    Private _dsTableGr As DataTable = New DataTable
    Private _dsTableFa As DataTable = New DataTable
    Private _dsTableSt As DataTable = New DataTable
    Private _dsTablePa As DataTable = New DataTable
    Private _dsTableVL As DataTable = New DataTable
    Private _dsTableAuss As DataTable = New DataTable
    Private _dsTableZZ As DataTable = New DataTable
    Private _dsTableSpr As DataTable = New DataTable
    ''' <summary>
    ''' A VB array bound of 12 gives 13 elements, indexes 0 through 12.
    ''' </summary>
    Private lastCountSpr(12) As Integer
    Private _dsTableBrg As DataTable = New DataTable
    Private lastCountBrg(12) As Integer
    Private _dsTableEzTm As DataTable = New DataTable
    Private _dsTableAFhr As DataTable = New DataTable
    Private _dsTableGes As DataTable = New DataTable
    Private _dsTableGesTm As DataTable = New DataTable
    Private _dsTableGesSpr As DataTable = New DataTable
    Private _dsTableGesBrg As DataTable = New DataTable
    Private _dsTableGesNaw As DataTable = New DataTable
    Private _dsTableGesAFhr As DataTable = New DataTable

    ''' <summary>
    ''' Some tables have several styles (ZZ1 to ZZ4, Spr1 to Spr3, Brg to Brg8), one per grid that
    ''' shows the same table with a different layout.
    ''' </summary>
    Private _dsTableStyleSP As DataGridTableStyle = New DataGridTableStyle
    Private _dsTableStyleBP As DataGridTableStyle = New DataGridTableStyle
    Private _dsTableStyleTm As DataGridTableStyle = New DataGridTableStyle
    Private _dsTableStyleGr As DataGridTableStyle = New DataGridTableStyle
    Private _dsTableStyleFa As DataGridTableStyle = New DataGridTableStyle
    Private _dsTableStyleSt As DataGridTableStyle = New DataGridTableStyle
    Private _dsTableStylePa As DataGridTableStyle = New DataGridTableStyle
    Private _dsTableStyleVl As DataGridTableStyle = New DataGridTableStyle
    Private _dsTableStyleAu As DataGridTableStyle = New DataGridTableStyle
    Private _dsTableStyleZZ1 As DataGridTableStyle = New DataGridTableStyle
    Private _dsTableStyleZZ2 As DataGridTableStyle = New DataGridTableStyle
    Private _dsTableStyleZZ3 As DataGridTableStyle = New DataGridTableStyle
    Private _dsTableStyleZZ4 As DataGridTableStyle = New DataGridTableStyle
    Private _dsTableStyleSpr1 As DataGridTableStyle = New DataGridTableStyle
    Private _dsTableStyleSpr2 As DataGridTableStyle = New DataGridTableStyle
    Private _dsTableStyleSpr3 As DataGridTableStyle = New DataGridTableStyle
    Private _dsTableStyleBrg As DataGridTableStyle = New DataGridTableStyle
    Private _dsTableStyleBrg2 As DataGridTableStyle = New DataGridTableStyle
    Private _dsTableStyleBrg3 As DataGridTableStyle = New DataGridTableStyle
    Private _dsTableStyleBrg4 As DataGridTableStyle = New DataGridTableStyle
    Private _dsTableStyleBrg5 As DataGridTableStyle = New DataGridTableStyle
    Private _dsTableStyleBrg6 As DataGridTableStyle = New DataGridTableStyle
    Private _dsTableStyleBrg7 As DataGridTableStyle = New DataGridTableStyle
    Private _dsTableStyleBrg8 As DataGridTableStyle = New DataGridTableStyle
    Private _dsTableStyleEzTm As DataGridTableStyle = New DataGridTableStyle
    Private _dsTableStyleAFhr As DataGridTableStyle = New DataGridTableStyle
    Private _dsTableStyleGes As DataGridTableStyle = New DataGridTableStyle
    Private _dsTableStyleGesTm As DataGridTableStyle = New DataGridTableStyle
    Private _dsTableStyleGesSpr As DataGridTableStyle = New DataGridTableStyle
    Private _dsTableStyleGesBrg As DataGridTableStyle = New DataGridTableStyle
    Private _dsTableStyleGesNaw As DataGridTableStyle = New DataGridTableStyle
    Private _dsTableStyleGesAFhr As DataGridTableStyle = New DataGridTableStyle

    ''' <summary>
    ''' Height limits for the collapsible areas; _GrBoxHMin is Friend, so other code in the assembly
    ''' can read the collapsed height.
    ''' </summary>
    Friend _GrBoxHMin As Integer = 32
    Private _TmHMax As Integer = 102
    Private _EtpHMax As Integer = 236
    Private _EtAbHMax As Integer = 248
    Private _UmwHMax As Integer = 112
    Private _StrHMax As Integer = 88
    Private _SP_BPHMax As Integer = 84
    Private _GrHMax As Integer = 166
    Private _FhrHMax As Integer = 166
    ''' <summary>
    ''' The TT area is the only one here with both a minimum (36) and a maximum (392).
    ''' </summary>
    Private _TTHMin As Integer = 36
    Private _TTHMax As Integer = 392
    Private _PaHMax As Integer = 118
    Private _StHMax As Integer = 98
    Private _VlHMax As Integer = 118
    Private _AussHMax As Integer = 118
    Private _ZZ1_3HMax As Integer = 166
    Private _EndStHMax As Integer = 256
    Private _EndStTmHMax As Integer = 166
    Private _AggrFhrHMax As Integer = 118
    Private _SPHMax As Integer = 84
    Private _BPHMax As Integer = 84
    Private _HeliHMax As Integer = 728
    Private _ProfHMax As Integer = 276
    Private _GesStHMax As Integer = 332
    Private _GesStSprHMax As Integer = 166
    Private _HeliStrHMax As Integer = 440
    Private _DisplayFreq As Integer = 1
    Private _SelectGrAlt As Integer = 1
    Private _changeTT As Boolean = True

    ''' <summary>
    ''' One ToolTip shared by the form; the texts below tell the user whether a click expands or
    ''' collapses a group, or that it shows nothing.
    ''' </summary>
    Friend toolTipp As ToolTip = New ToolTip
    Private TippAuf As String = "Aufklappen durch Click"
    Private TippZu As String = "Zuklappen durch Click"
    Private TippSperr As String = "keine Anzeige sinnvoll"
    Private TippStrAuf As String = "Anzeige nur nach Aufklappen Heli-Sicht Gruppe"

    ''' <summary>
    ''' Column widths used when building the grid table styles; lenMin (4) is the narrowest value
    ''' here.
    ''' </summary>
    Private lenBez As Integer = 128
    Private lenSnN As Integer = 146
    Private lenSnNSp3 As Integer = 290
    Private lenSnNFa As Integer = 146
    Private lenSnNPa As Integer = 150
    Private lenNvb As Integer = 48
    Private lenTri As Integer = 26
    Private lenHMS As Integer = 50
    Private lenH1MS As Integer = 48
    Private lenBon As Integer = 42
    Private lenPräm As Integer = 44
    Private lenPrämTm As Integer = 50
    Private lenHHMM As Integer = 38
    Private lenHMM As Integer = 34
    Private lenDis As Integer = 34
    Private lenGsw As Integer = 28
    Private len4UC As Integer = 42
    Private len3UC As Integer = 32
    Private len2Zf As Integer = 20
    Private len3Zf As Integer = 24
    Private len4Zf As Integer = 30
    Private lenMin As Integer = 4

    Private _HeliStrMaßstab As Single = 1.0F
    ''' <summary>
    ''' Array.CreateInstance gives 512 Booleans, all False at first, indexes 0 through 511.
    ''' </summary>
    Private lastRefrZZ As Array = Array.CreateInstance(GetType(Boolean), 512)

    Public Sub New(ByVal conDB As OleDb.OleDbConnection, ByVal ctlIH As Object, ByVal ctlSH As Object, ByVal ctlZH As Object)

        'Hinweis: Der folgende Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Everything that reads from the handlers is inside the Try, so a handler without an
        ' expected member stops the set-up at that point instead of ending construction.
        Try
            'Der Verbindung zuweisen 
            conn = conDB
            'Auf CtlInit und CtlStamm zeigen 
            ctInitHdl = ctlIH
            ' Whatever object is passed as ctlSH must expose each dsTable member read below, as
            ' well as smTaktik.
            ctStHdl = ctlSH
            ctZielHdl = ctlZH

            'Auf Stammdaten-Tabellen zeigen
            _dsTableSP = ctStHdl.dsTableSp
            _dsTableBP = ctStHdl.dsTableBp
            _dsTableTm = ctStHdl.dsTableTm
            _dsTableGr = ctStHdl.dsTableGrp
            _dsTableFa = ctStHdl.dsTableFhr
            _dsTableSt = ctStHdl.dsTableSt
            _dsTablePa = ctStHdl.dsTablePA
            _dsTableVL = ctStHdl.dsTableVl
            _dsTableAuss = ctStHdl.dsTableAuss
            _dsTableZZ = ctStHdl.dsTableZZ
            _dsTableSpr = ctStHdl.dsTableSpr
            _dsTableBrg = ctStHdl.dsTableBrg
            _dsTableEzTm = ctStHdl.dsTableEzTm
            _dsTableAFhr = ctStHdl.dsTableAFhr

            _dsTableGes = ctStHdl.dsTableGes
            _dsTableGesTm = ctStHdl.dsTableGesTm
            _dsTableGesSpr = ctStHdl.dsTableGesSpr
            _dsTableGesBrg = ctStHdl.dsTableGesBrg
            _dsTableGesNaw = ctStHdl.dsTableGesNaw
            _dsTableGesAFhr = ctStHdl.dsTableGesAFhr

            'auf Simulations-Objekte zeigen 
            smSim = ctInitHdl.smSim
            ' smTaktik comes from the master-data handler, while every other simulation object
            ' here comes from smSim.
            smTaktik = ctStHdl.smTaktik

            ' Must follow the smSim assignment, because it is read from smSim.
            smVersorg = smSim.smVersorg

            'Simulations-Objekte auf ersten Eintrag setzen
            smTeam = smSim.TeamObjIdxAbk(0)
            smEtp = smSim.smEtappe
            smEtAb = smSim.EtAbObjIdxKm(0)
            smStrAb = smSim.StrAbObjIdxKm(0)

            'Button Click-Events initialisieren
            'Function aufrufen entspricht Click-Sub
            BtnTTClick_exec()

            ' Each list is checked for Count > 0 before element 0 is read, so with an empty list
            ' the matching field keeps its earlier value.
            If smSim.SturzListObjByZt.Count > 0 Then
                smSturz = CType(smSim.SturzObjIdxZt(0), FenvaLin.Server.Simulator.SimSturz)
            End If

            If smSim.PanneListObjByZt.Count > 0 Then
                smPanne = CType(smSim.PanneObjIdxZt(0), FenvaLin.Server.Simulator.SimPanne)
            End If

            If smSim.VerlListObjByZt.Count > 0 Then
                smVerl = CType(smSim.VerlObjIdxZt(0), FenvaLin.Server.Simulator.SimVerletzung)
            End If

            ' Runs only when every step above has succeeded; after an exception the cursor is not
            ' reset here.
            Me.Cursor = Cursors.Default

        Catch excErr As System.Exception
            ' When Auslieferung is True the exception is dropped without a message and the form is
            ' returned with its set-up unfinished.
            If smSim.Auslieferung = False Then
                MsgBox(excErr.ToString)
            End If
        End Try
    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The designer's components are released only on an explicit dispose; the base form is
        ' disposed in both cases.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub


End Class
