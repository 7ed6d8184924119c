' Computes speed limits, group penalties and travel distance for individual riders in one
' simulation step. MaxGeschwKurve walks the road sections (StrAbListObjByKm, ordered by km)
' forward from the rider's position and calls CalcGeschwKurve for each bend to get a speed limit.
' AbschlagDehnung rates how stretched the group is behind a rider, and CheckFremdFhr searches the
' riders ahead for watched start numbers. CalcFahrstrecke turns old and new speed into the
' distance covered in one Takt. The methods share the simulation object, its call counters and the
' fields _sumFhrVorGrpn and _posInGrp, which must hold current values before AbschlagDehnung is
' called.
Imports FenvaLin.Data
Imports FenvaLin.Data.SimDaten
Imports System.Math

Partial Public Class SimGeschw
    Private smSpieler As SimSpieler
    Private smSim As SimSimulation
    Private smEtp As SimEtappe
    Private smEtAbSW As SimEtAbSW
    Private smEtAbBW As SimEtAbBW
    Private smStrAb As SimStrAb

    Private smStandVorF As SimStand
    Private smStandNachF As SimStand
    Private smStandWT As SimStand
    Private smStandWSG As SimStand
    Private smStandTM As SimStand
    Private smStandTemp As SimStand

    Private smTT As SimTT
    Private smTTWS As SimTT
    Private smTTtemp As SimTT
    Private smTTNachF As SimTT

    Private smGrp As SimGruppe
    Private smGrpTemp As SimGruppe

    Private smTeam As SimSimTeam
    Private smTeamTemp As SimSimTeam
    Private smSpur As SimSpurwahl
    Private smFunk As SmFunktionen

    Private _maxKreisel As Integer = 9
    Private _abst10min As TimeSpan = New TimeSpan(0, 10, 0)
    Private _abst5min As TimeSpan = New TimeSpan(0, 5, 0)
    Private _abst20sec As TimeSpan = New TimeSpan(0, 0, 20)
    Private _abst10sec As TimeSpan = New TimeSpan(0, 0, 10)
    Private _abst5sec As TimeSpan = New TimeSpan(0, 0, 5)
    Private _abst1sec As TimeSpan = New TimeSpan(0, 0, 1)
    Private _abstWertung As Single
    Private _turboStufe As Single
    Private _supressGsVar As Boolean
    Private _supressGrupp As Boolean

    Private _grpAusrVers As Boolean
    Private _Ausweichen As Boolean
    Private _grpKmStand As Single
    Private _grpAvgGeschw As Single
    Private _grpAvgGeschwDyn As Single
    Private _grpRückErster As TimeSpan = New TimeSpan(0)
    Private _grpRückLetzter As TimeSpan = New TimeSpan(0)
    Private _grpkeineFührAlleVoraus As Boolean
    Private _posInGrp As Integer
    Private _anzGrpFhr As Integer = 1
    Private _anzTmpFhr As Integer
    Private _sumFhrVorGrpn As Integer
    Private _anzTmFhrVorGrp As Integer

    Private _restLgEtpFhr As Single
    Private _geschwNachF As Single
    Private _NachFbelastQ As Single
    Private _VorFbelastQ As Single

    Private _VorFSpur As Integer

    Private _VorFAusr As Boolean
    Private _WSauss As Boolean
    Private _BergSprint As Boolean

    Public simZeitSumme As Double

    ''' <summary>
    ''' Helpers are taken from the simulation here, so smSim.smSpur and smSim.smFunk must already be
    ''' set when the object is built.
    ''' </summary>
    Public Sub New(ByVal simSim As SimSimulation)
        smSim = simSim
        smSpur = smSim.smSpur
        smFunk = smSim.smFunk
    End Sub
    ''' <summary>
    ''' Scans ahead by a distance equal to the current speed value. It returns the lowest accepted
    ''' bend limit, capped at 81, and stores the distance to that bend in smStand.AbstNextKurve.
    ''' </summary>
    Public Function MaxGeschwKurve(ByVal smSim As SimSimulation, ByVal smEtAb As SimEtAb, ByVal smStand As SimStand) As Single
        Dim startKara As TimeSpan = New TimeSpan
        Dim endeKara As TimeSpan = New TimeSpan
        Dim zeitKara As TimeSpan = New TimeSpan

        startKara = Now.TimeOfDay
        smSim.cntMaxGsKurve += 1
        Dim IdKurve As Integer
        Dim Kurve As Integer
        Dim abstKurve As Single = smFunk.MaxWert(0, smStand.AbstNextKurve)

        'maximale Geschwindigkeit im Vorfersichtsabschnitt
        Dim maxGeschw As Single = 81

        Dim maxGeschwK1 As Single = 81
        Dim mglGeschw As Single = smStand.Geschwindigkeit
        Dim rds As Integer
        Dim Kurvenwinkel As Double
        Dim WinkelDiff As Double
        Dim StrAbAkt As Boolean
        ' A known next bend lying farther away than the look-ahead skips the loop, so 81 is
        ' returned. Otherwise the scan starts at distance 0 from the current position.
        If abstKurve > mglGeschw Then
            StrAbAkt = True
        Else
            abstKurve = 0
        End If
        Dim st As Single
        Dim gefahren As Single

        Try
            ' The reference direction comes from the section before the current one, so a bend
            ' that starts in the current section is measured against the road leading into it. At
            ' index 0 the section's own direction is used.
            rds = smSim.StrAbListObjByKm.IndexOfKey(smStand.StrAbKm)
            If rds > 0 Then
                smStrAb = smSim.StrAbObjIdxKm(rds - 1)
                Kurvenwinkel = smStrAb.Richtung
            Else
                smStrAb = smSim.StrAbObjIdxKm(rds)
                Kurvenwinkel = smStrAb.Richtung
            End If

            While StrAbAkt = False

                smStrAb = smSim.StrAbObjIdxKm(rds)
                ' On straight sections only the distance grows. In the first section only the part
                ' still ahead (RestStrAb) counts.
                If smStrAb.Kurve = 0 Then
                    If abstKurve = 0 Then
                        abstKurve += smFunk.MinWert(smStand.RestStrAb, smStrAb.IstLg)
                    Else
                        abstKurve += smStrAb.IstLg
                    End If

                    If abstKurve > mglGeschw Then
                        StrAbAkt = True
                    Else
                        gefahren = abstKurve
                    End If
                Else
                    WinkelDiff = Abs(Kurvenwinkel - smStrAb.Richtung)
                    ' Wraps the angle difference, e.g. directions 350 and 10 give 340, which
                    ' becomes 20.
                    If WinkelDiff > 180 Then
                        WinkelDiff = 360 - WinkelDiff
                    End If
                    ' In the first section the angle is scaled by the share still ahead, e.g. 40
                    ' degrees with 50 of 100 m left gives 20 degrees.
                    If abstKurve = 0 Then
                        st = smFunk.MaxWert(0, smStand.RestStrAb)
                        WinkelDiff = WinkelDiff * smFunk.MinWert(1, (st / smStrAb.IstLg))
                    Else
                        st = smStrAb.IstLg
                    End If
                    ' A zero angle keeps the previous maxGeschw and computes no new limit.
                    If WinkelDiff <> 0 Then
                        maxGeschw = CalcGeschwKurve(smStand, smEtAb, smStrAb, WinkelDiff, st)
                    End If

                    If maxGeschwK1 > maxGeschw Then
                        ' A lower limit is accepted only if its drop exceeds (distance / speed) *
                        ' 3.6. Example: speed 36 and a bend 50 m ahead give a threshold of 5, so a
                        ' limit of 70 against the current 81 (a drop of 11) is taken. Nearer bends
                        ' pass with smaller drops.
                        If maxGeschwK1 - maxGeschw > (abstKurve / mglGeschw) * 3.6 Then
                            maxGeschwK1 = maxGeschw
                            smStand.AbstNextKurve = abstKurve
                        End If
                    End If
                    abstKurve += st
                    gefahren += st
                End If

                If gefahren > mglGeschw Then
                    StrAbAkt = True
                End If

                If rds = smSim.StrAbListObjByKm.Count - 1 Then
                    maxGeschw = 81
                    StrAbAkt = True
                Else
                    rds += 1
                End If
            End While
            maxGeschw = smFunk.MinWert(maxGeschwK1, 81)
        Catch ex As Exception
            smSim.SmFehler(ex.ToString, False)
        End Try
        Return maxGeschw
    End Function
    ''' <summary>
    ''' Turns a bend's angle, usable width and length into a speed limit. Rider weight, rain and
    ''' road surface then reduce that limit.
    ''' </summary>
    Public Function CalcGeschwKurve(ByVal smStand As SimStand, ByVal smEtAb As SimEtAb, ByVal smStrAb As SimStrAb, ByVal WinkelDiff As Double, ByVal RestKurveLg As Single) As Single
        Dim startKara As TimeSpan = New TimeSpan
        Dim endeKara As TimeSpan = New TimeSpan
        Dim zeitKara As TimeSpan = New TimeSpan

        startKara = Now.TimeOfDay
        smSim.cntCalcGswKurve += 1
        Dim Kurve As Integer
        Dim KurvFlaeche As Single
        Dim Kurvenradius As Single
        Dim Kurvenwinkel As Double

        ' Every bend value is at least 4.
        Kurve = smFunk.MaxWert(4, smStrAb.Kurve)
        Dim AnzFrSpAusen As Integer
        Dim AnzFrSpInnen As Integer
        Dim AnzFrMaxSpAusen As Integer
        Dim AnzFrMaxSpInnen As Integer
        ' Free lanes are sorted into the outer and inner side by bend direction. Each side's count
        ' is raised to a lane bound. That bound is zeroed when the rider already has exactly that
        ' many free lanes and reduced by 5 when the rider has fewer. Example: 24 lanes of width
        ' and Spur 5 give 24-5-9 = 10. With 3 free lanes the bound becomes 5, so 5 lanes count.
        If smStrAb.KurveRechts Then
            AnzFrSpAusen = smStand.AnzFrSpRe
            AnzFrSpInnen = smStand.AnzFrSpLi
            AnzFrMaxSpAusen = smStrAb.Breite / smSim.SpurBreite - smStand.Spur - 9
            AnzFrMaxSpInnen = smStand.Spur - 1
            If smStand.AnzFrSpRe = AnzFrMaxSpAusen Then
                AnzFrMaxSpAusen = 0
            ElseIf smStand.AnzFrSpRe < AnzFrMaxSpAusen Then
                AnzFrMaxSpAusen -= 5
            End If
            If smStand.AnzFrSpLi = AnzFrMaxSpInnen Then
                AnzFrMaxSpInnen = 0
            ElseIf smStand.AnzFrSpLi < AnzFrMaxSpInnen Then
                AnzFrMaxSpInnen -= 5
            End If
        Else
            AnzFrSpAusen = smStand.AnzFrSpLi
            AnzFrSpInnen = smStand.AnzFrSpRe
            AnzFrMaxSpInnen = smStrAb.Breite / smSim.SpurBreite - smStand.Spur - 9
            AnzFrMaxSpAusen = smStand.Spur - 1
            If smStand.AnzFrSpRe = AnzFrMaxSpInnen Then
                AnzFrMaxSpInnen = 0
            ElseIf smStand.AnzFrSpRe < AnzFrMaxSpInnen Then
                AnzFrMaxSpInnen -= 5
            End If
            If smStand.AnzFrSpLi = AnzFrMaxSpAusen Then
                AnzFrMaxSpAusen = 0
            ElseIf smStand.AnzFrSpLi < AnzFrMaxSpAusen Then
                AnzFrMaxSpAusen -= 5
            End If
        End If
        AnzFrSpAusen = smFunk.MaxWert(AnzFrSpAusen, AnzFrMaxSpAusen)
        AnzFrSpInnen = smFunk.MaxWert(AnzFrSpInnen, AnzFrMaxSpInnen)

        ' Cotangent of a quarter of the angle, so sharper bends give smaller values: 90 degrees
        ' gives about 2.41, and 180 degrees gives 1.
        Kurvenwinkel = 1 / Tan(Abs(WinkelDiff) * PI / 180 / 2 / 2)
        Dim KurvenBreite As Single
        ' Outer lanes count fully and inner lanes count half, each including the rider's own lane.
        KurvenBreite = (AnzFrSpAusen + 1) * smSim.SpurBreite _
                            + ((AnzFrSpInnen + 1) / 2) * smSim.SpurBreite

        ' Multiplied by full length over remaining length, so a bend only partly ahead yields a
        ' larger value.
        KurvFlaeche = (Kurve + (KurvenBreite + (KurvenBreite / Sqrt(2)))) _
                        * Kurvenwinkel / 2 * smStrAb.IstLg / RestKurveLg

        Dim geschwK As Single

        ' Divided by the fourth root of total weight. Rain 30 or surface 51 reduce the limit to 0,
        ' and rain 15 halves it.
        geschwK = KurvFlaeche / Sqrt(Sqrt(smStand.GesamtGewicht)) * 1.5
        geschwK = geschwK * 3.6
        geschwK = geschwK * (30 - smEtAb.Regen) / 30
        geschwK = geschwK * (51 - smStrAb.Belag) / 50

        Return geschwK
    End Function

    Public Function AbschlagDehnung(ByVal smStand As SimStand, ByVal anzGrpFhr As Integer) As Single
        'Funktion um einen Abschlag zu Bewerten, wenn in der gruppe vor einem eine größere Lücke ist
        Dim smStandNachF As SimStand
        Dim abstNachF As Single
        Dim posNachF As Integer

        Dim vorFLg10 As Single

        ' The gap threshold is 1.2 times the larger of target gap and bike length.
        vorFLg10 = smFunk.MaxWert(smStand.SollAbstand, smSim.LgFahrrad) * 1.2
        ' Position of the group's last rider: the riders in groups ahead plus this group's size.
        posNachF = _sumFhrVorGrpn + anzGrpFhr
        smStandNachF = smSim.StandListObjByPos.Item(posNachF)
        ' Applies only in groups of at least two riders, to riders in the front half.
        If anzGrpFhr > 1 And _posInGrp < anzGrpFhr / 2 Then
            If smStand.AbstandHinten < smStand.RelAbstandWS * 2 And _
                smStand.AbstandHinten > vorFLg10 Then
                ' Average spacing down to the last rider, counting both ends. Example: positions 3
                ' and 8, 30 m apart, give 30 / 6 = 5.
                abstNachF = (smStand.KmStand - smStandNachF.KmStand) / (posNachF - smStand.Position + 1)
                If abstNachF > vorFLg10 Then
                    ' The excess over the target gap, divided by 10, is weighted from 1 at the
                    ' front down to 0 at mid-group. Example: spacing 5, target 2, position 1 in a
                    ' group of 6 give 0.3 * (2/3) = 0.2. In all other cases the result stays 0.
                    AbschlagDehnung = ((abstNachF - smStand.SollAbstand) / 10) _
                        * (1 - (_posInGrp / (anzGrpFhr / 2)))
                End If
            End If
        End If

        Return AbschlagDehnung
    End Function
    ''' <summary>
    ''' Returns True when a watched rider (VfFahrer) rides more than 250 m ahead. Either a mission
    ''' message is posted or the target position is adjusted.
    ''' </summary>
    Private Function CheckFremdFhr(ByVal smStand As SimStand, ByVal smTT As SimTT) As Boolean
        Dim cntAnzFhr As Integer
        Dim i As Integer
        Dim k As Integer
        Dim teamBonus As Integer
        Dim FhrFremdVor As Boolean
        smSim.cntCheckFremdFhr += 1

        Dim startKara As TimeSpan = New TimeSpan
        Dim endeKara As TimeSpan = New TimeSpan
        Dim zeitKara As TimeSpan = New TimeSpan

        startKara = Now.TimeOfDay
        Try

            ' Counts the filled slots among the first five. The loop below checks only the first
            ' cntAnzFhr slots, so the watched numbers must be filled from slot 0 without gaps.
            For i = 0 To 4
                If smTT.VfFahrer(i) > 0 Then
                    cntAnzFhr += 1
                End If
            Next

            If smTT.VfFahrer(0) > 0 Then

                ' Riders ahead are checked in position order, and the scan stops at the first
                ' watched rider found far ahead.
                For k = 1 To smStand.Position - 1
                    smStandTemp = smSim.StandObjIdxPos(k)
                    For i = 0 To cntAnzFhr - 1
                        If smTT.VfFahrer(i) = smStandTemp.StartNr Then
                            If smStandTemp.KmStand > smStand.KmStand + 250 Then
                                'bei Fahrern die weiter als 250m vorfahren
                                FhrFremdVor = True
                                smTeam = smSim.TeamObjKeyId(smStand.TeamId)
                                ' With missions enabled and an active team, a message is raised
                                ' instead. The extra margin is 12000 when AufgSieg is set and
                                ' 18000 otherwise.
                                If smSim.MitAuftrag = True And smTeam.TeamAktiv Then
                                    If smTT.AufgSieg = True Then
                                        teamBonus = 12000
                                    Else
                                        teamBonus = 18000
                                    End If
                                    smTTtemp = smSim.TTObjKeyStNr(smStandTemp.StartNr)
                                    If smSim.AuftrFrmdStNrGetKm(smStandTemp.StartNr) Is Nothing _
                                            Or smStandTemp.KmStand > smSim.AuftrFrmdStNrGetKm(smStandTemp.StartNr) + teamBonus Then
                                        smSim.AuftragMsgBox = True
                                        smSim.AuftragMsgTmId = smTT.TeamId
                                        smSim.AuftragMsgText = "Für " & smTT.FhrName & " überwachter Fahrer mit Startnummer " _
                                                    & smStandTemp.StartNr & " (" & smTTtemp.FhrName & ") ist ausgerissen oder befindet sich zu weit voraus"
                                        If smStand.Gruppe > smStandTemp.Gruppe Then
                                            smSim.AuftragMsgText = smSim.AuftragMsgText & " (in Gruppe " & smStandTemp.Gruppe & ")"
                                        End If
                                        smSim.AuftragMsgText = smSim.AuftragMsgText _
                                                & "." & vbCrLf & vbCrLf _
                                                & "Eventuell Verfolgung aufnehmen oder Überwachung stornieren."
                                        smSim.AuftrFrmdStNrAddStNr(smStandTemp.StartNr, smStandTemp.KmStand)
                                    End If
                                Else
                                    ' Otherwise the target position moves to just behind the
                                    ' watched rider if that is better. A saved manual target is
                                    ' restored when it lies between the current target and that
                                    ' position.
                                    If smStand.ZielPos > (smStandTemp.Position + 1) Then
                                        'Zielpos nur setzen, wenn bessere Pos als Zielsprint
                                        smStand.ZielPos = smStandTemp.Position + 1
                                        smStand.ZielPosMan = False
                                    ElseIf smStand.ZielPos < smStand.ZielPosSaveMan _
                                            And smStand.ZielPosSaveMan < smStandTemp.Position + 1 Then
                                        smStand.ZielPos = smStand.ZielPosSaveMan
                                        smStand.ZielPosMan = True
                                    End If
                                End If
                            End If
                            Exit For
                        End If
                    Next
                    If FhrFremdVor Then
                        Exit For
                    End If
                Next

                ' The pursuit action is cleared whenever slot 0 holds a rider, whatever the scan
                ' found.
                If smStand.AktionVerf > 0 Then
                    smStand.AktionVerf = 0
                End If
            End If

        Catch ex As Exception
            smSim.SmFehler(ex.ToString, False)
        End Try
        Return FhrFremdVor
    End Function
    ''' <summary>
    ''' Uses the mean of old and new speed in km/h, converted to m/s and multiplied by Takt.
    ''' Example: 36 and 40 with Takt 2 give 38 / 3.6 * 2 ≈ 21.1. Only KmStandNeu is written, and
    ''' KmStand keeps its value.
    ''' </summary>
    Public Function CalcFahrstrecke(ByVal SmStand As SimStand, ByVal GeschwAlt As Single) As Single
        smSim.cntCalcFahrstr += 1

        Dim startKara As TimeSpan = New TimeSpan
        Dim endeKara As TimeSpan = New TimeSpan
        Dim zeitKara As TimeSpan = New TimeSpan

        startKara = Now.TimeOfDay
        Dim Abstand As Single

        Abstand = (SmStand.Geschwindigkeit + GeschwAlt) / 2 / 3.6 * smSim.Takt

        SmStand.KmStandNeu = SmStand.KmStand + Abstand

        Return Abstand
    End Function

End Class
