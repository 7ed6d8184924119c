''' <summary>
''' SimLeistung turns a rider's state (SimStand) into the next simulation tick's values, working
''' with the SimSimulation passed to the constructor and a rider record (SimTT) looked up by start
''' number. setBelastungsQuote derives a load ratio from current and average output, then adjusts it
''' for stage type, gradient, role and task flags, supplies, group, form and injury, and smooths
''' drops. NeuLeistung derives a new output from wind, drafting, speed change, gradient, surface and
''' group, and folds it into AvgLeistung. NeuKapazitaet, NeuGewicht and NeuFLVV drain capacity,
''' weight and two reserves per tick of length smsim.Takt; NeuFLVV also triggers intake and refills.
''' The shared fields are overwritten on each call, and NeuFLVV reads smEtp, which only
''' setBelastungsQuote assigns.
''' </summary>
Public Class SimLeistung

    ''' <summary>
    ''' Source of everything shared: the rider and group lookups, Takt, EtpTyp, averages and the
    ''' message fields written by NeuFLVV.
    ''' </summary>
    Private smsim As SimSimulation

    ''' <summary>
    ''' Assigned only in setBelastungsQuote, yet NeuFLVV reads IstLg from it, so setBelastungsQuote
    ''' must have run at least once before NeuFLVV reaches those checks.
    ''' </summary>
    Private smEtp As SimEtappe
    Private smStrAb As SimStrAb
    ''' <summary>
    ''' Scratch reference, reloaded by start number at the top of setBelastungsQuote and NeuFLVV, so
    ''' it always belongs to the rider of the current call.
    ''' </summary>
    Private smTT As SimTT
    Private smTeam As SimSimTeam
    Private smGrp As SimGruppe
    Private smFunk As SmFunktionen

    Sub New(ByVal simsim As SimSimulation)
        smsim = simsim
        smFunk = smsim.smFunk
    End Sub

    ''' <summary>
    ''' The result is written to smstand.BelastQuote rather than returned; higher values mean
    ''' heavier load relative to the rider's reference outputs.
    ''' </summary>
    Sub setBelastungsQuote(ByVal smstand As SimStand, ByVal smetab As SimEtAb, ByVal neigung As Integer)
        smEtp = smsim.smEtappe
        smTT = CType(smsim.TTListObjByStNr.Item(smstand.StartNr), SimTT)

        Dim Quote As Single
        ' One part current and two parts average output, divided by the flat reference: Akt 300,
        ' Avg 240, AvgLeistFla 260 gives (300 + 480) / 3 / 260 = 1.0.
        Dim anstQuote As Single = (smstand.AktLeistung * 1.0F + smstand.AvgLeistung * 2) / 3 / smTT.AvgLeistFla
        ' Climbing branch: always for "fzh", for "emt" only on gradients above 2.
        If smsim.EtpTyp = "fzh" Or (smsim.EtpTyp = "emt" And neigung > 2) Then
            Dim anstQuoteAct As Single = (smstand.AktLeistung + smstand.AvgLeistung) / 2 / smTT.AvgLeistBrg
            If smTT.RoKletterer Then
                anstQuoteAct /= 1.06
            End If
            If smTT.AufgPl Then
                anstQuoteAct /= 1.02
            End If
            ' Every 15 units of total weight above the simulation average add 10%: 80 against 70
            ' multiplies by 1 + 10/150 ≈ 1.067.
            anstQuoteAct = anstQuoteAct * (1 + (smstand.GesamtGewicht - smsim.AvgGewicht) / 150)

            ' The gradient weights the climbing ratio against the flat one: at neigung 4 the
            ' result is (flat + 4 × climb) / 5; zero or negative gradients use the flat ratio
            ' alone.
            If neigung > 0 Then Quote = (anstQuote + anstQuoteAct * neigung) / (neigung + 1) Else Quote = anstQuote

            If Quote > 100 Then Quote *= 1.01
        ElseIf smsim.EtpTyp = "apr" Or smsim.EtpTyp = "fze" Or smsim.EtpTyp = "fzt" Then
            If smTT.RoZeitfahrer Then
                anstQuote /= 1.19
            ElseIf smTT.AufgZt Then
                anstQuote /= 1.15
            Else
                If smTT.RolleChef Then
                    anstQuote /= 1.14
                ElseIf smTT.AufgSieg Then
                    anstQuote /= 1.12
                Else
                    anstQuote /= 1.1
                End If
            End If

            Quote = anstQuote
        Else
            ' Only beyond 96% of the stage are sprint roles relieved; the checks are exclusive and
            ' ordered from strongest to weakest.
            If smstand.gefEtpAnteil > 0.96 Then
                If smTT.RoSprinter And smTT.AufgSpr Then
                    anstQuote /= 1.1
                ElseIf smTT.RoSprinter Then
                    anstQuote /= 1.09
                ElseIf smTT.AufgSpr Then
                    anstQuote /= 1.07
                Else
                    If smTT.RoSprHelfer Or smTT.AufgSpH Then
                        ' oder umgekehrt ausrechnen (1- kmpro..
                        If smstand.gefEtpAnteil > 0.999 Then
                            anstQuote *= 1.2
                        Else
                            anstQuote /= 1.05
                        End If
                    End If
                End If
            End If
            ' Before 90% of the stage, small leading groups are relieved: group 1 with fewer than
            ' 15 riders, or group 2 with fewer than 5 riders ahead and fewer than 10 in it.
            If smstand.gefEtpAnteil < 0.9 Then
                ' The lookup may return Nothing, which the next line guards against.
                smGrp = CType(smsim.GrpListObjByNr.Item(smstand.Gruppe), SimGruppe)
                If Not smGrp Is Nothing Then
                    If smstand.Gruppe = 1 And smGrp.AnzFhr < 15 Then
                        anstQuote /= 1.1
                    ElseIf smstand.Gruppe = 2 And smGrp.SumFhrVorGrpn < 5 And smGrp.AnzFhr < 10 Then
                        anstQuote /= 1.05
                    End If
                End If
            End If
            Quote = anstQuote
        End If

        ' Outside "apr", an empty reserve raises the ratio with the time since the last intake.
        ' The factors equal 1 exactly at the thresholds (sqrt 400 / 20, sqrt 900 / 30), so the
        ' increase starts smoothly: SekFL 900 gives ×1.5.
        If smsim.EtpTyp <> "apr" Then

            If smstand.VorratFL = 0 Or smstand.VorratVV = 0 Then
                If smstand.VorratFL = 0 And smstand.SekFL > 400 Then Quote = Quote / 20 * Math.Sqrt(smstand.SekFL)
                If smstand.VorratVV = 0 And smstand.SekVV > 900 Then Quote = Quote / 30 * Math.Sqrt(smstand.SekVV)
            End If
        End If

        ' liEpta grows with the covered share KmStand / IstLg, which is floored at 0.035 before
        ' the conversion.
        Dim liEpta As Single = smFunk.Wurzel3(smFunk.MaxWert(0.035F, smstand.KmStand / smEtp.IstLg))
        ' Near the sweeper the ratio is scaled by sqrt(liEpta), and GsText gets a marker.
        If smstand.BesenNähe Then
            Quote *= Math.Sqrt(liEpta)
            smstand.GsText &= "L^2"
        Else
            ' During an attack or chase the divisor is at least 1, so this can only lower the
            ' ratio.
            If smstand.AktionAusr > 0 Or smstand.AktionVerf > 0 Then Quote /= smFunk.MaxWert(1, CSng(liEpta + 0.15))
        End If


        ' On a stretch without a climb rating but with a sprint rating, or beyond 97% of the
        ' stage, sprint roles are relieved by 15%, 10% or 5% (first match only).
        If smetab.BergWertung = " " And (smetab.SprintWertung > " " Or smstand.gefEtpAnteil > 0.97) Then
            If smTT.RoSprinter Then
                Quote *= 0.85
            ElseIf smTT.AufgSpr Then
                Quote *= 0.9
            ElseIf smTT.AufgSpH Then
                Quote *= 0.95
            End If
        End If

        ' FormTag 100 is neutral; 81 divides by 0.9, raising the ratio about 11%. The
        ' simulation-wide speed factor then scales everything.
        Quote = Quote / Math.Sqrt(smTT.FormTag / 100) * smsim.FaktorDsGeschw

        ' The divisor rises from 1.04 at 80% to 1.1 at the finish: at 90% it is 0.8 + 0.27 = 1.07.
        If smTT.AufgTmp And smstand.gefEtpAnteil > 0.8 Then
            Quote /= (0.8 + smstand.gefEtpAnteil * 0.3)
        ElseIf smTT.AufgSpr And neigung > 3 Then
            Quote *= 1.05
        ElseIf (smTT.AufgSpr Or smTT.AufgSpH) And smstand.gefEtpAnteil > 0.95 Then
            ' Since gefEtpAnteil > 0.95 here, the divisor is above 1.05, so the ratio always
            ' drops.
            Quote /= (0.1 + smstand.gefEtpAnteil)
        End If

        If smTT.Verletzung > 0 Then
            ' Quadratic in the injury value: Verletzung 5 multiplies by 1 + 25/50 = 1.5.
            Quote *= (1 + smTT.Verletzung ^ 2 / 50)
        End If
        ' Drops are smoothed and rises are taken at once: previous 1.2, new 0.8 gives (3.6 + 0.8)
        ' / 4 = 1.1.
        If Quote < smstand.BelastQuote Then
            Quote = (smstand.BelastQuote * 3 + Quote) / 4
        End If

        smstand.BelastQuote = Quote

    End Sub

    ''' <summary>
    ''' Returns the new output and updates AvgLeistung as a side effect, but leaves AktLeistung to
    ''' the caller. The smEtp and smStrAb parameters shadow the fields of the same names, so
    ''' gradient and surface come from the argument.
    ''' </summary>
    Public Function NeuLeistung(ByVal smStand As SimStand, ByVal smEtp As SimEtappe, ByVal smStrAb As SimStrAb) As Single

        ' Speed is floored at 0.1 before it enters the acceleration and climbing terms.
        Dim spd As Single = smFunk.MaxWert(0.1F, smStand.Geschwindigkeit)
        Dim anst As Single
        Try

            ' While RuheVVAufnahme is positive the output is a fixed 10 and the average is left
            ' untouched.
            If smStand.RuheVVAufnahme > 0 Then

                anst = 10
            Else
                ' Air resistance term, quadratic in GeschwFWind and at least 10: 35 gives 1225 / 7
                ' = 175.
                anst = smFunk.MaxWert(10, CSng(smStand.GeschwFWind ^ 2 / 7))
                If smStand.Windschatten > 0 Then
                    ' Drafting removes the share Windschatten / WSmax, but never more than half: a
                    ' share of 0.3 gives ×0.7, and 0.6 is capped at ×0.5.
                    anst *= smFunk.MaxWert(0.5F, 1 - smStand.Windschatten / smsim.WSmax)
                End If
                ' Each unit of speed gained since the last tick adds 200, and each unit lost
                ' subtracts 200.
                If spd > smStand.GeschwAlt Then
                    anst = anst + (spd - smStand.GeschwAlt) * 200
                ElseIf spd < smStand.GeschwAlt Then
                    anst = anst - (smStand.GeschwAlt - spd) * 200
                End If
                ' Gradient 5, speed 20, weight 80: 5 × 20 × 80 / 80 × (1.1)² = 121 added.
                If smStrAb.Neigung > 0 Then
                    ' zuschlag 
                    anst += smStrAb.Neigung * spd * smStand.GesamtGewicht / 80 * (1 + smStrAb.Neigung / 50) ^ 2

                ElseIf smStrAb.Neigung < 0 Then
                    ' On a descent the gradient is negative, so this subtracts: -4 with weight 80
                    ' removes 128.
                    anst = anst + smStrAb.Neigung * smStand.GesamtGewicht / 2.5
                End If

                ' Surface values above 1 add a weight-proportional surcharge.
                If smStrAb.Belag > 1 Then
                    ' Zuschlag
                    anst += smStrAb.Belag * smStand.GesamtGewicht / 30
                End If

                ' For groups after the second, outside time trials, larger groups and higher group
                ' numbers lower the output: 21 riders out of 100 gives ×0.98, and group 5 a
                ' further ×0.97.
                If smStand.Gruppe > 2 And Not smsim.EtpTypZf Then
                    smGrp = CType(smsim.GrpObjKeyNr(smStand.Gruppe), SimGruppe)
                    If Not smGrp Is Nothing Then
                        anst *= (1 - (smGrp.AnzFhr - 1) / smsim.StandListObjByPos.Count / 10)
                    End If
                    anst *= (1 - (smStand.Gruppe - 2) / 100)
                End If
                ' The floor of 10 is applied before averaging, so negative results from descents
                ' or braking never reach AvgLeistung.
                anst = smFunk.MaxWert(10, anst)
                ' Exponential average with a weight of 1/10 on the new value: Avg 200 and new
                ' output 300 give 210.
                smStand.AvgLeistung = (smStand.AvgLeistung * 9 + anst) / 10

            End If
        Catch ex As Exception
            ' On any exception a message box is shown only when Auslieferung is false, and the
            ' current output is returned unchanged.
            If Not smsim.Auslieferung Then
                MsgBox(ex.ToString)
            End If
            anst = smStand.AktLeistung
        End Try
        Return anst

    End Function

    ''' <summary>
    ''' Drains AktLeistung × Takt / 3600 per tick and returns the result without writing it back. At
    ''' or below 150 the drain grows by 1 + 10/Kapazität: output 360, Takt 10 and capacity 50 give 1
    ''' × 1.2 = 1.2.
    ''' </summary>
    Public Function NeuKapazitaet(ByVal smstand As SimStand) As Single
        NeuKapazitaet = smstand.Kapazität
        If smstand.Kapazität > 150 Then
            NeuKapazitaet -= smstand.AktLeistung / 3600 * smsim.Takt
        Else
            NeuKapazitaet -= smstand.AktLeistung / 3600 * smsim.Takt * (1 + 10 / smstand.Kapazität)
        End If
    End Function

    ''' <summary>
    ''' Applies three multiplicative factors per tick (output, heat, cloud cover). The result is
    ''' never above the old weight, and if it would fall to 50 or below, the old weight is kept.
    ''' </summary>
    Public Function NeuGewicht(ByVal smstand As SimStand, smEtAb As SimEtAb) As Single
        NeuGewicht = smstand.Gewicht
        Dim oldGew As Single = NeuGewicht
        NeuGewicht *= (1 - (smstand.AktLeistung / 2000000.0F * smsim.Takt / 60))

        ' The signed square is clamped at 0, so only temperatures above 15 reduce weight: 25
        ' degrees gives 100 / 1e6 per minute of tick.
        NeuGewicht *= (1 - smFunk.MaxWert(0, (smEtAb.Temperatur - 15) * Math.Abs(smEtAb.Temperatur - 15) / 1000000 * smsim.Takt / 60))

        ' A Wolken value of 8 is neutral; lower values give a factor slightly below 1.
        NeuGewicht *= (1 + (smEtAb.Wolken / 8 - 1) / 10000 * smsim.Takt / 60)

        If NeuGewicht > 50 Then
            Return smFunk.MinWert(oldGew, NeuGewicht)
        Else
            Return oldGew
        End If
    End Function

    ''' <summary>
    ''' Returns the new StandFL and also writes StandFL, StandVV, the intake timers, reserves,
    ''' weight, capacity, team alarm and simulation message fields. On an exception it returns
    ''' whatever value NeuFLVV held at that point.
    ''' </summary>
    Public Function NeuFLVV(ByVal smstand As SimStand, smEtAb As SimEtAb) As Single

        NeuFLVV = smstand.StandFL
        ' Output denominators: output 500 with Takt 60 drains StandFL by 1% per tick.
        Const ikapFl As Single = 50000.0F
        Const ikapVV As Single = 120000.0F

        Dim fhr_1 As Boolean
        Dim fhr_2 As Boolean
        Try
            smTT = CType(smsim.TTListObjByStNr.Item(smstand.StartNr), SimTT)

            smTeam = CType(smsim.TeamObjKeyId(smstand.TeamId), SimSimTeam)

            ' Seconds since the last intake; they are reset to 0 only when an intake happens.
            smstand.SekFL = smstand.SekFL + smsim.Takt
            smstand.SekVV = smstand.SekVV + smsim.Takt
            NeuFLVV *= (1 - smstand.AktLeistung / ikapFl * smsim.Takt / 60)
            ' Like NeuGewicht's heat term, but it starts at 12 degrees and is 25 times stronger.
            NeuFLVV *= (1 - smFunk.MaxWert(0, (smEtAb.Temperatur - 12) * Math.Abs(smEtAb.Temperatur - 12) / 40000 * smsim.Takt / 60))
            NeuFLVV *= (1 + (smEtAb.Wolken / 8 - 1) / 500 * smsim.Takt / 60.0F)
            ' The inner expression (Regen + 1) / (Regen + 1) is 1, so rain counts at most as 1:
            ' any Regen ≥ 1 adds 1/500 per minute, and no rain adds nothing.
            NeuFLVV *= (1 + smFunk.MinWert(smEtAb.Regen, (smEtAb.Regen + 1) / (smEtAb.Regen + 1.0F)) / 500 * smsim.Takt / 60)

            smstand.StandFL = NeuFLVV
            ' StandVV drains with output, scaled by rider weight against 70: a weight of 80 drains
            ' 10% faster.
            smstand.StandVV *= (1 - smstand.AktLeistung / ikapVV * (1 + (smTT.Gewicht - 70) / 100) * smsim.Takt / 60)


            ' Lighter riders wait longer: at weight 70 the limit is 630 seconds. A low StandFL
            ' triggers earlier, after 200 seconds, but not in the last 3% of the stage.
            If smstand.SekFL > 700 - smTT.Gewicht Then
                fhr_1 = True
            ElseIf smstand.StandFL < 20 Then
                If smstand.SekFL > 200 Then
                    If smstand.gefEtpAnteil < 0.97 Then fhr_1 = True
                End If
            End If
            ' Intake happens only below speed 50, with no attack or chase, and either not leading
            ' or with more than 50 behind.
            If fhr_1 Then
                ' Trinken wenn nicht herausfahren (gleiche Bremsung für alle?)
                If smstand.Geschwindigkeit < 50.0F And smstand.AktionAusr = 0 And smstand.AktionVerf = 0 And _
                (smstand.AktionFührung = 0 Or smstand.AbstandHinten > 50) Then


                    ' Takes up to 60 from the reserve. The weight gain uses the reserve after the
                    ' deduction: min(0.06, rest / 100).
                    If smstand.VorratFL > 0 Then
                        smstand.VorratFL -= smFunk.MinWert(60, smstand.VorratFL)
                        smstand.Gewicht += smFunk.MinWert(0.06F, smstand.VorratFL / 100)
                        smstand.StandFL += 6.0F
                        smstand.addKapazität(0.01F)
                        smstand.SekFL = 0.0F
                        ' Zuladung nehmen


                        If smstand.VorratFL < 101 And smTT.VersorgungFL <= " " Then
                            ' Below 101 and with VersorgungFL blank (or lower), it refills from
                            ' Zuladung in steps of at most 500.
                            If smstand.ZuladungFL > 0 Then
                                smstand.VorratFL += smFunk.MinWert(500, smstand.ZuladungFL)
                                smstand.ZuladungFL -= smFunk.MinWert(500, smstand.ZuladungFL)
                                smTT.FLBedarf = False
                            Else
                                ' With no load left, the supply is marked "a". A message is raised
                                ' only under the Auftrag mode, with an active team, more than 5000
                                ' past the last alert's KmStand, nothing pending in VVEmpf(0) or
                                ' VVBring, and more than 15000 to go. The alert's position is then
                                ' recorded.
                                smTT.VersorgungFL = "a"
                                If smsim.MitAuftrag And smTeam.TeamAktiv Then
                                    If smstand.KmStand - 5000.0F > smsim.AuftrFlGetKm(smstand.StartNr) Then
                                        If smTT.VVEmpf(0) = 0 And smTT.VVBring = 0 Then
                                            If smEtp.IstLg - smstand.KmStand > 15000.0F Then
                                                smsim.AuftragMsgBox = True
                                                smsim.AuftragMsgTmId = CInt(smTT.TeamId)
                                                smsim.AuftragMsgText = "Getränkevorrat für " & smstand.StartNr & " " & smTT.FhrName & " geht zur Neige." & vbCrLf & vbCrLf & _
                                                "Eventuell Fahrer ans Gruppenende zurückfallen lassen oder durch Wasserträger versorgen."
                                                smsim.AuftrFlAddStNr(smstand.StartNr, smstand.KmStand)

                                            End If
                                        End If
                                    End If
                                End If
                            End If

                        End If
                    Else
                        ' With nothing in the reserve, "D" is merged into the team alarm (see
                        ' setAlarmHD).
                        smTeam.AlarmHD = smTeam.setAlarmHD(smTeam.AlarmHD, "D")
                    End If
                End If
            End If

            ' The same scheme for StandVV with a limit of 1000 − weight. Below 40 it also triggers
            ' when capacity is under a line falling from 200 at the start to 0 at the finish:
            ' halfway that line is 100.
            If smstand.SekVV > 1000.0F - smTT.Gewicht Then
                fhr_2 = True
            ElseIf smstand.StandVV < 40.0F Then
                If smstand.SekVV > 360.0F Or smstand.Kapazität < (1 - smstand.KmStand / smEtp.IstLg) * 200 Then
                    If smstand.gefEtpAnteil < 0.97 Then fhr_2 = True
                End If
            End If


            If fhr_2 Then

                ' Trinken wenn nicht herausfahren (gleiche Bremsung für alle?)
                If smstand.Geschwindigkeit < 50.0F And smstand.AktionAusr = 0 And smstand.AktionVerf = 0 And _
                (smstand.AktionFührung = 0 Or smstand.AbstandHinten > 50) Then


                    ' Takes up to 30 per intake, raises StandVV by 1.5 and capacity by 0.1.
                    If smstand.VorratVV > 0 Then
                        smstand.VorratVV -= smFunk.MinWert(30, smstand.VorratVV)
                        smstand.Gewicht += smFunk.MinWert(0.03F, smstand.VorratVV / 100)
                        smstand.StandVV += 1.5

                        smstand.addKapazität(0.1F)
                        smstand.SekVV = 0.0F

                        ' Refills in steps of at most 100 below 51. Unlike the FL branch, "a" is
                        ' set after the message check, but in the same case.
                        If smstand.VorratVV < 51 And smTT.VersorgungVV <= " " Then
                            If smstand.ZuladungVV > 0 Then
                                smstand.VorratVV += smFunk.MinWert(100, smstand.ZuladungVV)
                                smstand.ZuladungVV -= smFunk.MinWert(100, smstand.ZuladungVV)
                                smTT.VVBedarf = False
                            Else
                                If smsim.MitAuftrag And smTeam.TeamAktiv Then
                                    If smstand.KmStand - 5000.0F > smsim.AuftrVVGetKm(smstand.StartNr) Then
                                        If smTT.VVEmpf(0) = 0 And smTT.VVBring = 0 Then
                                            If smEtp.IstLg - smstand.KmStand > 15000.0F Then
                                                smsim.AuftragMsgBox = True
                                                smsim.AuftragMsgTmId = CInt(smTT.TeamId)
                                                smsim.AuftragMsgText = "Nahrungsvorrat für " & smstand.StartNr & " " & smTT.FhrName & " geht zur Neige." & vbCrLf & vbCrLf & _
                                                "Eventuell Fahrer ans Gruppenende zurückfallen lassen oder durch Wasserträger versorgen."
                                                smsim.AuftrVVAddStNr(smstand.StartNr, smstand.KmStand)

                                            End If
                                        End If
                                    End If
                                End If
                                smTT.VersorgungVV = "a"
                            End If
                        End If
                    Else
                        ' Merges "H" into the team alarm in the same way as "D" above.
                        smTeam.AlarmHD = smTeam.setAlarmHD(smTeam.AlarmHD, "H") ' Hunger melden oder denken
                    End If
                End If
            End If

        Catch ex As Exception
            ' The exception is swallowed; outside Auslieferung it is shown in a message box.
            If Not smsim.Auslieferung Then
                MsgBox(ex.ToString)
            End If

        End Try

    End Function
End Class
