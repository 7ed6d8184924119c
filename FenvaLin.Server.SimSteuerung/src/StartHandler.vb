' Prepares one stage of a cycling simulation for the cockpit. Init loads weather, the stage with
' its sections and road segments, teams, prizes and the previous standings from an Access database
' through OleDb. It builds Sim objects and registers them on the shared smSim taken from the
' InitHandler. It then orders the starters by a priority key, creates a SimStand per starter with
' start time, km position and lane, assigns up to five VfFahrer each, and builds empty DataTable
' schemas. CreateSimEtAb, AddVorrang, AddVorrangTeam and the Create methods are called from Init
' and share its fields. Init blocks until the CpRahmen dialog closes.
Imports FenvaLin.Client.VerwCockpit
Imports FenvaLin.Server.Simulator
Imports FenvaLin.Server.DB_Daten
Imports OleDb
Imports System.Windows.Forms
Imports System.Math

''' <summary>
''' Holds the state for one call of Init: database accessors reopened and closed around each query,
''' working references to Sim objects that loops reassign, and the DataTables reached by the cockpit
''' through Me.
''' </summary>
Public Class StartHandler
    ''' <summary>
    ''' Source of Jahr, SimId and the shared smSim; Init reads smSim from here, so the InitHandler
    ''' must have it set before Init runs.
    ''' </summary>
    Private ctInitHdl As InitHandler
    Private ctZielHdl As ZielHandler
    ''' <summary>
    ''' Typed as Object, so ShowDialog and Dispose on the CpRahmen instance are resolved late-bound.
    ''' </summary>
    Public cockpit As Object
    ''' <summary>
    ''' Replaced in Init by the connection from Allgemein.ConnectToAccess and closed in Init's
    ''' Finally block.
    ''' </summary>
    Private conn As New OleDbConnection
    ''' <summary>
    ''' Passed to the database calls in CreateSimEtAb; Init declares its own local trans, which
    ''' shadows this field inside Init.
    ''' </summary>
    Private trans As OleDbTransaction

    ''' <summary>
    ''' Each accessor object is reused: every query is followed by Abschließen before the same
    ''' object runs its next query.
    ''' </summary>
    Private dbAllgemein As New Allgemein
    Private dbSim As New Simulation
    Private dbTour As New Tour
    Private dbEtappe As New Etappe
    Private dbEtAb As New EtpAbschnitt
    Private dbStrAb As New StrAbschnitt
    Private dbStrPu As New StrPunkt
    Private dbOrt As New Ort
    Private dbSimTeam As New SimTeam
    Private dbStandTm As New EtpStandTm
    Private dbPktSpr As New PunkteSprint
    Private dbPktBrg As New PunkteBerg
    Private dbTyp As New Typ
    ''' <summary>
    ''' Progress window shown while road data loads; its bar goes to 0, then 1, then a value scaled
    ''' from the road-segment loop, then 99, and it closes before the cockpit opens.
    ''' </summary>
    Private frmFortschritt As New Zeitstrahl(4, 48)

    ''' <summary>
    ''' Working references; smTT, smTeam, smStand, smEtAb and smStrAb are overwritten in nested
    ''' loops, so after a loop they hold the last value assigned there, not the outer loop's value.
    ''' </summary>
    Private smSim As SimSimulation
    Private smSpieler As SimSpieler
    Private smEtappe As SimEtappe
    Private smEtAb As SimEtAb
    Private smEtAbTemp As SimEtAb
    Private smEtAbZZ As SimEtAbZZ
    Private smEtAbSW As SimEtAbSW
    Private smEtAbBW As SimEtAbBW
    Private smStrAb As SimStrAb
    Private smTT As SimTT
    Private smTTtemp As SimTT
    Private smStand As SimStand
    Private smVerl As SimVerletzung
    Private smTeam As SimSimTeam
    Private smGrp As SimGruppe
    Private smFunk As SmFunktionen
    Private smGeschw As SimGeschw
    Private smLeistung As SimLeistung
    Private smSpur As SimSpurwahl
    Private smZeitN As SimZeitnahme
    Private smEreignis As SimEreignis
    ''' <summary>
    ''' Public, and taken from smSim in Init like the other helpers.
    ''' </summary>
    Public smTaktik As SimTaktik
    Private smVersorg As SimVersorgung

    ''' <summary>
    ''' Place ids of each stage section, added in read order (sorted by km) and read back by the
    ''' index of the km-sorted stage section list, so both orders have to match.
    ''' </summary>
    Private _arrSOId As New ArrayList, _arrZOId As New ArrayList
    ''' <summary>
    ''' Start and end point ids of each road segment, added in read order and read back by index in
    ''' the km-sorted road segment list.
    ''' </summary>
    Private _arrSPId As New ArrayList, _arrZPId As New ArrayList
    ''' <summary>
    ''' Start priority per rider: key is a Single priority, value the SimTT. SortedList keeps keys
    ''' ascending; Init walks it from the last index, so the largest key becomes Position 1.
    ''' </summary>
    Private _slVorrTT As New SortedList
    ''' <summary>
    ''' One entry per team (first two digits of the three-digit start number) under the smallest
    ''' priority seen; its ascending order becomes the vehicle order.
    ''' </summary>
    Private _slVorrTeam As New SortedList
    ''' <summary>
    ''' _EtpLfdTag is the running day; day 1 takes weather and prizes from tour tables, later days
    ''' take them from the simulation record and the previous day's standings.
    ''' </summary>
    Private _SimId As Long, _EtpId As Long, _EtpLfdTag As Integer, _EtpTyp As String, _SOId As Long, _ZOId As Long
    ''' <summary>
    ''' Weather values carried from section to section in CreateSimEtAb; _TempBasis, _RQuote and
    ''' _Regen change along the stage.
    ''' </summary>
    Private _EtpHöheMax As Integer, _Temp As Integer, _TempBasis As Integer, _Wolken As Integer, _Regen As Integer
    Private _RQuote As Integer, _Wind As Integer, _WRicht As Integer, _Jahr As Integer, _Kat As Integer
    ''' <summary>
    ''' Table versions for sprint points, mountain points and prizes, set from the tour year in
    ''' CreateSimEtAb; _VersPr is read in Init after that call. Without a tour row they stay 0 on a
    ''' new handler.
    ''' </summary>
    Private _VersSW As Integer, _VersBW As Integer, _VersPr As Integer, _Prämie As Integer
    Private _TimeSpan0 As New TimeSpan(0)
    ''' <summary>
    ''' _Punkte and _Platz are scratch strings for the point tables; _RückStSek50 holds the
    ''' previous-day gap of the rider at index 50 of the start order.
    ''' </summary>
    Private _Punkte As String, _Platz As String, _RückStSek50 As Single

    ''' <summary>
    ''' Created empty by the Create methods at the end of Init; public so that the cockpit, which
    ''' receives Me, can reach them.
    ''' </summary>
    Public dsTableTm As DataTable
    Public dsTableSP As DataTable
    Public dsTableBP As DataTable
    Public dsTableGrp As DataTable
    Public dsTableFhr As DataTable
    Public dsTableSt As DataTable
    Public dsTablePa As DataTable
    Public dsTableVL As DataTable
    Public dsTableAuss As DataTable
    Public dsTableZZ As DataTable
    Public dsTableSpr As DataTable
    Public dsTableBrg As DataTable
    Public dsTableEzTm As DataTable
    Public dsTableAFhr As DataTable
    Public dsTableGes As DataTable
    Public dsTableGesTm As DataTable
    Public dsTableGesSpr As DataTable
    Public dsTableGesBrg As DataTable
    Public dsTableGesNaw As DataTable
    Public dsTableGesAFhr As DataTable
    ''' <summary>
    ''' Scratch column and row reused by every table builder.
    ''' </summary>
    Private dsColumn As DataColumn
    Private dsRow As DataRow

    ''' <summary>
    ''' Only stores the handlers, the day number, the year and the SimId; nothing is loaded until
    ''' Init is called.
    ''' </summary>
    Sub New(ByVal initHdl As InitHandler, ByVal zielHdl As ZielHandler, ByVal etpLfdTag As Integer)
        _EtpLfdTag = etpLfdTag
        ctInitHdl = initHdl
        ctZielHdl = zielHdl
        _Jahr = ctInitHdl.Jahr
        _SimId = ctInitHdl.SimId
    End Sub

    ''' <summary>
    ''' Exposes the start-priority list, which each Init clears and refills.
    ''' </summary>
    Public ReadOnly Property TTVorrListe() As SortedList
        Get
            Return _slVorrTT
        End Get
    End Property
    ''' <summary>
    ''' Default property returning the rider at index i of the ascending priority order;
    ''' SortedList.GetByIndex throws ArgumentOutOfRangeException when i is outside 0 to Count - 1.
    ''' </summary>
    Default Public ReadOnly Property TTVorrIdx(ByVal i As Integer) As Object
        Get
            Return _slVorrTT.GetByIndex(i)
        End Get
    End Property

    ''' <summary>
    ''' Runs the stage preparation in a fixed order: weather, stage and sections, teams, prizes and
    ''' standings, player dialogs, start order, stands and road data, VfFahrer, tables, then the
    ''' modal cockpit. Any exception goes to smSim.SmFehler, and Finally closes conn.
    ''' </summary>
    Public Sub Init(ByVal EtpId As Long)
        ' This trans is a local that shadows the field and is not assigned in Init, so every call
        ' in Init passes this local.
        Dim trans As OleDbTransaction, ergb As DialogResult
        Dim i As Integer, j As Integer, t As Integer, k As Integer, Platz As Integer, iiSpur As Integer
        ' ii is handed unchanged to each SimVerletzung.
        Dim ii As Integer = 21, helpSpan As TimeSpan, TTFahrend As Integer
        Dim TeamStnr As String
        Dim AnzAnzeige As Integer, BonusSumme As Integer
        Dim lng0 As Long
        Dim dbPrém As Prämie, RückStTeam As Single

        Try
            conn = Allgemein.ConnectToAccess()

            ' All helper objects come from smSim; the stage, team and stand steps below call
            ' through them, so they are taken first.
            smSim = ctInitHdl.smSim
            smEreignis = smSim.smEreignis
            smFunk = smSim.smFunk
            smGeschw = smSim.smGeschw
            smLeistung = smSim.smLeistung
            smSpur = smSim.smSpur
            smTaktik = smSim.smTaktik
            smVersorg = smSim.smVersorg
            smZeitN = smSim.smZeitN

            _EtpId = EtpId

            ' Day 1 reads weather by tour year and maps the wind value through the Typ lookup.
            ' Later days continue from the stored simulation weather with wind halved plus 5; e.g.
            ' 15 gives 12.5, stored as 12 in the Integer field because VB rounds halves to even.
            If _EtpLfdTag = 1 Then
                If dbTour.SelWetterByJahr(conn, _Jahr) Then
                    _TempBasis = dbTour.Temperatur
                    _Wolken = dbTour.Wolken
                    _Regen = dbTour.Regen
                    _RQuote = dbTour.Regenquote
                    _Wind = dbTour.Wind
                    _WRicht = dbTour.WindRichtung
                End If
                dbTour.Abschließen(False)

                dbTyp = New Typ
                dbTyp.selBWbyOKA(conn, trans, "klm", "wnd", _Wind.ToString)
                _Wind = dbTyp.Wert
                dbTyp.Abschließen(False)

                dbTyp.selBWbyOKA(conn, trans, "ver", "fhr", smSim.VersionAnzFhr)
                smSim.AnzFhrJeTeam = CInt(dbTyp.Wert)
                dbTyp.Abschließen(False)
            Else
                If dbSim.SelWetterById(conn, _SimId) Then
                    _TempBasis = dbSim.Temperatur
                    _Wolken = dbSim.Wolken
                    _Regen = dbSim.Regen
                    _RQuote = dbSim.Regenquote
                    _Wind = dbSim.Wind / 2 + 5
                    _WRicht = dbSim.WindRichtung
                End If
                dbSim.Abschließen(True)
            End If

            ' Runs on every day; on day 1 it replaces the value just taken from Wert with the
            ' Beschreibung of the same lookup, so AnzFhrJeTeam always ends up from Beschreibung.
            dbTyp.selBWbyOKA(conn, trans, "ver", "fhr", smSim.VersionAnzFhr)
            smSim.AnzFhrJeTeam = CInt(dbTyp.Beschreibung)
            dbTyp.Abschließen(False)

            If dbEtappe.SelAllSimById(conn, trans, _EtpId) Then
                'Etappe anzeigen und checken
                smEtappe = New SimEtappe
                smSim.smEtappe = smEtappe
                smEtappe.fillSimEtp(dbEtappe)
                _EtpTyp = dbEtappe.Typ
                smSim.EtpTyp = _EtpTyp

                smSim.EtpTyp = _EtpTyp
                ' These four types set EtpTypZf, which later chooses staggered start times and the
                ' start lane, skips the vehicle order and skips the RoWT assignment.
                If _EtpTyp = "apr" Or _EtpTyp = "fze" Or _EtpTyp = "fzh" Or _EtpTyp = "fzt" Then
                    smSim.EtpTypZf = True
                Else
                    smSim.EtpTypZf = False
                End If
                smSim.setFaktorDsGeschw(smEtappe.IstLg)

                ' Both ids come from the current row, so they are read before the reader is closed
                ' on the next line.
                _SOId = dbEtappe.StartOrtId : _ZOId = dbEtappe.ZielOrtId

                dbEtappe.Abschließen(True)

                'Start und Zielorte füllen
                dbOrt.SelNamHöhById(conn, trans, _SOId)
                smEtappe.SOName = dbOrt.Name
                smEtappe.SOHöhe = dbOrt.Höhe
                dbOrt.Abschließen(False)
                dbOrt.SelNamHöhById(conn, trans, _ZOId)
                smEtappe.ZOName = dbOrt.Name
                smEtappe.ZOHöhe = dbOrt.Höhe
                dbOrt.Abschließen(False)

                'SimEtappe füllen
                smEtappe.Temperatur = smFunk.MinWert(_TempBasis, (smEtappe.Startzeit.Hours + 15))
                smEtappe.Wolken = _Wolken
                smEtappe.RQuote = _RQuote
                smEtappe.Regen = _Regen
                smEtappe.Wind = _Wind
                smEtappe.WindRichtung = _WRicht

                ' CreateSimEtAb, called next, needs smEtappe and the weather fields assigned
                ' above; it then changes _RQuote, _Regen and _TempBasis per section, which is why
                ' the stage values are set first.
                smZeitN.ZeitLimitTab(conn) 'Limittab.= Dictonary laden für Limitbegrenzung

                'SimEtAbs anzeigen und checken
                CreateSimEtAb()
            Else
                ' Without a stage row no sections or road data are built.
                dbEtappe.Abschließen(True)
            End If

            'SimTeams anzeigen und checken
            dbSimTeam.SelAllBySimIdSortAbk(conn, _SimId)
            While dbSimTeam.readNextAll
                ' Each team is registered twice, under its abbreviation and its id, so later code
                ' looks it up either way.
                smTeam = New SimSimTeam(conn, smSim, dbSimTeam.TeamId)
                smSim.addTeamObj(dbSimTeam.TeamAbk, smTeam)
                smSim.addTeamObj(dbSimTeam.TeamId, smTeam)
                smTeam.TeamAbk = dbSimTeam.TeamAbk
                smTeam.TeamName = dbSimTeam.TeamName

                'TeamAktiv je Team updaten
                For j = 0 To smSim.SimSplrListNamByAbk.Count - 1
                    smSpieler = smSim.SimSplrObjIdx(j)
                    ' A team is active once any simulation player carries its abbreviation; the
                    ' search stops at the first match.
                    If smTeam.TeamAbk = smSpieler.TeamAbk Then smTeam.TeamAktiv = True : Exit For 'für TeamId in Spielerliste
                Next j

                ' Start numbers run in blocks of ten; e.g. TStartNr 2 gives i = 21 and the text
                ' "021-029", nine numbers per team.
                i = dbSimTeam.TStartNr * 10 + 1
                smTeam.TStartNr = smFunk.FührNull(3, i) & "-" & smFunk.FührNull(3, i + 8)

                'Trikots und Hosen übertragen
                smTeam.addTrikot(dbSimTeam.Trikot(0))
                smTeam.addTrikot(dbSimTeam.Trikot(1))
                smTeam.addTrikot(dbSimTeam.Trikot(2))
                smTeam.addTrikot(dbSimTeam.Trikot(3))
                smTeam.addHose(dbSimTeam.Hose(0))
                smTeam.addHose(dbSimTeam.Hose(1))

                If _EtpLfdTag = 1 Then
                    smTeam.PlatzVortag = 0 : smTeam.RueckstandVortag = 0
                End If

            End While
            dbSimTeam.Abschließen(True)

            ' Day 1: the first participation prize row read is given to every team alike, and if
            ' no row is read _Prämie keeps its earlier value. On later days the previous day's
            ' standings give place, total seconds, gap and prize.
            If _EtpLfdTag = 1 Then 'Prämie Teilnahme
                dbPrém = New Prämie
                ' The lookup uses _VersPr, which CreateSimEtAb set; the call's return value is
                ' stored in FehlerMsgBoxKorr.
                smSim.FehlerMsgBoxKorr = dbPrém.SelPräByVNrKatSrtPkt(conn, trans, _VersPr, "TmTeilnahm")
                If dbPrém.readNextPräm Then _Prämie = dbPrém.Betrag
                dbPrém.Abschließen(True)

                For i = 0 To smSim.TeamListObjByAbk.Count - 1
                    smTeam = smSim.TeamObjIdxAbk(i)
                    smTeam.TeamPrämie = _Prämie
                Next i
            Else 'GesamtstandTeam
                ' Rows arrive sorted by total time, so Platz counts from 1 and the first row's
                ' time is the reference; e.g. leader 36000 s and second 36045 s give the second a
                ' gap of 45 s.
                Platz = 1
                dbStandTm.SelAllBySimEtFoSortByZeit(conn, trans, _SimId, _EtpLfdTag - 1)
                While dbStandTm.readNextAll
                    smTeam = smSim.TeamObjKeyId(dbStandTm.TeamId)
                    smTeam.PlatzVortag = Platz
                    smTeam.GesZtVtgSek = dbStandTm.GesZeitSek

                    If Platz = 1 Then
                        RückStTeam = dbStandTm.GesZeitSek
                    Else
                        smTeam.RueckstandVortag = dbStandTm.GesZeitSek - RückStTeam
                    End If
                    ' Adding TeamId / 1000000 keeps keys apart when teams share the same total
                    ' seconds, e.g. 36000 + 17 / 1000000 = 36000.000017.
                    smSim.addGesStTm(dbStandTm.GesZeitSek + (smTeam.TeamId / 1000000), smTeam)
                    smTeam.TeamPrämie = dbStandTm.GesPrämieTm

                    Platz += 1

                End While
                dbStandTm.Abschließen(True)
            End If

            'Prämie/Gesamtstand TeamId suchen in Gesamtstand und addieren
            For j = 0 To smSim.GesStTmListObjByZt.Count - 1
                ' Each team's total prize is its team prize plus the SummePraemie of every rider
                ' found under its nine start numbers.
                BonusSumme = 0
                smTeam = smSim.GesStTmObjIdxZt(j)
                TeamStnr = smTeam.TStartNr.Substring(0, 3)
                ' TeamStnr is a string such as "021"; VB converts it to a number here, so the loop
                ' runs over 21 to 29, and start numbers without a rider return Nothing and are
                ' skipped.
                For k = TeamStnr To TeamStnr + 8
                    smTT = smSim.TTObjKeyStNr(k)
                    If smTT IsNot Nothing Then BonusSumme += smTT.SummePraemie
                Next k
                smTeam.SumPrämie = smTeam.TeamPrämie + BonusSumme
            Next j

            'Simulationsspieler anzeigen und checken und Dialog zur Anzeige, wer Todo hat
            For j = 0 To smSim.SimSplrListNamByAbk.Count - 1
                ' One modal dialog per simulation player; Cancel disposes it and leaves Init at
                ' once, and the Finally block still closes the connection.
                Dim frmSplr As New SimModJFDialog(smSim, smEtappe, j)
                ergb = frmSplr.ShowDialog() : If ergb = DialogResult.Cancel Then frmSplr.Dispose() : Exit Sub
                frmSplr.Abschließen()
                frmSplr.Dispose()
            Next j

            frmFortschritt.Show()
            frmFortschritt.setTitel("Laden der Streckendaten zur Etappe") : frmFortschritt.Refresh()
            frmFortschritt.setBalken(0)

            'Füllen der Vorrangsortierung
            _slVorrTT.Clear()

            ' For fzt, teams are walked from the last overall place to the first and each starter
            ' gets 999 minus a running count, so the first rider added (from the last team) gets
            ' 998, the largest key, and thus Position 1.
            If _EtpTyp = "fzt" Then 'Bei Zeitfahren umgekehrt
                For j = smSim.GesStTmListObjByZt.Count - 1 To 0 Step -1
                    smTeam = smSim.GesStTmObjIdxZt(j)
                    TeamStnr = smTeam.TStartNr.Substring(0, 3)
                    For k = TeamStnr To TeamStnr + 8
                        smTT = smSim.TTObjKeyStNr(k)
                        If smTT IsNot Nothing Then
                            ' A blank or single-space DnaDns marks a starter; riders with any
                            ' other mark get no priority entry and therefore no SimStand.
                            If smTT.DnaDns <= " " Then
                                AnzAnzeige += 1
                                AddVorrang(999 - AnzAnzeige, smTT)
                            End If
                        End If
                    Next k
                Next j

            Else 'Etappenvorrangstart
                AnzAnzeige = 0
                For j = 0 To smSim.TTListObjByStNr.Count - 1
                    smTT = smSim.TTObjIdxStNr(j)

                    'Berechtigungen korrigieren
                    If Not smTT.RolleChef And Not smTT.RoSprinter And Not smTT.RoZeitfahrer And Not smTT.RoAdjudant And Not smTT.RoAusreisser And Not smSim.EtpTypZf Then
                        smTT.RoWT = True : smTT.AufgWT = True
                    End If

                    If smTT.DnaDns <= " " Then ' Starter ohne Defekt
                        AnzAnzeige += 1
                        If smTT.PositionVortag = 0 Then ' Starter ohne Vorgänger
                            ' Riders without a previous position: ones digit of the start number
                            ' plus a team part divided by 100, e.g. start number 23 gives 3 +
                            ' CInt(2.8) / 100 = 3.03.
                            AddVorrang(smTT.StartNr Mod 10 + CInt((smTT.StartNr + 5) / 10) / 100, smTT)
                            If smSim.EtpTyp <> "apr" Then
                                TeamStnr = smFunk.FührNull(3, smTT.StartNr)
                                ' Team key is the first two digits of the padded start number,
                                ' e.g. 23 gives "023", key 2 and value "02"; AddVorrangTeam keeps
                                ' the lowest key per team.
                                AddVorrangTeam(CInt(TeamStnr.Substring(0, 2)), TeamStnr.Substring(0, 2))
                            End If
                        ElseIf smSim.EtpTypZf Then 'Zeitfahren
                            ' EtpTypZf stages use the previous position unchanged as the key; a
                            ' key already present makes SortedList.Add throw, which ends in the
                            ' catch of Init.
                            AddVorrang(smTT.PositionVortag, smTT)
                        Else 'andere Starter mit Vorgänger
                            ' Previous position plus (600 - StartNr) / 300, e.g. position 5 and
                            ' start number 23 give 5 + 577 / 300 ≈ 6.92.
                            AddVorrang(smTT.PositionVortag + (600 - smTT.StartNr) / 300, smTT)
                            TeamStnr = smFunk.FührNull(3, smTT.StartNr)
                            AddVorrangTeam(smTT.PositionVortag, TeamStnr.Substring(0, 2))
                        End If
                        ' Injured riders get an event keyed at 08:00; the one-argument TimeSpan
                        ' constructor counts ticks, so Verletzung 2 and start number 23 add 623
                        ' ticks, and riders with the same Verletzung but different start numbers
                        ' get different keys. AufgSchonen is set as well.
                        If smTT.Verletzung > 0 Then
                            helpSpan = New TimeSpan(8, 0, 0)
                            helpSpan = helpSpan.Add(New TimeSpan(smTT.Verletzung * 300 + smTT.StartNr))
                            smVerl = New SimVerletzung(ii, helpSpan, smFunk.FührNull(3, smTT.StartNr) & "  " & smTT.FhrName, smTT.Verletzung)
                            smSim.addVerl(helpSpan, smVerl)
                            smTT.AufgSchonen = True
                        End If
                    End If
                Next j

            End If

            If Not smSim.EtpTypZf Then 'keine Feldfolge bei Zeitfahren
                For j = 1 To Min(smSim.GesStTmListObjByZt.Count, _slVorrTeam.Count)
                    ' Vehicle order 1 goes to the team with the smallest key in _slVorrTeam.
                    ' The loop stops at the number of entries in _slVorrTeam, so teams
                    ' without a starter get no vehicle order.
                    smSim.addTmFzgFolge(j, _slVorrTeam.GetByIndex(j - 1))
                Next j
            End If

            'wichtige Werte initialisieren nach der Primärsortierung
            smSim.AnzFhrUnterwegs = AnzAnzeige
            ' AnzFhrUnterwegs above is the number of blank-DnaDns starters. This loop walks from
            ' the largest key down, so Position runs 1 to Count; e.g. with 150 entries, j = 149
            ' gives Position 1.
            For j = _slVorrTT.Count - 1 To 0 Step -1
                smTT = _slVorrTT.GetByIndex(j)

                smStand = New SimStand(smSim, smTT)
                smStand.TeamId = smTT.TeamId : smStand.StartNr = smTT.StartNr : smSim.addStandObjByStNr(smStand.StartNr, smStand)
                smStand.Position = _slVorrTT.Count - j
                smStand.Gewicht = smTT.Gewicht
                ' e.g. AvgLeistFla 400 and FormTag 90 give 400 * 2.5 * 90 / 100 = 900.
                smStand.Kapazität = smTT.AvgLeistFla * 2.5 * smTT.FormTag / 100
                smStand.StandVV = 100 : smStand.StandFL = 100 : smStand.VorratVV = 200 : smStand.VorratFL = 1000

                ' For fzt the team at index k of the overall team order starts k * 180 s before
                ' the stage start, so index 0 starts at the stage start time and index 5 starts 15
                ' minutes earlier.
                If _EtpTyp = "fzt" Then
                    For k = smSim.GesStTmListObjByZt.Count - 1 To 0 Step -1
                        smTeam = smSim.GesStTmObjIdxZt(k)
                        If smStand.TeamId = smTeam.TeamId Then
                            helpSpan = New TimeSpan(0, 0, k * 180)
                            smStand.Startzeit = smEtappe.Startzeit.Subtract(helpSpan) : Exit For
                        End If
                    Next k
                ElseIf smSim.EtpTypZf Then 'Startzeit bei Zeitfahren
                    ' Other EtpTypZf stages: 30 s between positions with the last position at the
                    ' stage start; with 150 starters Position 1 starts (150 - 1) * 30 = 4470 s
                    ' earlier.
                    helpSpan = New TimeSpan(0, 0, (_slVorrTT.Count - smStand.Position) * 30)
                    smStand.Startzeit = smEtappe.Startzeit.Subtract(helpSpan)
                Else
                    smStand.Startzeit = smEtappe.Startzeit
                End If

                ' Only on the first pass (Position 1): sets the simulation clock 6 s before that
                ' rider's start, loads all road segments and creates group 1, to which every later
                ' pass adds its stand.
                If j = _slVorrTT.Count - 1 Then
                    smSim.SimZeit = smStand.Startzeit.Subtract(New TimeSpan(0, 0, 6))
                    lng0 = 0
                    Dim EtpBeginn As Boolean = True
                    'Strecke checken
                    For k = 0 To smSim.EtAbListObjBykm.Count - 1
                        smEtAb = smSim.EtAbObjIdxKm(k)
                        dbStrAb.SelByEtAbIdSAIdSortKmSt(conn, trans, smEtAb.EtAbId, lng0, False)
                        While dbStrAb.ReadNextAll
                            _arrSPId.Add(dbStrAb.StartPuId) : _arrZPId.Add(dbStrAb.ZielPuId)
                            smStrAb = New SimStrAb(dbStrAb.StrAbId)
                            smStrAb.Init(dbStrAb) : smStrAb.IndexSlEtAb = k
                            smSim.addStrAbObj2(dbStrAb.StrAbId, dbStrAb.KmStand, smStrAb)

                            'Anfangskurve auswerten
                            If EtpBeginn Then
                                EtpBeginn = False
                            Else
                                ' The very first segment of the stage has no predecessor, so its
                                ' curve is not evaluated; every later segment, including the first
                                ' one of each later stage section, gets fillRichtKurve.
                                smStrAb.fillRichtKurve(smSim, smStrAb.StrAbId, smStrAb.Richtung)
                            End If
                        End While
                        dbStrAb.Abschließen(True)
                    Next k

                    'Strecke vervollständigen
                    frmFortschritt.setBalken(1)
                    smStrAb = smSim.StrAbObjIdxKm(0)
                    ' The number of riders in the start order is stored on the first segment.
                    smStrAb.AnzTT = _slVorrTT.Count

                    ' Point ids are read by k, relying on the segment arrays having been filled in
                    ' the same km order the list is sorted in.
                    For k = 0 To smSim.StrAbListObjByKm.Count - 1
                        smStrAb = smSim.StrAbObjIdxKm(k)
                        dbTyp.selBWbyOKA(conn, trans, "eta", "umg", smStrAb.Umgebung)
                        smStrAb.Umgebung = dbTyp.Beschreibung
                        dbTyp.Abschließen(False)

                        dbStrPu.SelAllById(conn, trans, _arrSPId(k))
                        smStrAb.SPHöhe = dbStrPu.Höhe : dbStrPu.Abschließen(False)
                        dbStrPu.SelAllById(conn, trans, _arrZPId(k))
                        smStrAb.ZPHöhe = dbStrPu.Höhe : dbStrPu.Abschließen(True)

                        ' Scales progress to about 1 to 99, e.g. k = 50 of 100 segments gives 50.
                        frmFortschritt.setBalken(CInt((k) / smSim.StrAbListObjByKm.Count * 98 + 1))
                    Next k

                    frmFortschritt.setBalken(99) : smGrp = New SimGruppe(smSim, 1) : smSim.addGrpObj(1, smGrp)

                    'Gruppen checken für StandTt
                    smEtAb = smSim.EtAbObjIdxKm(0)
                    smStand.EtAbId = smEtAb.EtAbId : smGrp.GrpEtAbId = smEtAb.EtAbId
                End If

                ' Every rider starts on the first segment in group 1; the group's km position is
                ' reset to 0 on each pass.
                smStrAb = smSim.StrAbObjIdxKm(0)
                smStand.StrAbId = smStrAb.StrAbId : smStand.StrAbKm = smStrAb.KmStand : smStand.Gruppe = 1 : smGrp.KmStand = 0
                smGrp.addTT(smSim, smStand)

                If _EtpTyp = "fzt" Then
                    ' Lane is the third digit of the start number times road width, e.g. 23 gives
                    ' "023", digit 3, so 3 * Breite.
                    smStand.Spur = CInt(smFunk.FührNull(3, smTT.StartNr).Substring(2, 1)) * smStrAb.Breite
                    smStand.KmStand = -2.5
                ElseIf smSim.EtpTypZf Then
                    smStand.KmStand = -2.5
                    smStand.Spur = smSim.StrAbObjIdxKm(0).Breite * 5
                Else
                    smEtAb = smSim.EtAbObjIdxKm(0) : smStrAb = smSim.StrAbObjIdxKm(0)
                    ' Mass start: riders line up behind the first segment, each further position
                    ' 1.5 / Breite back; e.g. Breite 6 and Position 13 give an offset of 12 / 6 *
                    ' 1.5 = 3.
                    smStand.KmStand = smStrAb.KmStand - smStrAb.IstLg - (smStand.Position - 1) / smSim.StrAbObjIdxKm(0).Breite * 1.5
                    ' Lanes repeat every CInt((Breite - 0.5) / 0.6) riders, e.g. Breite 6 gives 9,
                    ' so Position 13 gets (12 Mod 9) * 6 + 1 = 19 plus the NormVerteil(0) / 50
                    ' term.
                    smStand.Spur = ((smStand.Position - 1) Mod CInt((smSim.StrAbObjIdxKm(0).Breite - 0.5) / 0.6)) * 6 + smFunk.NormVerteil(0) / 50 + 1
                    If smStand.Spur < (iiSpur + smSim.FhrBreite) And smStand.Spur > smSim.FhrBreite Then smStand.Spur = iiSpur + smSim.FhrBreite
                End If

                ' Stands are registered by position, and setAufgaben runs once the rider's stand
                ' exists.
                smSim.addStandObjPos(_slVorrTT.Count - j, smStand) : smTT.setAufgaben(smSim)

                ' Sets TeamSpr for every team with a rider holding AufgSpr. This loop overwrites
                ' smTT, which is why the next line reads the rider again from _slVorrTT.
                For k = 0 To smSim.TeamListObjByAbk.Count - 1
                    smTeam = smSim.TeamObjIdxAbk(k)
                    TeamStnr = smTeam.TStartNr.Substring(0, 3)
                    For t = TeamStnr To TeamStnr + 8
                        smTT = smSim.TTObjKeyStNr(t)
                        If smTT IsNot Nothing Then
                            If smTT.AufgSpr Then smTeam.TeamSpr = True
                        End If
                    Next t
                Next k

                ' j falls, so the last write is at j = 50; with 50 or fewer entries _RückStSek50
                ' keeps its earlier value, 0 at first.
                If j >= 50 Then _RückStSek50 = CType(_slVorrTT.GetByIndex(j), SimTT).RückVTgSek
            Next j

            ' Fills the five VfFahrer slots (0 to 4) of each stand's rider with riders of other
            ' teams; TTFahrend counts used slots and blocks the later sources once it reaches 5.
            For j = 1 To smSim.StandListObjByPos.Count
                TTFahrend = 0
                smStand = smSim.StandObjKeyPos(j)
                smTT = smSim.TTObjKeyStNr(smStand.StartNr)

                'bei Aufgaben SiegerFahrer und SprintFahrer einspeisen für Helfen
                If smTT.AufgSieg Or j < 11 Then
                    If _RückStSek50 < 500 Then
                        'Siegfahrer mit wenig Zeitrückstand nehmen
                        'Allenfalls gibt es da Probleme bei Tagesübergang
                        For i = 0 To smSim.GesStListObjByZt.Count - 1
                            smTTtemp = smSim.GesStObjIdxZt(i)
                            If smTTtemp.AufgSieg And smTTtemp.TeamId <> smTT.TeamId Then
                                smTT.VfFahrer(TTFahrend) = smTTtemp.StartNr
                                ' After slot 4 is written, TTFahrend becomes 5, so the
                                ' checks for TTFahrend < 5 below fail and no later block
                                ' writes slot 4 again.
                                If TTFahrend = 4 Then 'TT voll
                                    TTFahrend += 1 : Exit For
                                Else
                                    TTFahrend += 1
                                End If
                            End If
                        Next i
                    Else
                        i = 0
                        ' Reads indexes 0 to 13 of the overall standings, so that list needs at
                        ' least 14 entries.
                        Do
                            smTTtemp = smSim.GesStObjIdxZt(i)
                            If smTTtemp.TeamId <> smTT.TeamId Then
                                smTT.VfFahrer(TTFahrend) = smTTtemp.StartNr
                                If TTFahrend = 4 Then 'TT voll
                                    TTFahrend += 1 : Exit Do
                                Else
                                    TTFahrend += 1
                                End If
                            End If
                            i += 1
                        Loop Until i > 13
                    End If
                End If
                ' Sprint candidates for riders with AufgSpr or a PunkteSprintVortag below
                ' -SimEtpNr * 3 (e.g. SimEtpNr 4 gives -12), and only with VorrangStart above 2;
                ' at most the first 21 entries of the sprint standings are checked.
                If (smTT.AufgSpr Or smTT.PunkteSprintVortag < -smSim.SimEtpNr * 3) And smTT.VorrangStart > 2 And TTFahrend < 5 Then
                    For i = 0 To smFunk.MinWert(20, smSim.GesStSprListObjByPkt.Count - 1)
                        smTTtemp = smSim.GesStSprObjIdxPkt(i)
                        If smTTtemp.AufgSpr And smTTtemp.TeamId <> smTT.TeamId Then
                            smTT.VfFahrer(TTFahrend) = smTTtemp.StartNr
                            If TTFahrend = 4 Then 'TT voll
                                TTFahrend += 1 : Exit For
                            Else
                                TTFahrend += 1
                            End If
                        End If
                    Next i
                End If
                ' Same for mountain candidates with limit -SimEtpNr * 2; at slot 4 this loop exits
                ' without raising TTFahrend, which nothing reads after this block.
                If (smTT.AufgPl Or smTT.PunkteBergVortag < -smSim.SimEtpNr * 2) And smTT.VorrangStart > 2 And TTFahrend < 5 Then
                    For i = 0 To smFunk.MinWert(20, smSim.GesStBrgListObjByPkt.Count - 1)
                        smTTtemp = smSim.GesStBrgObjIdxPkt(i)
                        If smTTtemp.AufgPl And smTTtemp.TeamId <> smTT.TeamId Then
                            smTT.VfFahrer(TTFahrend) = smTTtemp.StartNr
                            If TTFahrend = 4 Then 'TT voll
                                Exit For
                            Else
                                TTFahrend += 1
                            End If
                        End If
                    Next i
                End If
            Next j

            'DataTable erzeugen
            CreateSprPktTable() : CreateBrgPktTable() : CreateTeamTable() : CreateGruppenTable() : CreateFahrerTable() : CreateSturzTable()
            ' All these tables receive their schema only; Init adds no rows to them.
            CreatePanneTable() : CreateVerletzTable() : CreateAussTable()
            ' These three return a new table and ignore the one passed in, so the result has to be
            ' assigned back, as here; number 1 gives names such as "TTZz1".
            dsTableZZ = CreateZZTable(1, dsTableZZ) : dsTableSpr = CreateSprTable(1, dsTableSpr) : dsTableBrg = CreateBrgTable(1, dsTableBrg)
            CreateEzTmTable() : CreateAFhrTable()
            CreateGesStTable() : CreateGesStTmTable() : CreateGesStSprTable() : CreateGesStBrgTable() : CreateGesStNawTable() : CreateGesAFhrTable()

            frmFortschritt.Close()

            ' ShowDialog is modal, so Init does not return until the cockpit closes; the cockpit
            ' receives the open connection, both handlers and Me.
            cockpit = New CpRahmen(conn, ctInitHdl, Me, ctZielHdl) : ergb = cockpit.ShowDialog()
            cockpit.Dispose()

            ' Closes the connection held by Allgemein; the Finally block then closes conn.
            Allgemein.conn.Close()

        Catch ex As Exception
            ' Errors in Init go to SmFehler with True; AddVorrangTeam passes False.
            smSim.SmFehler(ex.ToString, True)
        Finally
            If conn IsNot Nothing Then conn.Close()
        End Try
    End Sub

    'SimEtAbs vervollständigen
    Public Sub CreateSimEtAb()
        ' Builds one SimEtAb per stage section in km order, with checkpoints, sprint and mountain
        ' markers and weather carried from section to section, then loads wind, point tables,
        ' place names, heights and temperatures. i counts sections and k counts sprints.
        Dim i As Integer = 0, j As Integer, k As Integer = 0
        Dim BWvoraus As Boolean
        Dim BWKnVorausTmp As Single

        Try
            dbEtAb.SelAllByEtpIdModSortKm(conn, trans, _EtpId)
            While dbEtAb.ReadNextAll

                ' A zero length is reported by message box unless Auslieferung is set; the text
                ' also names the previous section when one exists. Processing continues either
                ' way.
                If dbEtAb.IstLg = 0 And Not smSim.Auslieferung Then
                    If smEtAb Is Nothing Then
                        MsgBox("Ist-Länge = 0 bei EtAbId " + dbEtAb.EtAbId.ToString)
                    Else
                        MsgBox("Ist-Länge = 0 bei EtAbId " + smEtAb.EtAbId.ToString + " - " + dbEtAb.EtAbId.ToString)
                    End If
                End If

                smEtAb = New SimEtAb(conn, smSim, dbEtAb.EtAbId) : smEtAb.InitSimEtAb(dbEtAb)
                smSim.addEtAbObj(dbEtAb.KmStand, smEtAb)
                _arrSOId.Add(dbEtAb.StartOrtId) : _arrZOId.Add(dbEtAb.ZielOrtId)

                ' The first section decides whether the stage has a neutral part; later sections
                ' only add their neutral length.
                If i = 0 Then
                    If dbEtAb.NeutrLg > 0 Then
                        smEtappe.NeutrLg = dbEtAb.NeutrLg : smSim.Neutralisation = True
                    Else
                        smSim.Neutralisation = False
                    End If
                Else
                    If dbEtAb.NeutrLg > 0 Then smEtappe.NeutrLg += dbEtAb.NeutrLg
                End If

                ' EtAbLfdNr is 0-based and i is raised here, so the checkpoint number below is
                ' 1-based.
                smEtAb.EtAbLfdNr = i : i += 1

                ' EtpTypZf stages get a checkpoint only where ZwZeit compares above "0"; other
                ' stages get one per section, numbered 1, 2, and so on.
                If smSim.EtpTypZf Then
                    If smEtAb.ZwZeit > "0" Then
                        smEtAbZZ = New SimEtAbZZ(smEtAb.ZwZeit, smEtAb.KmStand)
                        smSim.addEtAbZZ(smEtAb.KmStand, smEtAbZZ)
                    End If
                Else
                    smEtAbZZ = New SimEtAbZZ(i, smEtAb.KmStand)
                    smSim.addEtAbZZ(smEtAb.KmStand, smEtAbZZ)
                End If

                If smEtAb.SprintWertung > " " Then
                    ' Sprints are numbered 1, 2, and so on in km order.
                    k += 1 : smEtAb.SprWertungNr = k
                    smEtAbSW = New SimEtAbSW(smEtAb.KmStand) : smSim.addEtAbSW(smEtAb.KmStand, smEtAbSW)

                    'Distanz der Sprintwertung noch checken von nachberechneter Sprintwertung
                    BWKnVorausTmp = smEtAb.IstLg
                    ' Marks up to five preceding sections with SWvoraus while the distance summed
                    ' backward from the sprint section stays under 3000 (10000 when SprintWertung
                    ' compares above "z "). E.g. 1200 for the sprint section, then 1500 and 800
                    ' before it: 1200 and 2700 are under 3000, so both are marked, and 3500 stops
                    ' the loop.
                    For j = 1 To 5
                        If j < smSim.EtAbListObjBykm.Count Then
                            ' The current section is already last in the list, so Count - 1 - j is
                            ' the j-th section before it; the j < Count check keeps the index at 0
                            ' or above.
                            smEtAbTemp = smSim.EtAbObjIdxKm(smSim.EtAbListObjBykm.Count - 1 - j)
                            If smEtAbTemp IsNot Nothing Then
                                If (BWKnVorausTmp < 3000) Or (BWKnVorausTmp < 10000 And smEtAb.SprintWertung > "z ") Then
                                    smEtAbTemp.SWvoraus = True
                                Else
                                    Exit For
                                End If
                                BWKnVorausTmp += smEtAbTemp.IstLg
                            End If
                        End If
                    Next j
                End If

                smEtAb.BergWertung = dbEtAb.PBKategorie

                If smEtAb.BergWertung > " " Then
                    smEtAbBW = New SimEtAbBW(smEtAb.KmStand) : smSim.addEtAbBW(smEtAb.KmStand, smEtAbBW)

                    'distanz der Bergwertung noch checken von nachberechneter Bergwertung
                    BWKnVorausTmp = smEtAb.IstLg
                    ' For VersionBP above 1 and categories whose third character is h, 1 or 2, the
                    ' start value is the section's KmStand instead of its length.
                    If smSim.VersionBP > 1 Then
                        If smEtAb.BergWertung.Substring(2, 1) = "h" Or smEtAb.BergWertung.Substring(2, 1) = "1" Or smEtAb.BergWertung.Substring(2, 1) = "2" Then
                            BWKnVorausTmp = smEtAb.KmStand
                        End If
                    End If
                    For j = 1 To 5
                        If j < smSim.EtAbListObjBykm.Count Then
                            smEtAbTemp = smSim.EtAbObjIdxKm(smSim.EtAbListObjBykm.Count - 1 - j)
                            If smEtAbTemp IsNot Nothing Then
                                ' A second character "l" raises the limit to 10000.
                                If (BWKnVorausTmp < 3000) Or (BWKnVorausTmp < 10000 And smEtAb.BergWertung.Substring(1, 1) = "l") Then
                                    smEtAbTemp.BWvoraus = True
                                Else
                                    Exit For
                                End If
                                BWKnVorausTmp += smEtAbTemp.IstLg
                            End If
                        End If
                    Next j
                End If

                ' Rain chance changes per section by CInt(n / 4 - 13), with n the value of that
                ' NormVerteil(0) call, and stays within 0 to 100; e.g. n = 60 adds 2.
                _RQuote = _RQuote + CInt(smFunk.NormVerteil(0) / 4 - 13) : _RQuote = smFunk.MaxWert(0, _RQuote) : _RQuote = smFunk.MinWert(100, _RQuote)
                ' The factor is a rounded whole number, e.g. quote 40 and n = 50 give CInt(0.85) =
                ' 1 and keep the rain, while quote 20 and n = 30 give CInt(0.45) = 0 and set it to
                ' 0.
                smEtAb.RQuote = _RQuote : _Regen += CInt(smFunk.NormVerteil(0) / 10 - 5) : _Regen *= CInt((_RQuote + smFunk.NormVerteil(0) - 5) / 100)
                ' Rain stays within 0 to 8 and is scaled by the root of the quote plus 1, e.g. 4
                ' with quote 48 gives 4 * 7 / 10 = 2.8.
                _Regen = smFunk.MinWert(_Regen, 8) : _Regen = smFunk.MaxWert(_Regen, 0) : smEtAb.Regen = _Regen * Sqrt(_RQuote + 1) / 10 'gemäß Gefühl
                ' Clouds, wind and direction are copied to the section and read back into the
                ' fields used for the next section.
                smEtAb.Wolken = _Wolken : smEtAb.Wind = _Wind : smEtAb.WindRichtung = _WRicht : _Wolken = smEtAb.Wolken : _Wind = smEtAb.Wind
                _WRicht = smEtAb.WindRichtung
            End While
            dbEtAb.Abschließen(True)

            'Wind laden
            For i = 0 To smSim.EtAbListObjBykm.Count - 1
                ' Runs after every section is registered.
                smEtAb = smSim.EtAbObjIdxKm(i)
                smEtAb.InitWind(conn)
            Next i

            ' Has to run before Init looks up the participation prize, which reads _VersPr.
            If dbTour.selVersByJahr(conn, _Jahr) Then
                _VersSW = dbTour.VersionSW
                _VersBW = dbTour.VersionBW
                _VersPr = dbTour.VersionPräm
            End If
            dbTour.Abschließen(False)

            'Punkteberechnung und -tabellen füllen: Sprint
            j = 0
            ' j walks the sprint list alongside the sprint sections, both in km order. Versions
            ' are tried from _VersSW down to 1 until one returns rows; e.g. _VersSW 3 with rows
            ' only in version 1 tries 3, 2, 1. With _VersSW 0 none is tried.
            For i = 0 To smSim.EtAbListObjBykm.Count - 1
                smEtAb = smSim.EtAbObjIdxKm(i)
                If smEtAb.SprintWertung > " " Then
                    smEtAbSW = smSim.EtAbSWObjIdxKm(j)
                    For k = _VersSW To 1 Step -1
                        dbPktSpr.SelPPZByVNrKatSrtPkt(conn, k, smEtAb.SprintWertung)
                        ' Only the first version with rows is used; a ZeitGut above 0 adds a bonus
                        ' entry.
                        If dbPktSpr.rst.HasRows Then
                            While dbPktSpr.ReadNextPPZ : smEtAbSW.CreateTblPkt(dbPktSpr.Punkte)
                                If dbPktSpr.ZeitGut > 0 Then smEtAbSW.CreateTblBonus(dbPktSpr.ZeitGut)
                            End While
                            dbPktSpr.Abschließen(False) : Exit For
                        End If
                    Next k
                    j += 1
                End If
            Next i

            'Punkteberechnung und -tabellen füllen: Berg
            j = 0
            For i = 0 To smSim.EtAbListObjBykm.Count - 1
                smEtAb = smSim.EtAbObjIdxKm(i)
                If smEtAb.BergWertung > " " Then
                    smEtAbBW = smSim.EtAbBWObjIdxKm(j)
                    For k = _VersBW To 1 Step -1
                        dbPktBrg.SelPPByVNrKatSrtPkt(conn, k, smEtAb.BergWertung)
                        If dbPktBrg.rst.HasRows Then
                            ' BWvoraus is True for categories whose second character is "l" and
                            ' goes with each point entry.
                            While dbPktBrg.readNextPPZ : If smEtAb.BergWertung.Substring(1, 1) = "l" Then BWvoraus = True Else BWvoraus = False
                                smEtAbBW.CreateTblPkt(dbPktBrg.Punkte, BWvoraus)
                            End While
                            dbPktBrg.Abschließen(False) : Exit For
                        End If
                    Next k
                    j += 1
                End If
            Next i

            ' Names and heights are looked up by the ids collected while reading, whose order
            ' matches the km-sorted list.
            For i = 0 To smSim.EtAbListObjBykm.Count - 1
                smEtAb = smSim.EtAbObjIdxKm(i)
                dbOrt = New Ort : dbOrt.SelNamHöhById(conn, trans, _arrSOId(i))
                smEtAb.SOName = dbOrt.Name : smEtAb.SOHöhe = dbOrt.Höhe
                ' The maximum height starts from the first section's start height and then takes
                ' the maximum over all end heights.
                If i = 0 Then _EtpHöheMax = smEtAb.SOHöhe Else 'Erste ET beachten wegen Endorphin bei verminderter Höhe
                dbOrt.Abschließen(False)
                dbOrt.SelNamHöhById(conn, trans, _arrZOId(i))
                smEtAb.ZOName = dbOrt.Name : smEtAb.ZOHöhe = dbOrt.Höhe
                ' _Regen is the value left after the weather loop, the same for every section.
                ' E.g. base 25, start height 800, wind 20, clouds 4, rain 2: 25 - 4 - 2 - 2 - 1 =
                ' 16.
                _Temp = CInt(_TempBasis - smEtAb.SOHöhe / 200 - smEtAb.Wind / 10 - smEtAb.Wolken / 2 - _Regen / 2)
                smEtAb.Temperatur = _Temp
                ' The base temperature drifts per section and is kept between 10 and 35.
                _TempBasis += CSng(smFunk.NormVerteil(1) / 20 - 2.4) : _TempBasis = smFunk.MinWert(_TempBasis, 35) : _TempBasis = smFunk.MaxWert(_TempBasis, 10)
                _EtpHöheMax = smFunk.MaxWert(_EtpHöheMax, smEtAb.ZOHöhe)
                dbOrt.Abschließen(True)
            Next i
            smEtappe.HöheMax = _EtpHöheMax

        Catch ex As Exception
            smSim.SmFehler(ex.ToString, True)
        End Try

    End Sub

    ''' <summary>
    ''' SortedList.Add throws ArgumentException on a key already present; nothing is caught here, so
    ''' the exception reaches Init's handler.
    ''' </summary>
    Public Sub AddVorrang(ByVal vorrStart As Single, ByVal smtt As Object)
        _slVorrTT.Add(vorrStart, smtt)
    End Sub

    ''' <summary>
    ''' Keeps one entry per team under its lowest key. An existing entry with a larger key is
    ''' replaced; an equal or smaller key leaves it. A key held by another team makes Add throw,
    ''' which is reported with False.
    ''' </summary>
    Public Sub AddVorrangTeam(ByVal pos As Integer, ByVal teamStnr As String)
        Dim Index As Integer

        Try
            Index = _slVorrTeam.IndexOfValue(teamStnr)
            If Index > -1 Then
                If _slVorrTeam.GetKey(Index) > pos Then
                    _slVorrTeam.RemoveAt(Index)
                    _slVorrTeam.Add(pos, teamStnr)
                End If
            Else
                _slVorrTeam.Add(pos, teamStnr)
            End If

        Catch ex As Exception
            smSim.SmFehler(ex.ToString, False)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the sprint point overview: one row per category with place range and comma-separated
    ''' points. The sprint version is reread from the tour year first.
    ''' </summary>
    Public Sub CreateSprPktTable()
        Dim j As Integer
        dsTableSP = New DataTable("SprPkte") : dsTableSP.BeginInit()
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "Kat"
        dsTableSP.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "Platz"
        dsTableSP.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "Punkte"
        dsTableSP.Columns.Add(dsColumn)
        dsTableSP.EndInit() : dsTableSP.BeginLoadData()

        If dbTour.selVersByJahr(conn, _Jahr) Then
            _VersSW = dbTour.VersionSW
        End If
        dbTour.Abschließen(False)

        ' fzt, fzh and fze get no rows, "apr" gets only category 0, and all other types get
        ' categories 1 to 7.
        For j = 0 To 7
            If _EtpTyp = "fzt" Or _EtpTyp = "fzh" Or _EtpTyp = "fze" Then
                Exit For
            ElseIf (j = 0 And _EtpTyp = "apr" Or j > 0) Then
                FillPktSpr(j) : dbPktSpr.Abschließen(True)
            End If
            If _EtpTyp = "apr" Then Exit For
        Next j

        dsTableSP.EndLoadData()
    End Sub

    Public Sub FillPktSpr(ByVal i As Integer)
        ' Katx and NamKat are parallel: index i picks the query category and its displayed name.
        Dim Katx() As String = {"apr", "sfe", "sse", "zfe", "zse", "zbe", "zhe", "zez"}
        Dim NamKat() As String = {"Pro", "ZwS", "ZwS", "Fla", "Fla", "Brg", "HGb", "Ezf"}

        _Punkte = ""
        dbPktSpr.SelPPZByVNrKatSrtPkt(conn, _VersSW, Katx(i))
        ' Points are joined with commas and _Platz keeps the last row's place, e.g. places 1 to 3
        ' with 20, 17 and 15 give "1-3" and "20,17,15".
        While dbPktSpr.ReadNextPPZ : _Punkte += dbPktSpr.Punkte.ToString & ","
            _Platz = dbPktSpr.Platz.ToString()
        End While
        dbPktSpr.Abschließen(False)

        ' Categories without rows add no row; the trailing comma is cut off.
        If _Punkte.Length > 0 Then
            dsRow = dsTableSP.NewRow : dsRow("Kat") = NamKat(i)
            dsRow("Platz") = "1-" & _Platz : dsRow("Punkte") = _Punkte.Substring(0, _Punkte.Length - 1)
            dsTableSP.Rows.Add(dsRow)
        End If
    End Sub

    ''' <summary>
    ''' Mountain point overview for all five categories, after rereading the mountain version from
    ''' the tour year.
    ''' </summary>
    Public Sub CreateBrgPktTable()
        Dim j As Integer
        dsTableBP = New DataTable("BrgPkte") : dsTableBP.BeginInit()
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "Kat"
        dsTableBP.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "Platz"
        dsTableBP.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "Punkte"
        dsTableBP.Columns.Add(dsColumn)
        dsTableBP.EndInit() : dsTableBP.BeginLoadData()

        If dbTour.selVersByJahr(conn, _Jahr) Then
            _VersBW = dbTour.VersionBW
        End If
        dbTour.Abschließen(False)

        For j = 0 To 4
            If smSim.EtpTypZf Then
            End If
            FillBrgSpr(j) : dbPktBrg.Abschließen(True)
        Next j

        dsTableBP.EndLoadData()
    End Sub

    ''' <summary>
    ''' Same as FillPktSpr for the mountain categories, but a row is always added; with no rows
    ''' _Punkte is empty, Substring(0, -1) throws, and the error goes to SmFehler.
    ''' </summary>
    Public Sub FillBrgSpr(ByVal i As Integer)
        Dim Katx() As String = {"bkh", "bk1", "bk2", "bk3", "bk4"}
        Dim NamKat() As String = {"HC", "1", "2", "3", "4"}

        Try
            _Punkte = ""
            dbPktBrg.SelPPByVNrKatSrtPkt(conn, _VersBW, Katx(i))
            While dbPktBrg.readNextPPZ : _Punkte += dbPktBrg.Punkte.ToString & ","
                _Platz = dbPktBrg.Platz.ToString
            End While
            dbPktBrg.Abschließen(False)

            dsRow = dsTableBP.NewRow : dsRow("Kat") = NamKat(i)
            dsRow("Platz") = "1-" & _Platz
            dsRow("Punkte") = _Punkte.Substring(0, _Punkte.Length - 1)

            dsTableBP.Rows.Add(dsRow)

        Catch ex As Exception
            smSim.SmFehler(ex.ToString, True)
        End Try
    End Sub

    ''' <summary>
    ''' Team table with abbreviation, name, start number range, four shirts and two shorts, all
    ''' strings.
    ''' </summary>
    Public Sub CreateTeamTable()
        dsTableTm = New DataTable("Teams")
        dsTableTm.BeginInit()
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "Abk"
        dsTableTm.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "Bezeichnung"
        dsTableTm.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "Start-Nrn"
        dsTableTm.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "Trikot1"
        dsTableTm.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "Trikot2"
        dsTableTm.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "Trikot3"
        dsTableTm.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "Trikot4"
        dsTableTm.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "Hose1"
        dsTableTm.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "Hose2"
        dsTableTm.Columns.Add(dsColumn)
        dsTableTm.EndInit()
    End Sub

    ''' <summary>
    ''' Group table; Rückst is a TimeSpan column and the counts are Int16.
    ''' </summary>
    Public Sub CreateGruppenTable()
        dsTableGrp = New DataTable("Gruppen")
        dsTableGrp.BeginInit()
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.Int16")
        dsColumn.ColumnName = "Grp"
        dsTableGrp.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.Int16")
        dsColumn.ColumnName = "Fhr"
        dsTableGrp.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.Int16")
        dsColumn.ColumnName = "Teams"
        dsTableGrp.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "Platz"
        dsTableGrp.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.TimeSpan")
        dsColumn.ColumnName = "Rückst"
        dsTableGrp.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.Single")
        dsColumn.ColumnName = "Geschw"
        dsTableGrp.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "Kat"
        dsTableGrp.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.Single")
        dsColumn.ColumnName = "Berg"
        dsTableGrp.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.Single")
        dsColumn.ColumnName = "Sprint"
        dsTableGrp.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.Single")
        dsColumn.ColumnName = "Prämie"
        dsTableGrp.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.Single")
        dsColumn.ColumnName = "Verpfl"
        dsTableGrp.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.Single")
        dsColumn.ColumnName = "Ziel"
        dsTableGrp.Columns.Add(dsColumn)
        dsTableGrp.EndInit()
    End Sub

    ''' <summary>
    ''' Rider table with previous and current position and gap.
    ''' </summary>
    Public Sub CreateFahrerTable()
        dsTableFhr = New DataTable("Fahrer")
        dsTableFhr.BeginInit()
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "SNr"
        dsTableFhr.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "TmAbk"
        dsTableFhr.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "Nat"
        dsTableFhr.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.Int16")
        dsColumn.ColumnName = "PosVt"
        dsTableFhr.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "RückstVt"
        dsTableFhr.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.Int16")
        dsColumn.ColumnName = "PosAkt"
        dsTableFhr.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "RückstAkt"
        dsTableFhr.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.Single")
        dsColumn.ColumnName = "Geschw"
        dsTableFhr.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.Single")
        dsColumn.ColumnName = "Abst"
        dsTableFhr.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.Single")
        dsColumn.ColumnName = "LQte"
        dsTableFhr.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.Int16")
        dsColumn.ColumnName = "Spur"
        dsTableFhr.Columns.Add(dsColumn)
        dsTableFhr.EndInit()
    End Sub

    ''' <summary>
    ''' Crash list; every column is a string.
    ''' </summary>
    Public Sub CreateSturzTable()
        dsTableSt = New DataTable("Sturz")
        dsTableSt.BeginInit()
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "Zeit"
        dsTableSt.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "StNr"
        dsTableSt.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "TmAbk"
        dsTableSt.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "Gruppe"
        dsTableSt.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "Platz"
        dsTableSt.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "Rückstand"
        dsTableSt.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "Schwere"
        dsTableSt.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "Verzögerung"
        dsTableSt.Columns.Add(dsColumn)
        dsTableSt.EndInit()
    End Sub

    ''' <summary>
    ''' Breakdown list; the crash table's columns without Schwere.
    ''' </summary>
    Public Sub CreatePanneTable()
        dsTablePa = New DataTable("Panne")
        dsTablePa.BeginInit()
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "Zeit"
        dsTablePa.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "StNr"
        dsTablePa.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "TmAbk"
        dsTablePa.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "Gruppe"
        dsTablePa.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "Platz"
        dsTablePa.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "Rückstand"
        dsTablePa.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "Verzögerung"
        dsTablePa.Columns.Add(dsColumn)
        dsTablePa.EndInit()
    End Sub

    ''' <summary>
    ''' Injury list; the crash table's columns without Verzögerung.
    ''' </summary>
    Public Sub CreateVerletzTable()
        dsTableVL = New DataTable("Verletzung")
        dsTableVL.BeginInit()
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "Zeit"
        dsTableVL.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "StNr"
        dsTableVL.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "TmAbk"
        dsTableVL.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "Gruppe"
        dsTableVL.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "Platz"
        dsTableVL.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "Rückstand"
        dsTableVL.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "Schwere"
        dsTableVL.Columns.Add(dsColumn)
        dsTableVL.EndInit()
    End Sub

    ''' <summary>
    ''' Riders out of the race; date and time are kept as strings.
    ''' </summary>
    Public Sub CreateAussTable()
        dsTableAuss = New DataTable("Auss")
        dsTableAuss.BeginInit()
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "SNr"
        dsTableAuss.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "TmAbk"
        dsTableAuss.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "Datum"
        dsTableAuss.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "Zeit"
        dsTableAuss.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "Grund"
        dsTableAuss.Columns.Add(dsColumn)
        dsTableAuss.EndInit()
    End Sub

    ''' <summary>
    ''' zzNr above 2 adds Pkt and Bonus columns; Init passes 1, which gives three columns.
    ''' </summary>
    Public Function CreateZZTable(ByVal zzNr As Integer, ByVal dsTable As DataTable) As DataTable
        dsTable = New DataTable("TTZz" & zzNr)
        dsTable.BeginInit()
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.Int16")
        dsColumn.ColumnName = "Rang"
        dsTable.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "StNr"
        dsTable.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "Zeit"
        dsTable.Columns.Add(dsColumn)
        If zzNr > 2 Then
            dsColumn = New DataColumn
            dsColumn.DataType = System.Type.GetType("System.String")
            dsColumn.ColumnName = "Pkt"
            dsTable.Columns.Add(dsColumn)
            dsColumn = New DataColumn
            dsColumn.DataType = System.Type.GetType("System.String")
            dsColumn.ColumnName = "Bonus"
            dsTable.Columns.Add(dsColumn)
        End If
        dsTable.EndInit()

        Return dsTable
    End Function

    ''' <summary>
    ''' Sprint result table named "TTSpr" plus the number.
    ''' </summary>
    Public Function CreateSprTable(ByVal sprNr As Integer, ByVal dsTable As DataTable) As DataTable
        dsTable = New DataTable("TTSpr" & sprNr)
        dsTable.BeginInit()
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.Int16")
        dsColumn.ColumnName = "Rang"
        dsTable.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "StNr"
        dsTable.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.Int16")
        dsColumn.ColumnName = "Pkt"
        dsTable.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.Int16")
        dsColumn.ColumnName = "Bon"
        dsTable.Columns.Add(dsColumn)
        dsTable.EndInit()

        Return dsTable
    End Function

    ''' <summary>
    ''' Mountain result table; the sprint columns without Bon.
    ''' </summary>
    Public Function CreateBrgTable(ByVal bwNr As Integer, ByVal dsTable As DataTable) As DataTable
        dsTable = New DataTable("TTBrg" & bwNr)
        dsTable.BeginInit()
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.Int16")
        dsColumn.ColumnName = "Rang"
        dsTable.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "StNr"
        dsTable.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.Int16")
        dsColumn.ColumnName = "Pkt"
        dsTable.Columns.Add(dsColumn)
        dsTable.EndInit()

        Return dsTable
    End Function

    ''' <summary>
    ''' Team stage result table.
    ''' </summary>
    Public Sub CreateEzTmTable()
        dsTableEzTm = New DataTable("EzTm")
        dsTableEzTm.BeginInit()
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.Int16")
        dsColumn.ColumnName = "Rang"
        dsTableEzTm.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "Abk"
        dsTableEzTm.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "Bez"
        dsTableEzTm.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "Zeit"
        dsTableEzTm.Columns.Add(dsColumn)
        dsTableEzTm.EndInit()
    End Sub

    ''' <summary>
    ''' Returns the same table it stores in dsTableAFhr; Pkt is Int32 here but Int16 in the sprint
    ''' and mountain tables.
    ''' </summary>
    Public Function CreateAFhrTable() As DataTable

        dsTableAFhr = New DataTable("TTAggrFhr")
        dsTableAFhr.BeginInit()
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.Int16")
        dsColumn.ColumnName = "Rang"
        dsTableAFhr.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "StNr"
        dsTableAFhr.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.Int32")
        dsColumn.ColumnName = "Pkt"
        dsTableAFhr.Columns.Add(dsColumn)
        dsTableAFhr.EndInit()

        Return dsTableAFhr
    End Function

    ''' <summary>
    ''' Overall individual standing with a Single prize column.
    ''' </summary>
    Public Sub CreateGesStTable()
        dsTableGes = New DataTable("GesStEz")
        dsTableGes.BeginInit()
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.Int16")
        dsColumn.ColumnName = "Rang"
        dsTableGes.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "StNr"
        dsTableGes.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "Zeit"
        dsTableGes.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.Single")
        dsColumn.ColumnName = "Prämie"
        dsTableGes.Columns.Add(dsColumn)
        dsTableGes.EndInit()
    End Sub

    ''' <summary>
    ''' Overall team standing with team prize and PrämieSum.
    ''' </summary>
    Public Sub CreateGesStTmTable()
        dsTableGesTm = New DataTable("GesStTm")
        dsTableGesTm.BeginInit()
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.Int16")
        dsColumn.ColumnName = "Rang"
        dsTableGesTm.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "Abk"
        dsTableGesTm.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "Bez"
        dsTableGesTm.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "Zeit"
        dsTableGesTm.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.Single")
        dsColumn.ColumnName = "Prämie"
        dsTableGesTm.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.Single")
        dsColumn.ColumnName = "PrämieSum"
        dsTableGesTm.Columns.Add(dsColumn)
        dsTableGesTm.EndInit()
    End Sub

    ''' <summary>
    ''' Overall sprint standing by points.
    ''' </summary>
    Public Sub CreateGesStSprTable()
        dsTableGesSpr = New DataTable("GesStSpr")
        dsTableGesSpr.BeginInit()
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.Int16")
        dsColumn.ColumnName = "Rang"
        dsTableGesSpr.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "StNr"
        dsTableGesSpr.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.Int16")
        dsColumn.ColumnName = "Pkt"
        dsTableGesSpr.Columns.Add(dsColumn)
        dsTableGesSpr.EndInit()
    End Sub

    ''' <summary>
    ''' Overall mountain standing by points.
    ''' </summary>
    Public Sub CreateGesStBrgTable()
        dsTableGesBrg = New DataTable("GesStBrg")
        dsTableGesBrg.BeginInit()
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.Int16")
        dsColumn.ColumnName = "Rang"
        dsTableGesBrg.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "StNr"
        dsTableGesBrg.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.Int16")
        dsColumn.ColumnName = "Pkt"
        dsTableGesBrg.Columns.Add(dsColumn)
        dsTableGesBrg.EndInit()
    End Sub

    ''' <summary>
    ''' Standing with start number and time as strings.
    ''' </summary>
    Public Sub CreateGesStNawTable()
        dsTableGesNaw = New DataTable("GesStNaw")
        dsTableGesNaw.BeginInit()
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.Int16")
        dsColumn.ColumnName = "Rang"
        dsTableGesNaw.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "StNr"
        dsTableGesNaw.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "Zeit"
        dsTableGesNaw.Columns.Add(dsColumn)
        dsTableGesNaw.EndInit()
    End Sub

    ''' <summary>
    ''' Overall table of the same shape as CreateAFhrTable's; the returned table is also stored in
    ''' dsTableGesAFhr.
    ''' </summary>
    Public Function CreateGesAFhrTable() As DataTable

        dsTableGesAFhr = New DataTable("GesAggrFhr")
        dsTableGesAFhr.BeginInit()
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.Int16")
        dsColumn.ColumnName = "Rang"
        dsTableGesAFhr.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "StNr"
        dsTableGesAFhr.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.Int32")
        dsColumn.ColumnName = "Pkt"
        dsTableGesAFhr.Columns.Add(dsColumn)
        dsTableGesAFhr.EndInit()

        Return dsTableGesAFhr
    End Function

End Class
