' Runs the simulation of one race stage as a timed loop. Each tick, Start walks the riders in last
' tick's position order and advances each rider who has started. It measures each rider's running
' gap to the leader and moves the intermediate-time, sprint and mountain indices from the leader's
' section. AbschlussStand then rebuilds the km order, positions, gaps and groups for the next
' tick. Start then displays the state, advances simulated time and sleeps so that ticks follow
' real time. When no rider is still on the road, Etappenende applies the time limit, sprint points
' and team times. The fields smStand, smGrp, smEtappe and smEtAb are shared across methods.
Imports System.Math
Imports FenvaLin.Server.Simulator

''' <summary>
''' Implements ICalc so a controller can Init it and then call Start, which blocks until the stage
''' ends, the controller stops running, or a single step has been taken.
''' </summary>
Public Class SimCalcStand
    Implements ICalc

    ''' <summary>
    ''' The scratch references below are overwritten by whichever loop ran last; a method that reads
    ''' one without assigning it sees the value left by the previous method.
    ''' </summary>
    Dim smSim As SimSimulation
    Dim smGrp As SimGruppe
    Dim smGrpTemp As SimGruppe
    Dim smTT As SimTT
    Dim smTeam As SimSimTeam
    Dim smStand As SimStand
    ''' <summary>
    ''' Holds the rider one place ahead while AbschlussStand writes that rider's gap to the rider
    ''' behind.
    ''' </summary>
    Dim smStandTemp As New SimStand
    Dim smFunk As New SmFunktionen
    Dim smGeschw As SimGeschw
    Dim smEtappe As SimEtappe
    Dim smEtAb As SimEtAb
    Dim smEtAbTemp As SimEtAb
    Dim smEtAbZZ As SimEtAbZZ
    Dim smEtAbZZneu As SimEtAbZZ
    Dim smEtAbSW As SimEtAbSW
    Dim smZZ As SimZwischenZeit
    Dim smZeitN As SimZeitnahme
    Dim smEreignis As SimEreignis
    Private mController As IController
    ''' <summary>
    ''' These are wall-clock times of day used to pace ticks: Alt is the start of the measured span,
    ''' Diff is the time the last tick took, and Rest is the time still to sleep.
    ''' </summary>
    Dim _SimZeitLife As New TimeSpan
    Dim _SimZeitLifeAlt As New TimeSpan
    Dim _SimZeitDiff As New TimeSpan
    Dim _SimZeitRest As New TimeSpan
    Dim _TimeSpan0 As New TimeSpan(0)
    ''' <summary>
    ''' Five milliseconds (days, hours, minutes, seconds, ms) added to every sleep.
    ''' </summary>
    Dim _TimeSpanPuffer As New TimeSpan(0, 0, 0, 0, 5)
    ''' <summary>
    ''' Stage type code copied from smEtappe.Typ each AbschlussStand; "fzt", "apr", "fze" and "fzh"
    ''' change how team places are computed.
    ''' </summary>
    Dim _EtpTyp As String
    ''' <summary>
    ''' Group count of the previous tick; starting at 1 means a first tick with more than one group
    ''' already raises GrpAnzWechsel.
    ''' </summary>
    Dim _anzGrpAlt As Integer = 1

    ''' <summary>
    ''' Caches the event and speed helpers of the simulation; the simulation object is shared, not
    ''' copied here.
    ''' </summary>
    Sub New(ByVal simsim As SimSimulation)
        smSim = simsim
        smEreignis = smSim.smEreignis
        smGeschw = smSim.smGeschw
    End Sub

    ''' <summary>
    ''' Must run before Start, which reads mController on every tick.
    ''' </summary>
    Public Sub Init(ByVal controller As IController) Implements ICalc.Init
        mController = controller

    End Sub

    ''' <summary>
    ''' Main tick loop; indices are read from and written back to smSim, so a paused or stepped run
    ''' resumes where it stopped.
    ''' </summary>
    Public Sub Start() Implements ICalc.Start
        Dim NextZiel As Boolean = True
        Dim schritt As Boolean
        Dim indexkm, RelPos As Integer
        Dim StNrTemp As Integer
        Dim i As Integer
        ' Intermediate-time, sprint and mountain indices start from the values stored by the
        ' previous run and only move forward during the loop.
        Dim zzIdx As Integer = smSim.ZwZtIdx
        Dim swIdx As Integer = smSim.SwIdx
        Dim bwIdx As Integer = smSim.BwIdx
        ' oldStrAbId and StrAbIdLastF make bwIdx rise at most once per change of the leader's
        ' section id. StrAbIdStNr holds the section of the followed start number.
        Dim oldStrAbId As Long
        Dim StrAbIdLastF As Long
        Dim StrAbIdStNr As Long
        Dim StNrErreicht As Boolean
        Dim _VorFGeschw As Single
        Dim _VorKmStand As Single

        ' First baseline for the pacing measurement; later baselines are taken after each sleep.
        _SimZeitLifeAlt = Now.TimeOfDay

        Try
            ' The loop ends only when no rider is still on the road; Etappenende then runs.
            Do While smSim.AnzFhrUnterwegs > 0
                ' The tick runs only while the controller is running and no step has been taken. A
                ' stop or a finished step falls to the Else branch, which reports Completed(False)
                ' and skips Etappenende.
                If mController.Running And Not schritt Then

                    smSim.StandListObjBySpur.Clear()
                    smSim.VorFGeschw = 0
                    ' Reset so that RelPos falls back to the leader's section when the followed
                    ' start number is not met this tick.
                    StNrErreicht = False
                    ' Index 0 of the position list is the leader from the previous AbschlussStand.
                    For i = 0 To smSim.StandListObjByPos.Count - 1
                        If i = 0 Then
                            smSim.RelPosBW = 0
                            smSim.RelPosSW = 0
                            If smSim.ZielErreicht Then
                                ' Once the finish is reached, the reference is set one past the
                                ' stage length. A leader who is still riding overwrites it below.
                                _VorKmStand = smEtappe.IstLg + 1
                            End If
                        End If
                        smStand = CType(smSim.StandObjIdxPos(i), SimStand)
                        StNrTemp = smStand.StartNr
                        smTT = CType(smSim.TTObjKeyStNr(StNrTemp), SimTT)
                        ' Riders whose DnaDns is non-empty are skipped entirely and are neither
                        ' re-added nor eliminated.
                        If smTT.DnaDns = "" Then
                            ' CompareTo returning 1 means the simulated time is past this rider's
                            ' start time.
                            If smSim.SimZeit.CompareTo(smStand.Startzeit) = 1 Then
                                If Not smStand.ZielAnkunft Then
                                    ' Position passed 1-based.
                                    smStand.CalcNext(i + 1)
                                    If i = 0 Then
                                        smStand.RückstandLfd = _TimeSpan0
                                        ' The reference km is set only by the leader, so every
                                        ' follower's gap is measured to the leader and not to the
                                        ' rider directly ahead.
                                        _VorKmStand = smStand.KmStand
                                    Else
                                        ' A follower's gap is converted to time at his group's
                                        ' average speed, or at his own speed if the group is not
                                        ' found.
                                        smGrp = CType(smSim.GrpObjKeyNr(smStand.Gruppe), SimGruppe)
                                        If Not smGrp Is Nothing Then
                                            _VorFGeschw = smGrp.AvgGeschw
                                        Else
                                            _VorFGeschw = smStand.Geschwindigkeit
                                        End If
                                        ' Milliseconds are the km difference times 3600, divided
                                        ' by MaxWert(10, speed). For example, a difference of 100
                                        ' at speed 40 gives 100*3600/40 = 9000 ms.
                                        smStand.RückstandLfd = New TimeSpan(0, 0, 0, 0, CInt((_VorKmStand - smStand.KmStand) * 3600 / smFunk.MaxWert(10.0F, _VorFGeschw)))
                                    End If
                                Else
                                    ' After arriving, a rider halves his speed each tick but still
                                    ' rolls on by the resulting distance.
                                    smStand.Geschwindigkeit = CSng(smStand.Geschwindigkeit / 2.0F)
                                    smStand.FahrStrecke = smGeschw.CalcFahrstrecke(smStand, smStand.Geschwindigkeit)
                                    smStand.KmStand += smStand.FahrStrecke
                                End If
                            ElseIf smSim.SimZeit.CompareTo(smStand.Startzeit) = 0 And smSim.EtpTypZf Then
                                smStand.KmStand = 0 'Einstellen für Resimulation gezeitete Etappe (Starzeit herunterzählen)
                            End If

                            ' Riders without DNA are stored again under their start number. DNA
                            ' riders are removed, so the next AbschlussStand no longer orders
                            ' them.
                            If Not smStand.DNA Then
                                smSim.addStandObjByStNr(StNrTemp, smStand)
                            Else
                                Eliminieren(StNrTemp)
                            End If

                            ' Only the leader's section moves the indices shown in the display.
                            If i = 0 Then
                                If smStand.smStrAb Is Nothing Then
                                    indexkm = 0
                                Else
                                    ' The indices move only when the leader's section km equals
                                    ' that of the stage section at the same index, which is
                                    ' exactly at a section boundary.
                                    indexkm = smStand.smStrAb.IndexSlEtAb
                                    smEtAb = CType(smSim.EtAbObjIdxKm(indexkm), SimEtAb)
                                    If smStand.smStrAb.KmStand = smEtAb.KmStand Then
                                        If smSim.EtpTypZf Then
                                            ' A string comparison with a single space, true for
                                            ' any text other than empty or a lone blank, used here
                                            ' as "this point is set".
                                            If smEtAb.ZwZeit > " " Then
                                                zzIdx = CInt(smEtAb.ZwZeit)
                                            End If
                                        Else
                                            ' Outside time-trial types, zzIdx is raised to at
                                            ' least the section index plus one and is never
                                            ' lowered.
                                            If smEtAb.SprintWertung > " " Then
                                                swIdx = smEtAb.SprWertungNr
                                                If indexkm + 1 > zzIdx Then
                                                    zzIdx = indexkm + 1 'Durchgeführte Sprintwertungen benötigen mindestens eine Zwischenzeit (Zuschauer)
                                                End If
                                            Else
                                                If indexkm + 1 > zzIdx Then
                                                    zzIdx = indexkm + 1
                                                End If
                                            End If
                                        End If
                                        ' StrAbIdLastF still holds the leader's section id from
                                        ' the previous tick here, because it is updated only after
                                        ' this block.
                                        If smEtAb.BergWertung > " " Then
                                            If Not StrAbIdLastF = oldStrAbId Then
                                                oldStrAbId = StrAbIdLastF
                                                bwIdx += 1
                                            End If
                                        End If
                                    End If
                                End If
                                ' A leader at the finish forces zzIdx to the number of timing
                                ' lists, so Etappenende reads the last one as zzIdx - 1.
                                If smStand.ZielAnkunft Then
                                    zzIdx = smSim.EtAbZZListObjByKm.Count
                                End If
                                StrAbIdLastF = smStand.StrAbId
                            End If
                            ' smSim.StartNr is the start number whose section, when found, drives
                            ' RelPos instead of the leader's.
                            If StNrTemp = smSim.StartNr Then
                                StrAbIdStNr = smStand.StrAbId
                                StNrErreicht = True
                            End If
                        End If
                    Next

                    ' The flag is set by the error handlers in this class; the message appears
                    ' once on the next tick and the flag is cleared.
                    If smSim.FehlerMsgBoxKorr Then
                        MessageBox.Show("Fehler in asynchroner Bearbeitung" & vbNewLine &
                                        "Einzelfall ist repariert" & vbNewLine & vbNewLine &
                                        "erst 'Pause' schalten, nach Bestätigung der Fehlermeldung zunächst mit 'Schritt' weiter" & vbNewLine & vbNewLine &
                                        "bei ständigem Auftreten - Etappe erneut starten",
                                        "laufende Prüfung Simulation", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        smSim.FehlerMsgBoxKorr = False
                    End If

                    ' At the end of a neutralisation, every rider in the start-number list is
                    ' given the stage start time.
                    If smSim.NeutralisationEnde Then
                        For i = 0 To smSim.StandListObjByStNr.Count - 1
                            smStand = CType(smSim.StandObjIdxStNr(i), SimStand)
                            smStand.Startzeit = smEtappe.Startzeit
                        Next
                        smSim.NeutralisationEnde = False
                    End If

                    If StNrErreicht = False Then
                        ' RelPos is the index of the section id in the km-ordered section list;
                        ' IndexOfKey gives -1 if the id is absent.
                        RelPos = smSim.StrAbListKmById.IndexOfKey(StrAbIdLastF)
                    Else
                        RelPos = smSim.StrAbListKmById.IndexOfKey(StrAbIdStNr)
                    End If

                    ' Must follow the rider loop, because it orders riders by the KmStand values
                    ' just advanced.
                    AbschlussStand()

                    smSim.ZwZtIdx = zzIdx
                    smSim.SwIdx = swIdx
                    smSim.BwIdx = bwIdx
                    ' The last value passed is the wall time the previous tick took, not the
                    ' current one.
                    mController.Display(indexkm, RelPos, zzIdx, swIdx, bwIdx, CInt(_SimZeitDiff.TotalMilliseconds))
                    ' Pacing example: if TaktSimGeschw is 200 ms and the tick took 150 ms, the
                    ' rest is 50 + 5 = 55 ms of sleep. If the tick took 210 ms, the rest is -5 ms,
                    ' so there is no sleep and the tick counts as slow.
                    smSim.SimZeit = smSim.SimZeit.Add(smSim.TaktTS)
                    _SimZeitLife = Now.TimeOfDay
                    _SimZeitDiff = _SimZeitLife.Subtract(_SimZeitLifeAlt)
                    _SimZeitRest = smSim.TaktSimGeschw.Subtract(_SimZeitDiff)
                    _SimZeitRest = _SimZeitRest.Add(_TimeSpanPuffer)
                    If TimeSpan.Compare(_SimZeitRest, _TimeSpan0) = 1 Then
                        System.Threading.Thread.Sleep(_SimZeitRest)
                        smSim.SimGsSlowCnt = 0
                    Else
                        ' Only consecutive slow ticks count, since any sleep resets the counter.
                        ' The 31st in a row sets SimGsSlow and restarts the count.
                        smSim.SimGsSlowCnt += 1
                        If smSim.SimGsSlowCnt > 30 Then
                            smSim.SimGsSlow = True
                            smSim.SimGsSlowCnt = 0
                        End If
                    End If
                    ' The baseline is taken after the sleep, so the next _SimZeitDiff excludes
                    ' sleeping time.
                    _SimZeitLifeAlt = Now.TimeOfDay
                    ' In step mode exactly one tick runs; the next pass of the loop reports
                    ' Completed(False) and returns.
                    If mController.Schritt = True Then
                        schritt = True
                    End If
                Else
                    mController.Completed(False)
                    Exit Sub
                End If
            Loop

            ' Reached only when every rider has left the road, with the final intermediate and
            ' sprint indices.
            Etappenende(zzIdx, swIdx)

            mController.Completed(True)
        Catch ex As Exception
            mController.Failed(ex)
            ' The flag makes the next Start tick show the repair message.
            smSim.FehlerMsgBoxKorr = True
            smSim.SmFehler(ex.ToString, True)
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the standing lists for the next tick: km order, positions, gaps, groups, distances
    ''' of each group to coming points, and periodic escape and group-position bookkeeping.
    ''' </summary>
    Sub AbschlussStand()
        Dim i, inr, indexkm As Integer
        Dim grpGeschw As Single
        Dim KmStand, KmStandVor As Single
        ' A gap larger than 1.5 times this value starts a new group. For example, MaxWert(10, 42)
        ' = 42 gives a threshold of 63.
        Dim grpGeschwVor As Single = smFunk.MaxWert(10.0F, smSim.AvgGeschw)
        Dim _smGrp As SimGruppe
        Dim akt, lag, _Pos, lagFlt As Integer
        ' Maps each old group number (1-based) to its AnzTmpFhr, so the new group with the same
        ' number inherits the value.
        Dim sOrg As New SortedList()
        Dim BergwertungFirst As Boolean

        Try
            ' Counter driving the work done every 5th and every 10th tick.
            smSim.SimCalcCnt += 1
            smSim.ZielSprint = False

            smSim.StandListObjByKm.Clear()
            For i = 0 To smSim.StandListObjByStNr.Count - 1
                smStand = CType(smSim.StandObjIdxStNr(i), SimStand)
                ' A missing entry ends the method at once, before any group is rebuilt.
                If smStand Is Nothing Then
                    Exit Sub
                End If
                smSim.addStandObjByKm(smStand.KmStand, smStand)
            Next
            sOrg.Clear()
            ' Old groups are closed through Abschließen before the list is emptied; the groups are
            ' rebuilt from scratch below.
            For i = 0 To smSim.GrpListObjByNr.Count - 1
                smGrp = CType(smSim.GrpObjIdxNr(i), SimGruppe)
                sOrg.Add(i + 1, smGrp.AnzTmpFhr)
                smGrp.Abschließen()
            Next
            smSim.GrpListObjByNr.Clear()

            inr = 0
            smEtappe = smSim.smEtappe
            _EtpTyp = smEtappe.Typ

            smSim.StandListObjByPos.Clear()
            indexkm = smSim.StandListObjByKm.Count - 1
            _Pos = indexkm
            ' The loop walks from highest km down, so the leader gets Position 1 (Count - i with i
            ' at the top index).
            For i = _Pos To 0 Step -1
                smStand = CType(smSim.StandObjIdxKm(i), SimStand)
                smStand.Position = smSim.StandListObjByKm.Count - i
                If Not smSim.Neutralisation Then
                    If Not smSim.EtpTypZf Then
                        ' Every 10th tick an escape score moves by Takt for each of two tests: the
                        ' gap ahead shrank and the lead behind grew. Both read the values of the
                        ' last two ticks, because Abstand has not yet been recomputed here.
                        If smSim.SimCalcCnt Mod 10 = 0 Then
                            If smStand.Abstand < smStand.AbstandAlt Then
                                smStand.FluchtErfolg += 1.0! * smSim.Takt
                            Else
                                smStand.FluchtErfolg -= 1.0! * smSim.Takt
                            End If
                            If smStand.AbstandHinten > smStand.AbstandHAlt Then
                                smStand.FluchtErfolg += 1.0! * smSim.Takt
                            Else
                                smStand.FluchtErfolg -= 1.0! * smSim.Takt
                            End If
                            smTT = CType(smSim.TTObjKeyStNr(smStand.StartNr), SimTT)
                            ' Below -50, with less than 95% of the stage ridden, the escape is
                            ' abandoned and AufgTmp cleared. Above 50, AufgTmp is set. In both
                            ' cases the score restarts at 0.
                            If smStand.FluchtErfolg < -50.0! And smStand.gefEtpAnteil < 0.95 Then
                                smStand.FluchtAbbruch = True
                                smStand.FluchtErfolg = 0
                                smTT.AufgTmp = False
                            ElseIf smStand.FluchtErfolg > 50.0! Then
                                smStand.FluchtAbbruch = False
                                smStand.FluchtErfolg = 0
                                smTT.AufgTmp = True
                            End If
                        End If
                    End If
                End If
                ' The old gaps are saved before the new ones are computed, so AbstandÄnd further
                ' down gets a per-tick change.
                smStand.AbstandAlt = smStand.Abstand
                smStand.AbstandHAlt = smStand.AbstandHinten
                smSim.addStandObjPos(smSim.StandListObjByKm.Count - i, smStand)
                If i = indexkm Then
                    smStand.Abstand = 0.0F
                Else
                    ' KmStandVor is the km of the rider handled in the previous iteration, the one
                    ' directly ahead; the gap is passed through MaxWert with 0.
                    smStand.Abstand = smFunk.MaxWert(0.0F, KmStandVor - smStand.KmStand)
                End If
                ' Each rider's gap also becomes the AbstandHinten of the rider ahead. The last
                ' rider gets 99999 because no one is behind him.
                If i < indexkm Then
                    smStandTemp = CType(smSim.StandObjIdxKm(i + 1), SimStand)
                    smStandTemp.AbstandHinten = smStand.Abstand
                End If
                If i = 0 Then
                    smStand.AbstandHinten = 99999.0!
                End If

                ' smGrp is the most recent group here, so a rider at or past the stage length pins
                ' that group's km to the stage length.
                If smStand.KmStand >= smEtappe.IstLg Then
                    smGrp.KmStand = smEtappe.IstLg
                Else
                    ' The ZielSprint flag is raised when the rider is within 8500 plus
                    ' NormVerteil(1.0F)*20 of the stage length.
                    If smStand.KmStand + 8500.0F + smFunk.NormVerteil(1.0F) * 20.0F > smEtappe.IstLg Then
                        smSim.ZielSprint = True
                    End If
                End If

                ' VB's And binds tighter than Or, so the leader always opens group 1. A gap above
                ' the threshold opens a new group only outside neutralisation.
                If i = indexkm Or smStand.Abstand > grpGeschwVor * 1.5 And Not smSim.Neutralisation Then
                    If i = indexkm Then
                        grpGeschw = smFunk.MaxWert(1.0F, smStand.Geschwindigkeit)
                    Else
                        grpGeschw = smGrp.AvgGeschw

                        ' Keeps the group just completed, whose RueckstandErster is added to the
                        ' time of the group after it.
                        _smGrp = CType(smSim.GrpObjKeyNr(inr), SimGruppe)
                    End If

                    inr += 1
                    ' Group numbers are 1-based and consecutive; SumFhrVorGrpn is the number of
                    ' riders ahead of the group's first rider.
                    smGrp = New SimGruppe(smSim, inr)
                    smGrp.GrpEtAbId = smStand.EtAbId
                    smGrp.SumFhrVorGrpn = smStand.Position - 1
                    smGrp.KmStand = smStand.KmStand
                    'Bergwertung definieren
                    Dim abstKm As Single
                    ' The scan starts at the group's own section. Once a section ahead is found,
                    ' BergwertungFirst stays set for the rest of the method, so later groups scan
                    ' every section and the abstKm > 0 test keeps only those ahead.
                    For akt = 0 To smSim.EtAbListObjBykm.Count - 1
                        smEtAbTemp = CType(smSim.EtAbObjIdxKm(akt), SimEtAb)
                        If smEtAbTemp.EtAbId = smGrp.GrpEtAbId Or BergwertungFirst Then
                            abstKm = smEtAbTemp.KmStand - smGrp.KmStand
                            If Not smSim.Neutralisation Then
                                If abstKm > 0 Then
                                    BergwertungFirst = True
                                    ' Each distance is set only at its first hit, which is the
                                    ' nearest point of that kind ahead. AbstandZiel is overwritten
                                    ' each time, ending as the farthest section ahead.
                                    If smGrp.AbstandBrg = 0 And smEtAbTemp.BergWertung > " " Then
                                        ' The mountain category is taken as the third character of
                                        ' the BergWertung text.
                                        smGrp.KatBrgNext = smEtAbTemp.BergWertung.Substring(2, 1)
                                        smGrp.AbstandBrg = abstKm
                                    End If
                                    If smGrp.AbstandSpr = 0 And smEtAbTemp.SprintWertung > " " Then
                                        smGrp.AbstandSpr = abstKm
                                    End If
                                    If smGrp.AbstandPrm = 0 And smEtAbTemp.PraemienWertung > " " Then
                                        smGrp.AbstandPrm = abstKm
                                    End If
                                    If smGrp.AbstandVV = 0 And smEtAbTemp.Verpflegung > " " Then
                                        smGrp.AbstandVV = abstKm
                                    End If
                                    smGrp.AbstandZiel = abstKm
                                End If
                            End If
                        End If
                    Next
                    ' A group number that did not exist last tick finds no key, so the Nothing
                    ' converts to 0.
                    smGrp.AnzTmpFhr = CInt(sOrg.Item(inr))

                    If smStand.ZielAnkunft Then
                        smGrp.RueckstandErster = _TimeSpan0
                    Else
                        If inr = 1 Then
                            smGrp.RueckstandErster = _TimeSpan0
                        Else
                            If inr = 2 Then
                                ' KmStand holds the km of the last rider handled in group 1. With
                                ' a difference of 200 and MaxWert(10, speeds) = 40, this is
                                ' 200/40*3.6 = 18 seconds.
                                smGrp.RueckstandErster = New TimeSpan(0, 0, CInt((KmStand - smStand.KmStand) / (smFunk.MaxWert(10.0F, smStand.Geschwindigkeit, grpGeschw)) * 3.6))
                            Else
                                smGrp.RueckstandErster = New TimeSpan(0, 0, CInt((KmStand - smStand.KmStand) / (smFunk.MaxWert(10.0F, smStand.Geschwindigkeit, grpGeschw)) * 3.6))
                                ' From group 3 on, the time of the group ahead is added to this
                                ' group's own computed time.
                                smGrp.RueckstandErster = smGrp.RueckstandErster.Add(_smGrp.RueckstandErster)
                            End If
                        End If
                        If Not smSim.Neutralisation Then
                            If Not smSim.EtpTypZf Then
                                ' Every 5th tick, per-group position counters are kept in three
                                ' lists keyed by the Position of each group's first rider; a
                                ' missing entry is appended.
                                If smSim.SimCalcCnt Mod 5 = 0 Then
                                    If smSim.GrpListPosCnt.Count < inr Then
                                        smSim.addGrpPosCnt(smStand.Position)
                                        smSim.addGrpPosAbst(smStand.Position, smStand.Abstand)
                                        smSim.addGrpPosAbstH(smStand.Position, 0.0F)
                                    Else
                                        lagFlt = inr - 1
                                        lag = CInt(smSim.GrpPosCntKeyByIdx(lagFlt))
                                        ' Entries keyed by a position ahead of this group's first
                                        ' rider are removed. Removing at index 1 also moves the
                                        ' first counter by minus the value at index 0.
                                        Do While lag < smStand.Position
                                            smSim.delGrpPosCntByIdx(lagFlt)
                                            smSim.delGrpPosAbstByIdx(lagFlt)
                                            smSim.delGrpPosAbstHByIdx(lagFlt)
                                            If lagFlt = 1 Then
                                                smSim.cntGrpPosCnt(1, -smSim.GrpPosCntByIdx(0))
                                            End If
                                            If smSim.GrpListPosCnt.Count > lagFlt Then
                                                lag = CInt(smSim.GrpPosCntKeyByIdx(lagFlt))
                                            Else
                                                Exit Do
                                            End If
                                        Loop
                                        If smSim.GrpListPosCnt.Count >= inr Then
                                            If smSim.GrpPosCntKeyByIdx(inr - 1) = smStand.Position Then
                                                ' When the group head is unchanged, a shrinking gap
                                                ' adds 1 to this group's counter and takes 1 from
                                                ' the group ahead; a growing gap does the reverse.
                                                ' The new gap is then stored.
                                                If smStand.Abstand < smSim.GrpPosAbstByKey(smStand.Position) Then
                                                    smSim.cntGrpPosCnt(inr, 1)
                                                    If inr > 1 Then
                                                        smSim.cntGrpPosCnt(inr - 1, -1)
                                                    End If
                                                ElseIf smStand.Abstand > smSim.GrpPosAbstByKey(smStand.Position) Then
                                                    smSim.cntGrpPosCnt(inr, -1)
                                                    If inr > 1 Then
                                                        smSim.cntGrpPosCnt(inr - 1, 1)
                                                    End If
                                                End If
                                                smSim.chgGrpPosAbst(smStand.Position, smStand.Abstand)
                                                If inr > 1 Then
                                                    smSim.chgGrpPosAbstH(inr - 2, smStand.Abstand)
                                                End If
                                            Else
                                                smSim.addGrpPosCnt(smStand.Position)
                                                smSim.addGrpPosAbst(smStand.Position, smStand.Abstand)
                                                smSim.addGrpPosAbstH(smStand.Position, 0.0F)
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If

                    ' The group is registered under inr, and riders are then added to it through
                    ' addTT.
                    smSim.addGrpObj(inr, smGrp)
                    smGrp.AnzFhr = 0
                    smGrp.AusrVersuch = False

                End If
                ' Change of gap per Takt; for example, a gap of 30 now, 20 before and a Takt of 2
                ' gives 5.
                smStand.AbstandÄnd = CSng((smStand.Abstand - smStand.AbstandAlt) / smSim.Takt)
                ' Each rider overwrites this value, so it ends as the running gap of the group's
                ' rearmost rider.
                smGrp.RueckstandLetzter = smStand.RückstandLfd
                If inr <= 1 Then
                    KmStand = smStand.KmStand
                End If
                ' If addTT fails, the position list is replaced by the copy saved at the end of
                ' the previous call and the rest of the riders are skipped.
                If Not smGrp.addTT(smSim, smStand) Then
                    smSim.StandListObjByPos = smSim.StandListObjByPosD
                    Exit For
                Else
                    ' Group 999 is never renumbered. A rider whose old group number is below the
                    ' new one has FluchtAbbruch cleared.
                    If smStand.Gruppe <> 999 Then
                        If smStand.Gruppe < inr Then
                            'GruppenWechsel
                            smStand.FluchtAbbruch = False
                        End If
                        smStand.Gruppe = inr
                    End If
                    ' Team places are computed for "fzt", and for any other type except "apr",
                    ' "fze" and "fzh" while the finish is not reached.
                    If _EtpTyp = "fzt" Or Not (_EtpTyp = "apr" Or _EtpTyp = "fze" Or _EtpTyp = "fzh" Or smSim.ZielErreicht) Then
                        smStand.TeamPlatz = calcTeamPlatz(smStand.Gruppe, smStand.TeamId)

                        If _EtpTyp = "fzt" Then
                            If Not smStand.ZielAnkunft Then
                                ' Relies on smStand still being this rider, since CalcTmDsPosition
                                ' reads the field directly.
                                CalcTmDsPosition(smStand.TeamId, smStand.TeamPlatz, smEtappe, smStand.KmStand)
                            End If
                        End If

                    End If
                End If
                ' Every 10th tick BesenNähe is cleared unless the rider is in the last of several
                ' groups.
                If smSim.SimCalcCnt Mod 10 = 0 Then
                    If smStand.BesenNähe Then
                        If smSim.GrpListObjByNr.Count = 1 Or smStand.Gruppe < smSim.GrpListObjByNr.Count Then 'Besen fährt als letztes
                            smStand.BesenNähe = False
                        End If
                    End If
                End If
                KmStandVor = smStand.KmStand
            Next
            ' Every 10th tick, group-position entries beyond the current group count are trimmed
            ' from the end.
            If smSim.SimCalcCnt Mod 10 = 0 Then
                Do While smSim.GrpListPosCnt.Count > inr
                    lagFlt = smSim.GrpListPosCnt.Count - 1
                    smSim.delGrpPosCntByIdx(lagFlt)
                    smSim.delGrpPosAbstByIdx(lagFlt)
                    smSim.delGrpPosAbstHByIdx(lagFlt)
                Loop
            End If
            ' Copy used as the fallback order when addTT fails on a later tick.
            smSim.StandListObjByPosD = CType(smSim.StandListObjByPos.Clone, SortedList)
            If Not _anzGrpAlt = inr Then
                smSim.GrpAnzWechsel = True
                _anzGrpAlt = inr
            End If

            ' A pending order message is passed to SmAuftrag once with its team selected, then
            ' cleared.
            If smSim.AuftragMsgBox Then
                smSim.SelTmCpR = smSim.AuftragMsgTmId
                smSim.SmAuftrag(smSim.AuftragMsgText)
                smSim.AuftragMsgBox = False
                smSim.AuftragMsgTmId = 0
            End If

        Catch ex As Exception
            ' Errors are reported only when smGrp is set; otherwise they are swallowed.
            If Not smGrp Is Nothing Then smSim.SmFehler(ex.ToString, True)
        End Try

    End Sub

    ''' <summary>
    ''' Sums the team's rider counts over groups 1 to Grp inclusive, so the rider's own group
    ''' counts. With 1 rider in group 1 and 2 in group 2, a rider of group 2 gets 3. Group numbers
    ''' not found are skipped; on error the partial sum is returned.
    ''' </summary>
    Function calcTeamPlatz(Grp As Integer, TeamId As Long) As Integer
        Dim i As Integer
        Dim Platz As Integer

        Try

            For i = 1 To Grp
                smGrpTemp = CType(smSim.GrpObjKeyNr(i), SimGruppe)
                If Not smGrpTemp Is Nothing Then
                    Platz += smGrpTemp.TeamAnzKeyId(TeamId)
                End If
            Next

        Catch ex As Exception
            smSim.FehlerMsgBoxKorr = True
            smSim.SmFehler(ex.ToString, False)
        End Try

        Return Platz
    End Function

    ''' <summary>
    ''' Records a team rider's km for the team, reading gap and share of stage from the field
    ''' smStand, not from a parameter.
    ''' </summary>
    Sub CalcTmDsPosition(TeamId As Long, TeamPlatz As Integer, smEtp As SimEtappe, KmStand As Single)
        Dim Grenzwert As Integer = 1
        Try
            smTeam = CType(smSim.TeamObjKeyId(TeamId), SimSimTeam)
            smTT = CType(smSim.TTObjKeyStNr(smStand.StartNr), SimTT)
            ' A team's first-placed rider is always recorded, through addFirstFhrPos.
            If TeamPlatz = 1 Then
                smTeam.addFirstFhrPos(KmStand)
            Else
                ' The multiplier is 5 for win or time tasks, 3 for place or temporary tasks, and 1
                ' otherwise.
                If smTT.AufgSieg Or smTT.AufgZt Then
                    Grenzwert = 5
                ElseIf smTT.AufgPl Or smTT.AufgTmp Then
                    Grenzwert = 3
                End If
                ' Riders placed 6th or lower in the team are not recorded when
                ' gap*sqrt(gefEtpAnteil)*multiplier passes a threshold that falls as the place
                ' rises. For example, at place 9 with gap 30, share 0.25 and multiplier 5 the
                ' score is 75, so the rider is recorded; a gap of 50 gives 125 > 100, so he is
                ' not.
                If TeamPlatz > 8 And (smStand.Abstand * Sqrt(smStand.gefEtpAnteil) * Grenzwert) > 100 Then
                ElseIf TeamPlatz > 7 And (smStand.Abstand * Sqrt(smStand.gefEtpAnteil) * Grenzwert) > 120 Then
                ElseIf TeamPlatz > 6 And (smStand.Abstand * Sqrt(smStand.gefEtpAnteil) * Grenzwert) > 200 Then
                ElseIf TeamPlatz > 5 And (smStand.Abstand * Sqrt(smStand.gefEtpAnteil) * Grenzwert) > 300 Then
                Else
                    smTeam.addFhrPos(KmStand)
                End If
            End If
        Catch ex As Exception
            smSim.FehlerMsgBoxKorr = True
            smSim.SmFehler(ex.ToString, False)
        End Try
    End Sub

    ''' <summary>
    ''' Stage end: the last timing list (zzIdx - 1) gives the finishers in time order. From it the
    ''' code derives team times ("fzt"), or the time-limit check, sprint points and the team
    ''' classification.
    ''' </summary>
    Sub Etappenende(zzIdx As Integer, swIdx As Integer)
        Dim i, k As Integer
        Dim lag As Double
        Dim Zeit As TimeSpan
        Dim StnrTemp As Integer
        Dim anzFhrFertig As Integer
        Dim lpa As New SortedList

        smEtAbZZ = CType(smSim.EtAbZZObjIdxKm(zzIdx - 1), SimEtAbZZ)
        smSim.GesStListObjByZt.Clear()
        smSim.GesStTmListObjByZt.Clear()
        Try
            ' smEtAb is the section last set by Start from the leader, so the stage takes that
            ' section's wind.
            smEtappe.Wind = smEtAb.Wind
            If smSim.EtpTyp = "fzt" Then
                For k = 0 To smEtAbZZ.EtAbZZListeZt.Count - 1
                    smZZ = CType(smEtAbZZ.EtAbZZIdxZt(k), SimZwischenZeit)
                    For i = 0 To smSim.TeamListObjByAbk.Count - 1
                        smTeam = CType(smSim.TeamObjIdxAbk(i), SimSimTeam)
                        ' The start number is the first three characters of StartNrName.
                        StnrTemp = CInt((smZZ.StartNrName).Substring(0, 3))
                        smTT = CType(smSim.TTObjKeyStNr(StnrTemp), SimTT)
                        If smTT.TeamId = smTeam.TeamId Then
                            ' Only the team of the finisher passes the test, so each finisher adds
                            ' one rounded time to his team. The overall value adds the team's
                            ' previous total in seconds.
                            lag = smFunk.ZeitRunden(smZZ.GefZeit, 1000).TotalSeconds
                            smSim.addStandTm(lag, smTeam)
                            smSim.addGesStTm(smTeam.GesZtVtgSek + lag, smTeam)
                        End If
                    Next
                Next
            Else
                If Not smSim.EtpTypZf Then
                    smZeitN = smSim.smZeitN
                    ' Every finisher is checked against the limit prepared at the finish km; those
                    ' for whom ZeitLimitCalc returns True are collected by start number.
                    smZeitN.ZeitLimitPrep(CInt(smEtAbZZ.KmStand), smEtAbZZ)
                    For k = 0 To smEtAbZZ.EtAbZZListeZt.Count - 1
                        smZZ = CType(smEtAbZZ.EtAbZZIdxZt(k), SimZwischenZeit)
                        smStand = CType(smSim.StandListObjByStNr(CInt(smZZ.StartNrName.Substring(0, 3))), SimStand)
                        lag = smZZ.GefZeit.TotalSeconds
                        If smZeitN.ZeitLimitCalc(smStand, lag) Then
                            lpa.Add(smStand.StartNr, smStand)
                        End If
                    Next
                    'nach Ausschluss bei Überschreiten der Zeitlimite den TN -Pkt berechnen
                    If lpa.Count < smSim.StandListObjByPos.Count * 0.2 Then
                        Dim result = DialogResult.Yes
                        If lpa.Count > smSim.StandListObjByPos.Count * 0.1 Then
                            result = MessageBox.Show("mehr als 10% der Fahrer zu spät eingetroffen," & vbNewLine &
                            "Fahrer aus dem Rennen nehmen?", "Etappenabschluss",
                                                  MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                        End If
                        If result = DialogResult.Yes Then
                            For k = 0 To lpa.Count - 1
                                smStand = CType(lpa.GetByIndex(k), SimStand)
                                smEreignis.Ausscheiden(smStand, True)
                            Next
                        End If
                    Else
                        MessageBox.Show("Trotz Zeitüberschreitung keine Disqualifikation," & vbNewLine &
                        "da mehr als 20% der Fahrer zu spät eingetroffen sind.", "Etappenabschluss",
                                                  MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End If
                If Not smSim.EtpTyp = "fzt" Then
                    Dim cntSW As Boolean
                    smEtAbZZ = CType(smSim.EtAbZZObjIdxKm(zzIdx - 1), SimEtAbZZ)
                    ' Sprint point counting gets True only for "fze" and "fzh".
                    If smSim.EtpTyp = "fze" Or smSim.EtpTyp = "fzh" Then cntSW = True
                    For k = 0 To smEtAbZZ.EtAbZZListeZt().Count - 1
                        ' The points section is looked up with EtAbAltkm of whatever rider smStand
                        ' holds at this point; finishers up to its number of point places get rank
                        ' k + 1.
                        smEtAbSW = CType(smSim.EtAbSWObjKeyKm(smStand.EtAbAltkm), SimEtAbSW)
                        If Not smEtAbSW Is Nothing Then
                            If k < smEtAbSW.ArrPunkte.Count Then
                                smZZ = CType(smEtAbZZ.EtAbZZIdxZt(k), SimZwischenZeit)
                                smTT = CType(smSim.TTObjKeyStNr(CInt(smZZ.StartNrName.Substring(0, 3))), SimTT)
                                smEtAbSW.AddTTPkt(k + 1, smTT, cntSW)
                            End If
                        End If
                    Next
                End If
                ' A team's time is the sum of the rounded times of its first three finishers;
                ' teams with fewer than three finishers are not added.
                For k = 0 To smSim.TeamListObjByAbk.Count - 1
                    smTeam = CType(smSim.TeamObjIdxAbk(k), SimSimTeam)
                    Zeit = _TimeSpan0
                    anzFhrFertig = 0
                    For i = 0 To smEtAbZZ.EtAbZZListeZt.Count - 1
                        smZZ = CType(smEtAbZZ.EtAbZZIdxZt(i), SimZwischenZeit)
                        StnrTemp = CInt((smZZ.StartNrName).Substring(0, 3))
                        smTT = CType(smSim.TTObjKeyStNr(StnrTemp), SimTT)
                        If smTT.TeamId = smTeam.TeamId Then
                            anzFhrFertig += 1
                            If anzFhrFertig <= 3 Then
                                Zeit = Zeit.Add(smFunk.ZeitRunden(smZZ.GefZeit, 1000))
                            End If
                            If anzFhrFertig = 3 Then
                                ' The third rider's start number is added as ticks, a
                                ' sub-millisecond amount, so equal sums still give different
                                ' values.
                                Zeit = Zeit.Add(New TimeSpan(StnrTemp))
                                smSim.addStandTm(Zeit.TotalSeconds, smTeam)
                            End If
                        End If
                    Next
                Next
            End If
        Catch ex As Exception
            smSim.SmFehler(ex.ToString, True)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the rider from the start-number list that AbschlussStand rebuilds its km and
    ''' position orders from.
    ''' </summary>
    Sub Eliminieren(StNr As Integer)
        smSim.delStandObjByStNr(StNr)

    End Sub

End Class
