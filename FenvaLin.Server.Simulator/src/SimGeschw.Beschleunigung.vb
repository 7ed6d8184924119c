' Computes the next value of smStand.Geschwindigkeit for one simulation tick. GsBergSprint and
' GsGrpFührung either hand off to other speed routines (GsWSanpassen, GsKreisel, GsStandard,
' GsAusreissen, GsAusscheren) or build a strength value. That strength passes through
' GsBeschleunigung, which scales it by form, stage type and gefEtpAnteil, and then through
' GsBeschleunigungFix, which caps it and turns it into a new value using Neigung, weight,
' GeschwFWind and smSim.Takt. GsBremsen and GsGruppierung return values directly. All of them
' share class-level state (smTT, smGrp, smStandVorF, smStrAb, _posInGrp, _anzGrpFhr) and set the
' flags _turboStufe, _supressGrupp and _supressGsVar; _turboStufe must be set before
' GsBeschleunigungFix runs, because it is the upper cap there.
Option Strict Off
Option Explicit On

Imports System.Math

Partial Public Class SimGeschw


    ''' <summary>
    ''' gsPre = 0 serves as the marker for "no routine has chosen a value yet". The later blocks run
    ''' only while it is still 0, so a delegated routine that returns exactly 0 also falls through
    ''' to the strength calculation. On an exception the error goes to SmFehler and whatever gsPre
    ''' holds at that point is returned.
    ''' </summary>
    Private Function GsBergSprint(ByVal smStand As SimStand, ByVal smEtAb As SimEtAb, ByVal abstZiel As Single) As Single
        Dim bStärke, gsPre, difKm, restKmStehend, anzBePkt As Single
        Dim BergVorWs As Boolean
        Dim posStehend As Integer
        Try

            ' A zero distance is treated as 10000. This keeps the ratio in the restKmStehend check
            ' finite, and it makes the (1 - abstZiel/10000) bonuses below equal 0.
            If abstZiel = 0 Then abstZiel = 10000

            If Not smGrp Is Nothing Then
                ' In the first group with fewer than 10 members, BergVorWs is set only when all
                ' three smTT/gefEtpAnteil conditions hold.
                If smStand.Gruppe = 1 And smGrp.AnzFhr < 10 Then
                    If smStand.gefEtpAnteil < 0.96 And smTT.PunkteBergVortag > -10 And smTT.AufgPl Then BergVorWs = True
                End If
                ' difKm stays 0 without a group. It feeds the capped bonus further down, and at 0
                ' that bonus is exactly 0.
                difKm = smGrp.KmStand - smStand.KmStand
            End If

            ' The lookups also store smEtAbBW and smEtAbSW in class fields. posStehend becomes the
            ' larger ArrPunkte count of the two, or 0 when both lookups return Nothing.
            smEtAbBW = smSim.EtAbBWObjKeyKm(smStand.EtAbAltkm)
            If Not smEtAbBW Is Nothing Then posStehend = smEtAbBW.ArrPunkte.Count
            smEtAbSW = smSim.EtAbSWObjKeyKm(smStand.EtAbAltkm)
            If Not smEtAbSW Is Nothing Then posStehend = smFunk.MaxWert(posStehend, smEtAbSW.ArrPunkte.Count)

            If Not BergVorWs Then
                If posStehend > 0 Then
                    ' The stand at position posStehend is compared with this one. Example:
                    ' abstZiel 2000 and restKmStehend 250 give 0.125 > 0.1, so BergVorWs becomes
                    ' True.
                    smStandTemp = smSim.StandObjKeyPos(posStehend)
                    restKmStehend = smStandTemp.KmStand - smStand.KmStand
                    If (restKmStehend / abstZiel) > 0.1 Then
                        BergVorWs = True
                    End If
                End If
            End If

            If Not BergVorWs Then
                ' Standing in the back half of AnzFhrUnterwegs is enough on its own to set
                ' BergVorWs.
                If smStand.Position > smSim.AnzFhrUnterwegs / 2 Then BergVorWs = True
            End If

            ' The BergVorWs path is used only when no smEtAbSW entry exists. GsKreisel is chosen
            ' only when AufgKreisel is set and more than 3000 remain to smEtp.IstLg.
            If BergVorWs And smEtAbSW Is Nothing Then
                If smTT.AufgKreisel And smStand.KmStand + 3000 < smEtp.IstLg Then
                    gsPre = GsKreisel(smStand, 0)
                Else
                    gsPre = GsWSanpassen(smStand)
                End If
            Else
                If Not smStandVorF Is Nothing Then
                    If Not smStandVorF.ZielAnkunft Then
                        ' anzBePkt is the speed lead of smStandVorF clamped to 0..3; for example
                        ' 41.5 against 40 gives 1.5. It stays 0 when there is no smStandVorF or
                        ' that stand has ZielAnkunft set, and the strength formulas below read it.
                        anzBePkt = smFunk.MinWert(3, smFunk.MaxWert(0, smStandVorF.Geschwindigkeit - smStand.Geschwindigkeit))
                        ' Only stands behind the first place in a group (_posInGrp > 1) can take
                        ' these three GsWSanpassen shortcuts.
                        If Not smGrp Is Nothing AndAlso Not smGrp.keineFührAlleVoraus And _posInGrp > 1 Then
                            If smTT.RoSprinter Then
                                gsPre = GsWSanpassen(smStand)
                            ElseIf Not smTT.RoKletterer And Not smTT.AufgPl And smStand.Position > 10 Then
                                gsPre = GsWSanpassen(smStand)
                            ElseIf smStandVorF.Geschwindigkeit > smStand.Geschwindigkeit _
                                    And smTT.RoKletterer And smStand.WSeigTeam And abstZiel > 300 Then
                                gsPre = GsWSanpassen(smStand)
                            End If
                        End If
                    End If
                End If
            End If

            If gsPre = 0 Then
                ' The distance threshold is 500 plus 10 times a NormVerteil(1) value, so the
                ' switch between the "BV" and "BW" branches varies slightly from call to call.
                If abstZiel > 500 + 10 * smFunk.NormVerteil(1) Then

                    ' If Windschatten is above 0.2 and the gap exceeds SollAbstand by more than 2,
                    ' the gap is closed first instead of computing a strength.
                    If smStand.Windschatten > 0.2 And smStand.Abstand > smStand.SollAbstand + 2 Then
                        gsPre = GsWSanpassen(smStand)
                    Else
                        ' _turboStufe 2 becomes the cap in GsBeschleunigungFix.
                        _turboStufe = 2
                        smStand.GsText = smStand.GsText & "BV"
                        ' The threshold grows with the stage number; at SimEtpNr 3 it is -12.
                        If smTT.PunkteBergVortag < -smSim.SimEtpNr * 4 Then
                            ' The triple Sqrt is an eighth root. With BelastQuote 1, anzBePkt 0
                            ' and Abstand + LgFahrrad ≥ 10 the result is 2 - 1 + 1 - 1 + 10^(1/8)
                            ' - 1 ≈ 1.33.
                            bStärke = (2 - smStand.BelastQuote + Sqrt(CDbl(anzBePkt + 1)) - 1 _
                                    + Sqrt(Sqrt(Sqrt(CDbl(smFunk.MinWert(10, smStand.Abstand + smSim.LgFahrrad))))) - 1)
                        Else
                            ' Example: BelastQuote 1, anzBePkt 2 and a capped distance of 5 give
                            ' 1.9 - 1 + 0.2 + 1.223 - 1 ≈ 1.32.
                            bStärke = (1.9 - smStand.BelastQuote + anzBePkt / 10 _
                                    + Sqrt(Sqrt(Sqrt(CDbl(smFunk.MinWert(5, smStand.Abstand + smSim.LgFahrrad))))) - 1)
                        End If
                        ' These bonuses grow linearly as the finish gets closer. For RoKletterer,
                        ' abstZiel 2000 gives (1 - 0.2) * 0.2 = 0.16, and at abstZiel 10000 the
                        ' bonus is 0.
                        If smTT.RoKletterer Then
                            bStärke = bStärke + (1 - abstZiel / 10000) * 0.2
                        ElseIf smTT.AufgPl Then
                            bStärke = bStärke + (1 - abstZiel / 10000) * 0.15
                        ElseIf smTT.AufgSieg Or smTT.RolleChef Or smTT.RoAdjudant Or smTT.AufgAdj Then
                            If smStand.gefEtpAnteil < 0.96 Then
                                bStärke = bStärke + (1 - abstZiel / 10000) * 0.05
                            ElseIf smStand.gefEtpAnteil < 0.998 Then
                                bStärke = bStärke + (1 - abstZiel / 10000) * 0.1
                            End If
                        End If
                        ' difKm is capped at 20. At difKm 0 the term is 1/2 - 0.5 = 0, and at 20
                        ' it is 21^(1/8)/2 - 0.5 ≈ 0.23.
                        If _sumFhrVorGrpn < 30 And Not smStand.WSeigTeam Then
                            bStärke = bStärke + (Sqrt(Sqrt(Sqrt(CDbl(smFunk.MinWert(20, difKm) + 1)))) / 2 - 0.5)
                        End If
                    End If
                Else
                    ' The "BW" branch is taken when abstZiel is at or below the jittered
                    ' threshold. It raises the cap to 3 and sets _supressGsVar.
                    smStand.GsText = smStand.GsText & "BW"
                    _turboStufe = 3
                    _supressGsVar = True
                    If smTT.PunkteBergVortag < -smSim.SimEtpNr * 3 Then

                        bStärke = (2.6 - smStand.BelastQuote + Sqrt(CDbl(anzBePkt + 1)) - 1 _
                                + Sqrt(Sqrt(Sqrt(CDbl(smFunk.MinWert(10, smStand.Abstand + smSim.LgFahrrad))))) - 1)
                    Else
                        bStärke = (2.5 - smStand.BelastQuote _
                                + Sqrt(Sqrt(Sqrt(CDbl(smFunk.MinWert(10, smStand.Abstand + smSim.LgFahrrad))))) - 1)
                    End If
                    ' Because the checks run in order, a stand with gefEtpAnteil < 0.96 and one of
                    ' the leader roles gets only the 0.05 factor, even if RoKletterer is also set.
                    ' Since abstZiel is about 500 or less here, (1 - abstZiel/1500) lies roughly
                    ' between 0.67 and 1.
                    If smStand.gefEtpAnteil < 0.96 And (smTT.AufgSieg Or smTT.RolleChef _
                                                        Or smTT.RoAdjudant Or smTT.AufgAdj) Then
                        bStärke = bStärke + (1 - abstZiel / 1500) * 0.05
                    ElseIf smTT.RoKletterer Then
                        bStärke = bStärke + (1 - abstZiel / 1500) * 0.5
                    ElseIf smTT.AufgPl Then
                        bStärke = bStärke + (1 - abstZiel / 1500) * 0.4
                    ElseIf smTT.RoAdjudant Or smTT.AufgAdj Then
                        bStärke = bStärke + (1 - abstZiel / 1500) * 0.1
                    ElseIf smTT.AufgSieg Then
                        bStärke = bStärke + (1 - abstZiel / 1500) * 0.3
                    ElseIf smTT.RolleChef Then
                        bStärke = bStärke + (1 - abstZiel / 1500) * 0.2
                    End If
                End If
            End If

            If gsPre = 0 Then
                ' Only the first matching sprinter role applies its deduction.
                If smTT.RoSprinter Then
                    bStärke = bStärke - 0.6
                ElseIf smTT.AufgSpr Then
                    bStärke = bStärke - 0.5
                ElseIf smTT.RoSprHelfer Then
                    bStärke = bStärke - 0.3
                ElseIf smTT.AufgSpH Then
                    bStärke = bStärke - 0.2
                End If

                ' A negative PunkteBergVortag adds Sqrt(-p)/100; for example -25 adds 0.05.
                If smTT.PunkteBergVortag < 0 Then bStärke = bStärke + Sqrt(-smTT.PunkteBergVortag) / 100
                ' Setting _supressGrupp after the conversion marks that this value came from
                ' GsBergSprint.
                gsPre = GsBeschleunigung(smStand, bStärke)
                _supressGrupp = True
            End If

        Catch ex As System.Exception
            smSim.SmFehler(ex.ToString, False)
        End Try
        Return gsPre
    End Function

    ''' <summary>
    ''' Scales a raw strength to the stand's situation and passes the result to GsBeschleunigungFix.
    ''' On an exception it returns the default 0.
    ''' </summary>
    Private Function GsBeschleunigung(ByVal smStand As SimStand, ByVal BStärke As Single) As Single

        Dim System_Start, System_Dif1, System_Stop As TimeSpan
        System_Start = Now.TimeOfDay
        smSim.cntGsBeschl = smSim.cntGsBeschl + 1
        Try
            Dim BStPot, rStPot As Single

            ' BStPot has a floor of 0.035. rStPot is the eighth root of BStPot + 0.2, so it ranges
            ' from about 0.83 (BStPot 0.035) to about 1.02 (BStPot 1); at BStPot 0.5 it is about
            ' 0.96.
            BStPot = smFunk.MaxWert(0.035, smStand.gefEtpAnteil)
            rStPot = Sqrt(Sqrt(Sqrt(BStPot + 0.2)))

            ' This overwrites the class-level smTT, which GsBeschleunigungFix and the calling
            ' routines read afterwards.
            smTT = smSim.TTObjKeyStNr(smStand.StartNr)
            If BStärke > 0 Then
                ' Only positive strengths are scaled by FormTag; for example FormTag 95 multiplies
                ' by 0.95. Negative values pass through unchanged.
                BStärke = BStärke * smTT.FormTag / 100
            End If

            If smSim.EtpTypZf Then
                ' For "fzh", the weight term 2 - GesamtGewicht/AvgGewicht is above 1 for lighter
                ' stands. At 0.9 times the average weight, its fourth root is about 1.024.
                If smSim.EtpTyp = "fzh" Then
                    If smTT.RoKletterer Then
                        BStärke = BStärke * 1.05 * Sqrt(Sqrt(2 - smStand.GesamtGewicht / smSim.AvgGewicht))
                    ElseIf smTT.AufgPl Then
                        BStärke = BStärke * 1.03 * Sqrt(Sqrt(2 - smStand.GesamtGewicht / smSim.AvgGewicht))
                    Else
                        BStärke = BStärke * 0.98 / Sqrt(Sqrt(2 - smStand.GesamtGewicht / smSim.AvgGewicht))
                    End If
                    BStärke = BStärke / smFunk.MaxWert(smStand.BelastQuote, 1.1)

                ElseIf smStand.BelastQuote > 0 Then
                    ' For the other EtpTypZf stages, a BelastQuote below 1 raises the strength
                    ' (0.8 gives ×1.25), while values above 1 leave it unchanged.
                    BStärke = BStärke / smFunk.MinWert(smStand.BelastQuote, 1)
                End If

            ElseIf smSim.EtpTyp = "emt" And smStrAb.Neigung >= 2 Then
                ' This branch runs only on "emt" stages with Neigung ≥ 2. It uses the same weight
                ' scaling with wider factors and then divides by at least 1.1.
                If smTT.RoKletterer Then
                    BStärke = BStärke * 1.1 * Sqrt(Sqrt(2 - smStand.GesamtGewicht / smSim.AvgGewicht))
                ElseIf smTT.AufgPl Then
                    BStärke = BStärke * 1.05 * Sqrt(Sqrt(2 - smStand.GesamtGewicht / smSim.AvgGewicht))
                Else
                    BStärke = BStärke * 0.95 / Sqrt(Sqrt(2 - smStand.GesamtGewicht / smSim.AvgGewicht))
                End If
                BStärke = BStärke / smFunk.MaxWert(smStand.BelastQuote, 1.1)


            ElseIf smSim.EtpTyp = "esl" Then
                ' Example: BStPot 0.5 with a RückstandLfd of 50 s multiplies by 1 + 0.5 × 0.956 ≈
                ' 1.48. At 100 s or more the time factor is capped at 1.
                If BStPot < 0.7 Then
                    BStärke = BStärke * (1 + smFunk.MinWert(1, smStand.RückstandLfd.TotalSeconds / 100) * rStPot)
                Else
                    BStärke = BStärke + smFunk.MinWert(1, smStand.RückstandLfd.TotalSeconds / 50 * BStPot)
                End If
            ElseIf BStärke > 0 Then

                ' The first matching situation picks a multiplier around rStPot, and each
                ' multiplier is within 0.15 of rStPot.
                If BStPot < 0.9 Then
                    If smStand.AktionAusr > 0 Or smStand.AktionVerf > 0 Then
                        BStärke = BStärke * (rStPot + 0.15)
                    ElseIf _anzGrpFhr > smSim.StandListObjByKm.Count * 3 / 4 Then
                        BStärke = BStärke * (rStPot - 0.15)
                    ElseIf smStand.Gruppe > smSim.GrpListObjByNr.Count / 2 Then
                        BStärke = BStärke * (rStPot + 0.05)
                    ElseIf smStand.Gruppe = 1 And _anzGrpFhr < 16 Then
                        BStärke = BStärke * (rStPot + 0.1)
                    Else
                        BStärke = BStärke * (rStPot - 0.05)
                    End If

                ElseIf BStPot < 0.95 Then
                    BStärke = BStärke * (1 + smFunk.MinWert(1, smStand.RückstandLfd.TotalSeconds / 100) * rStPot)
                Else
                    BStärke = BStärke + smFunk.MinWert(1, smStand.RückstandLfd.TotalSeconds / 50 * BStPot)
                End If
            End If
            ' Below 12, the strength has a floor of (12 - Geschwindigkeit)/5; at Geschwindigkeit 2
            ' the floor is 2. This does not apply during Neutralisation.
            If smStand.Geschwindigkeit < 12 Then
                If Not smSim.Neutralisation Then
                    BStärke = smFunk.MaxWert(BStärke, (12 - smStand.Geschwindigkeit) / 5)
                End If
            End If

            ' Group pull-together is added only when the stand has no AktionAusr or AktionVerf
            ' running and is not already Ausgeschert.
            If smStand.AktionAusr = 0 And smStand.AktionVerf = 0 Then

                If (smTT(0) > 0 Or smTT.VVBring = smTT.StartNr) And smStand.ZuladungFL + smStand.ZuladungVV = 0 Then 'Fährt nach Vorführung ins Ziel
                ElseIf Not smSim.EtpTypZf Then
                    If Not smStand.Ausgeschert Then   'Bereits ausgeschert grundsätzlich keine 
                        If Not smGrp Is Nothing Then
                            ' GsGrpZusSchluss has to run before smGrp.ZuAbschlag is read here.
                            Call GsGrpZusSchluss(smStand)
                            BStärke = BStärke + smGrp.ZuAbschlag
                        End If
                    End If
                End If
            End If

            ' This is added after the FormTag scaling, so the +0.1 is never scaled by form.
            If smTT.AufgTmp Then BStärke = BStärke + 0.1

            ' BStPot is passed on as strAnteil_erl, so the Kapazität cap sees the floored value.
            Return GsBeschleunigungFix(smStand, BStärke, BStPot)


        Catch ex As System.Exception
            smSim.SmFehler(ex.ToString, False)
        End Try

    End Function

    ''' <summary>
    ''' Turns a strength into a new value through four steps in order: the Kapazität limit, the
    ''' _turboStufe cap, the EtpTypZf role multipliers, and finally a case on the sign and size of
    ''' the strength. On an exception it returns the default 0.
    ''' </summary>
    Private Function GsBeschleunigungFix(ByVal smStand As SimStand, ByVal bStärke As Single, ByVal strAnteil_erl As Single) As Single
        Dim System_Start, System_Dif1, System_Stop As TimeSpan
        System_Start = Now.TimeOfDay
        smSim.cntGsBsFix = smSim.cntGsBsFix + 1
        Dim KapBremsWg As Single
        Try


            If smStand.Kapazität < 0 Then
                ' A negative Kapazität divides the strength by more than 1; Kapazität -10 divides
                ' by 1.5.
                bStärke = bStärke / (1 - smStand.Kapazität / 20)
            Else

                If Not smSim.EtpTypZf Then
                    If strAnteil_erl < 0.98 Then
                        ' Example: Kapazität 50 with strAnteil_erl 0.5 caps the strength at 50 ×
                        ' 0.9 / 100 = 0.45.
                        KapBremsWg = smStand.Kapazität * (strAnteil_erl + 0.4) / 100
                        bStärke = smFunk.MinWert(KapBremsWg, bStärke)
                    End If
                End If
            End If

            ' The role multipliers come after this cap, so the final strength can go above
            ' _turboStufe; for example 2 × 1.35 = 2.7.
            bStärke = smFunk.MinWert(_turboStufe, bStärke)

            If smSim.EtpTypZf Then
                If bStärke > 0 Then
                    If smTT.RoZeitfahrer Then
                        bStärke = bStärke * 1.35
                    ElseIf smTT.RoTempo Then
                        bStärke = bStärke * 1.3
                    ElseIf smTT.AufgZt Then
                        bStärke = bStärke * 1.25
                    ElseIf smTT.AufgTmp Then
                        bStärke = bStärke * 1.2
                    ElseIf smTT.RolleChef Then
                        bStärke = bStärke * 1.15
                    Else
                        bStärke = bStärke * 1.1
                    End If
                End If
            End If

            ' Case order matters here. Values below -0.5 use pure GsRollen, values between -0.5
            ' and 0 blend, exactly 0 keeps the current value, and positive values accelerate.
            Select Case bStärke
                Case Is > 0
                    ' At 80 or more, a positive strength gives no further increase.
                    If smStand.Geschwindigkeit >= 80 Then
                        GsBeschleunigungFix = smStand.Geschwindigkeit
                    Else
                        ' This term reduces the strength on climbs. GesamtGewicht 75, Neigung 5
                        ' and GeschwFWind 30 subtract 0.1125.
                        bStärke = bStärke + smStand.GesamtGewicht * -smStrAb.Neigung * smStand.GeschwFWind / 100000
                        ' The gain scales with ((90 - GeschwFWind)/10)^2/100. With GeschwFWind 30,
                        ' Neigung 0, Takt 1 and strength 1, the value rises by 0.36.
                        GsBeschleunigungFix = smStand.Geschwindigkeit _
                                            + bStärke * (1 - smStrAb.Neigung / 100) * ((90 - smStand.GeschwFWind) / 10) ^ 2 / 100 _
                                            * smSim.Takt
                    End If
                Case Is < -0.5
                    GsBeschleunigungFix = GsRollen(smStand, smStrAb)
                Case Is < 0
                    ' Example: strength -0.25 gives half the current value plus half of GsRollen.
                    ' At -0.5 the result equals GsRollen alone, so the two cases join without a
                    ' jump.
                    GsBeschleunigungFix = smStand.Geschwindigkeit * (1 + bStärke * 2) _
                                        + GsRollen(smStand, smStrAb) * -bStärke * 2
                    smStand.GsText = smStand.GsText & "/"
                Case 0
                    GsBeschleunigungFix = smStand.Geschwindigkeit
            End Select

        Catch ex As System.Exception
            smSim.SmFehler(ex.ToString, False)
        End Try

    End Function

    ''' <summary>
    ''' Returns a reduced value that approaches smStand.MaxGeschw before the next curve. It sets
    ''' _supressGrupp and _supressGsVar first, so both flags stay set even if an exception occurs
    ''' later.
    ''' </summary>
    Private Function GsBremsen(ByVal smStand As SimStand, ByVal smEtAb As SimEtAb) As Single
        smStand.GsText = smStand.GsText & "Br"
        Dim Neigung As Integer = smStrAb.Neigung
        Dim gfZiel, hfs, difGeschw, hpdMax As Single
        Try

            _supressGrupp = True
            _supressGsVar = True
            difGeschw = smStand.Geschwindigkeit
            ' Within 1 of the curve, the value is set to MaxGeschw with a small NormVerteil offset
            ' instead of being braked step by step.
            If smStand.AbstNextKurve <= 1 Then
                GsBremsen = smStand.MaxGeschw + smFunk.NormVerteil(0) / 100 - 0.5
            Else

                ' gfZiel is the excess over MaxGeschw divided by 3.6, the factor from km/h to m/s.
                ' hfs is the deceleration in the same units.
                gfZiel = (difGeschw - smStand.MaxGeschw) / 3.6
                ' Rain lowers the base deceleration; Regen 8 reduces it from 7 to 4.
                hfs = 7 - smEtAb.Regen * 3 / 8
                hfs = hfs * (19 + smSim.AvgGewicht / smStand.GesamtGewicht) / 20
                If Neigung > 0 Then
                    hfs = hfs * (1 + Neigung / 100)
                ElseIf Neigung < 0 Then
                    hfs = hfs * (1 + Neigung / 100) * (19 + smSim.AvgGewicht / smStand.GesamtGewicht) / 20
                End If
                ' Belag enters cubed. Belag 5 multiplies hfs by (1001 - 125)/1000 = 0.876.
                hfs = hfs * (1001 - smStrAb.Belag ^ 3) / 1000
                hpdMax = (gfZiel ^ 2 + smStand.Geschwindigkeit / 3.6 * gfZiel) / hfs / 2
                ' If the braking distance hpdMax is shorter than AbstNextKurve, the deceleration
                ' is reduced in proportion. For example, hpdMax 20 with the curve 40 away halves
                ' hfs.
                hfs = smFunk.MinWert(hfs, hfs * hpdMax / smStand.AbstNextKurve)
                GsBremsen = smStand.Geschwindigkeit - smSim.Takt * hfs * 3.6
                ' If the step would go below MaxGeschw, the value is set just around MaxGeschw
                ' instead.
                If GsBremsen < smStand.MaxGeschw Then
                    GsBremsen = smStand.MaxGeschw + smFunk.NormVerteil(0) / 50 - 1
                End If
            End If

            ' When the stand is behind another one in the group and closer than SollAbstand, the
            ' result is averaged with VorFGeschw so that it is not faster than the stand in front.
            If GsBremsen > smSim.VorFGeschw And smStand.Abstand < smStand.SollAbstand Then
                If _posInGrp > 1 Then
                    GsBremsen = (GsBremsen + smSim.VorFGeschw) / 2
                End If
            End If

        Catch ex As System.Exception
            smSim.SmFehler(ex.ToString, False)
        End Try
    End Function

    ''' <summary>
    ''' The function-name variable GsGrpFührung only holds an intermediate strength. The value
    ''' actually returned is gsPre, which comes from a delegated routine or from converting that
    ''' strength at the end.
    ''' </summary>
    Private Function GsGrpFührung(ByVal smStand As SimStand, ByVal ausr As Boolean) As Single

        Dim fuehren, fuehrenNachF As Boolean
        Dim gsPre, vorsprung As Single
        Try

            ' In a group of one, the strength is a constant minus BelastQuote, so a higher
            ' BelastQuote lowers it.
            If _anzGrpFhr = 1 Then
                _supressGsVar = True
                If smStand.BelastQuote < 0.9 Then
                    GsGrpFührung = 1.2 - smStand.BelastQuote
                ElseIf smStand.Position = smSim.StandListObjByPos.Count Then
                    GsGrpFührung = 1.7 - smStand.BelastQuote
                ElseIf smStand.FluchtAbbruch And smStand.Abstand > smStand.AbstandHinten Then
                    GsGrpFührung = 1 - smStand.BelastQuote
                    smStand.GsText = smStand.GsText & "Zr"
                Else

                    If smTT(0) > 0 Or smStand.gefEtpAnteil > 0.95 Then
                        GsGrpFührung = 1.4 - smStand.BelastQuote
                    ElseIf smStand.Position > smSim.StandListObjByPos.Count * 0.9 Then
                        GsGrpFührung = 1.3 - smStand.BelastQuote + smStand.Abstand / 500
                    Else
                        If smStand.TeamPlatz = 1 Then
                            GsGrpFührung = 1.4 - smStand.BelastQuote
                        ElseIf smTT.AufgSieg And smStand.gefEtpAnteil < 0.9 Then
                            GsGrpFührung = 1.2 - smStand.BelastQuote
                        Else
                            GsGrpFührung = 1.3 - smStand.BelastQuote
                        End If

                    End If
                    ' Only this branch, where the stand is alone and none of the special cases
                    ' apply, adds aggression points in each tick.
                    smStand.addPunkteAggr(0.1 * smSim.Takt)

                    'Position kritisch
                End If
            Else

                ' With more than one member, the code decides whether the stand hands over the
                ' front (fuehren, through GsAusscheren). If the stand behind has already pulled
                ' out, fuehren stays False.
                If Not smStandNachF Is Nothing Then
                    If smStandNachF.Ausgeschert Then fuehrenNachF = True
                End If
                If smStand.Ausgeschert Then
                    ' A stand that is already Ausgeschert keeps fuehren only while AbstandHinten
                    ' is below 6.
                    If smStand.AbstandHinten < 6 Then fuehren = True
                ElseIf fuehrenNachF Then

                Else
                    ' The first matching clause decides. The empty branches end the chain with
                    ' fuehren False, and most of the True cases also need AbstandHinten below two
                    ' LgFahrrad.
                    If smStand.AbstandHinten > 30 And smTT.AufgAusr Then
                    ElseIf smStand.AktionFührung > 30 And smStand.BelastQuote > 1.1 _
                            And smStand.AbstandHinten < smSim.LgFahrrad * 2 Then
                        fuehren = True
                    ElseIf smStand.AktionFührung * smStand.BelastQuote > 60 _
                            And smStand.AbstandHinten < smSim.LgFahrrad * 2 Then
                        fuehren = True
                    ElseIf _posInGrp = 1 And smStand.AnzTmVorFhrHoch Then
                        fuehren = True
                    ElseIf smStand.BelastQuote > 1.7 And smStand.AbstandHinten < smSim.LgFahrrad * 2 Then
                        fuehren = True 'Temporär
                    ElseIf smStand.TeamPlatz = 1 And smStand.Position > 25 And smStand.Gruppe > 1 _
                            And smSim.EtpTyp <> "fzt" Then
                    ElseIf smTT.AufgSchonen And smStand.AbstandHinten < smSim.LgFahrrad * 2 Then
                        fuehren = True 'Temporär nur bei Schonen im Ziel
                    ElseIf smSim.GrpListObjByNr.Count > 1 And _anzGrpFhr > 5 _
                            And smSim.EtpTyp <> "fzt" And smStand.AnzTmVorFhrHoch _
                            And smStand.AbstandHinten < smSim.LgFahrrad * 2 Then
                        fuehren = True 'Temporär
                    ElseIf smStand.AbstandHinten < smSim.LgFahrrad * 2 _
                            And _posInGrp = 1 And _geschwNachF > smStand.Geschwindigkeit + 0.5 Then
                        fuehren = True
                    ElseIf smTT(0) > 0 And smStand.AbstandHinten < smSim.LgFahrrad * 2 Then
                        fuehren = True 'Temporär
                    ElseIf smStand.BelastQuote > 1.8 Then
                        fuehren = True 'Temporär
                    ElseIf smStand.BelastQuote > 1.1 Then
                        If smStand.KeineFührung And smGrp(smTT.TeamId) > 1 Then
                            fuehren = True
                        ElseIf smStand.KeineFührung And Not smTT.AufgKreisel _
                            And smStand.AbstandHinten < smSim.LgFahrrad * 2 Then
                            fuehren = True
                        ElseIf smStand.KeineFührung And smStand.gefEtpAnteil < 0.9 _
                                And smStand.Position < smSim.StandListObjByPos.Count / 2 _
                                And smStand.AktionFührung > 12 _
                                And smStand.AbstandHinten < smSim.LgFahrrad * 2 Then 'Temporär
                            fuehren = True
                        ElseIf smStand.BelastQuote > 1.4 And _NachFbelastQ < smStand.BelastQuote - 0.4 Then
                            fuehren = True
                        ElseIf smStand.BelastQuote > 1.4 And _NachFbelastQ < smStand.BelastQuote - 0.3 _
                                    And smStand.AbstandHinten < smSim.LgFahrrad * 2 _
                                    And smStand.Geschwindigkeit < _geschwNachF + 0.2 Then
                            fuehren = True
                        End If
                    End If
                End If
                If fuehren Then
                    gsPre = GsAusscheren(smStand, True)
                ElseIf smSim.EtpTyp = "fzt" Then
                    ' On "fzt" the cap becomes 4 - BelastQuote (1.2 gives 2.8). The strength 1.15
                    ' - BelastQuote is negative once BelastQuote is above 1.15, and that sends it
                    ' through the negative path below.
                    _turboStufe = 4 - smStand.BelastQuote
                    GsGrpFührung = 1.15 - smStand.BelastQuote
                Else

                    ' The front stand copies smGrp.AvgGeschw into _grpAvgGeschwDyn, which the
                    ' later chase formula reads. A stand behind closes a gap with GsWSanpassen
                    ' instead.
                    If _posInGrp = 1 Then
                        _supressGrupp = True
                        _supressGsVar = True
                        _grpAvgGeschwDyn = smGrp.AvgGeschw
                        If smStand.Position = 1 Then
                            If smStand.AbstandHinten > smStand.RelAbstandWS Then
                                smStand.addPunkteAggr(0.2 * smSim.Takt)
                            End If
                        End If
                    ElseIf smStand.Abstand > smSim.LgFahrrad * 2 And smStand.Abstand < smStand.RelAbstandWS _
                            And smStandVorF.AktionAusr = 0 Then
                        gsPre = GsWSanpassen(smStand)
                    ElseIf smStand.Abstand > smStand.SollAbstand * 1.2 And Not smGrp.keineFührAlleVoraus Then
                        gsPre = GsWSanpassen(smStand)
                    End If

                    If gsPre = 0 Then
                        If ausr Then
                            gsPre = GsAusreissen(smStand)
                        ElseIf smTT.AufgTmp Then
                            GsGrpFührung = 1.7 - smStand.BelastQuote + Sqrt(smStand.gefEtpAnteil + 0.01) / 3 'Max 1.8
                        Else
                            ' A front stand more than 3 below the dynamic group average chases it;
                            ' a difference of 6 gives the strength (6 + 1)/12 ≈ 0.58.
                            If _grpAvgGeschwDyn - smStand.Geschwindigkeit > 3 And smStand.AbstandHinten > 4 Then
                                GsGrpFührung = (_grpAvgGeschwDyn - smStand.Geschwindigkeit + 1) / 12
                            Else
                                gsPre = GsStandard(smStand)
                            End If
                        End If
                        ' setFührung is called and keineFührAlleVoraus is reset even when the
                        ' value came from GsAusreissen or GsStandard.
                        smStand.setFührung(True, False)
                        smGrp.keineFührAlleVoraus = False
                    End If
                End If
            End If


            If gsPre = 0 Then
                Call GsGrpZusSchluss(smStand)
                smStand.GsText = smStand.GsText & "Fü" & CInt(smStand.AktionFührung)
                ' Only a stand faster than _grpAvgGeschw has the AbschlagDehnung amount deducted.
                If smStand.Geschwindigkeit > _grpAvgGeschw Then
                    GsGrpFührung = GsGrpFührung - _
                                    AbschlagDehnung(smStand, _anzGrpFhr)
                End If

                ' The cap is the larger of 1.5 and gefEtpAnteil + 1; gefEtpAnteil 0.8 allows up to
                ' 1.8.
                GsGrpFührung = smFunk.MinWert(GsGrpFührung, smFunk.MaxWert(1.5, smStand.gefEtpAnteil + 1))

                If smTT.AufgSchonen Then
                    GsGrpFührung = GsGrpFührung * 0.9
                End If

                If smSim.EtpTyp = "esl" And smStand.gefEtpAnteil < 0.75 Then
                    If smStand.Position = 1 And GsGrpFührung > 0 Then
                        GsGrpFührung = GsGrpFührung / 2
                    End If
                End If

                ' A negative strength goes straight to GsBeschleunigungFix, so it skips the
                ' FormTag and stage scaling, and it is capped by whatever _turboStufe already
                ' holds.
                If GsGrpFührung < 0 Then
                    If Not smGrp Is Nothing Then
                        GsGrpFührung = GsGrpFührung + smGrp.ZuAbschlag
                    End If
                    If smTT.AufgTmp Then GsGrpFührung = GsGrpFührung + 0.1
                    gsPre = GsBeschleunigungFix(smStand, GsGrpFührung, smStand.gefEtpAnteil)
                Else
                    ' The cap becomes 1.8 except on "fzt" when the stand is neither handing over
                    ' nor alone, where 4 - BelastQuote stays in force.
                    If fuehren Or _anzGrpFhr = 1 Or smSim.EtpTyp <> "fzt" Then _turboStufe = 1.8
                    gsPre = GsBeschleunigung(smStand, GsGrpFührung)
                    smGrp.keineFührAlleVoraus = False
                End If
            End If
        Catch ex As System.Exception
            smSim.SmFehler(ex.ToString, False)
        End Try
        Return gsPre
    End Function

    ''' <summary>
    ''' Adjusts a candidate value vNeuAlt for a stand behind the first place in its group. It
    ''' returns vNeuAlt unchanged when the stand in front has AktionAusr running.
    ''' </summary>
    Private Function GsGruppierung(ByVal smStand As SimStand, ByVal vNeuAlt As Single) As Single

        Dim System_Start, System_Dif1, System_Stop As TimeSpan
        System_Start = Now.TimeOfDay
        smSim.cntGsGrupp = smSim.cntGsGrupp + 1

        Dim bStärke As Single
        Dim geschwNeu As Single

        bStärke = 1
        Try

            If Not smStandVorF Is Nothing Then
                If smStandVorF.AktionAusr > 0 Then
                    Return vNeuAlt
                End If
            End If

            geschwNeu = vNeuAlt

            If _posInGrp > 1 Then

                'Generell die Lust auf lang ausgezogenes Pulk
                If smEtp.Typ = "esl" Then
                    ' The base factor depends on smEtp.Typ (esl 2.5, efl 2, ehg 1.5), and a
                    ' descent steeper than -3 adds ×1.2, up to 3 in total.
                    bStärke = bStärke * 2.5
                ElseIf smEtp.Typ = "efl" Then
                    bStärke = bStärke * 2
                ElseIf smEtp.Typ = "ehg" Then
                    bStärke = bStärke * 1.5
                End If
                If smStrAb.Neigung < -3 Then
                    bStärke = bStärke * 1.2
                End If

                If Not smStandVorF Is Nothing Then
                    If smStandVorF.AktionAusr = 0 Or _restLgEtpFhr < 10000 Then

                        If vNeuAlt < _grpAvgGeschwDyn Then
                            ' A candidate below the dynamic group average is moved one third of
                            ' the way toward it; 40 against 43 gives 41.
                            geschwNeu = (vNeuAlt * 2 + _grpAvgGeschwDyn) / 3
                        End If

                        ' The increase grows with the excess gap and with AbstandÄnd. Abstand 12,
                        ' SollAbstand 2, AbstandÄnd 0.5 and factor 2 give ×1.03, so 41 becomes
                        ' about 42.2.
                        If smStand.Abstand > smStand.SollAbstand And geschwNeu < smStandVorF.Geschwindigkeit Then
                            geschwNeu = geschwNeu _
                                    * (1 + (smStand.Abstand - smStand.SollAbstand + smStand.AbstandÄnd * 10) _
                                    / 1000 * bStärke)
                        End If
                        ' This floor means the adjustment can only raise vNeuAlt. "Gp" is appended
                        ' only when it actually did.
                        If geschwNeu < vNeuAlt Then
                            geschwNeu = vNeuAlt
                        ElseIf geschwNeu > vNeuAlt Then
                            smStand.GsText = smStand.GsText & "Gp"
                        End If
                    End If
                End If
            End If

        Catch ex As System.Exception
            smSim.SmFehler(ex.ToString, False)
        End Try
        Return geschwNeu
    End Function

End Class
