' Holds the central state of one running stage simulation: tuning constants, step and speed
' settings, per-stage flags, and many SortedList indexes that the helper classes (SimZeitnahme,
' SimVersorgung, SimSpurwahl, SimGeschw, SimLeistung, SimEreignis, SimTaktik) reach through the Me
' reference they are given. The full constructor takes the controller handle and an OleDb
' connection, then Init loads the stage id, stage number and calendar day for the year from the
' database. During a run, callers fill and query the lists through paired add and get members
' keyed by kilometre, start number, time, points or abbreviation. Most getters index the lists
' directly, so a key must have the same type it had on insert. At stage end Save writes weather
' values derived from smEtappe to the simulation record. SmFehler and SmAuftrag show modal dialogs
' for error texts and trainer orders.
Imports OleDb

Public Class SimSimulation


    'Initialisierungs-Handle: selbst Ersatz für Instancierung der Klasse

    ' *******************************************************************
    ' *** Zähler zur Messung der Laufzeiten von Funktionsaufrufen    ***
    ' *******************************************************************
    Public cntMaxGsKurve As Integer


    Public cntCalcGswKurve As Integer
    Public cntCheckFremdFhr As Integer
    Public cntCalcFahrstr As Integer

    Public cntsetAusreissen As Integer

    Public cntGsAusscheren As Integer
    Public cntGsBeschl As Integer
    Public cntGsBsFix As Integer
    Public cntGsGrupp As Integer
    Public cntGsGrpZusSchl As Integer
    Public cntsetKreis As Integer
    Public cntGsKreis As Integer
    Public cntGsNeuVar As Integer
    Public cntGsReduzieren As Integer
    Public cntGsVorfahren As Integer
    Public cntGsZug As Integer
    Public cntGsWSanp As Integer
    Public cntGsZPosAnfahren As Integer

    ''' <summary>
    ''' When True, SmFehler shows its text only if the caller passes beiAuslief, and SmAuftrag drops
    ''' its exception message box; set it to False to see every text.
    ''' </summary>
    Public Auslieferung As Boolean = True 'TRUE ausgeliefert; FALSE = Coder

    ''' <summary>
    ''' CurDir() is evaluated once, when the instance is created, so later changes of the process
    ''' working directory are not reflected here.
    ''' </summary>
    Public PFAD As String = CurDir()

    ''' <summary>
    ''' Controller handle typed as Object and used late-bound: the first constructor reads its
    ''' ctrlStartHdl and ctrlRuTgHdl members and Init reads jahr, so the object passed in must
    ''' expose those members at run time.
    ''' </summary>
    Public ctrlInitHdl As Object

    Public ctrlStartHdl As Object
    Public ctrlZielHdl As Object
    Public ctrlRuTgHdl As Object
    ''' <summary>
    ''' Both constructors replace this initial connection with the one passed in; every database
    ''' call in this class goes through it, and the shown code never opens, closes or disposes it.
    ''' </summary>
    Private conn As New OleDbConnection
    '**** Datenbankklassen ****

    Private dbAllgemein As New DB_Daten.Allgemein
    ''' <summary>
    ''' Data-access objects kept for the lifetime of the instance: Init runs one query each on
    ''' dbEtpFo and dbTour and releases them with Abschließen(True), and Save fills dbSimulation's
    ''' fields before its update.
    ''' </summary>
    Private dbTour As New DB_Daten.Tour
    Private dbEtpFo As New DB_Daten.EtpFolge
    Private dbSimulation As New DB_Daten.Simulation
    Private dbSimTeam As New DB_Daten.SimTeam
    Private dbEtpStand As New DB_Daten.EtpStand

    Private smSpieler As SimSpieler
    Private smGrp As SimGruppe 'wird einmal auf die Etappe bezogen instantiert
    Private smStand As SimStand
    ''' <summary>
    ''' smEtappe is public and is not created here; it must be assigned before Save runs, because
    ''' Save reads its weather values without a null check.
    ''' </summary>
    Public smEtappe As SimEtappe
    Public smEtAb As SimEtAb
    Private smStrAb As SimStrAb
    Public smFunk As New SmFunktionen
    ' ** Untergrupierung in Klassen nach Funktionen: weniger quasi-,monströse- Klasse **
    Public smZeitN As New SimZeitnahme(Me)
    ''' <summary>
    ''' Like smZeitN above, these helpers are field initializers, so they are built before either
    ''' constructor body runs; they receive Me while conn, ctrlInitHdl, _SimId and the stage data
    ''' are still unset.
    ''' </summary>
    Public smVersorg As New SimVersorgung(Me)
    Public smSpur As New SimSpurwahl(Me)
    Public smGeschw As New SimGeschw(Me)
    Public smLeistung As New SimLeistung(Me)
    Public smEreignis As New SimEreignis(Me)
    Public smTaktik As New SimTaktik(Me)

    ''' <summary>
    ''' Lane constants exposed read-only through SpurBreite, FhrBreite and RelAbstandWS; no member
    ''' of this class changes them after initialization.
    ''' </summary>
    Private _SpurBreite As Single = 0.1 'Quotient: rel. Spurbreite
    Private _FhrBreite As Integer = 5 'Anzahl Fahrer je Spur
    Private _relAbstandWS As Single = 15 'm

    ''' <summary>
    ''' Weight and bicycle length constants, likewise exposed only through read-only properties.
    ''' </summary>
    Private _GewichtTechnik As Integer = 10 'kg
    Private _AvgGewicht As Integer = 80 'kg
    Private _lgFahrrad As Single = 2 'm ggf VAR je Rennmaschine/SimSpieler
    Private _lgFahrradNs As Single = 1.8 'm ggf VAR je Rennmaschine/SimSpieler
    ''' <summary>
    ''' Step length in seconds; TaktTS turns it into milliseconds and the Takt setter derives
    ''' _TaktSimGeschw from it.
    ''' </summary>
    Private _Takt As Single = 2

    Private _TaktSave As Single
    Private _SimGeschw As Single = 1
    ''' <summary>
    ''' Nothing for a TimeSpan is TimeSpan.Zero, so TaktSimGeschw stays zero until Takt is assigned;
    ''' changing SimGeschw alone does not update it.
    ''' </summary>
    Private _TaktSimGeschw As TimeSpan = Nothing
    Private _SimGsSlow As Boolean
    Private _SimGsSlowCnt As Integer
    Private _SimCalcCnt As Integer

    ''' <summary>
    ''' Set by SmFehler and exposed as FehlerMsgBoxKorr; no member here clears it, that is left to
    ''' callers.
    ''' </summary>
    Private _FehlerMsgBox As Boolean
    Private _AuftragMsgBox As Boolean
    Private _AuftragMsgText As String
    Private _AuftragMsgTmId As Integer
    Private _PauseAuftrag As Boolean

    Private _limPanne As Single = 107     'Quotient VAR
    Private _limSturz As Single = 187     'Quotient VAR
    Private _EndZone As Single = 3000   'Meter; Ankunftszone in der Messung beginnt

    ''' <summary>
    ''' Starts at 1.5 and is scaled in place by setFaktorDsGeschw; the read-only property returns
    ''' the current product.
    ''' </summary>
    Private _FaktorDsGeschw As Single = 1.5
    Private _AvgLstFla As Single = 290 'VAR
    Private _AvgLstBrg As Single = 300 'VAR

    Private _WSmax As Single = 5 'maximaler TimeGap zwischen 2 BipBeeps

    Private _VersionBP As Integer
    Private _VersionSP As Integer
    Private _VersionPrm As Integer
    Private _VersionAnzFhr As Integer

    Private _relPosBW As Integer
    Private _relPosSW As Integer

    Private _kmStEndPosBW As Single
    Private _kmStEndPosSW As Single

    Private _SimId As Long
    Private _SimName As String
    Private _Jahr As Integer
    ''' <summary>
    ''' Nothing gives the default Date value; Init replaces it with the tour start date plus the
    ''' stage's day offset when the tour query finds a row.
    ''' </summary>
    Private _Tag As Date = Nothing

    Private _mitAuftrag As Boolean

    Private _AuftrChFrmdStNr As Integer

    Private _EtpId As Long
    Private _EtpNr As Integer
    Private _EtpLfdTag As Integer
    Private _EtpTyp As String
    Private _EtpTypZf As Boolean
    Private _StartNr As Integer = 1
    Private _StartNrGE As Integer
    Private _StartNrGR As Integer
    Private _StartNrRO As Integer
    Private _StartNrWE As Integer
    Private _Neutral As Boolean
    Private _NeutralEnde As Boolean
    Private _ZielSprint As Boolean
    Private _ZielErreicht As Boolean
    Private _AvgGeschw As Single
    Private _VorFGeschw As Single
    Private _VorFkmStand As Single
    Private _HeliStrAbId As Long
    Private _HeliDsKmStand As Single
    Private _SimZeit As New TimeSpan(0) 'als absoluter Null-Wert initialisieren

    ''' <summary>
    ''' Number of riders still on the road; set through AnzFhrUnterwegs and lowered one at a time by
    ''' subFhrUnterw.
    ''' </summary>
    Private _AnzFhrUnterwegs As Integer
    Private _AnzFhrJeTeam As Integer
    Private _FührungNeu As Integer 'VAR

    Private _SelTmCpR As Integer

    Private _GrpAnzWechsel As Boolean

    Private _ZwZtIdx As Integer
    Private _SwIdx As Integer
    Private _BwIdx As Integer

    Private _ZzFahrerAlt As New TimeSpan(0) 'als absoluter Null-Wert initialisieren

    ''' <summary>
    ''' Maps a position to a team start-number string; TmFzgFolge searches it by value, not by key.
    ''' </summary>
    Private _slTmFzgFolge As New SortedList 'VAR

    ''' <summary>
    ''' These order lists map a start number to a kilometre value boxed as Object; their add members
    ''' replace an existing entry and their get members return Nothing for a start number not
    ''' present.
    ''' </summary>
    Private _slAuftrFrmdStNr As New SortedList
    Private _slAuftrChfVor As New SortedList
    Private _slAuftrSprVor As New SortedList
    Private _slAuftrFl As New SortedList
    Private _slAuftrVV As New SortedList

    Private _slAuftrTeamVor As New SortedList

    ''' <summary>
    ''' Keyed by player abbreviation string and ordered by the default comparer, so index positions
    ''' follow key order rather than insertion order.
    ''' </summary>
    Private _slSimSplr As New SortedList
    Private _SimSplrIdx As Integer

    ''' <summary>
    ''' Kilometre-keyed lists are sorted by their numeric key, so index 0 holds the lowest
    ''' kilometre. SortedList compares a boxed Integer only with Integer and a Long only with Long,
    ''' so a lookup with another key type than the one used on insert throws ArgumentException.
    ''' </summary>
    Private _slEtAbObjByKm As New SortedList
    Private _slStrAbObjByKm As New SortedList
    Private _slStrAbKmById As New SortedList
    Private _slTeamObjByAbk As New SortedList
    Private _slTeamObjById As New SortedList
    Private _slGrpObjByNr As New SortedList
    Private _slGrpPosCnt As New SortedList
    Private _slGrpPosAbst As New SortedList
    Private _slGrpPosAbstH As New SortedList 'VAR
    Private _slTTObjByNr As New SortedList
    Private _slStandObjByPos As New SortedList
    Private _slStandObjByPosD As New SortedList
    Private _slStandObjByStNr As New SortedList
    Private _slStandObjBySpur As New SortedList
    ''' <summary>
    ''' Uses Double keys; see addStandObjByKm for how riders at an equal kilometre are kept apart.
    ''' </summary>
    Private _slStandObjByKm As New SortedList

    ''' <summary>
    ''' Time-keyed lists with Double keys, so index order is ascending time; two entries with
    ''' exactly the same time cannot coexist and Add throws ArgumentException.
    ''' </summary>
    Private _slStandTmObjByZeit As New SortedList
    Private _slGesStTTByZt As New SortedList
    Private _slGesStTmByZt As New SortedList
    Private _slGesStSprPktById As New SortedList
    Private _slGesStSprObjByPkt As New SortedList
    Private _slGesStBrgPktById As New SortedList
    Private _slGesStBrgObjByPkt As New SortedList

    ''' <summary>
    ''' Incident lists keyed by TimeSpan; two incidents of one kind at the same simulation time make
    ''' Add throw.
    ''' </summary>
    Private _slSturzObjByZt As New SortedList
    Private _slPanneObjByZt As New SortedList
    Private _slVerlObjByZt As New SortedList
    ''' <summary>
    ''' Keys are start numbers and values are Double times; addDnaDns overwrites the time of a start
    ''' number already present.
    ''' </summary>
    Private _slDnaDnsZtByStNr As New SortedList

    Private _slEtAbZZObjByKm As New SortedList 'für Heli-Journal
    Private _slEtAbSWObjByKm As New SortedList
    Private _slEtAbBWObjByKm As New SortedList

    Public ReadOnly Property SpurBreite() As Single
        Get
            Return _SpurBreite
        End Get
    End Property

    Public ReadOnly Property FhrBreite() As Integer
        Get
            Return _FhrBreite
        End Get
    End Property

    Public ReadOnly Property RelAbstandWS() As Single
        Get
            Return _relAbstandWS
        End Get
    End Property

    Public ReadOnly Property GewichtTechnik() As Integer
        Get
            Return _GewichtTechnik
        End Get
    End Property

    Public ReadOnly Property AvgGewicht() As Integer
        Get
            Return _AvgGewicht
        End Get
    End Property

    Public ReadOnly Property LgFahrrad() As Single
        Get
            Return _lgFahrrad
        End Get
    End Property

    Public ReadOnly Property LgFahrradNS() As Single
        Get
            Return _lgFahrradNs
        End Get
    End Property

    Public Property Takt() As Single
        Get
            Return _Takt
        End Get
        Set(ByVal Value As Single)
            _Takt = Value
            ' Derives the step interval scaled by SimGeschw: Takt seconds times 1000 divided by
            ' SimGeschw, e.g. Takt 2 with SimGeschw 1 gives 2000 ms and with SimGeschw 4 gives 500
            ' ms. SimGeschw must be set first, because its own setter does not redo this, and
            ' SimGeschw 0 makes the quotient infinite so CInt raises an OverflowException.
            _TaktSimGeschw = New TimeSpan(0, 0, 0, 0, CInt(_Takt * 1000 / Me.SimGeschw))
        End Set
    End Property

    Public Property TaktSave() As Single
        Get
            Return _TaktSave
        End Get
        Set(ByVal Value As Single)
            _TaktSave = Value
        End Set
    End Property

    Public ReadOnly Property TaktTS() As TimeSpan
        Get
            ' Unlike TaktSimGeschw this ignores SimGeschw: Takt 2 gives 2000 ms, and CInt rounds
            ' any fraction to whole milliseconds.
            Dim ts As New TimeSpan(0, 0, 0, 0, CInt(_Takt * 1000)) 'Wert in m-sec
            Return ts
        End Get
    End Property

    Public Property SimGeschw() As Single
        Get
            Return _SimGeschw
        End Get
        Set(ByVal Value As Single)
            ' Only stores the factor; assign Takt afterwards so TaktSimGeschw is recomputed with
            ' it.
            _SimGeschw = Value
        End Set
    End Property

    Public Property TaktSimGeschw() As TimeSpan
        Get
            Return _TaktSimGeschw
        End Get
        Set(ByVal Value As TimeSpan)
            _TaktSimGeschw = Value
        End Set
    End Property

    Public Property SimGsSlow() As Boolean
        Get
            Return _SimGsSlow
        End Get
        Set(ByVal Value As Boolean)
            _SimGsSlow = Value
        End Set
    End Property

    Public Property SimGsSlowCnt() As Integer
        Get
            Return _SimGsSlowCnt
        End Get
        Set(ByVal Value As Integer)
            _SimGsSlowCnt = Value
        End Set
    End Property

    Public Property SimCalcCnt() As Integer
        Get
            Return _SimCalcCnt
        End Get
        Set(ByVal Value As Integer)
            _SimCalcCnt = Value
        End Set
    End Property

    Public Property FehlerMsgBoxKorr() As Boolean
        Get
            Return _FehlerMsgBox
        End Get
        Set(ByVal Value As Boolean)
            _FehlerMsgBox = Value
        End Set
    End Property

    Public Property AuftragMsgBox() As Boolean
        Get
            Return _AuftragMsgBox
        End Get
        Set(ByVal Value As Boolean)
            _AuftragMsgBox = Value
        End Set
    End Property

    Public Property AuftragMsgText() As String
        Get
            Return _AuftragMsgText
        End Get
        Set(ByVal Value As String)
            _AuftragMsgText = Value
        End Set
    End Property

    Public Property AuftragMsgTmId() As Integer
        Get
            Return _AuftragMsgTmId
        End Get
        Set(ByVal Value As Integer)
            _AuftragMsgTmId = Value
        End Set
    End Property

    Public Property PauseAuftrag() As Boolean
        Get
            Return _PauseAuftrag
        End Get
        Set(ByVal Value As Boolean)
            _PauseAuftrag = Value
        End Set
    End Property

    Public Property Endzone() As Single
        Get
            Return _EndZone
        End Get
        Set(ByVal Value As Single)
            _EndZone = Value
        End Set
    End Property

    Public Property limPanne() As Single
        Get
            Return _limPanne
        End Get
        Set(ByVal Value As Single)
            _limPanne = Value
        End Set
    End Property

    Public Property limSturz() As Single
        Get
            Return _limSturz
        End Get
        Set(ByVal Value As Single)
            _limSturz = Value
        End Set
    End Property

    Public ReadOnly Property FaktorDsGeschw() As Single
        Get
            Return _FaktorDsGeschw
        End Get
    End Property

    Public ReadOnly Property AvgLstBrg() As Single
        Get
            Return _AvgLstBrg
        End Get
    End Property

    Public ReadOnly Property AvgLstFla() As Single
        Get
            Return _AvgLstFla
        End Get
    End Property

    Public Property WSmax() As Single
        Get
            Return _WSmax
        End Get
        Set(ByVal Value As Single)
            _WSmax = Value
        End Set
    End Property

    Public Property VersionBP() As Integer
        Get
            Return _VersionBP
        End Get
        Set(ByVal Value As Integer)
            _VersionBP = Value
        End Set
    End Property

    Public Property VersionSP() As Integer
        Get
            Return _VersionSP
        End Get
        Set(ByVal Value As Integer)
            _VersionSP = Value
        End Set
    End Property

    Public Property VersionPrm() As Integer
        Get
            Return _VersionPrm
        End Get
        Set(ByVal Value As Integer)
            _VersionPrm = Value
        End Set
    End Property

    Public Property VersionAnzFhr() As Integer
        Get
            Return _VersionAnzFhr
        End Get
        Set(ByVal Value As Integer)
            _VersionAnzFhr = Value
        End Set
    End Property

    Public Property RelPosBW() As Integer
        Get
            Return _relPosBW
        End Get
        Set(ByVal Value As Integer)
            _relPosBW = Value
        End Set
    End Property

    Public Property RelPosSW() As Integer
        Get
            Return _relPosSW
        End Get
        Set(ByVal Value As Integer)
            _relPosSW = Value
        End Set
    End Property

    Public Property KmStEndPosBW() As Single
        Get
            Return _kmStEndPosBW
        End Get
        Set(ByVal Value As Single)
            _kmStEndPosBW = Value
        End Set
    End Property

    Public Property KmStEndPosSW() As Single
        Get
            Return _kmStEndPosSW
        End Get
        Set(ByVal Value As Single)
            _kmStEndPosSW = Value
        End Set
    End Property

    Public ReadOnly Property SimId() As Long
        Get
            Return _SimId
        End Get
    End Property

    Public Property SimName() As String
        Get
            Return _SimName
        End Get
        Set(ByVal Value As String)
            _SimName = Value
        End Set
    End Property

    Public ReadOnly Property SimJahr() As Integer
        Get
            Return _Jahr
        End Get
    End Property

    Public Property SimTag() As Date
        Get
            Return _Tag
        End Get
        Set(ByVal Value As Date)
            _Tag = Value
        End Set
    End Property

    Public ReadOnly Property SimEtpId() As Long
        Get
            Return _EtpId
        End Get
    End Property

    Public ReadOnly Property SimEtpNr() As Integer
        Get
            Return _EtpNr
        End Get
    End Property

    Public ReadOnly Property SimEtpLfdTag() As Integer
        Get
            Return _EtpLfdTag
        End Get
    End Property

    Public Property MitAuftrag() As Boolean
        Get
            Return _mitAuftrag
        End Get
        Set(ByVal Value As Boolean)
            _mitAuftrag = Value
        End Set
    End Property

    ''' <summary>
    ''' Default property, so an instance can be indexed directly with a start number; returns the
    ''' stored kilometre object, or Nothing when no order is recorded for that start number.
    ''' </summary>
    Default Public ReadOnly Property AuftrFrmdStNrGetKm(ByVal stNr As Integer) As Object
        Get
            If _slAuftrFrmdStNr.ContainsKey(stNr) Then
                Return _slAuftrFrmdStNr.Item(stNr)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Removes any previous entry for stnr before adding, so the last call wins; any exception from
    ''' the list is caught and discarded, and the method returns normally either way.
    ''' </summary>
    Public Sub AuftrFrmdStNrAddStNr(ByVal stnr As Integer, ByVal kmstand As Object)
        Try
            If _slAuftrFrmdStNr.Contains(stnr) Then _slAuftrFrmdStNr.Remove(stnr)
            _slAuftrFrmdStNr.Add(stnr, kmstand)
        Catch ex As Exception
        End Try
    End Sub

    Public ReadOnly Property AuftrChfVorGetKm(ByVal stNr As Integer) As Object
        Get
            If _slAuftrChfVor.ContainsKey(stNr) Then
                Return _slAuftrChfVor.Item(stNr)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Same replace-then-add pattern as AuftrFrmdStNrAddStNr, on the list read by AuftrChfVorGetKm.
    ''' </summary>
    Public Sub AuftrChfVorAddStNr(ByVal stnr As Integer, ByVal kmstand As Object)
        Try
            If _slAuftrChfVor.Contains(stnr) Then _slAuftrChfVor.Remove(stnr)
            _slAuftrChfVor.Add(stnr, kmstand)
        Catch ex As Exception
        End Try
    End Sub

    Public ReadOnly Property AuftrSprVorGetKm(ByVal stNr As Integer) As Object
        Get
            If _slAuftrSprVor.ContainsKey(stNr) Then
                Return _slAuftrSprVor.Item(stNr)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public Sub AuftrSprVorAddStNr(ByVal stnr As Integer, ByVal kmstand As Object)
        Try
            If _slAuftrSprVor.Contains(stnr) Then _slAuftrSprVor.Remove(stnr)
            _slAuftrSprVor.Add(stnr, kmstand)
        Catch ex As Exception
        End Try
    End Sub

    Public ReadOnly Property AuftrFlGetKm(ByVal stNr As Integer) As Object
        Get
            If _slAuftrFl.ContainsKey(stNr) Then
                Return _slAuftrFl.Item(stNr)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public Sub AuftrFlAddStNr(ByVal stnr As Integer, ByVal kmstand As Object)
        Try
            If _slAuftrFl.Contains(stnr) Then _slAuftrFl.Remove(stnr)
            _slAuftrFl.Add(stnr, kmstand)
        Catch ex As Exception
        End Try
    End Sub

    Public ReadOnly Property AuftrVVGetKm(ByVal stNr As Integer) As Object
        Get
            If _slAuftrVV.ContainsKey(stNr) Then
                Return _slAuftrVV.Item(stNr)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public Sub AuftrVVAddStNr(ByVal stnr As Integer, ByVal kmstand As Object)
        Try
            If _slAuftrVV.Contains(stnr) Then _slAuftrVV.Remove(stnr)
            _slAuftrVV.Add(stnr, kmstand)
        Catch ex As Exception
        End Try
    End Sub

    Public ReadOnly Property AuftrTeamVorGetKm(ByVal tmId As Integer) As Object
        Get
            If _slAuftrTeamVor.ContainsKey(tmId) Then
                Return _slAuftrTeamVor.Item(tmId)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Same replace-then-add pattern, but keyed by team id instead of start number.
    ''' </summary>
    Public Sub AuftrTeamVorAddTmId(ByVal tmId As Integer, ByVal kmstand As Object)
        Try
            If _slAuftrTeamVor.Contains(tmId) Then _slAuftrTeamVor.Remove(tmId)
            _slAuftrTeamVor.Add(tmId, kmstand)
        Catch ex As Exception
        End Try
    End Sub

    Public Property EtpTyp() As String
        Get
            Return _EtpTyp
        End Get
        Set(ByVal Value As String)
            _EtpTyp = Value
        End Set
    End Property

    Public Property EtpTypZf() As Boolean
        Get
            Return _EtpTypZf
        End Get
        Set(ByVal Value As Boolean)
            _EtpTypZf = Value
        End Set
    End Property

    Public Property StartNr() As Integer
        Get
            Return _StartNr
        End Get
        Set(ByVal Value As Integer)
            _StartNr = Value
        End Set
    End Property

    Public Property StartNrGE() As Integer
        Get
            Return _StartNrGE
        End Get
        Set(ByVal Value As Integer)
            _StartNrGE = Value
        End Set
    End Property

    Public Property StartNrGR() As Integer
        Get
            Return _StartNrGR
        End Get
        Set(ByVal Value As Integer)
            _StartNrGR = Value
        End Set
    End Property

    Public Property StartNrRO() As Integer
        Get
            Return _StartNrRO
        End Get
        Set(ByVal Value As Integer)
            _StartNrRO = Value
        End Set
    End Property

    Public Property StartNrWE() As Integer
        Get
            Return _StartNrWE
        End Get
        Set(ByVal Value As Integer)
            _StartNrWE = Value
        End Set
    End Property

    Public Property Neutralisation() As Boolean
        Get
            Return _Neutral
        End Get
        Set(ByVal Value As Boolean)
            _Neutral = Value
        End Set
    End Property

    Public Property NeutralisationEnde() As Boolean
        Get
            Return _NeutralEnde
        End Get
        Set(ByVal Value As Boolean)
            _NeutralEnde = Value
        End Set
    End Property

    Public Property ZielSprint() As Boolean
        Get
            Return _ZielSprint
        End Get
        Set(ByVal Value As Boolean)
            _ZielSprint = Value
        End Set
    End Property

    Public Property ZielErreicht() As Boolean
        Get
            Return _ZielErreicht
        End Get
        Set(ByVal Value As Boolean)
            _ZielErreicht = Value
        End Set
    End Property

    Public Property AvgGeschw() As Single
        Get
            Return _AvgGeschw
        End Get
        Set(ByVal Value As Single)
            _AvgGeschw = Value
        End Set
    End Property

    Public Property VorFGeschw() As Single
        Get
            Return _VorFGeschw
        End Get
        Set(ByVal Value As Single)
            _VorFGeschw = Value
        End Set
    End Property

    Public Property VorFkmStand() As Single
        Get
            Return _VorFkmStand
        End Get
        Set(ByVal Value As Single)
            _VorFkmStand = Value
        End Set
    End Property

    Public Property HeliStrAbId() As Long
        Get
            Return _HeliStrAbId
        End Get
        Set(ByVal Value As Long)
            _HeliStrAbId = Value
        End Set
    End Property

    Public Property HeliDsKmStand() As Single
        Get
            Return _HeliDsKmStand
        End Get
        Set(ByVal Value As Single)
            _HeliDsKmStand = Value
        End Set
    End Property

    Public Property SimZeit() As TimeSpan
        Get
            Return _SimZeit
        End Get
        Set(ByVal Value As TimeSpan)
            _SimZeit = Value
        End Set

    End Property

    Public Property AnzFhrUnterwegs() As Integer
        Get
            Return _AnzFhrUnterwegs
        End Get
        Set(ByVal Value As Integer)
            _AnzFhrUnterwegs = Value
        End Set

    End Property

    ''' <summary>
    ''' Decrements without a lower bound, so each call must stand for one rider; extra calls drive
    ''' the count below zero.
    ''' </summary>
    Public Sub subFhrUnterw()
        _AnzFhrUnterwegs -= 1
    End Sub

    Public Property AnzFhrJeTeam() As Integer
        Get
            Return _AnzFhrJeTeam
        End Get
        Set(ByVal Value As Integer)
            _AnzFhrJeTeam = Value
        End Set

    End Property

    Public Property FührungNeu() As Integer
        Get
            Return _FührungNeu
        End Get
        Set(ByVal Value As Integer)
            _FührungNeu = Value
        End Set
    End Property

    Public Property SelTmCpR() As Integer
        Get
            Return _SelTmCpR
        End Get
        Set(ByVal Value As Integer)
            _SelTmCpR = Value
        End Set
    End Property

    Public Property GrpAnzWechsel() As Boolean
        Get
            Return _GrpAnzWechsel
        End Get
        Set(ByVal Value As Boolean)
            _GrpAnzWechsel = Value
        End Set
    End Property

    Public Property BwIdx() As Integer
        Get
            Return _BwIdx
        End Get
        Set(ByVal Value As Integer)
            _BwIdx = Value
        End Set
    End Property

    Public Property SwIdx() As Integer
        Get
            Return _SwIdx
        End Get
        Set(ByVal Value As Integer)
            _SwIdx = Value
        End Set
    End Property

    Public Property ZwZtIdx() As Integer
        Get
            Return _ZwZtIdx
        End Get
        Set(ByVal Value As Integer)
            _ZwZtIdx = Value
        End Set
    End Property

    Public Property ZzFahrerAlt() As TimeSpan
        Get
            Return _ZzFahrerAlt
        End Get
        Set(ByVal Value As TimeSpan)
            _ZzFahrerAlt = Value
        End Set

    End Property

    ''' <summary>
    ''' Returns the live list itself, so callers that add or remove through it change this
    ''' instance's state directly.
    ''' </summary>
    Public ReadOnly Property SimSplrListNamByAbk() As SortedList
        Get
            Return _slSimSplr
        End Get
    End Property

    ''' <summary>
    ''' Index positions follow key sort order; an index outside 0 to Count - 1 makes GetByIndex
    ''' throw ArgumentOutOfRangeException.
    ''' </summary>
    Public ReadOnly Property SimSplrObjIdx(ByVal i As Integer) As Object
        Get
            Return _slSimSplr.GetByIndex(i)
        End Get
    End Property

    ''' <summary>
    ''' The SortedList indexer returns Nothing for an abbreviation that is not present instead of
    ''' throwing.
    ''' </summary>
    Public ReadOnly Property SimSplrObjKey(ByVal abk As String) As Object
        Get
            Return _slSimSplr.Item(abk)
        End Get
    End Property

    ''' <summary>
    ''' Returns -1 when the abbreviation is not in the list.
    ''' </summary>
    Public ReadOnly Property SimSplrIdxKey(ByVal abk As String) As Integer
        Get
            Return _slSimSplr.IndexOfKey(abk)
        End Get
    End Property

    Public Property SimSplrIdx() As Integer
        Get
            Return _SimSplrIdx
        End Get
        Set(ByVal Value As Integer)
            _SimSplrIdx = Value
        End Set
    End Property

    ''' <summary>
    ''' Add throws ArgumentException for an abbreviation already present; there is no replace path
    ''' for players.
    ''' </summary>
    Public Sub addSimSplr(ByVal abk As String, ByVal smsplr As Object)
        _slSimSplr.Add(abk, smsplr)
    End Sub

    Public ReadOnly Property EtAbListObjBykm() As SortedList
        Get
            Return _slEtAbObjByKm
        End Get
    End Property

    Public ReadOnly Property EtAbObjIdxKm(ByVal i As Integer) As Object
        Get
            Return _slEtAbObjByKm.GetByIndex(i)
        End Get
    End Property

    Public ReadOnly Property EtAbObjKeyKm(ByVal kmSt As Integer) As Object
        Get
            Return _slEtAbObjByKm.Item(kmSt)
        End Get
    End Property

    ''' <summary>
    ''' A kilometre already used as key makes Add throw; callers must supply distinct Integer
    ''' kilometres.
    ''' </summary>
    Public Sub addEtAbObj(ByVal kmSt As Integer, ByVal smEtAb As Object)
        _slEtAbObjByKm.Add(kmSt, smEtAb)
    End Sub

    Public ReadOnly Property StrAbListObjByKm() As SortedList
        Get
            Return _slStrAbObjByKm
        End Get
    End Property

    Public ReadOnly Property StrAbObjIdxKm(ByVal i As Integer) As Object
        Get
            Return _slStrAbObjByKm.GetByIndex(i)
        End Get
    End Property

    Public ReadOnly Property StrAbObjKeyKm(ByVal kmSt As Integer) As Object
        Get
            Return _slStrAbObjByKm.Item(kmSt)
        End Get
    End Property

    Public ReadOnly Property StrAbListKmById() As SortedList
        Get
            Return _slStrAbKmById
        End Get
    End Property

    ''' <summary>
    ''' Index order here follows ascending section id, not kilometre.
    ''' </summary>
    Public ReadOnly Property StrAbKmIdxId(ByVal i As Integer) As Object
        Get
            Return _slStrAbKmById.GetByIndex(i)
        End Get
    End Property

    ''' <summary>
    ''' CInt(Nothing) is 0, so an unknown strAbId yields kilometre 0 rather than an error.
    ''' </summary>
    Public ReadOnly Property StrAbKmKeyId(ByVal strAbId As Long) As Integer
        Get
            Return CInt(_slStrAbKmById.Item(strAbId))
        End Get
    End Property

    ''' <summary>
    ''' Keeps two indexes in step: kilometre to section object and section id to kilometre. The
    ''' check compares kmSt with the value at the last index of the id-ordered list, which is the
    ''' kilometre of the highest id, and only warns with a message box; the add proceeds either way.
    ''' A duplicate kilometre or id makes Add throw, which SmFehler reports; if the kilometre Add
    ''' succeeded before the id Add failed, that kilometre entry stays in place.
    ''' </summary>
    Public Sub addStrAbObj2(ByVal strAbId As Long, ByVal kmSt As Integer, ByVal smStrAb As Object)
        Try
            Dim cntAbObjKm As Integer = _slStrAbObjByKm.Count
            If cntAbObjKm > 0 Then
                If kmSt <= StrAbKmIdxId(cntAbObjKm - 1) Then
                    MsgBox("km-Stand nicht aufsteigend bei km " & kmSt & " (StrAb " & strAbId & ")")
                End If
            End If
            _slStrAbObjByKm.Add(kmSt, smStrAb)
            _slStrAbKmById.Add(strAbId, kmSt)
        Catch ex As Exception
            SmFehler(ex.ToString, False)
        End Try
    End Sub

    Public ReadOnly Property TeamListObjByAbk() As SortedList
        Get
            Return _slTeamObjByAbk
        End Get
    End Property

    Public ReadOnly Property TeamObjIdxAbk(ByVal i As Integer) As Object
        Get
            Return _slTeamObjByAbk.GetByIndex(i)
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing for an abbreviation not present, through the SortedList indexer.
    ''' </summary>
    Public ReadOnly Property TeamObjKeyAbk(ByVal abk As String) As Object
        Get
            Return _slTeamObjByAbk.Item(abk)
        End Get
    End Property

    ''' <summary>
    ''' Overloaded addTeamObj: a String key fills the abbreviation index, a Long key fills the id
    ''' index, and a team is reachable through both lookups only after both overloads are called. An
    ''' Integer argument widens to Long and so picks the id overload.
    ''' </summary>
    Public Sub addTeamObj(ByVal abk As String, ByVal smTeam As Object)
        _slTeamObjByAbk.Add(abk, smTeam)
    End Sub

    Public ReadOnly Property TeamObjKeyId(ByVal teamid As Long) As Object
        Get
            Return _slTeamObjById.Item(teamid)
        End Get
    End Property

    Public Sub addTeamObj(ByVal teamId As Long, ByVal smTeam As Object)
        _slTeamObjById.Add(teamId, smTeam)
    End Sub

    Public ReadOnly Property GrpListObjByNr() As SortedList
        Get
            Return _slGrpObjByNr
        End Get
    End Property

    ''' <summary>
    ''' Falls back to the first group when the index is past the end, and returns Nothing only for
    ''' an empty list; with three groups, i = 5 returns the group at index 0. A negative index
    ''' passes the first test and makes GetByIndex throw.
    ''' </summary>
    Public ReadOnly Property GrpObjIdxNr(ByVal i As Integer) As Object
        Get
            If i <= _slGrpObjByNr.Count - 1 Then
                Return _slGrpObjByNr.GetByIndex(i)
            ElseIf _slGrpObjByNr.Count > 0 Then
                Return _slGrpObjByNr.GetByIndex(0)
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing for a group number that is not present.
    ''' </summary>
    Public ReadOnly Property GrpObjKeyNr(ByVal grp As Integer) As Object
        Get
            Return _slGrpObjByNr.Item(grp)
        End Get
    End Property

    Public Sub addGrpObj(ByVal grpNr As Integer, ByVal smSimGrp As Object)
        _slGrpObjByNr.Add(grpNr, smSimGrp)
    End Sub

    Public ReadOnly Property GrpListPosCnt() As SortedList
        Get
            Return _slGrpPosCnt
        End Get
    End Property

    Public ReadOnly Property GrpPosCntKeyByIdx(ByVal i As Integer) As Object
        Get
            Return _slGrpPosCnt.GetKey(i)
        End Get
    End Property

    Public ReadOnly Property GrpPosCntByIdx(ByVal i As Integer) As Object
        Get
            Return _slGrpPosCnt.GetByIndex(i)
        End Get
    End Property

    ''' <summary>
    ''' Creates the counter for pos or resets an existing one to 0.
    ''' </summary>
    Public Sub addGrpPosCnt(ByVal pos As Integer)
        If _slGrpPosCnt.ContainsKey(pos) Then _slGrpPosCnt.Remove(pos)
        _slGrpPosCnt.Add(pos, 0)
    End Sub

    Public Sub cntGrpPosCnt(ByVal grp As Integer, ByVal plmin As Integer)
        ' Addresses the counter by position grp - 1, so group 1 maps to the first key in sort
        ' order and the keys must run without gaps. A counter whose absolute value exceeds 10 is
        ' reset to 0 instead of changed: a value of 10 with plmin 1 becomes 11, and the next call
        ' resets it to 0 whatever plmin is.
        If Math.Abs(_slGrpPosCnt.GetByIndex(grp - 1)) > 10 Then
            _slGrpPosCnt.SetByIndex(grp - 1, 0)
        Else
            _slGrpPosCnt.SetByIndex(grp - 1, _slGrpPosCnt.GetByIndex(grp - 1) + plmin)
        End If
    End Sub

    ''' <summary>
    ''' Removes by index position, so the positions of all later counters shift down by one.
    ''' </summary>
    Public Sub delGrpPosCntByIdx(ByVal i As Integer)
        _slGrpPosCnt.RemoveAt(i)
    End Sub

    Public ReadOnly Property GrpPosAbstByKey(ByVal grp As Integer) As Object
        Get
            Return _slGrpPosAbst.Item(grp)
        End Get
    End Property

    ''' <summary>
    ''' Add throws ArgumentException if pos already exists; use chgGrpPosAbst to overwrite a
    ''' distance.
    ''' </summary>
    Public Sub addGrpPosAbst(ByVal pos As Integer, ByVal abst As Single)
        _slGrpPosAbst.Add(pos, abst)
    End Sub

    Public Sub chgGrpPosAbst(ByVal pos As Integer, ByVal abst As Single)
        ' The SortedList indexer setter adds the key when it is absent, so this both inserts and
        ' updates.
        _slGrpPosAbst.Item(pos) = abst
    End Sub

    Public Sub delGrpPosAbstByIdx(ByVal i As Integer)
        _slGrpPosAbst.RemoveAt(i)
    End Sub

    ''' <summary>
    ''' Returns Nothing for a group number not present.
    ''' </summary>
    Public ReadOnly Property GrpPosAbsthByKey(ByVal grp As Integer) As Object
        Get
            Return _slGrpPosAbstH.Item(grp)
        End Get
    End Property

    ''' <summary>
    ''' Insert-or-replace: an existing entry for pos is removed before the new distance is added.
    ''' </summary>
    Public Sub addGrpPosAbstH(ByVal pos As Integer, ByVal abst As Single)
        If _slGrpPosAbstH.ContainsKey(pos) Then _slGrpPosAbstH.Remove(pos)
        _slGrpPosAbstH.Add(pos, abst)
    End Sub

    Public Sub chgGrpPosAbstH(ByVal i As Integer, ByVal abst As Single)
        ' Addresses the entry by index position, unlike chgGrpPosAbst, which uses the key.
        _slGrpPosAbstH.SetByIndex(i, abst)
    End Sub

    Public Sub delGrpPosAbstHByIdx(ByVal i As Integer)
        _slGrpPosAbstH.RemoveAt(i)
    End Sub

    Public ReadOnly Property TTListObjByStNr() As SortedList
        Get
            Return _slTTObjByNr
        End Get
    End Property

    Public ReadOnly Property TTObjIdxStNr(ByVal i As Integer) As Object
        Get
            Return _slTTObjByNr.GetByIndex(i)
        End Get
    End Property

    Public ReadOnly Property TTObjKeyStNr(ByVal stNr As Integer) As Object
        Get
            Return _slTTObjByNr.Item(stNr)
        End Get
    End Property

    Public Sub addTTObj(ByVal startNr As Integer, ByVal smSimTT As Object)
        ' A start number already present makes Add throw ArgumentException.
        _slTTObjByNr.Add(startNr, smSimTT)
    End Sub

    Public Property StandListObjByPos() As SortedList
        Get
            Return _slStandObjByPos
        End Get
        Set(ByVal Value As SortedList)
            ' The setter swaps in a whole new list; the capacity set in the constructor does not
            ' carry over, and the previous list is no longer referenced by this instance.
            _slStandObjByPos = Value
        End Set
    End Property

    Public ReadOnly Property StandObjIdxPos(ByVal i As Integer) As Object
        Get
            Return _slStandObjByPos.GetByIndex(i)
        End Get
    End Property

    Public ReadOnly Property StandObjKeyPos(ByVal pos As Integer) As Object
        Get
            Return _slStandObjByPos.Item(pos)
        End Get
    End Property

    Public Sub addStandObjPos(ByVal pos As Integer, ByVal stand As Object)
        _slStandObjByPos.Add(pos, stand)
    End Sub

    Public Property StandListObjByPosD() As SortedList
        Get
            Return _slStandObjByPosD
        End Get
        Set(ByVal Value As SortedList)
            _slStandObjByPosD = Value
        End Set
    End Property

    Public ReadOnly Property StandObjIdxPosD(ByVal i As Integer) As Object
        Get
            ' An empty list or an index past the last entry gives Nothing; a negative index still
            ' reaches GetByIndex and throws.
            If _slStandObjByPosD.Count = 0 Then
                Return Nothing
            ElseIf i > _slStandObjByPosD.Count - 1 Then
                Return Nothing
            Else
                Return _slStandObjByPosD.GetByIndex(i)
            End If
        End Get
    End Property

    Public Sub addStandObjPosD(ByVal pos As Integer, ByVal stand As Object)
        _slStandObjByPosD.Add(pos, stand)
    End Sub

    Public ReadOnly Property StandListObjByStNr() As SortedList
        Get
            Return _slStandObjByStNr
        End Get
    End Property

    Public ReadOnly Property StandObjIdxStNr(ByVal i As Integer) As Object
        Get
            Return _slStandObjByStNr.GetByIndex(i)
        End Get
    End Property

    Public ReadOnly Property StandObjKeyStNr(ByVal stNr As Integer) As Object
        Get
            ' Returns Nothing for a start number not present.
            If _slStandObjByStNr.ContainsKey(stNr) Then
                Return _slStandObjByStNr.Item(stNr)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public Sub addStandObjByStNr(ByVal stnr As Integer, ByVal stand As Object)
        ' Deletes any entry for stnr first, so this acts as insert-or-replace; the Try discards
        ' anything Add still raises.
        delStandObjByStNr(stnr)
        Try
            _slStandObjByStNr.Add(stnr, stand)
        Catch ex As Exception
        End Try
    End Sub

    Public Sub delStandObjByStNr(ByVal stnr As Integer)
        If _slStandObjByStNr.Contains(stnr) Then _slStandObjByStNr.Remove(stnr)
    End Sub

    Public ReadOnly Property StandListObjBySpur() As SortedList
        Get
            Return _slStandObjBySpur
        End Get
    End Property

    Public ReadOnly Property StandObjKeySpur(ByVal spur As Integer) As Object
        Get
            ' Returns Nothing for a lane without an entry.
            If _slStandObjBySpur.Contains(spur) Then
                Return _slStandObjBySpur.Item(spur)
            End If
            Return Nothing
        End Get
    End Property

    Public Sub clearStandObjBySpur()
        Try
            _slStandObjBySpur.Clear()
        Catch ex As Exception
        End Try
    End Sub

    Public Sub addStandObjBySpur(ByVal spur As Integer, ByVal stand As Object)
        Try
            ' Insert-or-replace per lane: the previous occupant of the lane is removed before the
            ' new one is added.
            If _slStandObjBySpur.ContainsKey(spur) Then _slStandObjBySpur.Remove(spur)
            _slStandObjBySpur.Add(spur, stand)
        Catch ex As Exception
        End Try
    End Sub

    Public ReadOnly Property StandListObjByKm() As SortedList
        Get
            Return _slStandObjByKm
        End Get
    End Property

    Public ReadOnly Property StandObjIdxKm(ByVal i As Integer) As Object
        Get
            Return _slStandObjByKm.GetByIndex(i)
        End Get
    End Property

    Public Sub addStandObjByKm(ByVal kmSt As Double, ByVal stand As Object)
        ' Makes the key unique by nudging it upward in steps of 0.000001: kmSt 1200 is stored as
        ' about 1200.000001, or 1200.000002 if that is taken, so riders at the same kilometre keep
        ' separate entries in insertion order. The nudge is applied even when there is no
        ' collision. After 223 occupied candidates the loop stops on an occupied key, and Add then
        ' throws ArgumentException, which is not caught here.
        Dim again As Boolean = True
        Dim zaehl As Integer
        Do While again
            kmSt += 0.000001
            If _slStandObjByKm.ContainsKey(kmSt) Then
                zaehl += 1
                If zaehl > 222 Then
                    Exit Do
                End If
            Else
                again = False
            End If
        Loop
        _slStandObjByKm.Add(kmSt, stand)
    End Sub

    Public ReadOnly Property StandTmListObjByZt() As SortedList
        Get
            Return _slStandTmObjByZeit
        End Get
    End Property

    Public ReadOnly Property StandTmObjIdxZt(ByVal i As Integer) As Object
        Get
            Return _slStandTmObjByZeit.GetByIndex(i)
        End Get
    End Property

    Public ReadOnly Property StandTmZtByIdx(ByVal i As Integer) As Object
        Get
            Return _slStandTmObjByZeit.GetKey(i)
        End Get
    End Property

    Public Sub addStandTm(ByVal zeit As Double, ByVal tm As Object)
        ' Two teams with exactly the same time make Add throw.
        _slStandTmObjByZeit.Add(zeit, tm)
    End Sub

    Public ReadOnly Property GesStListObjByZt() As SortedList
        Get
            Return _slGesStTTByZt
        End Get
    End Property

    Public ReadOnly Property GesStZtIdxZt(ByVal i As Integer) As Double
        Get
            ' Returns the Double time that was passed to AddGesStTT for the entry at index i.
            Return CDbl(_slGesStTTByZt.GetKey(i))
        End Get
    End Property

    Public ReadOnly Property GesStObjIdxZt(ByVal i As Integer) As Object
        Get
            Return _slGesStTTByZt.GetByIndex(i)
        End Get
    End Property

    Public Sub AddGesStTT(ByVal zeit As Double, ByVal tt As Object)
        _slGesStTTByZt.Add(zeit, tt)
    End Sub

    Public Sub DelGesStTTByZt(ByVal zeit As Double)
        ' Remove does nothing when zeit is absent; the Double must equal the stored key exactly to
        ' remove it.
        _slGesStTTByZt.Remove(zeit)
    End Sub

    Public ReadOnly Property GesStTmListObjByZt() As SortedList
        Get
            Return _slGesStTmByZt
        End Get
    End Property

    Public ReadOnly Property GesStTmObjIdxZt(ByVal i As Integer) As Object
        Get
            Return _slGesStTmByZt.GetByIndex(i)
        End Get
    End Property

    Public Sub addGesStTm(ByVal zeit As Double, ByVal tm As Object)
        _slGesStTmByZt.Add(zeit, tm)
    End Sub

    Public ReadOnly Property GesStSprPktKeyId(ByVal id As Long) As Double
        Get
            ' Returns 0.0 for an unknown id, which cannot be told apart from a recorded score of
            ' 0.
            If _slGesStSprPktById.ContainsKey(id) Then
                Return CDbl(_slGesStSprPktById.Item(id))
            Else
                Return 0.0
            End If
        End Get
    End Property

    Public Sub addGesStSprPkt(ByVal id As Long, ByVal punkte As Double)
        ' Keeps the id-to-points list and the points-keyed ranking in step: when id already has
        ' points, the ranking entry under the old points and the id entry are both removed before
        ' the new points are recorded. The ranking object is not re-added here, so callers must
        ' call addGesStSpr with the new points. Removal by old points drops whatever object sits
        ' under that value.
        If _slGesStSprPktById.ContainsKey(id) Then
            Dim ptkAlt As Double = CDbl(_slGesStSprPktById.Item(id))
            delGesStSprByPkt(ptkAlt)
            delGesStSprPktById(id)
        End If
        _slGesStSprPktById.Add(id, punkte)
    End Sub

    Public Sub delGesStSprPktById(ByVal id As Long)
        _slGesStSprPktById.Remove(id)
    End Sub

    Public ReadOnly Property GesStSprListObjByPkt() As SortedList
        Get
            Return _slGesStSprObjByPkt
        End Get
    End Property

    Public ReadOnly Property GesStSprObjIdxPkt(ByVal i As Integer) As Object
        Get
            Return _slGesStSprObjByPkt.GetByIndex(i)
        End Get
    End Property

    Public Sub addGesStSpr(ByVal punkte As Double, ByVal tt As Object)
        ' The ranking is keyed by points, so two entries with equal points cannot both be in it;
        ' Add throws ArgumentException for the second.
        _slGesStSprObjByPkt.Add(punkte, tt)
    End Sub

    Public Sub delGesStSprByPkt(ByVal punkte As Double)
        _slGesStSprObjByPkt.Remove(punkte)
    End Sub

    Public ReadOnly Property GesStBrgPktKeyId(ByVal id As Long) As Double
        Get
            If _slGesStBrgPktById.ContainsKey(id) Then
                Return CDbl(_slGesStBrgPktById.Item(id))
            Else
                Return 0.0
            End If
        End Get
    End Property

    Public Sub addGesStBrgPkt(ByVal id As Long, ByVal punkte As Double)
        ' Unlike addGesStSprPkt this does not replace: an id already present makes Add throw, so
        ' delGesStBrgPktById and delGesStBrgTTByPkt must run first.
        _slGesStBrgPktById.Add(id, punkte)
    End Sub

    Public Sub delGesStBrgPktById(ByVal id As Long)
        _slGesStBrgPktById.Remove(id)
    End Sub

    Public ReadOnly Property GesStBrgListObjByPkt() As SortedList
        Get
            Return _slGesStBrgObjByPkt
        End Get
    End Property

    Public ReadOnly Property GesStBrgObjIdxPkt(ByVal i As Integer) As Object
        Get
            Return _slGesStBrgObjByPkt.GetByIndex(i)
        End Get
    End Property

    Public Sub addGesStBrgTT(ByVal punkte As Double, ByVal tt As Object)
        ' Equal points make Add throw, as in the other points-keyed ranking.
        _slGesStBrgObjByPkt.Add(punkte, tt)
    End Sub

    Public Sub delGesStBrgTTByPkt(ByVal punkte As Double)
        _slGesStBrgObjByPkt.Remove(punkte)
    End Sub

    Public ReadOnly Property SturzListObjByZt() As SortedList
        Get
            Return _slSturzObjByZt
        End Get
    End Property

    Public ReadOnly Property SturzObjIdxZt(ByVal i As Integer) As Object
        Get
            Return _slSturzObjByZt.GetByIndex(i)
        End Get
    End Property

    Public Sub addSturz(ByVal zeit As TimeSpan, ByVal sturz As Object)
        ' Two falls at the same simulation time make Add throw ArgumentException.
        _slSturzObjByZt.Add(zeit, sturz)
    End Sub

    Public ReadOnly Property PanneListObjByZt() As SortedList
        Get
            Return _slPanneObjByZt
        End Get
    End Property

    Public ReadOnly Property PanneObjIdxZt(ByVal i As Integer) As Object
        Get
            Return _slPanneObjByZt.GetByIndex(i)
        End Get
    End Property

    Public Sub addPanne(ByVal zeit As TimeSpan, ByVal panne As Object)
        _slPanneObjByZt.Add(zeit, panne)
    End Sub

    Public ReadOnly Property VerlListObjByZt() As SortedList
        Get
            Return _slVerlObjByZt
        End Get
    End Property

    Public ReadOnly Property VerlObjIdxZt(ByVal i As Integer) As Object
        Get
            Return _slVerlObjByZt.GetByIndex(i)
        End Get
    End Property

    Public Sub addVerl(ByVal zeit As TimeSpan, ByVal verl As Object)
        _slVerlObjByZt.Add(zeit, verl)
    End Sub

    Public ReadOnly Property DnaDnsListObjByZt() As SortedList
        Get
            Return _slDnaDnsZtByStNr
        End Get
    End Property

    Public ReadOnly Property DnaDnsObjIdxStNr(ByVal i As Integer) As Integer
        Get
            ' Returns the start number stored as key at index i; index order is ascending start
            ' number.
            Return CInt(_slDnaDnsZtByStNr.GetKey(i))
        End Get
    End Property

    Public ReadOnly Property DnaDnsZtIdxZt(ByVal i As Integer) As Double
        Get
            Return CDbl(_slDnaDnsZtByStNr.GetByIndex(i))
        End Get
    End Property

    Public Sub addDnaDns(ByVal stNr As Integer, ByVal zeit As Double)
        ' Insert-or-update: an existing start number gets its time overwritten instead of a second
        ' entry.
        If _slDnaDnsZtByStNr.ContainsKey(stNr) Then
            _slDnaDnsZtByStNr.Item(stNr) = zeit
        Else
            _slDnaDnsZtByStNr.Add(stNr, zeit)
        End If

    End Sub

    Public ReadOnly Property EtAbZZListObjByKm() As SortedList
        Get
            Return _slEtAbZZObjByKm
        End Get
    End Property

    Public ReadOnly Property EtAbZZObjIdxKm(ByVal i As Integer) As Object
        Get
            Return _slEtAbZZObjByKm.GetByIndex(i)
        End Get
    End Property

    Public ReadOnly Property EtAbZZObjKeyKm(ByVal km As Integer) As Object
        Get
            Return _slEtAbZZObjByKm.Item(km)
        End Get
    End Property

    Public Sub addEtAbZZ(ByVal km As Integer, ByVal etabZZ As Object)
        _slEtAbZZObjByKm.Add(km, etabZZ)
    End Sub

    Public ReadOnly Property EtAbSWListObjByKm() As SortedList
        Get
            Return _slEtAbSWObjByKm
        End Get
    End Property

    Public ReadOnly Property EtAbSWObjIdxKm(ByVal i As Integer) As Object
        Get
            Return _slEtAbSWObjByKm.GetByIndex(i)
        End Get
    End Property

    Public ReadOnly Property EtAbSWObjKeyKm(ByVal km As Integer) As Object
        Get
            Return _slEtAbSWObjByKm.Item(km)
        End Get
    End Property

    Public Sub addEtAbSW(ByVal km As Integer, ByVal etabSW As Object)
        _slEtAbSWObjByKm.Add(km, etabSW)
    End Sub

    Public ReadOnly Property EtAbBWListObjByKm() As SortedList
        Get
            Return _slEtAbBWObjByKm
        End Get
    End Property

    Public ReadOnly Property EtAbBWObjIdxKm(ByVal i As Integer) As Object
        Get
            Return _slEtAbBWObjByKm.GetByIndex(i)
        End Get
    End Property

    Public ReadOnly Property EtAbBWObjKeyKm(ByVal km As Integer) As Object
        Get
            Return _slEtAbBWObjByKm.Item(km)
        End Get
    End Property

    Public Sub addEtAbBW(ByVal km As Integer, ByVal etabBW As Object)
        _slEtAbBWObjByKm.Add(km, etabBW)
    End Sub

    Public ReadOnly Property TmFzgFolge(ByVal TmStNr As String) As Object
        Get
            ' Returns the index position of the value, or -1 when it is not found, not the
            ' position key: with entries 1 to "A" and 3 to "B", asking for "B" gives 1, not 3.
            Return _slTmFzgFolge.IndexOfValue(TmStNr)
        End Get
    End Property

    Public Sub addTmFzgFolge(ByVal pos As Integer, ByVal TmStNr As String)
        ' A position already present makes Add throw ArgumentException.
        _slTmFzgFolge.Add(pos, TmStNr)
    End Sub

    Public Sub New(ByVal ctl As Object, ByVal conDB As OleDbConnection, ByVal simId As Long, ByVal etpFoNr As Long)  'Sim-Real-Time

        ' Order matters: ctrlInitHdl and conn must be set before Init, which reads
        ' ctrlInitHdl.jahr and queries through conn. The capacities set after Init only
        ' preallocate space; the lists still grow past them.
        ctrlInitHdl = ctl
        ctrlStartHdl = ctrlInitHdl.ctrlStartHdl 'Zugriff auf das Startmodul (immer von der Initialisierung aufrufen)
        ctrlRuTgHdl = ctrlInitHdl.ctrlRuTgHdl 'Zugriff auf das Modul Ruhetag
        Me.conn = conDB 'die Connection wird aus dem SimStart entgegengenommen

        _SimId = simId

        Me.Init(etpFoNr)

        _slTeamObjByAbk.Capacity = 32 '32
        _slTeamObjById.Capacity = 32 '32
        _slGrpObjByNr.Capacity = 32 '32
        _slTTObjByNr.Capacity = 256 '256
        _slStandObjByPos.Capacity = 256 '256
        _slStandObjByStNr.Capacity = 256
        _slStandObjBySpur.Capacity = 256
        _slStandObjByKm.Capacity = 256
        _slStandTmObjByZeit.Capacity = 32

        _slGesStTTByZt.Capacity = 256
        _slGesStSprObjByPkt.Capacity = 128
        _slGesStBrgObjByPkt.Capacity = 64
        _slGesStTmByZt.Capacity = 32

    End Sub

    ''' <summary>
    ''' Lighter constructor that only takes the connection: ctrlInitHdl stays Nothing and Init is
    ''' not called, so stage id, year and day keep their defaults, and a later Init call would fail
    ''' on the late-bound ctrlInitHdl.jahr.
    ''' </summary>
    Public Sub New(ByVal conDB As OleDbConnection)  'Init für Import aus EtpStand

        Me.conn = conDB 'die Connection wird aus EtpStande entgegengenommen

    End Sub

    ''' <summary>
    ''' Needs smEtappe to be set. Writes through the stored conn with the given transaction, for the
    ''' record of _SimId, and returns whatever dbSimulation.updEtpEnde reports.
    ''' </summary>
    Public Function Save(ByVal conDb As OleDbConnection, ByVal trans As OleDbTransaction) As Boolean 'Sim-Real-Time

        ' The running day stored here is the one Init received.
        dbSimulation.EFlfdTag = CShort(_EtpLfdTag)

        Dim reg As Integer
        Dim temp As Integer
        Dim rq As Integer
        Dim wind As Integer
        Dim wRi As Integer
        Dim wolk As Integer

        ' Each weather value adds to the stage's value an offset built from smFunk.NormVerteil,
        ' scaled and shifted per field, then passes through smFunk.MinWert with an upper figure
        ' and smFunk.MaxWert with 0, and is narrowed to Short.
        reg = smEtappe.Regen + CInt(smFunk.NormVerteil(0.5) / 20 - 3)
        reg = CInt(smFunk.MinWert(reg, 8))
        dbSimulation.Regen = CShort(smFunk.MaxWert(reg, 0))

        ' Regenquote and Temperatur only go through MaxWert with 0; no MinWert cap is applied to
        ' them.
        rq = smEtappe.RQuote + CInt(smFunk.NormVerteil(0.5) / 4 - 15)
        dbSimulation.Regenquote = CShort(smFunk.MaxWert(rq, 0))

        temp = smEtappe.Temperatur + CInt(smFunk.NormVerteil(0.5) / 11 - 4)
        dbSimulation.Temperatur = CShort(smFunk.MaxWert(temp, 0))

        wind = smEtappe.Wind + CInt(smFunk.NormVerteil(1) / 5 - 10)
        wind = CInt(smFunk.MinWert(wind, 65))
        dbSimulation.Wind = CShort(smFunk.MaxWert(wind, 0))

        wRi = smEtappe.WindRichtung + CInt(smFunk.NormVerteil(0.5) / 2 - 25)
        ' Brings the direction back into 0 to 359 with a single wrap: 370 becomes 10 and -5
        ' becomes 355; a value more than one full turn outside that range would stay outside it.
        If wRi > 359 Then
            dbSimulation.WindRichtung = CShort(wRi - 360)
        ElseIf wRi < 0 Then
            dbSimulation.WindRichtung = CShort(wRi + 360)
        Else
            dbSimulation.WindRichtung = CShort(wRi)
        End If

        wolk = smEtappe.Wolken + CInt(smFunk.NormVerteil(0.5) / 20 - 3)
        wolk = CInt(smFunk.MinWert(wolk, 8))
        dbSimulation.Wolken = CShort(smFunk.MaxWert(wolk, 0))

        Return dbSimulation.updEtpEnde(conn, trans, _SimId)

    End Function

    ''' <summary>
    ''' Sets year, running day, stage id and number, and calendar date for this simulation; it needs
    ''' ctrlInitHdl and conn to be set already.
    ''' </summary>
    Public Sub Init(ByVal etpLfdTag As Long)

        _Jahr = CInt(ctrlInitHdl.jahr)

        _EtpLfdTag = CInt(etpLfdTag)

        ' If no row matches, _EtpId and _EtpNr keep their previous values, 0 on a fresh instance;
        ' Abschließen(True) runs in both cases.
        If dbEtpFo.SelEtpIdTagByJahrLTag(conn, _Jahr, CInt(etpLfdTag)) Then
            _EtpId = dbEtpFo.EtappeId
            _EtpNr = dbEtpFo.EtappeNr
        End If
        dbEtpFo.Abschließen(True)

        ' The offset is the running day minus one, so day 1 maps to the tour start date and day 3
        ' to two days later.
        Dim etTage As New TimeSpan(_EtpLfdTag - 1, 0, 0, 0)

        If dbTour.selStaDatByJahr(conn, _Jahr) Then
            _Tag = dbTour.StartDatum
            _Tag = _Tag.Add(etTage)
        End If
        dbTour.Abschließen(True)

    End Sub

    ''' <summary>
    ''' Scales _FaktorDsGeschw in place by stage type, so _EtpTyp must be set first and each call
    ''' compounds: for "fze" with etpLänge 12000 the factor goes from 1.5 to 0.75, and a second call
    ''' makes it 0.375. Any type not listed leaves the factor unchanged.
    ''' </summary>
    Public Sub setFaktorDsGeschw(ByVal etpLänge As Single)
        Select Case _EtpTyp
            Case "fze"
                If etpLänge < 15000 Then
                    _FaktorDsGeschw *= 0.5
                Else
                    _FaktorDsGeschw *= 0.8
                End If
            Case "apr"
                _FaktorDsGeschw *= 0.5
            Case "fzh"
                _FaktorDsGeschw *= 0.9
            Case "fzt"
                _FaktorDsGeschw *= 0.7
            Case "esl"
                _FaktorDsGeschw *= 1.2
        End Select

    End Sub


    'Sim-spezifische Fehlerbehandlung bis der Coder irgendwann mal alle erwischt hat!
    Public Sub SmFehler(ByVal text As String, ByVal beiAuslief As Boolean)
        ' The dialog is always shown modally, but its text is filled only in coder mode
        ' (Auslieferung False) or when beiAuslief is True; the dialog result is ignored and the
        ' form is disposed after it closes.
        Dim smFhMdl As New FenvaLin.Server.DB_Daten.FehlerMessage
        ' Sets the flag read back through FehlerMsgBoxKorr before the dialog blocks.
        Me._FehlerMsgBox = True

        If Me.Auslieferung = False Or beiAuslief Then
            smFhMdl.DisplayText(text)
        End If
        Dim i As DialogResult = smFhMdl.ShowDialog()
        smFhMdl.Dispose()
    End Sub

    'Interaktion mit dem Trainer

    Public Sub SmAuftrag(ByVal text As String)
        ' Shows a trainer order modally and closes it with Abschließen whichever button was used;
        ' only the Ignore result changes state here.
        Dim auftrag As New AuftragMessage
        Try
            ' Passes this instance along with the text, and moves focus to the accept button
            ' before the dialog opens.
            auftrag.DisplayText(Me, text)
            auftrag.btnAccept.Focus()

            'Interaktion mit dem User, wenn das Fenster wieder freigegeben wird    VAR
            If auftrag.ShowDialog() = DialogResult.Ignore Then
                'gewählt war "zurückstellen" - Auftrag als 'unerledigt' vormerken
                auftrag.Abschließen()
                ' Resetting SelTmCpR to 0 is the only effect of the Ignore result beyond closing
                ' the order.
                Me.SelTmCpR = 0 'am anderen Ende der Change-Route sofort nachfassen; wenn TmWechsel bereits gelaufen wird der originäre Lauf genommen
            Else
                ' Any other result closes the order the same way without touching SelTmCpR.
                auftrag.Abschließen()
            End If

        Catch ex As Exception
            ' Exceptions are shown only in coder mode; in delivered mode they are dropped and the
            ' method returns normally.
            If Me.Auslieferung = False Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

End Class
