''' <summary>
''' Chooses each simulated rider's lane for the current tick, works out slipstream between riders,
''' and moves riders through road sections while awarding finish, intermediate-time, sprint and
''' mountain results at section boundaries. findFreieSpuren builds the lane occupancy map _slSpuren
''' from nearby riders of the same group, counts the free lanes on each side and may set a target
''' lane. setNeueSpur then reads that map, the free-lane counts, _SpWechselMax, _AnzSpuren and
''' _GsRedu to fix the lane for the tick, and links slipstream giver and taker. setNeueSpur also
''' empties and fills a lane-to-rider map in the simulation. Scratch fields such as smStandTemp2,
''' smStrAb and _SpWechselAnz carry values between helpers, so helpers must be called in the order
''' these methods use them.
''' </summary>
Public Class SimSpurwahl

#Region "Member Variables"

    ''' <summary>
    ''' Simulation that owns the rider, team and road-section lists, the timing parameters and the
    ''' lane-to-rider map searched by StandObjKeySpur.
    ''' </summary>
    Private smsim As SimSimulation

    ''' <summary>
    ''' Scratch reference reused by findOptSpur and setNeueSpur, first for the rider directly ahead
    ''' and then for the slipstream giver found by start number.
    ''' </summary>
    Private smStandTemp1 As SimStand
    ''' <summary>
    ''' Holds the neighbour currently examined in findFreieSpuren; belegenSpur also reads its Spur
    ''' to find the last lane to mark, so it acts as a hidden argument to that method.
    ''' </summary>
    Private smStandTemp2 As SimStand
    Private smStandTemp3 As SimStand
    ''' <summary>
    ''' Rider found at a given lane during slipstream searches; fillAbstRelSpuren, findOptSpur and
    ''' setNeueSpur all overwrite it.
    ''' </summary>
    Private smStandWSspur As SimStand
    Private smStandWSnebL As SimStand
    Private smStandWSnebR As SimStand
    Private smEtAbZZ As SimEtAbZZ
    Private smTT As SimTT
    Private smTTtemp As SimTT
    Private smGeschw As SimGeschw
    Private smVersorg As SimVersorgung
    Private smZZ As SimZwischenZeit
    Private smZeitN As SimZeitnahme
    Private smEtAbSW As SimEtAbSW
    Private smEtAbBW As SimEtAbBW
    ''' <summary>
    ''' Current road section; findEngpass, findNextKurve, setNeueSpur and NeuStrAbschnitt all
    ''' overwrite smStrAb, and setNeueSpurZf reads the width of whichever section was stored last.
    ''' </summary>
    Private smStrAb, SmStrAbN1, SmStrAbN2, SmStrAbN3, SmStrAbN4 As SimStrAb
    ''' <summary>
    ''' The instance created here is replaced by the simulation's own helper in the constructor.
    ''' </summary>
    Private smFunk As New SmFunktionen

    ''' <summary>
    ''' Lane occupancy for the rider being processed: the key is the lane number and the value is
    ''' "v" for a rider ahead or "h" for one behind. A lane with no key is free, and the indexer
    ''' then returns Nothing.
    ''' </summary>
    Private _slSpuren As New SortedList(120)
    ''' <summary>
    ''' Lane count usable this tick; findFreieSpuren lowers it to fit the narrowest width found
    ''' ahead.
    ''' </summary>
    Private _AnzSpuren As Integer
    ''' <summary>
    ''' Distance ahead to the same-group rider in each lane, stored at index lane minus 1, where 0
    ''' means no relevant rider; fillAbstRelSpuren fills it and callers copy windows of it into
    ''' calcWindschatten.
    ''' </summary>
    Private _arrAbstVorSp As Array = Array.CreateInstance(GetType(Single), 120)

    ''' <summary>
    ''' Footprint lanes blocked ahead of the rider: cntFrSpLi raises _SprungLi for each own lane
    ''' marked "v". Both counts are reset per rider and read by wechselnSpur to decide whether one
    ''' tick's change is enough.
    ''' </summary>
    Private _SprungRe As Integer
    Private _SprungLi As Integer
    ''' <summary>
    ''' Lane offset from the last calcWindschatten call, clamped to -5..5; findOptSpur adds it to a
    ''' giver's lane to get the lane to steer for.
    ''' </summary>
    Private _SpurWsMaxDiff As Integer
    ''' <summary>
    ''' Signed lane change chosen this tick, negative meaning left; wechselnSpur keeps a nonzero
    ''' value that was set earlier, for example by findEngpass.
    ''' </summary>
    Private _SpWechselAnz As Integer
    ''' <summary>
    ''' Most lanes a rider may move in one tick, MaxWert(1, Takt * 1.6), so a small Takt such as 0.5
    ''' still allows one lane.
    ''' </summary>
    Private _SpWechselMax As Integer
    ''' <summary>
    ''' Extra distance from riding off-centre through curves, summed over one NeuStrAbschnitt call.
    ''' </summary>
    Private _SparStreckeSum As Single
    ''' <summary>
    ''' Distance to the next curve found by findNextKurve; it is kept at 0.1 or more because
    ''' setNeueSpur divides by it.
    ''' </summary>
    Private _StrAbBisKurve As Single
    ''' <summary>
    ''' Road width returned by findEngpass; findVerpflegung compares the rider's lane against it.
    ''' </summary>
    Private _BreiteVoraus As Integer
    Private _StnrWSGeber As Integer
    ''' <summary>
    ''' Raised when the rider cannot clear a blocked lane within one tick; setNeueSpur then lowers
    ''' the rider's speed.
    ''' </summary>
    Private _GsRedu As Boolean
    ''' <summary>
    ''' Set once a lane decision is made this tick, so later stages of setNeueSpur leave the lane
    ''' alone; SpurwechselLiRe also sets it for any nonzero change.
    ''' </summary>
    Private _SpurWErled As Boolean
    ''' <summary>
    ''' Distance to the next curve, 0 while the current section is itself a curve; NeuStrAbschnitt
    ''' stores it on the rider and setNeueSpur reads it back.
    ''' </summary>
    Private _AbstKurve As Single
    Private _RechtsKurve, _LinksKurve, _EngeKurve As Boolean
    ''' <summary>
    ''' Team and intermediate-time point for which a team time was last taken; kept across calls so
    ''' that each team is timed once per point.
    ''' </summary>
    Private _lastTeamId As Long
    Private _lastTeamIdZiel As Long
    Private _lastTeamZZ As SimEtAbZZ
    ''' <summary>
    ''' Slipstream value left by the latest calcWindschatten call; findOptSpur may scale it for a
    ''' teammate before comparing it.
    ''' </summary>
    Private _WSneu As Single

#End Region

#Region "simspurwahl Eigenschaften"

    ''' <summary>
    ''' Set by findFreieSpuren and wechselnSpur; when true for a blocked rider, setNeueSpur lowers
    ''' the rider's speed through GsReduzieren.
    ''' </summary>
    Public Property GsRedu() As Boolean
        Get
            Return _GsRedu
        End Get
        Set(ByVal Value As Boolean)
            _GsRedu = Value
        End Set
    End Property

#End Region

#Region "simspurwahl Methoden"

    ''' <summary>
    ''' Copies the simulation's shared helpers, so the simulation must have created smFunk,
    ''' smGeschw, smZeitN and smVersorg before this constructor runs.
    ''' </summary>
    Sub New(ByVal simsim As SimSimulation)

        smsim = simsim
        smFunk = smsim.smFunk
        smGeschw = smsim.smGeschw
        smZeitN = smsim.smZeitN
        smVersorg = smsim.smVersorg

    End Sub

    ''' <summary>
    ''' Builds the occupancy map for one rider and derives its free-lane counts and target lane.
    ''' Neighbours are taken by position index around the rider. Riders ahead are visited first, so
    ''' in a lane shared with a rider behind, the "v" mark wins over "h".
    ''' </summary>
    Public Sub findFreieSpuren(ByVal smstand As SimStand, ByVal smetab As SimEtAb, ByVal strBreite As Integer)
        'freie Spuren ermitteln

        Dim lSpur As Integer = smstand.Spur
        Dim cntSp, EigenePos, NbrPosVor, NbrPosHint As Integer
        Dim VorNachPos As Single
        Dim KmStandNeu As Single
        Dim thresholdVs, thresholdHi As Integer
        Dim testKmStand As Boolean

        Try

            ' Resets the per-rider state; findEngpass, called below, may at once set _SpWechselAnz
            ' and the rider's flags again.
            _GsRedu = False
            smstand.IstSpurFrei = True
            _SpWechselAnz = 0
            _SpWechselMax = smFunk.MaxWert(1, smsim.Takt * 1.6)
            _AnzSpuren = smstand.AnzSpuren
            smstand.AnzFrSpLi = 0
            smstand.AnzFrSpRe = 0
            _SprungRe = 0
            _SprungLi = 0
            ' Zero-based index into StandObjIdxPos.
            EigenePos = smstand.Position - 1
            ' Scans up to min(available positions, strBreite / SpurBreite / FhrBreite) on each
            ' side: strBreite 8, SpurBreite 0.5 and FhrBreite 2 allow 8, cut to 3 ahead for the
            ' rider at index 3.
            thresholdVs = smFunk.MinWert(EigenePos, strBreite / smsim.SpurBreite / smsim.FhrBreite)
            thresholdHi = smFunk.MinWert(smsim.StandListObjByPos.Count - EigenePos - 1, strBreite / smsim.SpurBreite / smsim.FhrBreite)
            VorNachPos = 0
            KmStandNeu = smstand.KmStandNeu
            ' Must come after _SpWechselAnz is reset, because a narrowing ahead presets a full
            ' change to the left.
            _BreiteVoraus = findEngpass(smstand, smetab)
            ' Limits the lanes considered to what the narrowest width ahead can hold.
            _AnzSpuren = smFunk.MinWert(_AnzSpuren, _BreiteVoraus / smsim.SpurBreite)

            ' Emptied for every rider, because the map describes only this rider's neighbourhood.
            _slSpuren.Clear()
            _slSpuren.Capacity = 120

            For NbrPosVor = EigenePos - thresholdVs To EigenePos + thresholdHi
                If NbrPosVor <> EigenePos Then
                    smStandTemp2 = smsim.StandObjIdxPos(NbrPosVor)
                    If Not smStandTemp2 Is Nothing Then
                        ' Distance the rider gains on the neighbour in one tick: the speed
                        ' difference in km/h divided by 3.6 gives metres per second, times Takt.
                        ' For example, 40 against 36 km/h with a Takt of 1 gives about 1.1.
                        VorNachPos = (smstand.Geschwindigkeit - smStandTemp2.Geschwindigkeit) / 3.6 * smsim.Takt
                        ' Only riders of the same group take lanes; a higher group number ends the
                        ' scan, and a lower one is skipped.
                        If smstand.Gruppe = smStandTemp2.Gruppe Then

                            testKmStand = False
                            If NbrPosVor < EigenePos Then

                                ' A rider ahead counts when its KmStand is no farther than the
                                ' rider's new position plus this tick's distance, a bike length
                                ' and any distance gained on it.
                                If smStandTemp2.KmStand <= KmStandNeu + smstand.FahrStrecke + smsim.LgFahrradNS + smFunk.MaxWert(0, VorNachPos) Then testKmStand = True

                            ElseIf NbrPosVor > EigenePos Then

                                ' A rider behind counts when it is within a bike length of the
                                ' rider, less any distance it gains.
                                If smStandTemp2.KmStand > KmStandNeu - smsim.LgFahrradNS + smFunk.MinWert(0, VorNachPos) Then testKmStand = True

                            End If
                            If testKmStand Then

                                ' All three branches mark lanes the same way, so every neighbour
                                ' that passes the distance test is recorded whatever its lane.
                                If smStandTemp2.Spur > lSpur - smsim.FhrBreite - _SpWechselMax Then
                                    If smStandTemp2.Spur < lSpur + smsim.FhrBreite + _SpWechselMax Then
                                        belegenSpur(smStandTemp2.Spur, EigenePos, NbrPosVor)
                                    Else
                                        belegenSpur(smStandTemp2.Spur, EigenePos, NbrPosVor)
                                    End If
                                Else
                                    belegenSpur(smStandTemp2.Spur, EigenePos, NbrPosVor)
                                End If

                            ElseIf smStandTemp2.KmStand < KmStandNeu - smsim.LgFahrrad Then

                                ' The scan stops here, because the neighbours that remain in
                                ' position order lie even farther back.
                                Exit For

                            End If

                        ElseIf smstand.Gruppe < smStandTemp2.Gruppe Then

                            Exit For

                        End If

                    End If

                Else

                    ' Riders behind are compared with the rider's current KmStand from here on,
                    ' not with its new one.
                    KmStandNeu = smstand.KmStand

                End If

            Next

            ' The own lane is blocked if any lane of its footprint is marked by a rider ahead.
            For cntSp = lSpur To lSpur + smsim.FhrBreite - 1
                If _slSpuren.Item(cntSp) = "v" Then
                    smstand.IstSpurFrei = False
                    Exit For
                End If
            Next
            ' cntFrSpLi also updates _SprungLi, which wechselnSpur reads below.
            smstand.AnzFrSpLi = cntFrSpLi(lSpur)
            smstand.AnzFrSpRe = cntFrSpRe(lSpur)
            ' May set SpurVorgabe toward a feed zone before the target decision below.
            findVerpflegung(smstand, smetab)

            ' A free lane with no room on either side fixes the target at the current lane. A
            ' blocked lane or a pending change request asks wechselnSpur for a target. Otherwise
            ' any existing target is kept.
            If smstand.IstSpurFrei And smstand.AnzFrSpLi = 0 And smstand.AnzFrSpRe = 0 Then
                smstand.SpurVorgabe = lSpur
            ElseIf Not smstand.IstSpurFrei Or smstand.SpurWErford = True Then
                Dim WSbasis As Integer
                'Spurwechselberechnung
                WSbasis = wechselnSpur(smstand, lSpur)
                smstand.SpurVorgabe = WSbasis

            End If

        Catch ex As Exception

            ' The flag is set before SmFehler so that the report is handled as a corrected error.
            smsim.FehlerMsgBoxKorr = True

            smsim.SmFehler(ex.ToString, True)

        End Try


    End Sub

    ''' <summary>
    ''' Marks the lanes from spur to smStandTemp2.Spur + FhrBreite - 1, capped at _AnzSpuren, as "v"
    ''' when the neighbour index is lower (ahead) and as "h" otherwise.
    ''' </summary>
    Public Sub belegenSpur(ByVal spur As Integer, ByVal pos As Integer, ByVal posNachbar As Integer)

        Dim lSpur As Integer

        ' The end lane comes from the smStandTemp2 field, so the caller must set it to the
        ' neighbour being marked. Lanes already marked keep their first mark, and any error is
        ' swallowed.
        Dim SpTo As Integer = smFunk.MinWert(_AnzSpuren, smStandTemp2.Spur + smsim.FhrBreite - 1)
        Try
            For lSpur = spur To SpTo
                If Not _slSpuren.ContainsKey(lSpur) Then
                    If posNachbar < pos Then
                        _slSpuren.Add(lSpur, "v")
                    Else
                        _slSpuren.Add(lSpur, "h")
                    End If
                End If
            Next

        Catch

        End Try


    End Sub

    ''' <summary>
    ''' Returns the target lane for a rider that must move. The rider goes to the side with more
    ''' free lanes, or right on a tie, by min(max(blocked footprint lanes, free lanes),
    ''' _SpWechselMax). For example, lane 10 with AnzFrSpLi 3, _SprungLi 2 and _SpWechselMax 2 gives
    ''' -2 and a target of 8.
    ''' </summary>
    Public Function wechselnSpur(ByVal smstand As SimStand, ByVal spur As Integer) As Integer

        Dim SpWechsel As Integer

        If smstand.AnzFrSpLi > 0 Or smstand.AnzFrSpRe > 0 Then
            If smstand.AnzFrSpLi > smstand.AnzFrSpRe Then 'mehr Spuren links frei
                ' The jump may not pass lane 1.
                _SprungLi = smFunk.MinWert(_SprungLi, spur - 1)
                ' A change preset earlier in the tick, for example by findEngpass, is kept.
                If _SpWechselAnz = 0 Then
                    _SpWechselAnz = -smFunk.MinWert(smFunk.MaxWert(_SprungLi, smstand.AnzFrSpLi), _SpWechselMax)
                End If
                ' More blocked lanes than this tick can clear means the rider must also slow down.
                If _SprungLi > Math.Abs(_SpWechselAnz) Then 'auf weiter links springen
                    _GsRedu = True
                Else
                    _GsRedu = False
                End If
            Else
                ' Limits the jump to the lanes left before the footprint reaches _AnzSpuren.
                _SprungRe = smFunk.MinWert(_SprungRe, _AnzSpuren - spur - smsim.FhrBreite + 1)
                If _SpWechselAnz = 0 Then
                    _SpWechselAnz = smFunk.MinWert(smFunk.MaxWert(_SprungRe, smstand.AnzFrSpRe), _SpWechselMax)
                End If
                If _SprungRe > _SpWechselAnz Then
                    _GsRedu = True
                Else
                    _GsRedu = False
                End If
            End If
        Else

            'nicht freie Spur
            If Not smstand.IstSpurFrei Then _GsRedu = True

        End If

        ' With no free lane and no preset change, the result is the current lane.
        SpWechsel = spur + _SpWechselAnz

        Return SpWechsel

    End Function

    ''' <summary>
    ''' Scans from the right edge of the own footprint down to lane 1. Footprint lanes marked "v"
    ''' raise _SprungLi. Below the footprint, consecutive unmarked lanes are counted until a marked
    ''' one, stopping once the count exceeds FhrBreite. For example, FhrBreite 3 at lane 10 with
    ''' lanes 9 to 6 free returns 4.
    ''' </summary>
    Function cntFrSpLi(ByVal spur As Integer) As Integer

        Dim rv, lSpur As Integer

        For lSpur = spur + smsim.FhrBreite - 1 To 1 Step -1 'Anzahl frei Spuren links
            If lSpur >= spur Then
                If _slSpuren.Item(lSpur) = "v" Then _SprungLi += 1
            Else
                If _slSpuren.Item(lSpur) Is Nothing Then
                    rv += 1
                    If rv > smsim.FhrBreite Then Exit For
                Else
                    Exit For
                End If
            End If
        Next
        Return rv

    End Function

    ''' <summary>
    ''' Counts consecutive unmarked lanes from just right of the footprint up to _AnzSpuren,
    ''' stopping at the first marked lane.
    ''' </summary>
    Function cntFrSpRe(ByVal spur As Integer) As Integer

        Dim rv, lSpur As Integer
        Dim modSprung As Boolean

        For lSpur = spur + smsim.FhrBreite To _AnzSpuren 'Anzahl frei Spuren rechts
            If lSpur < spur + smsim.FhrBreite And Not modSprung Then
                If _slSpuren.Item(lSpur) = "v" Then
                    _SprungRe += 1
                ElseIf _slSpuren.Item(lSpur) Is Nothing And lSpur > spur Then
                    rv += 1
                    modSprung = True
                    If rv > smsim.FhrBreite Then Exit For
                End If
            ElseIf _slSpuren.Item(lSpur) Is Nothing Then
                rv += 1
            Else
                Exit For
            End If
        Next
        Return rv

    End Function

    ''' <summary>
    ''' Handles supply from a team vehicle or a motorcycle more than 5000 from the finish. A rider
    ''' that reaches its supply while still in the rightmost lanes moves left by _SpWechselMax;
    ''' otherwise the pickup is recorded. Returns the possibly changed lane without storing it on
    ''' the rider.
    ''' </summary>
    Function SpurVersorgung(ByVal smStand As SimStand, ByVal smGrp As SimGruppe, ByVal smStrAb As SimStrAb) As Integer

        Dim lSpur As Integer = smStand.Spur
        Dim AbstStrab As Integer

        Try

            If smGrp.AbstandZiel > 5000 Then 'kein Versorgen innerhalb von 5km vor dem Ziel
                smTT = smsim.TTListObjByStNr(smStand.StartNr)

                ' Motorcycle supply ("m") leaves a margin of 1 from the road edge, any other
                ' supply a margin of 2.
                If Not smTT Is Nothing AndAlso smTT.VersorgungFL = "m" Then
                    AbstStrab = 1
                Else
                    AbstStrab = 2
                End If
                If Not smTT Is Nothing Then
                    If smVersorg.checkTeamFzg(smStand) Or smTT.VersorgungFL = "m" Then      'Station erreicht
                        ' The lane counts as too far right when it exceeds (Breite - margin) /
                        ' SpurBreite - 5.
                        If lSpur > (smStrAb.Breite - AbstStrab) / smsim.SpurBreite - 5 Then     'rechte Spur
                            lSpur -= _SpWechselMax
                        Else
                            If smTT.VersorgungFL = "m" Then 'Motorrad Aufnahme 
                                smVersorg.AufnahmeMotorrad(smStand)
                            Else
                                smVersorg.AufnahmeTeamFzg(smStand)
                            End If

                        End If
                    End If

                End If

            End If
        Catch ex As Exception

            ' Errors are shown only when Auslieferung is not set, and the lane is still returned.
            If Not smsim.Auslieferung Then MsgBox(ex.ToString)

        End Try

        Return lSpur

    End Function

    ''' <summary>
    ''' Applies only when the rider has no target and is within 5 lanes of the rider ahead. The
    ''' rider dodges if Vneu exceeds the leader's speed plus (gap - bike length) / Takt /
    ''' _SpWechselMax.
    ''' </summary>
    Sub setAusweichSpur(ByVal smStand As SimStand, ByVal smStandVf As SimStand, ByVal smStrAb As SimStrAb, ByVal Vneu As Single)

        If smStand.SpurVorgabe = 0 Then

            ' Falls back to the rider at the previous position when no rider ahead is passed in.
            If smStandVf Is Nothing Then smStandVf = smsim.StandObjKeyPos(smStand.Position - 1)

            If Not smStandVf Is Nothing Then
                If Math.Abs(smStand.Spur - smStandVf.Spur) < 5 Then
                    If Vneu > smStandVf.Geschwindigkeit + (smStand.Abstand - smsim.LgFahrrad) / smsim.Takt / _SpWechselMax Then
                        Dim WsSp, DiffSp As Integer
                        ' The rider moves away from the leader's side; in the same lane Vorzug
                        ' stays 0 and SpurwechselLiRe picks the side, with the move marked as
                        ' required.
                        If smStand.Spur < smStandVf.Spur Then
                            DiffSp = -1
                        ElseIf smStand.Spur > smStandVf.Spur Then
                            DiffSp = 1
                        End If
                        WsSp = SpurwechselLiRe(smStand, smStand.Spur, smStrAb.Breite, DiffSp, True)
                        smStand.SpurVorgabe = smStand.Spur + WsSp
                        ' Five or more lanes from the leader counts as a free lane again.
                        If Math.Abs(smStand.SpurVorgabe - smStandVf.Spur) >= 5 Then
                            smStand.IstSpurFrei = True
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Decides the lane for this tick by stages: a re-checked target, time-trial avoidance,
    ''' narrow-road nudges, forced changes, the best slipstream lane, curve alignment and a general
    ''' sideways move. The first stage that decides sets _SpurWErled, and the later stages are
    ''' skipped. The lane is then clamped, slipstream is computed around it and the rider is
    ''' registered in the lane map.
    ''' </summary>
    Function setNeueSpur(ByVal smStand As SimStand, ByVal smetab As SimEtAb) As Integer


        smGeschw = smsim.smGeschw

        Dim smTTakt As SimTT = smsim.TTObjKeyStNr(smStand.StartNr)
        Dim smTeam As SimSimTeam = smsim.TeamObjKeyId(smStand.TeamId)

        Dim spur, SpurNeu, WSgeberNr As Integer
        Dim WsPos As Integer
        Dim SpurNahme As Integer

        ' Slipstream window of 15 lanes centred on the rider, with n = 7 lanes on each side.
        Const nmax As Integer = 15
        Const n As Integer = (nmax - 1) \ 2
        Dim relAbstVsArr As Array = Array.CreateInstance(GetType(Single), nmax)

        Dim pos, SpurSchnitt, SpurOpt, WScalc, CntSp, newVorgabe As Integer
        Dim VorzugWechsel As Single

        Dim SpurIstFrei As Boolean = True

        spur = smStand.Spur

        Try

            smStand.Windschatten = 0
            _WSneu = 0
            _SpWechselAnz = 0
            _AbstKurve = smStand.AbstNextKurve
            _SpurWErled = False

            ' The lane map is emptied for the leader, or for a rider outside slipstream range of
            ' the rider ahead. Lane lookups then find only riders added later by addStandObjBySpur
            ' at the end of this method.
            If smStand.Position = 1 Or smStand.Abstand > smsim.RelAbstandWS Then smsim.clearStandObjBySpur()

            ' An existing target is checked again against the occupancy map. If both the target
            ' and its neighbour toward the rider are taken while the own lane is blocked, a change
            ' is flagged.
            If smStand.SpurVorgabe > 0 Then
                smStand.SpurVorgabe = checkSpurVorgabe(smStand)
                If smStand.SpurVorgabe = 0 And Not smStand.IstSpurFrei Then smStand.SpurWErford = True
            End If

            ' Sets the curve flags and _StrAbBisKurve used by the curve stage below.
            findNextKurve(smStand)

            ' smStrAb must hold the current section before setNeueSpurZf reads its width.
            smStrAb = smsim.StrAbListObjByKm.Item(smStand.StrAbKm)

            ' setNeueSpurZf returns the current lane when nothing is close, so for any lane of 1
            ' or more the decision is taken here in these stage types.
            If smsim.EtpTypZf Then
                SpurNeu = setNeueSpurZf(smStand, smTeam)
                If SpurNeu > 0 Then _SpurWErled = True
            End If

            ' On sections narrower than 2, with a gap over 4 or none at all, a rider in the left
            ' half with room moves one lane left. One in the right half with room for two widths
            ' moves one lane right. Otherwise the rider keeps its own lane as the target.
            If smStrAb.Breite < 2 And (smStand.Abstand > 4 Or smStand.Abstand = 0) Then
                If spur > 1 And spur < smStrAb.Breite / smsim.SpurBreite / 2 And smStand.AnzFrSpLi > 0 Then
                    smStand.SpurVorgabe = spur - 1
                ElseIf smStrAb.Breite / smsim.SpurBreite > spur + smsim.FhrBreite * 2 And spur > smStrAb.Breite / smsim.SpurBreite / 2 And smStand.AnzFrSpRe > 0 Then
                    smStand.SpurVorgabe = spur + 1
                Else
                    smStand.SpurVorgabe = spur
                End If
            End If
            If _GsRedu Then
                If Not smStand.IstSpurFrei Then
                    Dim tGeschw As Single
                    tGeschw = smGeschw.GsReduzieren(smStand, smetab, spur)
                    ' The speed from GsReduzieren is applied only when it is lower than the
                    ' current speed.
                    If tGeschw < smStand.Geschwindigkeit Then smStand.Geschwindigkeit = tGeschw
                    _SpurWErled = False
                End If

            End If

            ' A flagged change without a target asks wechselnSpur for one.
            If smStand.SpurWErford And _SpurWErled = False Then
                If smStand.SpurVorgabe = 0 Then smStand.SpurVorgabe = wechselnSpur(smStand, spur)
            End If

            ' Moves toward the target by at most the free lanes on that side and _SpWechselMax.
            ' For example, lane 10 with target 6, AnzFrSpLi 2 and _SpWechselMax 3 gives 10 -
            ' min(4, 2, 3) = 8.
            If smStand.SpurVorgabe > 0 Then
                If smStand.SpurVorgabe < spur Then
                    SpurNeu = spur - smFunk.MinWert(spur - smStand.SpurVorgabe, smStand.AnzFrSpLi, _SpWechselMax)
                ElseIf smStand.SpurVorgabe = spur Then
                    SpurNeu = smStand.SpurVorgabe
                Else
                    SpurNeu = spur + smFunk.MinWert(smStand.SpurVorgabe - spur, smStand.AnzFrSpRe, _SpWechselMax)
                End If
                _SpurWErled = True
            End If


            'optimale Spur ermitteln
            If Not _SpurWErled Then
                ' Slipstream search runs only inside slipstream range. For a rider that has pulled
                ' out, it runs only while the rider is more than a quarter of that range back.
                If smStand.Abstand < smStand.RelAbstandWS And (Not smStand.Ausgeschert Or smStand.Abstand > smStand.RelAbstandWS / 4) Then
                    ' By operator precedence this reads (not a time trial and not neutralised) or
                    ' stage type "fzt".
                    If Not smsim.EtpTypZf And Not smsim.Neutralisation Or smsim.EtpTyp = "fzt" Then
                        ' 0 from findOptSpur means no preferred lane, and the later stages stay
                        ' open.
                        SpurOpt = findOptSpur(smStand, smetab)
                        If SpurOpt > 0 Then
                            If spur < SpurOpt Then
                                SpurNeu = spur + smFunk.MinWert(smStand.AnzFrSpRe, _SpWechselMax, SpurOpt - spur)
                            ElseIf spur > SpurOpt Then
                                SpurNeu = spur - smFunk.MinWert(smStand.AnzFrSpLi, _SpWechselMax, spur - SpurOpt)
                            Else
                                SpurNeu = spur
                            End If
                            _SpurWErled = True
                        End If
                    End If
                End If
            End If

            ' Team riders bound to a road half go through NSpHalbeFb, so the move does not cross
            ' into the other half.
            If SpurNeu > 0 Then

                'Verhinderung von Spurwechsel ins andere Streckenviertel
                If smTeam.StrSeite > " " Then
                    'Teamfahrer in Spurblockbereich
                    spur = NSpHalbeFb(smStand, spur, SpurNeu, smTeam)
                Else
                    spur = SpurNeu
                End If
                _SpurWErled = True
            End If

            'Spurwechsel nach Kurven
            If Not _SpurWErled Then
                If SpurNeu = 0 And newVorgabe = 0 Then
                    If _LinksKurve Or _RechtsKurve Then
                        ' Far from the curve (more than twice the speed value away), only tight
                        ' curves shift the rider one lane to the outside; nearer the curve, the
                        ' rider moves toward the curve's side.
                        If _AbstKurve > smStand.Geschwindigkeit * 2 Then
                            If _RechtsKurve And _EngeKurve Then 'nach links in Spur ausrichten
                                If smStand.AnzFrSpLi > 0 Then
                                    SpurNeu = spur - 1
                                Else
                                    SpurNeu = spur
                                End If

                            ElseIf _LinksKurve And _EngeKurve Then
                                If smStand.AnzFrSpRe > 0 Then
                                    SpurNeu = spur + 1
                                Else
                                    SpurNeu = spur
                                End If
                            End If
                        Else

                            If _RechtsKurve Then 'nach rechts in Spur ausrichten
                                If smStand.AnzFrSpRe > 0 Then
                                    ' The step spreads the lanes up to the right edge over the
                                    ' distance to the curve. For example, 18 lanes, FahrStrecke 10
                                    ' and _StrAbBisKurve 60 give 3, which is then limited by
                                    ' _SpWechselMax and the free lanes and raised to at least 1.
                                    SpurNeu = spur + smFunk.MaxWert(1, smFunk.MinWert(_SpWechselMax, smStand.AnzFrSpRe, (_AnzSpuren - spur - smsim.FhrBreite + 1) * smStand.FahrStrecke / _StrAbBisKurve))
                                Else
                                    SpurNeu = spur
                                End If
                            ElseIf _LinksKurve Then
                                If smStand.AnzFrSpLi > 0 Then
                                    ' Mirror of the right-curve case, using the lane number as the
                                    ' count of lanes to the left edge.
                                    SpurNeu = spur - smFunk.MaxWert(1, smFunk.MinWert(_SpWechselMax, smStand.AnzFrSpLi, spur * smStand.FahrStrecke / _StrAbBisKurve))
                                Else
                                    SpurNeu = spur
                                End If
                            End If
                        End If
                        If SpurNeu > 0 Then
                            'Verhinderung von Spurwechsel ins andere Streckenviertel
                            If smTeam.StrSeite > " " Then
                                'Teamfahrer in Spurblockbereich
                                spur = NSpHalbeFb(smStand, spur, SpurNeu, smTeam)
                            Else
                                spur = SpurNeu 'Fahrer
                            End If
                            _SpurWErled = True
                        End If
                    End If
                End If
            End If

            'generell
            If SpurNeu = 0 Then
                ' With no earlier decision, SpurwechselLiRe makes an optional sideways move with
                ' no preferred side.
                If _SpWechselAnz = 0 Then
                    If Not _SpurWErled Then
                        _SpWechselAnz = SpurwechselLiRe(smStand, spur, smStrAb.Breite, 0, False)
                        spur = spur + _SpWechselAnz
                    End If
                End If
            End If

            ' The lane never drops below 1.
            spur = smFunk.MaxWert(1, spur) 'jedenfalls kein 0 oder neg möglich machen
            'begrenzen nach rechts und links
            spur = smFunk.MinWert(spur, smFunk.MaxWert(spur - _SpWechselMax, _AnzSpuren - smsim.FhrBreite + 1))
            smStand.Spur = spur
            smStand.SpurWErford = False

            smStand.WindSchGeber = 0
            If smStand.Abstand < smStand.RelAbstandWS Then

                ' Refills _arrAbstVorSp for lanes spur - 7 to spur + 7 and returns how many
                ' relevant riders were found there.
                Dim WSfar As Integer = fillAbstRelSpuren((spur - n), (spur + n), smStand)

                If WSfar > 0 Then

                    'Üebertragen der Abstände der Fahrer im Umkreis der eigenen Spur in Spurabstbild
                    Array.Clear(relAbstVsArr, 0, nmax)
                    Dim SpArrI, SpArrJ As Integer
                    ' SpArrI and SpArrJ are 0 or negative and trim the copy where the window runs
                    ' past lane 1 or lane 120. For lane 3, SpArrI is -5, so the distances for
                    ' lanes 1 to 10 land in relAbstVsArr(5) to (14), which keeps index 7 on the
                    ' own lane.
                    SpArrI = smFunk.MinWert(0, spur - n - 1)
                    SpArrJ = smFunk.MinWert(0, 120 - n - spur)
                    Array.Copy(_arrAbstVorSp, spur - 1 - n - SpArrI, relAbstVsArr, 0 - SpArrI, nmax + SpArrI + SpArrJ)

                    ' Returns the giver's offset from the own lane and leaves the slipstream value
                    ' in _WSneu.
                    WScalc = calcWindschatten(smStand, smetab, relAbstVsArr)


                    smStand.Windschatten = _WSneu

                    smStandWSspur = smsim.StandObjKeySpur(spur + WScalc)
                    If Not smStandWSspur Is Nothing Then

                        _StnrWSGeber = smStandWSspur.StartNr

                        ' Giver and taker are linked only while the giver is within the rider's
                        ' slipstream range.
                        If smStandWSspur.KmStand - smStand.KmStandNeu <= smStand.RelAbstandWS Then
                            smStand.WindSchGeber = _StnrWSGeber
                            smStandTemp1 = smsim.StandObjKeyStNr(_StnrWSGeber)
                            If Not smStandTemp1 Is Nothing Then
                                smStandTemp1.WindSchNehmer = smStand.StartNr
                            End If
                        End If
                    End If

                End If

            End If
            ' Registers the final lane so that lane lookups for riders handled later can see this
            ' rider.
            smsim.addStandObjBySpur(spur, smStand)

        Catch ex As Exception

            ' On an error the lane reached so far is still returned.
            smsim.SmFehler(ex.ToString, True)

        End Try

        Return spur

    End Function

    ''' <summary>
    ''' Returns the target if its footprint is free. Otherwise it tries the lane one step from the
    ''' current lane toward the target, and returns 0 if that is taken too. For example, lane 10
    ''' with a blocked target of 7 tries lane 9.
    ''' </summary>
    Public Function checkSpurVorgabe(ByVal smStand As SimStand) As Integer

        Dim newVorgabe As Integer = checkVorgabeSpur(smStand.SpurVorgabe)
        If newVorgabe = 0 Then
            If smStand.SpurVorgabe < smStand.Spur Then
                newVorgabe = smStand.Spur - 1
            Else
                newVorgabe = smStand.Spur + 1
            End If
            newVorgabe = checkVorgabeSpur(newVorgabe)
        End If

        Return newVorgabe

    End Function

    ''' <summary>
    ''' Rejects a lane by returning 0 when any lane of its footprint, VorgabeNeu to VorgabeNeu +
    ''' FhrBreite - 1, carries a mark; since this class stores only "v" and "h", any mark rejects
    ''' it.
    ''' </summary>
    Public Function checkVorgabeSpur(ByVal VorgabeNeu As Integer) As Integer

        Dim cntSp As Integer

        For cntSp = VorgabeNeu To VorgabeNeu + smsim.FhrBreite - 1
            If Not _slSpuren.Item(cntSp) Is Nothing Then
                If _slSpuren.Item(cntSp) <> " " Then
                    VorgabeNeu = 0
                    Exit For
                End If
            End If
        Next

        Return VorgabeNeu

    End Function

    ''' <summary>
    ''' Finds the lane to steer toward for the best slipstream. With at most one relevant rider only
    ''' the rider directly ahead is judged; otherwise the search spirals outward from the own lane.
    ''' The result is a giver's lane shifted by _SpurWsMaxDiff, the lane of the rider ahead as a
    ''' fallback, or 0 for none.
    ''' </summary>
    Public Function findOptSpur(ByVal smStand As SimStand, ByVal smetab As SimEtAb) As Integer

        Const nmax As Integer = 3
        Dim spur As Integer = smStand.Spur

        Dim OptSp, ZwRaum, ZwRaumVf, CntSpStart, PktSum, SpStart, VfSpur As Integer
        Dim relAbstVsArr As Array = Array.CreateInstance(GetType(Single), nmax)
        Dim relAbstVfArr As Array
        Dim SprPos, Ix, SpJ, SpK, SpIx, SpWvezi, SpWNaeh, cntSum, FrWSclc As Integer
        Dim StNrWSgeber As Integer
        Dim Suchmodus As Boolean = True
        Dim nNull As Integer
        Dim SprInt As Integer = 1
        Dim nMult As Integer = -1
        Dim WSpkArr As Array = Array.CreateInstance(GetType(Single), 7)          'Windschattenpunktalber
        Dim WSIx As Integer
        Dim SpRufBrems As Integer
        Dim SpRufMilitz As Integer
        Dim MaxWSakt As Single
        Dim MaxWS As Single = 0
        Dim SuchModiN, SuchModiV As Boolean
        Dim VorSp, NchSp As Integer
        Dim EigenePos As Integer

        Dim Gruppe As Integer

        Try

            'Ermittlung des Suchhorizonts
            If smStand.GeschwFWind > 40 Then
                nNull = (smsim.FhrBreite - 1) * 2
            ElseIf smetab.SprintWertung > " " Then
                nNull = smsim.FhrBreite - 1
            End If

            _WSneu = 0
            ' The bounds cover the free lanes on each side plus the rider width and nNull, kept
            ' within lane 1 and the rightmost start lane.
            VorSp = smFunk.MaxWert(1, spur - smStand.AnzFrSpLi - smsim.FhrBreite - nNull)
            NchSp = smFunk.MinWert(spur + smStand.AnzFrSpRe + smsim.FhrBreite + nNull, _AnzSpuren - smsim.FhrBreite + 1)
            ' Counts the relevant same-group riders and also refills _arrAbstVorSp for the spiral
            ' search below.
            Dim FillAbstRi As Integer = fillAbstRelSpuren(VorSp, NchSp, smStand)

            'wenn nur ein Fahrer erhält der kein Windschatten, daher auch keine sonstige Prüfung erforderlich
            If FillAbstRi <= 1 Then

                smStandTemp1 = smsim.StandObjKeyPos((smStand.Position - 1))

                If Not smStandTemp1 Is Nothing Then

                    'Übernahme der Windabschattungen vor dem Fahrer

                    'Übertragung der erforderlichen Abstände
                    Array.Clear(WSpkArr, 0, 7)
                    ' Copies a 7-lane window centred on the lane of the rider ahead; SpJ and SpK
                    ' trim the copy so that it stays within indexes 0 to 119.
                    SpJ = smFunk.MinWert(0, smStandTemp1.Spur - 3 - 1)
                    SpK = smFunk.MinWert(0, 117 - smStandTemp1.Spur)
                    Array.Copy(_arrAbstVorSp, smStandTemp1.Spur - 1 - 3 - SpJ, WSpkArr, 0 - SpJ, 7 + SpJ + SpK)

                    FrWSclc = calcWindschatten(smStand, smetab, WSpkArr)

                    smStand.Windschatten = _WSneu

                    If _WSneu > 0 Then

                        _StnrWSGeber = smStandTemp1.StartNr

                        If smStandTemp1.KmStand - smStand.KmStandNeu <= smStand.RelAbstandWS Then 'nur wenn innerhalb Windschattenbereich
                            smStand.WindSchGeber = _StnrWSGeber
                            smStandTemp1 = smsim.StandObjKeyStNr(_StnrWSGeber)
                            If Not smStandTemp1 Is Nothing Then smStandTemp1.WindSchNehmer = smStand.StartNr
                        End If

                        If Not smStandTemp1 Is Nothing Then
                            ' The steering lane is the lane of the rider ahead shifted by the
                            ' offset calcWindschatten preferred.
                            SpStart = smStandTemp1.Spur + _SpurWsMaxDiff
                        End If
                    End If
                End If


            Else


                'Übertragen der erforderlichen Speier-Abstände
                'Argument ist der nach vorne abgezählte Abstand vo bis zur nächsten Position in km
                Dim CntVor, CntNachSp, CntVorSp As Integer
                ' CntVor visits spur, spur + 1, spur - 1, spur + 2, spur - 2 and so on, because
                ' SprInt grows by 1 each pass and nMult flips sign. The loop ends once the
                ' positions on both sides have passed VorSp and NchSp.
                CntVor = spur

                While Suchmodus

                    smStandWSspur = Nothing

                    If CntVor >= VorSp And CntVor <= NchSp Then


                        Array.Clear(relAbstVsArr, 0, nmax)

                        ' A 3-lane window from lane - 1 to lane + 1, trimmed at lane 1 and at
                        ' _AnzSpuren.
                        SpJ = smFunk.MinWert(0, CntVor - 1 - 1)
                        SpK = smFunk.MinWert(0, _AnzSpuren - 1 - CntVor)
                        Array.Copy(_arrAbstVorSp, CntVor - 1 - 1 - SpJ, relAbstVsArr, 0 - SpJ, nmax + SpJ + SpK)

                        _WSneu = 0
                        ' Lanes with no rider in the window keep _WSneu at 0 and cannot win.
                        If relAbstVsArr(0) + relAbstVsArr(1) + relAbstVsArr(2) > 0 Then
                            FrWSclc = calcWindschatten(smStand, smetab, relAbstVsArr)
                            smStandWSspur = smsim.StandObjKeySpur(CntVor + FrWSclc)

                            If Not smStandWSspur Is Nothing Then
                                If smStandWSspur.TeamId = smStand.TeamId Then _WSneu *= 1.4    'Spurgleiche Mannschaftskollegen tlw. Bonus
                            End If

                        End If

                        ' A better lane narrows the search on its side to one lane beyond it, so
                        ' the scan does not run far past a found giver.
                        If _WSneu > MaxWS Then
                            StNrWSgeber = FrWSclc
                            SpStart = CntVor + _SpurWsMaxDiff
                            If Not smStandWSspur Is Nothing Then
                                _StnrWSGeber = smStandWSspur.StartNr
                                smStand.WindSchGeber = _StnrWSGeber
                            End If
                            If CntVor < spur Then
                                VorSp = smFunk.MaxWert(1, (CntVor - 1))
                            ElseIf CntVor > spur Then
                                NchSp = smFunk.MinWert((CntVor + 1), (_AnzSpuren - smsim.FhrBreite + 1))
                            End If
                            MaxWS = _WSneu

                        End If
                    End If
                    If CntVor < VorSp Then
                        SuchModiV = True

                    ElseIf CntVor > NchSp Then
                        SuchModiN = True
                    End If

                    If SuchModiV And SuchModiN Then
                        Suchmodus = False
                    End If

                    CntVor -= SprInt * nMult
                    SprInt += 1
                    nMult = -nMult
                End While
                ' The best value found in the search, including any teammate bonus.
                smStand.Windschatten = MaxWS

            End If

            ' falls keine WS-Spur, Versuch von Vorfahrzeugspur
            If SpStart = 0 Then
                ' Fallback: a rider between SollAbstand and slipstream range follows the lane of
                ' the rider ahead.
                If smStand.Abstand > smStand.SollAbstand And smStand.Abstand < smStand.RelAbstandWS Then
                    smStandTemp1 = smsim.StandObjKeyPos(smStand.Position - 1)
                    If Not smStandTemp1 Is Nothing Then SpStart = smStandTemp1.Spur
                End If
            End If


        Catch ex As Exception

            smsim.SmFehler(ex.ToString, True)

        End Try

        ' 0 means no preferred lane; setNeueSpur then leaves the lane to the later stages.
        Return SpStart

    End Function

    ''' <summary>
    ''' Looks ahead for a narrowing from the current section up to a distance of 100. A section
    ''' wider than the current one, or of width 0, counts as the current width. If a narrower
    ''' section's last start lane, width / SpurBreite - FhrBreite + 1, lies left of the rider, a
    ''' full left change is preset and the rider is flagged as blocked. Width 6, SpurBreite 0.5 and
    ''' FhrBreite 2 give 11, so a rider in lane 12 must move.
    ''' </summary>
    Function findEngpass(ByVal smStand As SimStand, ByVal smetab As SimEtAb) As Integer

        Dim first As Boolean = True

        Dim VorBreite As Integer = 0
        Dim IxKey = smsim.StrAbListObjByKm.IndexOfKey(smStand.StrAbKm)
        Dim BreiteVorS As Integer
        Dim abstmax As Single = 100

        smStrAb = smsim.StrAbListObjByKm.Item(smStand.StrAbKm)
        BreiteVorS = smStrAb.Breite

        Dim AbstVor As Single

        ' The first pass examines the current section itself; after it, AbstVor starts from
        ' RestStrAb and adds each later section's length.
        While AbstVor < abstmax

            'Prüfungsoptimierung 
            smStrAb = smsim.StrAbObjIdxKm(IxKey)
            VorBreite = smStrAb.Breite

            If BreiteVorS = VorBreite Then

            ElseIf BreiteVorS < VorBreite Then
                VorBreite = BreiteVorS
            ElseIf VorBreite = 0 Then
                VorBreite = BreiteVorS
            End If

            If BreiteVorS > VorBreite Then
                If smStand.Spur > VorBreite / smsim.SpurBreite - smsim.FhrBreite + 1 Then
                    _SpWechselAnz = -_SpWechselMax
                    smStand.SpurWErford = True
                    smStand.IstSpurFrei = False
                    Exit While
                End If
            End If
            If first Then
                AbstVor = smStand.RestStrAb
                first = False
                IxKey += 1
            Else
                AbstVor += smStrAb.IstLg
                IxKey += 1
                If AbstVor >= abstmax Then Exit While
            End If


            ' Stops at the last section; the width of the last section examined is returned.
            If IxKey = smsim.StrAbListObjByKm.Count Then
                Exit While
            End If

        End While

        Return VorBreite

    End Function

    Sub findVerpflegung(ByVal smStand As SimStand, ByVal smetab As SimEtAb)
        '****************************** KORR am 27.02.2006

        If Not smStand.VVerledigt Then

            'Spurwahl einer nächsten Verpflegungsstelle
            If smetab.Verpflegung > " " And smetab.KmStand - smStand.KmStand < 500 Then

                ' Within 500 of a feed zone, a rider left of (BreiteVoraus - 2) / SpurBreite with
                ' more than 4 free lanes to its right heads right by _SpWechselMax.
                If smStand.Spur < (_BreiteVoraus - 2) / smsim.SpurBreite And smStand.AnzFrSpRe > 4 Then
                    smStand.SpurVorgabe = smStand.Spur + _SpWechselMax
                End If

                ' The feed pickup is recorded only at or right of that lane, within 200 of the
                ' feed zone and below a speed of 34.
                If smStand.Spur >= (_BreiteVoraus - 2) / smsim.SpurBreite And smetab.KmStand - smStand.KmStand < 200 And smStand.Geschwindigkeit < 34 Then

                    smVersorg.AufnahmeVVStation(smStand)

                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Scans the sections from the current one for the first left or right curve and records its
    ''' side and tightness. _StrAbBisKurve sums RestStrAb + 1 and the lengths of the later sections
    ''' passed, and the scan ends once the sum exceeds 200. When the current section is itself the
    ''' curve, the earlier value stays, floored at 0.1.
    ''' </summary>
    Public Sub findNextKurve(ByVal smStand As SimStand)
        Dim CntStrAb As Integer
        Dim first As Boolean = True
        _LinksKurve = False
        _RechtsKurve = False

        _EngeKurve = False

        ' IndexOfKey gives -1 for a missing key, so the scan then starts at index 0.
        Dim IxKey = smFunk.MaxWert(0, smsim.StrAbListObjByKm.IndexOfKey(smStand.StrAbKm))

        For CntStrAb = IxKey To smsim.StrAbListObjByKm.Count - 1
            smStrAb = smsim.StrAbObjIdxKm(CntStrAb)
            If smStrAb.KurveLinks Then
                _LinksKurve = smStrAb.KurveLinks
                _EngeKurve = smStrAb.KurveEng
                Exit For
            ElseIf smStrAb.KurveRechts Then
                _RechtsKurve = smStrAb.KurveRechts
                _EngeKurve = smStrAb.KurveEng
                Exit For
            End If
            If first Then
                _StrAbBisKurve = smStand.RestStrAb + 1
                first = False
            Else
                _StrAbBisKurve += smStrAb.IstLg
            End If
            If _StrAbBisKurve > 200 Then Exit For

        Next

        ' Floored because setNeueSpur divides by this distance.
        _StrAbBisKurve = smFunk.MaxWert(_StrAbBisKurve, 0.1)

    End Sub

    ''' <summary>
    ''' Sets lane targets so that two riders close up in line. A neighbour ahead within 10 lanes, at
    ''' most 3 places ahead and at a gap between SollAbstand - 0.1 and RelAbstandWS gives its lane
    ''' as the rider's target. The neighbour's own target then moves a third of the way toward the
    ''' rider: lanes 12 and 9 give (24 + 9) / 3 = 11. The result is 0 when no target is chosen.
    ''' </summary>
    Function setVorgabeSpur(ByVal smStand As SimStand, ByVal smStandTemp2 As SimStand) As Integer

        Dim VorAbstand, NachAbstand As Single
        Dim newVorgabe As Integer

        smTTtemp = smsim.TTObjKeyStNr(smStandTemp2.StartNr)

        'wenn hintereinander fahrend
        If smStandTemp2.Position < smStand.Position Then
            If Math.Abs(smStandTemp2.Spur - smStand.Spur) > 10 Then
                Return 0 : Exit Function
            End If

            VorAbstand = smStandTemp2.KmStand - smStand.KmStandNeu
            If VorAbstand >= smStand.SollAbstand - 0.1 And VorAbstand < smStand.RelAbstandWS AndAlso smStand.Position - smStandTemp2.Position <= 3 Then
                newVorgabe = smStandTemp2.Spur
                If Math.Abs(smStandTemp2.Spur - smStand.Spur) > 0 Then
                    smStandTemp2.SpurVorgabe = (smStandTemp2.Spur * 2 + smStand.Spur) / 3
                End If
            End If
        Else
            ' NachAbstand is negative for a neighbour behind. Close followers take the rider's
            ' lane, and the rider meets them a third of the way when they are more than 1 lane
            ' apart, unless the neighbour has AufgSpr set.
            NachAbstand = smStandTemp2.KmStand - smStand.KmStandNeu + smStand.FahrStrecke
            If NachAbstand < -smStand.SollAbstand - 0.1 And NachAbstand > -smStand.RelAbstandWS / 3 Then
                smStandTemp2.SpurVorgabe = smStand.Spur
                If smStand.SpurVorgabe = 0 Then
                    If Math.Abs(smStandTemp2.Spur - smStand.Spur) > 1 And Not smTTtemp.AufgSpr Then
                        newVorgabe = (smStandTemp2.Spur + smStand.Spur * 2) / 3      '23.03.08
                    Else
                        newVorgabe = smStand.Spur
                    End If
                End If
            ElseIf NachAbstand > -smStand.RelAbstandWS / 3 And Math.Abs(smStandTemp2.Spur - smStand.Spur) > 5 Then
                smStandTemp2.SpurVorgabe = (smStandTemp2.Spur * 2 + smStand.Spur) / 3        '23.03.08
                If smStand.SpurVorgabe = 0 And Not smTTtemp.AufgSpr Then
                    newVorgabe = (smStand.Spur * 5 + smStandTemp2.Spur) / 6  '23.03.08
                End If
            End If
        End If

        Return newVorgabe

    End Function

    ''' <summary>
    ''' Keeps 5 lanes of side clearance. A rider that has pulled out, within 6 lanes of the rider
    ''' behind, goes 5 lanes to one side of it. The side follows the wind direction when more than
    ''' 1.5 bike lengths apart, and otherwise the side the rider is already on, with the wind
    ''' deciding a tie. If instead the rider ahead has pulled out, the same rule applies with the
    ''' wind sides reversed; with no neighbour given the function returns 0.
    ''' </summary>
    Function setVorgabeSpurZf(ByVal smStand As SimStand, ByVal smStandVFhr As SimStand, ByVal smStandNachF As SimStand) As Integer

        '*********************  KORREKTUREN von 18.06.2006 *************************
        If smStand.Ausgeschert Then
            If Not smStandNachF Is Nothing Then
                If Math.Abs(smStand.Spur - smStandNachF.Spur) < 6 Then
                    'richtungsweise
                    If smStand.AbstandHinten > smsim.LgFahrrad * 1.5 Then
                        If smStand.FaWiRichtung > 0 Then
                            setVorgabeSpurZf = smStandNachF.Spur + 5
                        Else
                            setVorgabeSpurZf = smStandNachF.Spur - 5
                        End If
                    Else
                        If smStand.Spur < smStandNachF.Spur Then
                            setVorgabeSpurZf = smStandNachF.Spur - 5
                        ElseIf smStand.Spur > smStandNachF.Spur Then
                            setVorgabeSpurZf = smStandNachF.Spur + 5
                        Else
                            If smStand.FaWiRichtung > 0 Then
                                setVorgabeSpurZf = smStandNachF.Spur + 5
                            Else
                                setVorgabeSpurZf = smStandNachF.Spur - 5
                            End If
                        End If
                    End If
                Else
                    setVorgabeSpurZf = smStandNachF.Spur
                End If
            End If

        ElseIf Not smStandVFhr Is Nothing Then
            If smStandVFhr.Ausgeschert Then
                If Math.Abs(smStand.Spur - smStandVFhr.Spur) < 6 Then
                    If smStand.Abstand > smsim.LgFahrrad * 1.5 Then
                        If smStand.FaWiRichtung > 0 Then
                            setVorgabeSpurZf = smStandVFhr.Spur - 5
                        Else
                            setVorgabeSpurZf = smStandVFhr.Spur + 5
                        End If
                    Else
                        If smStand.Spur < smStandVFhr.Spur Then
                            setVorgabeSpurZf = smStandVFhr.Spur - 5
                        ElseIf smStand.Spur > smStandVFhr.Spur Then
                            setVorgabeSpurZf = smStandVFhr.Spur + 5
                        Else
                            If smStand.FaWiRichtung > 0 Then
                                setVorgabeSpurZf = smStandVFhr.Spur - 5
                            Else
                                setVorgabeSpurZf = smStandVFhr.Spur + 5
                            End If
                        End If
                    End If
                Else
                    setVorgabeSpurZf = smStandVFhr.Spur
                End If

            Else
                setVorgabeSpurZf = smStandVFhr.Spur
            End If
        End If

    End Function

    ''' <summary>
    ''' Scans the lanes between the bounds for a registered rider closer than AbstMaxStart and
    ''' dodges it through SpurwechselLiRe. Each hit lowers AbstMaxStart, so the closest rider
    ''' decides. With EtpTypZf set, both bounds collapse to the own lane. The result is the own lane
    ''' when no rider is found.
    ''' </summary>
    Function setNeueSpurZf(ByVal smStand As SimStand, ByVal smTeam As SimSimTeam) As Integer

        Dim SpurZf, SpurVerWahl, SpUntGrenze, SpObGrenze, Abstmax, WSreichw, SpurNrW As Integer
        Dim AbstVfahr As Single
        Dim AbstMaxStart As Single = 21
        Dim AbstMaxTemp As Single
        Dim SpurNrTemp As Integer
        Dim AbstVWS As Single

        SpurZf = smStand.Spur

        SpurVerWahl = SpurZf

        Abstmax = 99
        WSreichw = 1
        AbstVfahr = 99
        _StnrWSGeber = 0

        Dim fLi As Integer = smStand.AnzFrSpLi
        Dim fRe As Integer = smStand.AnzFrSpRe
        If smsim.EtpTypZf Then
            fLi = 10
            fRe = 10
        End If
        SpUntGrenze = smFunk.MaxWert(SpurZf - fLi, 1)

        ' A team on the right half keeps the lower bound at _AnzSpuren / 2 + 5 or above, and one
        ' on the left half keeps the upper bound at _AnzSpuren / 2 - 9 or below; with 40 lanes
        ' these limits are 25 and 11.
        If smTeam.StrSeite = "R" Then
            SpUntGrenze = smFunk.MaxWert(SpUntGrenze, _AnzSpuren / 2 + 5)
        End If
        SpObGrenze = smFunk.MinWert(SpurZf + fRe, _AnzSpuren - 4)
        If smTeam.StrSeite = "L" Then
            SpObGrenze = smFunk.MinWert(SpObGrenze, _AnzSpuren / 2 - 9)
        End If

        If smsim.EtpTypZf Then
            SpUntGrenze = SpurZf
            SpObGrenze = SpurZf
        End If

        For SpurNrW = SpUntGrenze To SpObGrenze

            smStandTemp2 = smsim.StandObjKeySpur(SpurNrW)

            If Not smStandTemp2 Is Nothing Then

                'Abstand in Meter nach vorn an den Fahrer
                AbstVWS = smStandTemp2.KmStand - smStand.RelAbstandWS

                ' True for a rider within slipstream range ahead and also for any rider behind.
                If AbstVWS < smStand.KmStandNeu Then

                    _SpWechselAnz = 0

                    ' By operator precedence the team check applies only to "fzt"; for "apr",
                    ' "fzh" and "fze" every rider counts.
                    If smsim.EtpTyp = "apr" Or smsim.EtpTyp = "fzh" Or smsim.EtpTyp = "fze" Or smsim.EtpTyp = "fzt" And smStandTemp2.TeamId <> smStand.TeamId Then

                        ' A rider behind gives a negative value and so counts as closer than any
                        ' rider ahead.
                        AbstMaxTemp = smStandTemp2.KmStand - smStand.KmStandNeu
                        If AbstMaxTemp < AbstMaxStart Then

                            ' Team riders bound to a half are sent toward a fixed side; others
                            ' move away from the rider's lane, with no preferred side when they
                            ' share it.
                            If smTeam.StrSeite = "R" Then

                                _SpWechselAnz = SpurwechselLiRe(smStand, SpurZf, smStrAb.Breite, -1, True)

                            ElseIf smTeam.StrSeite = "L" Then

                                _SpWechselAnz = SpurwechselLiRe(smStand, SpurZf, smStrAb.Breite, 1, True)

                            Else
                                If SpurZf < smStandTemp2.Spur Then

                                    _SpWechselAnz = SpurwechselLiRe(smStand, SpurZf, smStrAb.Breite, -1, True)

                                ElseIf SpurZf > smStandTemp2.Spur Then

                                    _SpWechselAnz = SpurwechselLiRe(smStand, SpurZf, smStrAb.Breite, 1, True)

                                Else

                                    _SpWechselAnz = SpurwechselLiRe(smStand, SpurZf, smStrAb.Breite, 0, True)

                                End If
                            End If

                            SpurVerWahl = SpurZf + _SpWechselAnz
                            AbstMaxStart = smStandTemp2.KmStand - smStand.KmStandNeu

                        End If

                    End If

                End If

            End If


        Next

        Return SpurVerWahl

    End Function

    ''' <summary>
    ''' Aufbereiten eines Arrays mit dem Abstand aller Fahrer im Sichtbereich (Relabschnitt) sowie die Anzahl der belegten Spuren
    ''' </summary>
    Function fillAbstRelSpuren(ByVal SpJ As Integer, ByVal SpK As Integer, ByVal smstand As SimStand) As Integer

        Dim cntSpurR As Integer
        Dim AnzSpurM As Integer

        ' All 120 entries are cleared, so only lanes SpJ to SpK hold values after the call. A
        ' rider found outside lanes 1 to 120 fails on the array index, and the error is caught
        ' with the count reached so far.
        Array.Clear(_arrAbstVorSp, 0, 120)

        Try

            ' Riders behind store negative distances, which calcWindschatten ignores. The count
            ' rises only for stored entries, because both statements belong to the single-line If.
            For cntSpurR = SpJ To SpK

                smStandWSspur = smsim.StandObjKeySpur(cntSpurR)
                If Not smStandWSspur Is Nothing Then

                    'Gruppe prüfen
                    If smstand.Gruppe = smStandWSspur.Gruppe Then

                        'nur, wenn der relevante Abstand unterschritten wird (= Windschattenberechnung relevant)
                        If smStandWSspur.KmStand - smstand.KmStandNeu < smStandWSspur.RelAbstandWS Then _
                            _arrAbstVorSp(cntSpurR - 1) = smStandWSspur.KmStand - smstand.KmStandNeu : AnzSpurM += 1

                    End If

                End If

            Next

        Catch ex As Exception

            smsim.FehlerMsgBoxKorr = True

        End Try

        Return AnzSpurM

    End Function

    ''' <summary>
    ''' Keeps team riders on their half. A right-half rider whose new lane would be _AnzSpuren / 2 +
    ''' 5 or less moves right by min(free right lanes, _SpWechselMax) instead. A left-half rider
    ''' beyond _AnzSpuren / 2 - 9 moves left in the same way. Riders with any other StrSeite keep
    ''' spurNeu.
    ''' </summary>
    Function NSpHalbeFb(ByVal smstand As SimStand, ByVal spur As Integer, ByVal spurNeu As Integer, ByVal smTeam As SimSimTeam) As Integer
        'Verhinderung von Spurwechsel ins andere Streckenviertel
        If smTeam.StrSeite = "R" Then
            If spurNeu <= _AnzSpuren / 2 + 5 Then
                'versucht in folgende Spur zu wechseln
                spurNeu = spur + smFunk.MinWert(smstand.AnzFrSpRe, _SpWechselMax)
                '04.06.07
            End If
        ElseIf smTeam.StrSeite = "L" Then
            If spurNeu > _AnzSpuren / 2 - 9 Then
                'versucht in folgende Spur zu wechseln
                spurNeu = spur - smFunk.MinWert(smstand.AnzFrSpLi, _SpWechselMax)
                '04.06.07
            End If
        End If
        Return spurNeu
    End Function

    ''' <summary>
    ''' Moves the rider forward by FahrStrecke through as many road sections as that distance
    ''' covers. Curves add a lane-dependent length. At each boundary the finish, an intermediate
    ''' time, sprint points and mountain points are checked, each taken at most once per call.
    ''' RestStrAb, AbstNextKurve and, after a section change, the section id and km are then written
    ''' back.
    ''' </summary>
    Sub NeuStrAbschnitt(ByVal smStand As SimStand, ByVal smEtAb As SimEtAb)

        smTT = smsim.TTListObjByStNr(smStand.StartNr)

        Dim AktFahrStr, AktRestStr, Spur, newSpur, spurli, spurre, SpWechselAnz As Integer
        Dim newKurve, AbstKurve, Schräge, SchrägeNeu, SparStrecke, SparStreck, FahrStreckeG, RestStreckeE As Single
        Dim SWedl, BWedl, EinlStrAb, Kurve, Geschw As Single

        Dim GeschwRed As Single

        Dim KmStand As Single = smStand.FahrStrecke
        Dim AbstStrAb As Single = smStand.RestStrAb
        Dim ZZ As Boolean = smStand.StAbZZnahme
        Dim ZA As Boolean = smStand.ZielAnkunft
        Dim SWth, BWth As Boolean

        Dim TK As Boolean = False
        Dim S1 As Boolean = True
        Dim LastStrAb As Boolean
        Dim AustrWErl As Boolean = False
        Dim ZurechnAbschn As Boolean
        Dim ZoneStart As Boolean = False

        Dim TeamPl As Boolean
        Dim loop_count As Integer
        Dim ZZeitWertg, AbtxE, VorzKur, AbstVoKurve, AbstVoStAb As Integer
        Dim EtAbBWart As String = ""
        Dim WSgGeber, WSgNehmer, EtAbKey As Integer
        Dim EtAbZZIx As Integer


        Dim WGeberStNr, WGeberSpNr, WNehmerStNr, WNehmerSpNr As Integer
        Dim SprintWert, EnduroWert As Boolean


        Dim WindGeb As Single

        Const AbstandMax As Integer = 100              'max. Abstand vorwärts um Trainingszeit zu addieren
        _SparStreckeSum = 0
        _AbstKurve = 999

        ' The rider's section id is mapped to its km key, and that key to the section object
        ' through the list index.
        EtAbKey = smsim.StrAbKmKeyId(smStand.StrAbId)

        smStrAb = smsim.StrAbObjIdxKm(smsim.StrAbListObjByKm.IndexOfKey(EtAbKey))
        ' Sprint and mountain flags are reset, so each guards only within this call.
        smStand.SWerl = False
        smStand.BWerl = False

        Dim WSent As Boolean
        Dim StAbMid, cntStAb, cntZZall As Integer
        Dim TestZZ As Boolean

        Try

            ' At most 11 passes, because loop_count stops the loop once it exceeds 10.
            While S1    'Strassenabschnitt

                loop_count += 1
                AktRestStr += 1

                'zusätzliche Wegstrecke summieren
                If smStrAb.Kurve > 0 Then
                    If _RechtsKurve Then
                        ' VorzKur is the signed difference between the lane and Breite (Breite * 2
                        ' / 2 equals Breite), with the sign chosen by the curve side from
                        ' findNextKurve.
                        VorzKur = (smStand.Spur - smStrAb.Breite * 2 / 2)
                    Else
                        VorzKur = ((smStrAb.Breite * 2) / 2 - smStand.Spur)
                    End If
                    ' Extra length per lane of offset is the distance covered here, min(AbstStrAb,
                    ' KmStand) floored at 0, times SpurBreite / Kurve * 3.14. For example, 10
                    ' covered with SpurBreite 0.5 and Kurve 50 gives 0.314, so an offset of -4
                    ' shortens the ride by about 1.26.
                    Schräge = smFunk.MaxWert(smFunk.MinWert(AbstStrAb, KmStand), 0) * smsim.SpurBreite / smStrAb.Kurve * 3.14
                    SchrägeNeu = VorzKur * Schräge
                    _SparStreckeSum += SchrägeNeu
                    'zurückgelegte Strecke auf Str.Abschnitt um Schrägenmaß erhöhen
                    KmStand += SchrägeNeu
                End If

                'Subtraktion des neuen Fahrerabstands nach Spurwechsel
                If AktRestStr = 1 Then  'erster Durchlauf restl. Abst. bis Str.abschn.ende
                    ' The first pass takes the whole travelled distance, curve term included, off
                    ' the rest of the section. Later passes take off only their own curve term,
                    ' because the remaining distance is already carried in the negative remainder.
                    If smStrAb.Kurve > 0 Then
                        _AbstKurve = 0
                    End If
                    AbstStrAb -= KmStand        'Fahrstrecke wird abzgl.
                Else
                    AbstStrAb -= SchrägeNeu
                End If

                If AbstStrAb <= 0 Then

                    ' The rider leaves the section's count before moving on.
                    smStrAb.subtrTT(smStand.Position, smsim)
                    TestZZ = True

                    'Ziel erreicht
                    If smsim.StrAbListObjByKm.IndexOfKey(EtAbKey) + AktRestStr = smsim.StrAbListObjByKm.Count Then
                        ZA = True
                        smsim.ZielErreicht = True
                        smStand.ZielAnkunft = ZA
                        S1 = False

                        If smEtAb.BergWertung > " " Then
                            TK = True
                        End If
                        If ZA And smsim.EtpTypZf Then
                            SprintWert = True
                        End If

                    Else
                        ZA = False


                        'Prüfung Vorhandensein smZeitNahme im folgenden SA 
                        AktFahrStr = smStrAb.IndexSlEtAb
                        smStrAb = smsim.StrAbObjIdxKm(smsim.StrAbListObjByKm.IndexOfKey(EtAbKey) + AktRestStr)

                        ' A higher IndexSlEtAb means the rider entered the next stage segment,
                        ' where the intermediate time, sprint and mountain flags apply. In time
                        ' trials the timing flag comes from smEtAb.ZwZeit, otherwise from a
                        ' section km above 0.
                        If AktFahrStr < smStrAb.IndexSlEtAb Then

                            If smsim.EtpTypZf Then
                                If smEtAb.ZwZeit > "0" Then
                                    ZZ = True
                                End If
                            Else
                                If smStrAb.KmStand > 0 Then
                                    ZZ = True
                                End If
                            End If

                            If smEtAb.SprintWertung > " " Then
                                SprintWert = True
                            End If
                            If smEtAb.BergWertung > " " Then
                                TK = True
                            End If

                        End If

                    End If

                    If ZA Then

                        ' LastStrAb lets only the first boundary that counts in this call take a
                        ' time.
                        If Not LastStrAb Then 'nur auf dem letzten überfahrenen!!!
                            LastStrAb = True
                            Select Case smsim.EtpTyp
                                Case "fzt"
                                    ' In "fzt", the team time is taken once by the rider with
                                    ' TeamPlatz 5. _lastTeamIdZiel persists across calls to stop a
                                    ' second taking for the same team.
                                    If smStand.TeamPlatz = 5 Then
                                        If smStand.TeamId <> _lastTeamIdZiel Then
                                            smZeitN.EndZeitNahmeTm(smStand)
                                            _lastTeamIdZiel = smStand.TeamId
                                        End If
                                    End If
                                Case Else
                                    smZeitN.EndZeitNahme(smStand)
                            End Select
                        End If

                    ElseIf ZZ And Not LastStrAb Then    'Zwischenzeitvergabe 'nur auf dem letzten überfahrenen!!!

                        LastStrAb = True
                        ' The intermediate point is found by the rider's EtAbAltkm.
                        smEtAbZZ = smsim.EtAbZZObjKeyKm(smStand.EtAbAltkm)
                        Select Case smsim.EtpTyp

                            Case "fzt"
                                If smStand.TeamPlatz = 5 Then
                                    ' A different point object allows a new team time for the same
                                    ' team.
                                    If smStand.TeamId <> _lastTeamId Or Not smEtAbZZ Is _lastTeamZZ Then
                                        smZeitN.ZwZeitNahmeTm(smStand, smEtAbZZ)
                                        _lastTeamId = smStand.TeamId
                                        _lastTeamZZ = smEtAbZZ
                                    End If
                                End If
                            Case Else
                                smZeitN.ZwZeitNahme(smStand, smEtAbZZ)
                                ' The leader prepares the time limit at each point, except in time
                                ' trials.
                                If smStand.Position = 1 Then
                                    'Zeitlimit für Fahrer von Zf,Fzh und Fze ermitteln
                                    If Not smsim.EtpTypZf Then
                                        smZeitN.ZeitLimitPrep(smStand.KmStand, smEtAbZZ)
                                    End If
                                End If
                        End Select

                        ' The rider at the last position completes the point.
                        If smsim.StandListObjByPos.Count = smStand.Position Then
                            smEtAbZZ.ZZVollst = True
                        End If

                        'doppelte Vergabe der Zwischenzeiten (TL 4.31)
                        EtAbZZIx = smsim.EtAbZZListObjByKm.IndexOfKey(smStand.EtAbAltkm)
                        ' The leader closes every entry of the point four places earlier in the
                        ' list.
                        If smStand.Position = 1 And EtAbZZIx > 3 Then
                            smEtAbZZ = smsim.EtAbZZObjIdxKm(EtAbZZIx - 4)
                            For cntStAb = 0 To smEtAbZZ.EtAbZZListeZt.Count - 1
                                smZZ = smEtAbZZ(cntStAb)
                                If Not smZZ Is Nothing Then
                                    smZZ.Abschließen()
                                End If
                            Next

                        End If

                    End If

                    'Anzahl Fahrer im Zeitfenster für Sprint und Bergpunkte
                    If SprintWert And Not smStand.SWerl Then
                        ' The top 15 positions score sprint points, with the endurance variant for
                        ' "fze" and "fzh"; the top 5 also get a sprint prize.
                        If smStand.Position <= 15 Then
                            smEtAbSW = smsim.EtAbSWObjKeyKm(smStand.EtAbAltkm)
                            If smsim.EtpTyp = "fze" Or smsim.EtpTyp = "fzh" Then EnduroWert = True
                            smEtAbSW.AddTTPkt(smStand.Position, smTT, EnduroWert)
                            smStand.SWerl = True
                            'Sprintprämiierung

                            If smStand.Position <= 5 Then
                                EtAbBWart = "EtpSpr"
                                smTT.addPrämie(smsim.VersionPrm, EtAbBWart, smStand.Position)
                            End If
                        End If
                    End If


                    smEtAbZZ = smsim.EtAbZZObjKeyKm(smStand.EtAbAltkm)

                    If TK And Not smStand.BWerl Then
                        If Not smsim.EtpTypZf Then
                            ' The top 20 positions score mountain points, and the top 5 get a
                            ' prize keyed by the third character of BergWertung.
                            If smStand.Position <= 20 Then
                                smEtAbBW = smsim.EtAbBWObjKeyKm(smStand.EtAbAltkm)
                                smEtAbBW.addTTPkt(smStand.Position, smTT)
                                smStand.BWerl = True

                                'Bergwertung belegen
                                If smStand.Position <= 5 Then


                                    ' A character not listed here leaves EtAbBWart as it was.
                                    Select Case smEtAb.BergWertung.Substring(2, 1)
                                        Case "4"
                                            EtAbBWart = "EtpBrg4"
                                        Case "3"
                                            EtAbBWart = "EtpBrg3"
                                        Case "1"
                                            EtAbBWart = "EtpBrg1"
                                        Case "h"
                                            EtAbBWart = "EtpBrgHC"
                                        Case "2"
                                            EtAbBWart = "EtpBrg2"
                                    End Select
                                    smTT.addPrämie(smsim.VersionPrm, EtAbBWart, smStand.Position)

                                End If


                            End If


                        Else
                            ' In time trials, mountain points wait until the intermediate point is
                            ' complete and are then drawn from its time order. Entry i gives rank
                            ' i + 1, and the start number is parsed from the first 3 characters of
                            ' StartNrName.
                            If smEtAbZZ.ZZVollst Then  '25.06.09
                                smEtAb = smsim.EtAbObjKeyKm(smEtAbZZ.KmStand) '05.01.11 UCI-Rennen
                                If smsim.EtpTypZf And smEtAb.BergWertung > " " Then
                                    'letzte Bergwertung identifizieren
                                    smEtAbBW = smsim.EtAbBWObjIdxKm(smsim.EtAbBWListObjByKm.Count - 1)

                                    'nachzeichnen der letzten Bergwertung entsprechend der ZZE

                                    For cntStAb = 0 To smEtAbBW.ArrPunkte.Count - 1

                                        ' The count is read again on each pass, so awarding stops
                                        ' once all point slots are filled.
                                        If smEtAbBW.EtAbBWListePkt.Count < smEtAbBW.ArrPunkte.Count Then 'Prüfung 09.01.11
                                            smZZ = smEtAbZZ(cntStAb)
                                            smTT = smsim.TTObjKeyStNr(CInt(smZZ.StartNrName.Substring(0, 3)))
                                            smEtAbBW.addTTPkt(cntStAb + 1, smTT)
                                        End If
                                    Next
                                End If
                            End If
                        End If

                    End If

                End If
                ' Adds the new section's length so the remainder refers to it; a value still
                ' negative means the distance reaches into yet another section, and the loop goes
                ' on.
                If AbstStrAb <= 0 And Not ZA Then
                    AbstStrAb += smStrAb.IstLg
                End If
                If AbstStrAb >= 0 Then S1 = False
                If loop_count > 10 Then S1 = False

            End While

            ' The curve distance is 0 inside a curved section; otherwise it is the rest of the
            ' section, unless the first pass already set it to 0.
            If smStrAb.Kurve > 0 Then
                _AbstKurve = 0
            Else
                If _AbstKurve <> 0 Then _AbstKurve = AbstStrAb
            End If

            smStand.AbstNextKurve = _AbstKurve

            smStand.RestStrAb = AbstStrAb

            ' A finisher is no longer counted as under way.
            If ZA Then
                smsim.subFhrUnterw()
            End If

            ' After a section change, the new section receives this rider's speed, and the rider's
            ' section id and km are updated.
            If TestZZ And Not ZA Then
                smStrAb.addTT(smStand.Geschwindigkeit)
                smStand.StrAbId = smStrAb.StrAbId
                smStand.StrAbKm = smStrAb.KmStand
            End If

        Catch ex As Exception

            ' Errors are shown only when Auslieferung is not set.
            If Not smsim.Auslieferung Then MsgBox(ex.ToString)

        End Try

    End Sub

    ''' <summary>
    ''' Returns a preferred change direction: +1 near the left edge (lane below 5), -1 near the
    ''' right edge (above AnzSpuren - 9), and otherwise the sign of FaWiRichtung. The result is 0
    ''' when FaWiRichtung is 0 away from the edges.
    ''' </summary>
    Function SpurwechselVorzug(ByVal smStand As SimStand, ByVal Spur As Integer) As Integer
        'Vorzug für Spurwechsel in standardmäßig enge Augangsspur (meistens Spur1)
        If Spur < 5 Then
            Return 1
        ElseIf Spur > smStand.AnzSpuren - 9 Then 'Mindestabstand wurde in der allgemeinen Spurwahl von 29.10.07 nicht berücksichtigt!!!!
            Return -1
        ElseIf smStand.FaWiRichtung > 0 Then
            Return 1
        ElseIf smStand.FaWiRichtung < 0 Then
            Return -1
        End If

    End Function

    ''' <summary>
    ''' Returns a signed lane change limited by the free lanes and _SpWechselMax on each side.
    ''' Vorzug -1 or 1 moves the full allowed amount that way. With Vorzug 0 the lane is compared
    ''' with the reference lane StrBreite * FhrBreite: more than 3 below it prefers one lane right,
    ''' more than 3 above it one lane left, and a full move in any other case needs Notwendig. For
    ''' example, AnzFrSpLi 4 with _SpWechselMax 2 and Vorzug -1 gives -2.
    ''' </summary>
    Function SpurwechselLiRe(ByVal smStand As SimStand, ByVal Spur As Integer, ByVal StrBreite As Integer, ByVal Vorzug As Integer, ByVal Notwendig As Boolean) As Integer

        Dim SpurWechsel As Integer

        Dim MiKoFSpLi As Integer = smFunk.MinWert(smStand.AnzFrSpLi, _SpWechselMax)
        Dim MiKoFSpRe As Integer = smFunk.MinWert(smStand.AnzFrSpRe, _SpWechselMax)

        If Vorzug = 0 Then
            If Spur < StrBreite * smsim.FhrBreite - 3 Then
                If MiKoFSpRe > 0 Then
                    'nach rechts ausweichen
                    SpurWechsel = 1
                ElseIf MiKoFSpLi > 0 And Notwendig Then
                    'back off to left
                    SpurWechsel = -MiKoFSpLi
                End If
            ElseIf Spur > StrBreite * smsim.FhrBreite + 3 Then
                If MiKoFSpLi > 0 Then
                    MiKoFSpLi = smFunk.MinWert(MiKoFSpLi, Spur - StrBreite * smsim.FhrBreite)
                    SpurWechsel = -1    'in Spur links
                ElseIf Spur < StrBreite / smsim.SpurBreite - 5 And Notwendig Then
                    SpurWechsel = MiKoFSpRe
                End If
            ElseIf Notwendig Then
                If MiKoFSpLi > 0 Then
                    SpurWechsel = -MiKoFSpLi    'in linke Spur 
                Else
                    SpurWechsel = MiKoFSpRe     'in rechte Spur
                End If
            End If
        ElseIf Vorzug < 0 Then
            If MiKoFSpLi > 0 Then
                SpurWechsel = -MiKoFSpLi
            End If
        Else
            If MiKoFSpRe > 0 Then
                SpurWechsel = MiKoFSpRe
            End If
        End If
        ' Any nonzero change marks the lane as decided for the rest of setNeueSpur.
        If SpurWechsel Then _SpurWErled = True
        Return SpurWechsel

    End Function

    ''' <summary>
    ''' Sums slipstream from the distances in a window centred on the own lane (index n) and returns
    ''' the offset of the strongest giver. Each distance in (0, RelAbstandWS] gives a strength from
    ''' GeschwFWind and the distance, weighted by how closely the lateral angle matches the wind
    ''' angle. With GeschwFWind at 0 or below nothing is summed and 0 is returned.
    ''' </summary>
    Function calcWindschatten(ByVal smstand As SimStand, ByVal smEtAb As SimEtAb, ByVal abstVorF As Array) As Single

        'LRelAbst: relevanter Abstand

        Dim AnzAbst As Integer = abstVorF.GetLength(0)
        Dim n As Integer = CInt((AnzAbst - 1) / 2)
        Dim LRelAbst, LGW, seitlStand, DWSR As Single
        Dim ZuWindrichtung As Integer
        Dim WindKalb, WSf As Single
        Dim iSpur As Integer
        Dim ix As Integer

        Dim FaWiRi As Integer = smstand.FaWiRichtung

        _SpurWsMaxDiff = 0

        'Ermittlung der Fahrzeugausrichtung zum Wind


        If smstand.GeschwFWind > 0 Then

            If FaWiRi > 0 Then

                ' Folds FaWiRichtung into -90..90: positive values give 90 - |FaWiRi - 90|, so 30
                ' and 150 both give 30 and 180 gives 0, and negative values mirror this.
                ZuWindrichtung = -(Math.Abs(Math.Abs(FaWiRi) - 90) - 90)

            ElseIf FaWiRi < 0 Then

                ZuWindrichtung = Math.Abs(Math.Abs(FaWiRi) - 90) - 90

            End If

            'Gewichtung für Windrichtung -1 to 1
            If smstand.GeschwFWind > 20 Then ZuWindrichtung = ZuWindrichtung * (1 - smstand.GeschwFWind / (Math.Abs(smEtAb.Wind) + smstand.GeschwFWind))

            ' Above a GeschwFWind of 20, ZuWindrichtung arrives here scaled by |Wind| / (|Wind| +
            ' GeschwFWind); an angle of 60 with GeschwFWind 30 and Wind 10 gives 15.
            For ix = 0 To AnzAbst - 1

                If abstVorF(ix) > 0 And abstVorF(ix) <= smstand.RelAbstandWS Then

                    ' Lateral offset over distance: offset 1, LgFahrrad 2 and distance 3 give 2,
                    ' and LGW then falls linearly to 0 as this value moves 90 away from the wind
                    ' angle.
                    seitlStand = (ix - n) * smsim.LgFahrrad / abstVorF(ix) * 3

                    'Anpassung ZuWindrichtung an seitlichen Abstand
                    LGW = smFunk.MaxWert(0, (1 - Math.Abs((seitlStand - ZuWindrichtung)) / 90))

                    ' Strength falls with the square of the distance beyond one bike length and
                    ' rises with it below that. GeschwFWind 36 gives 36² / 3600 = 0.36, so a
                    ' distance of 3 gives 0.36 * 8 / 4 = 0.72.
                    If abstVorF(ix) >= smsim.LgFahrrad Then

                        LRelAbst = (smstand.GeschwFWind ^ 2 / 3600 * 8) / (abstVorF(ix) - 1) ^ 2
                    Else

                        LRelAbst = smstand.GeschwFWind ^ 2 / 3600 * 2 * abstVorF(ix) ^ 2

                    End If

                    If LRelAbst > 0 Then

                        ' The strongest unweighted entry sets the returned offset and
                        ' _SpurWsMaxDiff = offset - CInt(angle / 3 / distance), clamped to ±5.
                        If WindKalb < LRelAbst Then

                            '-------- WindschattenrelevanteSpur des höchsten Faktors notieren, wenn der Faktor (WindKalb)<WindFak (<--LrelAbst) 
                            'Hinzufügen der Gewichtung zu Spurverschiebung 
                            WindKalb = LRelAbst
                            iSpur = ix - n
                            _SpurWsMaxDiff = iSpur - CInt(ZuWindrichtung / 3 / abstVorF(ix))
                            _SpurWsMaxDiff = smFunk.MinWert(5, smFunk.MaxWert(-5, _SpurWsMaxDiff))

                        End If

                        ' Only the weighted strength goes into the sum that becomes _WSneu.
                        LRelAbst *= LGW

                        WSf += LRelAbst

                    End If

                End If

            Next

        End If

        _WSneu = WSf
        ' smsim.WSmax keeps the largest value seen across all calls.
        If _WSneu > smsim.WSmax Then smsim.WSmax = _WSneu

        ' 0 when no entry counted; callers add this to the window's centre lane to find the giver.
        Return iSpur

    End Function

#End Region

End Class
