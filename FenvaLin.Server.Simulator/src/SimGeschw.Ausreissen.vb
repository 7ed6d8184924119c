' Speed decisions for one rider (a SimStand) inside its group in a race simulation: staying close
' to a teammate ahead, deciding whether to attack and running the attack, and pulling out of the
' lead or staying in line. Each Gs… function returns a target value as a Single, and 0 means no
' rule applied, so GsAnhängen chains them by testing for 0 and trying the next one. setAusreissen
' answers yes or no through an ordered ElseIf cascade in which the first matching branch decides.
' All of them read class fields such as smGrp, smTT, smStandVorF, smStandNachF, _posInGrp and
' _anzGrpFhr, so these must already describe the current rider. They also leave flags such as
' _turboStufe, _supressGsVar and _supressGrupp set.
Option Explicit On 

Imports OleDb
Imports System.Drawing

Imports FenvaLin.Server.App
Imports FENVALIN.Server.Data

Partial Public Class SimGeschw

#Region "Declarations"

#End Region

#Region "Attach_Ausreissen"
    ''' <summary>
    ''' Returns the speed target for a rider who should stay with a teammate ahead, and falls back
    ''' to GsAusscheren, GsWSanpassen or GsKreisel when no teammate qualifies. Each later stage runs
    ''' only while the result is still 0, the default value of the function variable.
    ''' </summary>
    Private Function GsAnhängen(ByVal smStand As SimStand) As Single

        Dim TT As SimTT
        Dim AbstandTM As Single
        Dim tmStandSP As SimStand

        Try

            ' Groups of six or fewer skip the teammate search and go straight to GsKreisel with 0.
            ' A non-zero result there also skips the later stages.
            If _anzGrpFhr <= 6 Then
                GsAnhängen = GsKreisel(smStand, 0.0F)
            Else
                If Not smGrp Is Nothing Then
                    ' The search runs only when smGrp reports more than one for this TeamId.
                    If smGrp(smStand.TeamId) > 1 Then
                        ' Scans from the group's first position (SumFaVorgGrp + 1) up to the rider
                        ' directly ahead. StandObjIdxPos is indexed from zero, hence tmPos - 1.
                        ' Later matches overwrite tmStandSP, so the chosen teammate is the
                        ' qualifying one closest in position ahead.
                        For tmPos = smStand.SumFaVorgGrp + 1 To smStand.Position - 1
                            smStandTM = CType(smSim.StandObjIdxPos(tmPos - 1), SimStand)
                            If smStandTM.TeamId = smStand.TeamId Then
                                TT = CType(smSim.TTObjKeyStNr(smStandTM.StartNr), SimTT)
                                ' Teammates with AufgSpr set, or whose TT(0) is above 0, are not
                                ' followed.
                                If TT.AufgSpr = False And TT(0) <= 0 Then

                                    ' Gap = the teammate's KmStand minus own KmStand minus the
                                    ' teammate's FahrStrecke. Only gaps strictly between 0 and
                                    ' RelAbstandWS count, e.g. 105 - 100 - 1 = 4 qualifies when
                                    ' RelAbstandWS is 5.
                                    AbstandTM = smStandTM.KmStand - smStand.KmStand - smStandTM.FahrStrecke
                                    If AbstandTM > 0.0F And AbstandTM < smStand.RelAbstandWS Then
                                        tmStandSP = smStandTM
                                    End If
                                End If
                            End If
                        Next
                        ' Recomputes the gap for the chosen teammate, because AbstandTM still
                        ' holds the value of the last teammate scanned, which need not be the
                        ' chosen one.
                        If Not tmStandSP Is Nothing Then AbstandTM = tmStandSP.KmStand - smStand.KmStand - tmStandSP.FahrStrecke
                        If AbstandTM > 0.0F And AbstandTM < smStand.RelAbstandWS Then
                            _turboStufe = 1.0F
                            smStand.GsText = smStand.GsText + "Ah"
                            ' Target = speed difference / 3 + (gap - SollAbstand) / 8 +
                            ' AbstandÄnd. E.g. teammate 45, self 43, gap 6, SollAbstand 2 gives
                            ' 0.667 + 0.5 = 1.167 plus AbstandÄnd, so a faster and further
                            ' teammate pulls harder.
                            GsAnhängen = GsBeschleunigungFix(smStand, (tmStandSP.Geschwindigkeit - smStand.Geschwindigkeit) / 3.0F + (AbstandTM - smStand.SollAbstand) / 8.0F + smStand.AbstandÄnd, smStand.gefEtpAnteil)
                            _supressGsVar = True
                            ' Gives the teammate a target position one ahead of this rider's
                            ' ZielPos, at least 1, but only if the teammate has none yet. This
                            ' rider then takes the teammate's lane as its lane target.
                            If tmStandSP.ZielPos <= 0 Then tmStandSP.ZielPos = CInt(smFunk.MaxWert(1, smStand.ZielPos - 1))
                            smStand.SpurVorgabe = tmStandSP.Spur
                        ElseIf smStand.ZielPos > 0 And smStand.Position > smStand.ZielPos + (1.0F - smStand.gefEtpAnteil) * 50.0F Then
                            GsAnhängen = GsZPosAnfahren(smStand, smStand.ZielPos, smStand.ZielPos + 1)
                        End If
                    End If
                End If
            End If
            If GsAnhängen = 0.0F Then
                ' Only riders near the front of the group get here. The limit is MaxWert(3,
                ' MinWert(10, group size / 5)), so 10 riders give 3, 40 give 8 and 80 give 10.
                If _posInGrp < smFunk.MaxWert(3, smFunk.MinWert(10, _anzGrpFhr / 5.0F)) Then
                    ' The first eighth of the group pull out via GsAusscheren before 90% of the
                    ' stage, and the others only close a gap wider than SollAbstand. CInt rounds
                    ' half to even, so 20 riders give 2 and 28 give 4.
                    If _posInGrp < CInt(_anzGrpFhr / 8) And smStand.gefEtpAnteil < 0.9 Then
                        GsAnhängen = GsAusscheren(smStand, False)
                    ElseIf smStand.Abstand > smStand.SollAbstand Then
                        GsAnhängen = GsWSanpassen(smStand)
                    End If
                End If
            End If
            If GsAnhängen = 0.0F Then
                ' Last resort: above a GeschwFWind of 40 the rider uses GsKreisel with
                ' _abstWertung, otherwise GsWSanpassen. AktionAuss is cleared because no pull-out
                ' is running on this path.
                If smStand.GeschwFWind > 40.0F Then
                    GsAnhängen = GsKreisel(smStand, _abstWertung)
                Else
                    GsAnhängen = GsWSanpassen(smStand)
                End If
                smStand.AktionAuss = 0.0F
            End If
            ' Past 95% of the stage, setFührung(False, False) is applied whichever branch produced
            ' the speed.
            If smStand.gefEtpAnteil > 0.95 Then smStand.setFührung(False, False)

        Catch ex As Exception
            ' Errors are reported via SmFehler, and the function returns whatever value it had
            ' reached, possibly 0.
            smSim.SmFehler(ex.ToString(), False)
        End Try

    End Function

    ''' <summary>
    ''' Decides whether the rider should attack or keep attacking. Branches are tested in order and
    ''' the first match returns, so the order sets priority; e.g. sprinters late in the stage are
    ''' held back before an ongoing attack is confirmed. Each call increments cntsetAusreissen and
    ''' may clear smTT's one-shot flags or AktionAusr.
    ''' </summary>
    Private Function setAusreissen(ByVal smStand As SimStand, ByVal neigung As Integer) As Boolean
        Dim etAbbw As Boolean

        smSim.cntsetAusreissen += 1

        Dim tmAbstand As TimeSpan = New TimeSpan(0)
        Dim tmStart As TimeSpan = New TimeSpan(0)
        Dim tmGruppe1 As TimeSpan = New TimeSpan(0)
        tmAbstand = Now.TimeOfDay
        Dim checkDoppelBW As Boolean
        ' For stage types "emt" and "ehg", looks at the last entry of EtAbBWListObjByKm. If it has
        ' BWdoppelt and the rider is past the point 15000 before its KmStand, checkDoppelBW lets
        ' the AufgPl branch below confirm an attack.
        If smEtp.Typ = "emt" Or smEtp.Typ = "ehg" Then
            If smSim.EtAbBWListObjByKm.Count > 0 Then
                smEtAbBW = CType(smSim.EtAbBWObjIdxKm(smSim.EtAbBWListObjByKm.Count - 1), SimEtAbBW)
                If smEtAbBW.BWdoppelt = True Then
                    If smEtAbBW.KmStand - 15000.0F < smStand.KmStand Then checkDoppelBW = True
                End If
            End If
        End If
        ' Without a group, the fixed value 42 is used as the group's average speed.
        Dim grpAvgGeschwDyn As Single
        If Not smGrp Is Nothing Then
            grpAvgGeschwDyn = smGrp.AvgGeschw
        Else
            grpAvgGeschwDyn = 42.0F
        End If

        ' Late in the stage (gefEtpAnteil above 0.985), sprinters and riders beyond fourth in the
        ' group are refused while both AnzFhrVorgGrp and Position are under 15. Otherwise their
        ' AktionAusr is reset and the cascade ends without a return.
        If smStand.gefEtpAnteil > 0.985 And (smTT.AufgSpr Or _posInGrp > 3) Then
            If smStand.AnzFhrVorgGrp < 15 AndAlso smStand.Position < 15 Then
                Return False
            Else
                smStand.AktionAusr = 0.0F
            End If
            'Sprinter have to stay with their group
        ElseIf smStand.AktionAusr > 0.0F Then
            ' An attack that still has budget continues without further checks.
            Return True
        ElseIf smTT.AufgAusrJ Or smTT.AufgVerfJ Then  'always confirm!
            ' These flags act once: clearing them means only this call is confirmed
            ' unconditionally.
            smTT.AufgAusrJ = False
            smTT.AufgVerfJ = False
            Return True
        ElseIf smTT.AufgPl And neigung > 4 And checkDoppelBW = True Then
            Return True
        ElseIf smStand.Position <= 20 AndAlso smStand.GeschwFWind > 44.0F + smStand.gefEtpAnteil * 5.0F Then
            Return False
            ' no next challenge here!
        ElseIf smStand.Position <= 20 AndAlso _grpKmStand - smStand.KmStand > 30 Then
            Return False
        ElseIf smStand.BelastQuote > 1.5 Then   'no challenge if exhausted
            Return False
        ElseIf smTT.AufgWT AndAlso smTT.AufgAusr = False AndAlso smTT.AufgVerf = False Then
            Return False
        ElseIf smStand.BelastQuote > 1.0 + smStand.gefEtpAnteil * 0.7 AndAlso neigung >= 3 AndAlso smTT.AufgPl = False Then
            Return False
        ElseIf smStand.gefEtpAnteil > 0.95 AndAlso smFunk.NormVerteil(0.0F) * (1.0F - smStand.gefEtpAnteil) < 1.0F Then 'no risky attack in the end
            Return False
        ElseIf smTT.PositionVortag = 1 Then
            Return False
        ElseIf smTT.AufgSieg AndAlso _sumFhrVorGrpn > 20 AndAlso smTT.AufgAusr Then
            Return True
        ElseIf smTT.AufgSieg AndAlso smStand.gefEtpAnteil < 0.95 AndAlso neigung < 3 Then
            Return False
        ElseIf smSim.EtpTyp = "efl" AndAlso smStand.RückstandLfd.TotalSeconds > 200 - _sumFhrVorGrpn * 10 Then
            Return False
        ElseIf (smTT.AufgPl And neigung > 4) AndAlso Not smGrp Is Nothing Then
            Dim BergAbstandSoll As Single
            ' A planner on a climb attacks only when the group's AbstandBrg is below a limit taken
            ' from KatBrgNext. "h" gives 10; otherwise the limit is 6 divided by the category
            ' number, e.g. "2" gives 3 and "4" gives 1.5. A non-numeric category makes CInt throw,
            ' and this function has no handler.
            If smGrp.KatBrgNext = "h" Then
                BergAbstandSoll = 10
            Else
                BergAbstandSoll = 6.0F / CInt(smGrp.KatBrgNext)
            End If
            If CSng(smGrp.AbstandBrg) < BergAbstandSoll Then
                Return True
            Else : Return False
            End If
        ElseIf (_anzGrpFhr < (6.0F / Math.Sqrt(smStand.gefEtpAnteil))) Then
            Return False
        ElseIf smStand.AnzTmVorFhrHoch = True Then
            Return False
            'always run together in first group!!
        ElseIf smStand.Gruppe > 2 AndAlso smSim.EtpTyp = "ehg" AndAlso smStand.RückstandLfd.TotalSeconds > 50 - _sumFhrVorGrpn * 4 Then
            Return False
        ElseIf smStand.AnzTmVorFhrHoch = True Then
            Return False
        ElseIf smStand.Geschwindigkeit < grpAvgGeschwDyn + 1.0F AndAlso smStand.Geschwindigkeit < _grpAvgGeschwDyn - 4.0F Then
            Return False
        ElseIf _grpAusrVers AndAlso smStand.BelastQuote < 1.2 AndAlso smStand.Position < 10 Then 'patronize if group tries to go away
            Return True
        ElseIf neigung < -4 AndAlso smTT.AufgPl AndAlso smStand.BelastQuote < 1.3 AndAlso smStand.Position < 20 Then 'patronize if group tries to keep us
            Return True
        ElseIf smTT.AufgZug Then
            Return False
        ElseIf _sumFhrVorGrpn > 50 Then
            Return False
        Else
            ' Only AufgAusr riders reach these final checks. If none of the four holds, the
            ' cascade ends without a return.
            If smTT.AufgAusr Then
                If smStand.BelastQuote < 1.1 AndAlso smStand.GeschwFWind < 43.0F Then
                    Return True  'leave group if attack is great 
                ElseIf _grpAvgGeschwDyn < 42.0F + smStand.gefEtpAnteil * 3.0F AndAlso smStand.BelastQuote < 1.2 AndAlso smFunk.NormVerteil(0.0F) + smStand.gefEtpAnteil * 80.0F < 95.0F Then
                    Return True  'leave group if group is not fast
                ElseIf smStand.AbstandHinten > smStand.RelAbstandWS * 2.0F AndAlso smStand.BelastQuote < 1.2 AndAlso smStand.gefEtpAnteil > 0.95 AndAlso _posInGrp < 20 Then
                    Return True  'leave group with high backdistance 
                ElseIf _anzGrpFhr > 15 AndAlso smStand.gefEtpAnteil < 0.985 AndAlso smStand.gefEtpAnteil > 0.95 Then
                    Return True  
                End If
            End If
        End If

        'Check Abstand-Bedingung---

        If etAbbw = True Then

            Dim ZeitBedingung As Single
            Dim SchwZeit As Integer
            Dim PersBonus As Integer

            If smEtp.Typ = "esl" Then SchwZeit = 15

            If smEtp.Coeff = "1" AndAlso smStand.Gruppe > 1 Then  'no attack immediatly after start in prologue
                PersBonus = -10
            ElseIf smTT.AufgPl And (smSim.EtpTyp = "emt" Or smSim.EtpTyp = "ehg") Then  'Challenge
                PersBonus = 15
            ElseIf smTT.AufgAusr Then
                PersBonus = 10
            ElseIf smTT.RoAusreisser Then
                PersBonus = 5
            ElseIf smTT.RoKletterer And (smSim.EtpTyp = "emt" Or smSim.EtpTyp = "ehg") Then
                PersBonus = 8
            ElseIf smTT.AufgSpr Then
                PersBonus = -10 'professional sprinters taking it easy...
            ElseIf smTT.RoSprinter Then
                PersBonus = -5 'professional sprinters taking it easy...
            ElseIf smTT.AufgSieg Then
                PersBonus = -5
            End If

            Select Case smStand.Gruppe
                Case 4
                    If smStand.Position <= 12 And _posInGrp < 6 Then
                        ZeitBedingung = (smFunk.NormVerteil(1.2F) + 80 + SchwZeit - PersBonus) * Math.Sqrt(smStand.GeschwFWind / 30.0F)
                        If ZeitBedingung < 100.0F AndAlso _grpRückErster < _abst10min Then
                            etAbbw = True
                        End If
                    ElseIf smStand.Position <= 18 AndAlso smTT.AufgPl And (smSim.EtpTyp = "emt" Or smSim.EtpTyp = "ehg") Then  'Challenge
                        ZeitBedingung = (smFunk.NormVerteil(1.2F) + 85 - PersBonus) * Math.Sqrt(smStand.GeschwFWind / 30.0F)
                        If ZeitBedingung < 100.0F AndAlso _grpRückErster < _abst10min Then
                            etAbbw = True
                        End If
                    Else
                        smStand.ZielPos = 5 + smStand.SumFaVorgGrp
                    End If
                Case 3
                    If smStand.Position <= 10 And _posInGrp < 6 Then
                        ZeitBedingung = (smFunk.NormVerteil(1.2F) + 75 + SchwZeit - PersBonus) * Math.Sqrt(smStand.GeschwFWind / 30.0F)
                        If ZeitBedingung < 100.0F AndAlso _grpRückErster < _abst10min Then
                            etAbbw = True
                        End If
                    ElseIf smStand.Position <= 15 AndAlso smTT.AufgPl And (smSim.EtpTyp = "emt" Or smSim.EtpTyp = "ehg") Then  'Challenge
                        ZeitBedingung = (smFunk.NormVerteil(1.2F) + 80 - PersBonus) * Math.Sqrt(smStand.GeschwFWind / 30.0F)
                        If ZeitBedingung < 100.0F AndAlso _grpRückErster < _abst10min Then
                            etAbbw = True
                        End If
                    Else
                        smStand.ZielPos = 5 + smStand.SumFaVorgGrp
                    End If
                Case 2
                    If smStand.Position <= 8 Then
                        ZeitBedingung = (smFunk.NormVerteil(1.2F) + 70 + SchwZeit - PersBonus) * Math.Sqrt(smStand.GeschwFWind / 30.0F)
                        If ZeitBedingung < 100.0F AndAlso _grpRückErster < _abst5min Then
                            etAbbw = True
                        End If
                    ElseIf smStand.Position <= 12 AndAlso smTT.AufgPl And (smSim.EtpTyp = "emt" Or smSim.EtpTyp = "ehg") Then  'Challenge
                        ZeitBedingung = (smFunk.NormVerteil(1.2F) + 75 - PersBonus) * Math.Sqrt(smStand.GeschwFWind / 30.0F)
                        If ZeitBedingung < 100.0F AndAlso _grpRückErster < _abst10min Then
                            etAbbw = True
                        End If
                    Else
                        smStand.ZielPos = 5 + smStand.SumFaVorgGrp
                    End If
                Case 1
                    If _anzGrpFhr > 12 Or (smStand.gefEtpAnteil > 0.98 And smStand.gefEtpAnteil < 0.9925) Then
                        If smStand.Position <= 6 Then
                            ZeitBedingung = (smFunk.NormVerteil(1.2F) + 55 + SchwZeit - PersBonus) * Math.Sqrt(smFunk.MaxWert(30, smStand.GeschwFWind) / 30.0F)
                            If ZeitBedingung < 100.0F Then
                                etAbbw = True
                            End If
                        ElseIf smStand.Position <= 15 Or (smTT.AufgPl And smStand.Position <= 25 AndAlso (smSim.EtpTyp = "emt" Or smSim.EtpTyp = "ehg")) Then
                            ZeitBedingung = (smFunk.NormVerteil(1.2F) + 60 - PersBonus) * Math.Sqrt(smFunk.MaxWert(30, smStand.GeschwFWind) / 30.0F)
                            If ZeitBedingung < 100.0F AndAlso _grpRückErster < _abst10min Then
                                etAbbw = True
                            End If
                        Else
                            smStand.ZielPos = smFunk.MinWert(_anzGrpFhr, smFunk.NormVerteil(0) / 4.0F + 1)
                            etAbbw = False
                        End If
                    End If
            End Select

        End If
        Return etAbbw
    End Function
#End Region

#Region "Ausreissen"
    ''' <summary>
    ''' Runs an attack for one tick. It keeps a budget in AktionAusr, holds back when the rider
    ''' directly ahead is already attacking, and otherwise accelerates while BelastQuote stays under
    ''' BQlimitAusr. The attack ends once the load passes a limit that depends on the budget.
    ''' Returns the speed target, or 0 if nothing applied.
    ''' </summary>
    Private Function GsAusreissen(ByVal smStand As SimStand) As Single

        Try
            ' Attacking and pulling out exclude each other, so the pull-out counter is cleared
            ' first.
            smStand.AktionAuss = 0.0F

            If (smStand.AktionAusr = 0.0F) Or (smStand.AktionAusr < 10.0F And smStand.BelastQuote < 1.6) Then '-> energy budget for trying away

                ' Budget = half a random draw plus Kapazität × 10000 / remaining length, limited
                ' via MinWert with 100. The same Kapazität therefore buys more budget near the
                ' finish.
                smStand.AktionAusr = smFunk.MinWert(100.0F, smFunk.NormVerteil(0.0F) / 2.0F + smStand.Kapazität * 10000.0F / _restLgEtpFhr)

                ' Climbers on "emt" stages get 20 extra.
                If smSim.EtpTyp = "emt" And smTT.RoKletterer = True Then smStand.AktionAusr += 20.0F 'better chances for Klett.
            End If

            ' When the rider directly ahead is also attacking: a teammate ahead makes this rider
            ' drop its budget and ease off by -0.05. A rival at least 0.2 more loaded within 1.5 ×
            ' SollAbstand is passed with effort 1.8 - BelastQuote, which earns 0.1 × Takt
            ' aggression points. A rival at similar speed within RelAbstandWS is followed in the
            ' draft.
            If Not smStandVorF Is Nothing AndAlso _posInGrp > 1 AndAlso smStandVorF.AktionAusr > 0.0F Then   'avoid two escaping riders following each other directly
                If smStandVorF.TeamId = smStand.TeamId Then
                    smStand.AktionAusr = 0
                    GsAusreissen = GsBeschleunigungFix(smStand, -0.05F, smStand.gefEtpAnteil)
                ElseIf _VorFbelastQ - 0.2 > smStand.BelastQuote AndAlso smStand.Abstand < smStand.SollAbstand * 1.5 AndAlso smStand.AnzTmVorFhrHoch = False Then
                    GsAusreissen = GsVorfahren(smStand, CSng(1.8 - smStand.BelastQuote), 0.0F)
                    smStand.addPunkteAggr(CSng(0.1 * smSim.Takt))
                ElseIf smStand.Abstand < smStand.RelAbstandWS AndAlso Math.Abs(smStand.Geschwindigkeit - smStandVorF.Geschwindigkeit) < 1.0F Then
                    GsAusreissen = GsWSanpassen(smStand)
                End If
            End If


            If GsAusreissen = 0.0F Then '---> start the Attack!
                ' The rider pushes while below BQlimitAusr, e.g. BelastQuote 1.0 gives turbo 1.5
                ' and acceleration (3.3 - 1.0) / 5 = 0.46. Above the limit it drafts if it has
                ' Windschatten, otherwise it only holds speed.
                If smStand.BelastQuote < smStand.BQlimitAusr Then
                    _turboStufe = CSng(2.5 - smStand.BelastQuote)

                    GsAusreissen = GsBeschleunigung(smStand, CSng((3.3 - smStand.BelastQuote) / 5)) 'tread escaped rider 
                    _supressGsVar = True
                    smStand.addPunkteAggr(CSng(0.2 * smSim.Takt))
                ElseIf smStand.Windschatten > 0.0F Then
                    GsAusreissen = GsWSanpassen(smStand)
                Else
                    GsAusreissen = GsBeschleunigung(smStand, 0.0F)   'often rolling without pushing is enough...
                End If
                ' Ends the attack once the load passes BQlimitAusr + AktionAusr / 10. A budget of
                ' 50 allows 5 above the limit, a budget of 5 only 0.5.
                If smStand.BelastQuote > smStand.BQlimitAusr + smStand.AktionAusr / 10.0F Then
                    smStand.AktionAusr = 0.0F
                End If
            End If

            If smStand.AktionAusr > 0.0F Then
                ' GsText records "Ar" with the rounded budget while the attack lasts, and any
                ' ZielPos is dropped.
                smStand.GsText = smStand.GsText + "Ar" + CStr(CInt(smStand.AktionAusr))
                smStand.ZielPos = 0
                smStand.setFührung(False, True)
                If Not smGrp Is Nothing Then smGrp.AusrVersuch = True
                _Ausweichen = True
                _supressGrupp = True
            End If

        Catch ex As Exception
            smSim.SmFehler(ex.ToString(), False)
        End Try

    End Function
#End Region

#Region "Ausscheren (Nachfahren)"
    ''' <summary>
    ''' For a rider already Ausgeschert, chooses between going back into the line
    ''' (InGrpKeineFuehrung) and easing off (NormalFahren). For a rider not yet Ausgeschert, it
    ''' decides whether to start pulling out (StartAusscheren) or otherwise computes an acceleration
    ''' for staying in line. Without a group it returns the current speed, which is non-zero and so
    ''' ends GsAnhängen's chain.
    ''' </summary>
    Private Function GsAusscheren(ByVal smstand As SimStand, ByVal start As Boolean) As Single

        smSim.cntGsAusscheren += 1

        Dim tmAbstand As TimeSpan = New TimeSpan(0)
        Dim tmStart As TimeSpan = New TimeSpan(0)
        Dim tmGruppe1 As TimeSpan = New TimeSpan(0)
        tmAbstand = Now.TimeOfDay

        Dim stanPos As Integer
        Dim bqDiff As Single
        ' Load margin in BelastQuote units; AufgTmp adds 0.15.
        Dim geschwReserve As Single = 1.5F

        Dim AbstandSpur As Integer
        Dim lane As Integer

        Dim gsDiff As Single
        Dim Wert As Single
        Dim AktionVF As Single


        Dim NormalFahren As Boolean
        Dim InGrpKeineFuehrung As Boolean
        Dim StartAusscheren As Boolean
        Dim NachFAusgeschert As Boolean
        Dim NachFKeineFuehrung As Boolean
        Dim NachFSpur As Integer


        Try

            If Not smGrp Is Nothing Then
                If smTT.AufgTmp Then geschwReserve += 0.15
                If Not smStandVorF Is Nothing Then
                    AktionVF = smStandVorF.AktionAusr
                End If
                If Not smStandNachF Is Nothing Then
                    NachFAusgeschert = smStandNachF.Ausgeschert
                    NachFSpur = smStandNachF.Spur
                    NachFKeineFuehrung = smStandNachF.KeineFührung
                End If

                ' The checks run in order and the first match sets one mode. The group-tail branch
                ' can leave both flags False, in which case only GsText changes and the result
                ' stays 0.
                If smstand.Ausgeschert Then
                    If _posInGrp = smGrp.AnzFhr Then
                        InGrpKeineFuehrung = True
                    ElseIf smstand.AktionAuss > 16.0F AndAlso smstand.ZielPos > 0 AndAlso smstand.Position > smstand.ZielPos Then
                        InGrpKeineFuehrung = True
                    ElseIf smstand.AnzTmVorFhrHoch AndAlso _posInGrp < 6 Then
                        NormalFahren = True
                    ElseIf _grpAvgGeschwDyn < smstand.Geschwindigkeit AndAlso smstand.BelastQuote > geschwReserve AndAlso smstand.AbstandHinten < 4.0F Then
                        NormalFahren = True
                    ElseIf smstand.AktionAuss > 16.0F AndAlso (_posInGrp = 1 Or smstand.Abstand < smstand.SollAbstand) AndAlso smstand.AbstandHinten * 2.0F < smstand.SollAbstand Then
                        NormalFahren = True
                    ElseIf smTT(0) > 0 Or smTT.VVBring = smTT.StartNr AndAlso smstand.Abstand < smstand.RelAbstandWS / 4.0F Then
                        NormalFahren = True
                    ElseIf smstand.Geschwindigkeit * 1.03 < _grpAvgGeschwDyn And _posInGrp > 5 AndAlso smstand.BelastQuote < geschwReserve - 0.2 Then
                        InGrpKeineFuehrung = True
                    ElseIf smstand.AnzTmVorFhrHoch Then
                        NormalFahren = True
                    ElseIf smstand.AbstandHinten > smSim.LgFahrrad * 2.0F Then
                        InGrpKeineFuehrung = True
                    ElseIf _posInGrp = 1 AndAlso smstand.BelastQuote > 1.4 Then
                        NormalFahren = True
                    ElseIf smstand.Abstand > smstand.SollAbstand + 1.0F AndAlso smstand.BelastQuote < geschwReserve - 0.2 Then
                        InGrpKeineFuehrung = True
                    ElseIf _posInGrp = _anzGrpFhr AndAlso _anzGrpFhr > 3 Then
                        InGrpKeineFuehrung = True
                    ElseIf _restLgEtpFhr < 1000 Then
                        InGrpKeineFuehrung = True
                    ElseIf smstand.AbstandHinten > 5.0F AndAlso smstand.BelastQuote < geschwReserve - 0.1 Then
                        InGrpKeineFuehrung = True
                    ElseIf AktionVF > 0.0F AndAlso smstand.BelastQuote > geschwReserve AndAlso _restLgEtpFhr < 10000 Then
                        NormalFahren = True
                    ElseIf smstand.AbstandHinten > 4.0F AndAlso smstand.BelastQuote < geschwReserve - 0.3 Then
                        InGrpKeineFuehrung = True
                    ElseIf (_posInGrp > _anzGrpFhr * 0.9 - 2 AndAlso _anzGrpFhr > 10) Or smstand.Abstand > 5.0F Then   'Ausgeschert mitlauscheren
                        bqDiff = smstand.BelastQuote
                        For i = _posInGrp + 1 To smFunk.MinWert(_anzGrpFhr, _posInGrp + 6)
                            ' Adding the riders in groups ahead turns the position within the
                            ' group into the overall position key.
                            smStandTemp = CType(smSim.StandObjKeyPos(_sumFhrVorGrpn + i), SimStand)
                            If smStandTemp.Ausgeschert Then
                                If smStandTemp.BelastQuote < bqDiff Then bqDiff = smStandTemp.BelastQuote : stanPos = i
                            Else : stanPos = i : Exit For
                            End If
                        Next
                        ' stanPos stays 0 when nobody is behind, or when every scanned rider was
                        ' Ausgeschert and none was lighter. In that case the rider goes back into
                        ' the line.
                        If stanPos = 0 Then
                            InGrpKeineFuehrung = True
                        ElseIf bqDiff < smstand.BelastQuote - 0.3 Then
                            smStandTemp = CType(smSim.StandObjKeyPos(_sumFhrVorGrpn + stanPos), SimStand)
                            smStandTemp.AktionAuss = 0.0F
                            NormalFahren = True
                        End If
                    Else
                        NormalFahren = True
                    End If

                    If InGrpKeineFuehrung Then
                        ' The group's first rider takes no action in this mode and returns 0.
                        If _posInGrp > 1 Then
                            If smstand.AbstandHinten > 5.0F Then
                                GsAusscheren = GsWSanpassen(smstand)
                            Else
                                smstand.GsText += "ASE"
                                _turboStufe = 1.0F
                                ' Closes toward the group's AvgGeschwDyn, e.g. group 42 and self
                                ' 39 give (42 - 39) / 1.5 = 2.
                                gsDiff = CSng((smGrp.AvgGeschwDyn - smstand.Geschwindigkeit) / 1.5)
                                GsAusscheren = GsBeschleunigungFix(smstand, gsDiff, smstand.gefEtpAnteil)
                                ' Going back in takes the lead unless AufgKeineFührung is set, and
                                ' both counters restart.
                                If smTT.AufgKeineFührung = False Then smstand.setFührung(True, False)
                                smstand.AktionAuss = 0.0F
                                smstand.AktionFührung = 0.0F
                            End If
                        End If
                    ElseIf NormalFahren Then

                        smstand.GsText += "ASf"
                        smstand.setFührung(False, True)
                        If _posInGrp = 1 Then smGrp.keineFührAlleVoraus = True
                        If GsAusscheren = 0.0F Then

                            If _posInGrp = 1 Then
                                ' Deceleration relative to own speed. The group's first rider uses
                                ' the follower's speed, e.g. follower 40 and self 40 give (40 - 40
                                ' - 1.5) / 40 × 15 = -0.5625.
                                gsDiff = CSng((_geschwNachF - smstand.Geschwindigkeit - 1.5) / smstand.Geschwindigkeit * 15)
                            Else
                                ' Riders with VersorgungFL or VersorgungVV "s" ease off only to
                                ' the faster of the group average and the follower. Others ease
                                ' off to the group average minus 1.
                                If smTT.VersorgungFL = "s" Or smTT.VersorgungVV = "s" Then 'gefahr (crash) wird unterschätzt
                                    gsDiff = CSng((smFunk.MaxWert(smGrp.AvgGeschwDyn, _geschwNachF) - smstand.Geschwindigkeit - 1.5) / smstand.Geschwindigkeit * 15)
                                Else
                                    gsDiff = (smGrp.AvgGeschwDyn - smstand.Geschwindigkeit - 1) / smstand.Geschwindigkeit * 15
                                End If
                            End If
                            gsDiff = smFunk.MinWert(0, gsDiff)
                            GsAusscheren = GsBeschleunigung(smstand, gsDiff)
                        End If
                        If smstand.Ausgeschert = False Then
                            ' Set only when entering this mode: (draw / 10 + 10) × BelastQuote,
                            ' e.g. a draw of 5 with BelastQuote 1.2 gives 10.5 × 1.2 = 12.6.
                            smstand.AktionAuss = (smFunk.NormVerteil(0.5F) / 10.0F + 10.0F) * smstand.BelastQuote
                        End If
                        _supressGsVar = True
                        _supressGrupp = True
                    End If

                Else
                    ' The caller's start flag forces a pull-out. Otherwise the ordered checks
                    ' below decide.
                    If start Then
                        StartAusscheren = True
                    ElseIf (smTT(0) > 0 Or smTT.VVBring = smTT.StartNr) AndAlso smstand.Abstand < smstand.RelAbstandWS / 4.0F Then
                        StartAusscheren = True
                    ElseIf smstand.AnzTmVorFhrHoch AndAlso _posInGrp < smFunk.MinWert(6, smGrp.AnzFhr / 10) Then
                        StartAusscheren = True
                    ElseIf smstand.AktionFührung > 15.0F Then
                        ' After a long turn (AktionFührung above 15), the rider pulls out only
                        ' when the gaps ahead (or being first) and behind are tight. The load must
                        ' also exceed either gefEtpAnteil² + 1.2 in the first group (e.g. 1.45 at
                        ' 0.5) or the follower's load.
                        If smstand.AbstandHinten < smFunk.MaxWert(4.0F, smstand.SollAbstand * 2.0F) AndAlso (smstand.Abstand < smFunk.MaxWert(4.0F, smstand.SollAbstand * 2.0F) OrElse _posInGrp = 1) Then
                            If smstand.BelastQuote > smstand.gefEtpAnteil ^ 2 + 1.2 AndAlso smstand.Gruppe = 1 Then
                                StartAusscheren = True
                            ElseIf smstand.BelastQuote > _NachFbelastQ Then
                                StartAusscheren = True
                            End If
                        End If
                    ElseIf smstand.BelastQuote > geschwReserve AndAlso NachFAusgeschert = False AndAlso smstand.AbstandHinten < smstand.SollAbstand * 2.0F AndAlso smstand.BelastQuote - 0.3 > _NachFbelastQ Then
                        StartAusscheren = True
                    ElseIf smstand.BelastQuote > geschwReserve AndAlso NachFAusgeschert = False Then
                        If (smstand.AbstandHinten < smFunk.MaxWert(4.0F, smstand.SollAbstand * 2.0F)) OrElse (smstand.BelastQuote > _NachFbelastQ AndAlso smstand.AktionFührung > 20) Then
                            If smstand.AktionFührung > 15.0F Then
                                StartAusscheren = True
                            ElseIf _posInGrp < smFunk.MaxWert(6, smGrp.AnzFhr / 10) Then
                                If smstand.AnzTmVorFhrHoch Then
                                    StartAusscheren = True
                                ElseIf smTT.AufgSieg Then
                                    StartAusscheren = True
                                End If
                            End If
                        End If
                    ElseIf smTT.AufgSieg AndAlso smstand.AbstandHinten < smSim.LgFahrrad * 2.0F AndAlso _posInGrp < _anzGrpFhr / 15 AndAlso _anzGrpFhr > 10 Then
                        StartAusscheren = True
                    End If

                    If GsAusscheren = 0 Then
                        If StartAusscheren Then

                            smstand.setFührung(False, True)
                            smstand.GsText += "ASS"
                            ' This value of 10 is overwritten further down with a random duration.
                            smstand.AktionAuss = 10.0F
                            ' Speed change while pulling out, e.g. with a group average of 42: at
                            ' 40, 40 × 1.04 = 41.6 is below 42, so +0.1 with no attack ahead. At
                            ' 41, 41 × 1.02 = 41.82, so -0.1. Otherwise -0.2.
                            If smstand.Geschwindigkeit * 1.04 < _grpAvgGeschwDyn AndAlso AktionVF = 0.0F Then
                                GsAusscheren = GsBeschleunigungFix(smstand, 0.1F, smstand.gefEtpAnteil)
                            ElseIf smstand.Geschwindigkeit * 1.02 < _grpAvgGeschwDyn Then
                                GsAusscheren = GsBeschleunigungFix(smstand, -0.1F, smstand.gefEtpAnteil)
                            Else
                                GsAusscheren = GsBeschleunigungFix(smstand, -0.2F, smstand.gefEtpAnteil)
                            End If

                            ' AndAlso binds tighter than OrElse, so the check is a positive gap
                            ' ahead under LgFahrrad + 1, or such a gap behind. The lane then
                            ' changes only if the follower's lane is known (above 0) and within 5,
                            ' and the follower is faster by more than Takt / 5.
                            If smstand.Abstand > 0 AndAlso smstand.Abstand < smSim.LgFahrrad + 1.0F OrElse smstand.AbstandHinten < smSim.LgFahrrad + 1.0F Then
                                If NachFSpur > 0 Then
                                    If Math.Abs(NachFSpur - smstand.Spur) < 5 AndAlso _geschwNachF > smstand.Geschwindigkeit + smSim.Takt / 5.0F Then
                                        lane = smSpur.SpurwechselVorzug(smstand, smstand.Spur)
                                        AbstandSpur = smSpur.SpurwechselLiRe(smstand, smstand.Spur, smStrAb.Breite, lane, True)
                                        smstand.SpurVorgabe = smstand.Spur + AbstandSpur
                                    End If
                                End If
                            End If
                            ' Duration of the pull-out, e.g. a draw of 7 with BelastQuote 1.3
                            ' gives (1 + 30) × 1.3 = 40.3.
                            smstand.AktionAuss = (smFunk.NormVerteil(0.5F) / 7.0F + 30.0F) * smstand.BelastQuote
                            If _posInGrp = 1 Then smGrp.keineFührAlleVoraus = True
                            _supressGsVar = True
                            _supressGrupp = True
                        Else
                            ' Staying in line ("An"): setFührung gets True as its second argument
                            ' only when a follower exists and this rider is above 1.1 and at least
                            ' 0.3 more loaded than it.
                            smstand.GsText += "An"
                            If Not smStandNachF Is Nothing Then
                                If smstand.BelastQuote - 0.3 > _NachFbelastQ AndAlso smstand.BelastQuote > 1.1 Then
                                    smstand.setFührung(False, True)
                                Else : smstand.setFührung(False, False)
                                End If
                            Else : smstand.setFührung(False, False)
                            End If

                            ' The first matching case sets Wert. Without the lead and with a
                            ' follower close behind, it is MinWert(0.1, 1 - BelastQuote) plus any
                            ' speed advantage of the follower / 5.
                            If smstand.KeineFührung AndAlso NachFKeineFuehrung = False AndAlso smstand.AbstandHinten < smstand.SollAbstand Then
                                Wert = smFunk.MinWert(0.1F, 1.0F - smstand.BelastQuote)
                                If _geschwNachF > smstand.Geschwindigkeit Then
                                    Wert += (_geschwNachF - smstand.Geschwindigkeit) / 5.0F
                                End If
                            ElseIf smGrp.keineFührAlleVoraus Then
                                If smstand.Position = 1 Then
                                    ' Overall leader, e.g. BelastQuote 1.0, group average 42, self
                                    ' 41 and AbstandHinten equal to SollAbstand give 0.2 + 0 - 0 =
                                    ' 0.2.
                                    Wert = CSng(1.2 - smstand.BelastQuote + (_grpAvgGeschw - smstand.Geschwindigkeit - 1) / 20 - (smstand.AbstandHinten - smstand.SollAbstand) / 20)
                                ElseIf _posInGrp = 1 Then
                                    If smSim.EtpTyp = "esl" Then
                                        Wert = CSng(1.5 - smstand.BelastQuote + smstand.AbstandÄnd)
                                    Else
                                        Wert = CSng(1.2 - smstand.BelastQuote)
                                    End If
                                ElseIf _VorFbelastQ > smstand.BelastQuote + 0.3 Then
                                    ' A rider ahead at least 0.3 more loaded is closed on, with
                                    ' extra push from the speed difference.
                                    Wert = CSng(1.3 - smstand.BelastQuote + (smStandVorF.Geschwindigkeit - smstand.Geschwindigkeit) / 5.0F + 0.3)
                                ElseIf smSim.EtpTyp = "esl" Then
                                    Wert = CSng(1.5 + smstand.gefEtpAnteil - smstand.BelastQuote + (smstand.Abstand - smstand.SollAbstand) / 20.0F)
                                ElseIf AktionVF > 0.0F Then
                                    Wert = CSng(1.3 - smstand.BelastQuote)
                                ElseIf smstand.Abstand > smstand.SollAbstand * 2.0F Then
                                    Wert = CSng(1.3 - smstand.BelastQuote + smstand.AbstandÄnd + (smstand.Abstand - smstand.SollAbstand) / 20.0F + (smStandVorF.Geschwindigkeit - smstand.Geschwindigkeit) / 10.0F + 0.3)
                                ElseIf smstand.AnzTmVorFhrHoch Then
                                    Wert = 1.0F - smstand.BelastQuote
                                ElseIf smstand.KeineFührung AndAlso smstand.AbstandHinten < smFunk.MaxWert(smSim.LgFahrrad + 1.0F, smstand.SollAbstand) Then
                                    Wert = 1.0F - smstand.BelastQuote
                                Else
                                    Wert = CSng(1.1 - smstand.BelastQuote + smstand.AbstandÄnd)
                                End If
                            ElseIf Not smStandVorF Is Nothing Then
                                ' Without keineFührAlleVoraus, the rider passes an Ausgeschert
                                ' rider ahead unless AufgSieg is set, and otherwise uses
                                ' GsStandard. With no rider ahead, Wert stays 0.
                                If smStandVorF.Ausgeschert AndAlso smTT.AufgSieg = False Then
                                    GsAusscheren = GsVorfahren(smstand, CSng(1.3 - smstand.BelastQuote), 0.0F)
                                Else
                                    GsAusscheren = GsStandard(smstand)
                                End If
                            End If
                            If GsAusscheren = 0.0F Then
                                ' AbschlagDehnung, which takes the group size, is subtracted, and
                                ' a low _turboStufe of 0.1 applies.
                                Wert -= AbschlagDehnung(smstand, _anzGrpFhr)
                                _turboStufe = 0.1F
                                GsAusscheren = GsBeschleunigung(smstand, Wert)
                            End If
                            smstand.AktionAuss = 0.0F
                        End If
                    End If
                End If
                ' GsText ends with the rounded AktionAuss and "$" on every path that has a group.
                smstand.GsText += CInt(smstand.AktionAuss) & "$"
            Else : GsAusscheren = smstand.Geschwindigkeit
            End If
        Catch ex As Exception
            ' Errors are reported via SmFehler, and the result reached so far is returned.
            smSim.SmFehler(ex.ToString(), False)
        End Try

    End Function

#End Region

End Class
