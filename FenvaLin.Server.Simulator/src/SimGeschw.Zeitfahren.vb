' Computes a rider's next speed in time-trial stages and returns it from the helper it chooses:
' GsBeschleunigung, GsBeschleunigungFix, GsKreisel or GsAusscheren. For team time trials ("fzt"),
' the team's first-placed rider measures the team's average speed. The function then sets the road
' side when teams meet and lowers the load quota of riders further back. It handles riders who
' have pulled out of the line and rotates the lead. A zero return value means no rule has decided
' yet, so later blocks run only while it stays 0. Other stage types get one acceleration value
' from load and role flags. Shared fields (smEtp, smTeam, smStandTM, smStandVorF,
' smSim.FührungNeu, _turboStufe) carry state between calls.
Option Strict Off
Option Explicit On 
Imports FenvaLin.Data.SimDaten
Imports FenvaLin.Data.DBDaten

Partial Public Class SimGeschw

#Region "Geschwindigkeitssimulation Zeitfahren"

    '--------------------------------------------------------------------------------------------------
    ' Berechnung Geschwindigkeit für das Zeitfahren
    '--------------------------------------------------------------------------------------------------
    Private Function GsZeitfahren(ByVal smStand As SimStand) As Single
        Dim i As Integer
        Dim j As Integer
        Dim geschwAvg As Single
        Dim GsNeu As Single
        Dim vorabst As Single
        Dim zp As Integer

        Try
            ' smEtp is a shared field, so the current stage is stored for the other speed helpers
            ' as well as for the length check below.
            smEtp = smSim.smEtappe
            vorabst = smStand.Abstand
            'Geschw.-Berechnung für Zeitfahren
            If smSim.EtpTyp = "fzt" Then
                smTeam = smSim.TeamObjKeyId(smStand.TeamId)
                ' Only the team's first-placed rider refreshes the team average speed; every other
                ' rider reuses the value stored on the team.
                If smStand.TeamPlatz = 1 Then
                    zp = 0
                    'Neue Geschw. Berechnung nur für erste Platzierten
                    j = CInt(smTeam.TStartNr.Substring(0, 3))
                    For i = j To j + 8
                        smStandTM = smSim.StandListObjByStNr(i)
                        If Not smStandTM Is Nothing Then
                            If smStandTM.Abstand < 40 Then
                                geschwAvg = geschwAvg + smStandTM.Geschwindigkeit
                                zp = zp + 1
                            End If
                        End If
                    Next
                    ' If no nearby team rider was found, the previous team average is kept, so a
                    ' single outlier call doesn't reset it to zero.
                    If zp > 0 Then
                        geschwAvg = geschwAvg / zp
                        smTeam.AvgGeschw = geschwAvg
                    Else
                        geschwAvg = smTeam.AvgGeschw
                    End If
                    smSim.FührungNeu = 1    'neu setzen Team-Führung nach Temposchätzung 
                Else
                    geschwAvg = smTeam.AvgGeschw
                End If

                ' Side and gap logic runs only in mixed groups, and only more than 150 past the
                ' start and more than 150 before the stage's actual length. Outside that window
                ' the team side is reset to blank.
                If smGrp.AnzTeam > 1 And smStand.KmStand > 150 _
                And smStand.KmStand < smEtp.IstLg - 150 Then
                    smStandTM = smSim.StandObjKeyPos(smStand.Position - 1)
                    j = smStand.Position - 1
                    ' Walks backwards from the rider just ahead to the first position after
                    ' earlier groups' riders. It stops at the first teammate who has not pulled
                    ' out, and the gap to that teammate, less its riding stretch, replaces
                    ' Abstand. A rider of another team found on the way fixes this team to "L" and
                    ' that team to "R".
                    For i = j To smStand.SumFaVorgGrp + 1 Step -1
                        smStandTM = smSim.StandObjKeyPos(i)
                        If smStandTM.TeamId = smStand.TeamId Then
                            If Not smStandTM.Ausgeschert Then
                                'Abstand zu nächsten Fahrer des eigenen Team
                                vorabst = smStandTM.KmStand - smStand.KmStand - smStandTM.FahrStrecke
                                Exit For
                            End If
                        Else
                            'Seite für Zeitfahren festlegen 
                            If smTeam.StrSeite = " " Or smTeam.StrSeite = "L" Then
                                smTeam.StrSeite = "L"
                                smTeamTemp = smSim.TeamObjKeyId(smStandTM.TeamId)
                                smTeamTemp.StrSeite = "R"
                            End If
                        End If
                    Next
                Else
                    smTeam.StrSeite = " "
                End If

                'verkleinern BelastQuote
                If smStand.TeamPlatz > 7 And smStand.gefEtpAnteil < 0.4 Then
                    smStand.BelastQuote = smStand.BelastQuote * 0.85
                ElseIf smStand.TeamPlatz > 6 And smStand.gefEtpAnteil < 0.6 Then
                    smStand.BelastQuote = smStand.BelastQuote * 0.9
                ElseIf smStand.TeamPlatz > 5 And smStand.gefEtpAnteil < 0.8 Then
                    smStand.BelastQuote = smStand.BelastQuote * 0.95
                ElseIf smStand.TeamPlatz = smSim.FührungNeu + 1 Then
                    'Neuvergabe der Teamführung wenn voriger Führer ausgeschert ist
                    If Not smStandVorF Is Nothing Then
                        If smStandVorF.Ausgeschert Then
                            smSim.FührungNeu = smSim.FührungNeu + 1
                        End If
                    End If
                End If

                If smStand.Ausgeschert Then
                    ' A pulled-out rider rejoins when its load is 0.3 below the follower threshold
                    ' or more than four bike lengths have opened behind it.
                    If smStand.BelastQuote < _NachFbelastQ - 0.3 _
                    Or smStand.AbstandHinten > smSim.LgFahrrad * 4 Then
                        If Not smStandVorF Is Nothing Then
                            GsNeu = (smStandVorF.Geschwindigkeit - smStand.Geschwindigkeit _
                                  + (vorabst - 2) / 2) / (1 + smStand.BelastQuote) ^ 2
                        Else
                            ' With no rider ahead, example: avg 50, speed 48, gap 6, quota 1,
                            ' AbstandÄnd 0 gives (2 + 2) - 1 + 0 = 3.
                            GsNeu = (geschwAvg - smStand.Geschwindigkeit _
                                  + (vorabst - 2) / 2) - (smStand.BelastQuote) ^ 2 _
                                  + smStand.AbstandÄnd
                        End If
                        smStand.GsText = smStand.GsText & "Ae"
                        smStand.AktionAuss = 0
                        GsZeitfahren = GsBeschleunigung(smStand, GsNeu)
                    End If
                End If
                If smStand.Ausgeschert Then
                    ' Pulled-out riders are stepped back toward the team average. With avg 50 and
                    ' speed 48, the rider gets +1.5 to reach 49.5. At 48.8 it aims for avg - 1, a
                    ' change of +0.2. Otherwise it brakes slightly once it has been out long
                    ' enough at the front or too close, closes a gap wider than twice its target,
                    ' or else eases by 0.1.
                    If smStand.Geschwindigkeit < geschwAvg - 1.5 Then
                        GsZeitfahren = GsBeschleunigungFix(smStand, geschwAvg - 0.5 - smStand.Geschwindigkeit, smStand.gefEtpAnteil)
                        smStand.GsText = smStand.GsText & "A++"
                    ElseIf smStand.Geschwindigkeit < geschwAvg - 1 Then
                        GsZeitfahren = GsBeschleunigungFix(smStand, geschwAvg - 1 - smStand.Geschwindigkeit, smStand.gefEtpAnteil)
                        smStand.GsText = smStand.GsText & "A+"
                    ElseIf smStand.AktionAuss > 16 * smSim.Takt _
                    And (smStand.TeamPlatz = 1 Or vorabst < 1) Then
                        GsZeitfahren = GsBeschleunigungFix(smStand, -0.1, smStand.gefEtpAnteil)
                        smStand.GsText = smStand.GsText & "Af"
                    ElseIf vorabst > smStand.SollAbstand * 2 Then
                        GsZeitfahren = GsBeschleunigungFix(smStand, 0.2, smStand.gefEtpAnteil)
                        smStand.GsText = smStand.GsText & "A+"
                    Else
                        GsZeitfahren = GsBeschleunigungFix(smStand, -0.1, smStand.gefEtpAnteil)
                        smStand.GsText = smStand.GsText & "A-"
                    End If
                    smStand.ReduzAuss()
                ElseIf smStand.GeschwFWind > 30 And smStand.TeamPlatz < 4 _
                And smStand.KmStand - smTeam.TmPosDsKm > smStand.SollAbstand * smGrp.AnzFhr Then
                    GsZeitfahren = GsKreisel(smStand, 0)
                ElseIf smStand.AktionFührung > 40 Then
                    If smStand.TeamPlatz = 1 And smStand.BelastQuote > 1.8 Then
                        GsZeitfahren = GsAusscheren(smStand, True)
                    End If
                ElseIf smStand.AktionFührung > 20 Then
                    If smStand.TeamPlatz = 1 And smStand.BelastQuote > 1.3 _
                    And smStand.AbstandHinten < smFunk.MaxWert(3.5, smStand.SollAbstand) Then
                        GsZeitfahren = GsAusscheren(smStand, True)
                    ElseIf smStand.TeamPlatz = 1 And smStand.BelastQuote > 1.2 _
                    And smTT.AufgTmp = False _
                    And smStand.AbstandHinten < 3.5 Then
                        GsZeitfahren = GsAusscheren(smStand, True)
                    End If
                End If

                'Sollspur Teamzugehörigkeit zuordnen
                smStand.SpurVorgabe = smSpur.setVorgabeSpurZf(smStand, smStandVorF, smStandNachF)

                ' The new lead rider (not place 1) is paced when no earlier rule fired. Example:
                ' avg 50, speed 49, quota 1, AbstandÄnd 0 gives (50 - 49 + 1) / 1 = 2.
                If GsZeitfahren = 0 Then
                    If smStand.TeamPlatz > 1 And smStand.TeamPlatz = smSim.FührungNeu Then
                        If smStand.BelastQuote <= 1.2 _
                        And smStand.AbstandHinten < smStand.SollAbstand * 1.6 Then
                            GsNeu = (geschwAvg - smStand.Geschwindigkeit + 1) / smStand.BelastQuote + smStand.AbstandÄnd
                            smStand.GsText = smStand.GsText & "F+"
                            GsZeitfahren = GsBeschleunigung(smStand, GsNeu)
                        ElseIf smStand.AbstandHinten > 5 Then
                            GsZeitfahren = GsBeschleunigungFix(smStand, (geschwAvg - smStand.Geschwindigkeit) / 5, smStand.gefEtpAnteil)
                            smStand.GsText = smStand.GsText & "F-"
                        Else
                            GsZeitfahren = smStand.Geschwindigkeit
                            smStand.GsText = smStand.GsText & "F="
                        End If
                    End If
                End If

                ' Fallback pacing. The front rider in head wind above 35 damps toward the average
                ' if it is too fast or overloaded, otherwise it pushes. Example: avg 50, speed 50,
                ' quota 1 gives (0 + 2) / 2 = 1 with turbo level 3.
                If GsZeitfahren = 0 Then
                    If smStand.TeamPlatz = 1 Then
                        If smStand.GeschwFWind > 35 Then
                            If smStand.Geschwindigkeit > geschwAvg + 2 Or smStand.BelastQuote > 1.7 Then
                                _turboStufe = 1.2
                                GsNeu = (geschwAvg - smStand.Geschwindigkeit) / 5 - (smStand.AbstandHinten - smStand.SollAbstand) / 20
                                smStand.GsText = smStand.GsText & "R/2"
                            Else
                                _turboStufe = 3
                                GsNeu = (geschwAvg - smStand.Geschwindigkeit + 100 / smStand.Geschwindigkeit) / (1 + smStand.BelastQuote)
                            End If
                        Else
                            _turboStufe = 4 - smStand.BelastQuote
                            ' Below that wind the push shrinks with load and with the gap opened
                            ' behind beyond one bike length; the turbo level is 4 minus the quota.
                            GsNeu = (3 - smStand.BelastQuote - (smStand.AbstandHinten - smSim.LgFahrrad) / 5)
                        End If
                        GsZeitfahren = GsBeschleunigung(smStand, GsNeu)
                        smGrp.keineFührAlleVoraus = False
                    ElseIf vorabst > smStand.RelAbstandWS Then
                        ' A follower too far back closes with the gap capped at 50. Example: gap
                        ' 80, quota 1 gives 50 / 10 / 2 = 2.5.
                        GsNeu = smFunk.MinWert(50, vorabst) / 10 / (1 + smStand.BelastQuote) + smStand.AbstandÄnd
                        _turboStufe = 4
                        GsZeitfahren = GsBeschleunigung(smStand, GsNeu)
                    Else
                        GsZeitfahren = GsKreisel(smStand, 0)
                    End If
                End If
            Else
                ' Individual stages start from 2.5 minus the second load quota and add role
                ' offsets. Example: quota 1, type "apr", time-trial specialist aiming to win: 2.5
                ' - 1 - 0.5 + 1 - 0.9 = 1.1. Types other than "apr", "fze" and "fzh" keep only the
                ' base value.
                GsNeu = 2.5 - smStand.BelastQuoteH2
                If smSim.EtpTyp = "apr" Or smSim.EtpTyp = "fze" Then
                    'Sieg 2, Tempo 1, Spr. Bo 0, Zeitf. -1
                    GsNeu = GsNeu - 0.5
                    If smTT.RoZeitfahrer Then
                        GsNeu = GsNeu + 1
                        If smTT.AufgSieg Then
                            GsNeu = GsNeu - 0.9
                        ElseIf smTT.AufgTmp Then
                            GsNeu = GsNeu - 0.95
                        ElseIf smTT.AufgSpr Or smTT.AufgSpH Or smTT.AufgVerf Then
                            GsNeu = GsNeu - 0.95
                        End If
                    Else
                        If smTT.RoTempo Then
                            GsNeu = GsNeu + 0.05
                        ElseIf smTT.AufgZt Then
                            GsNeu = GsNeu + 0.15
                        Else
                            GsNeu = GsNeu - 0.5
                        End If
                    End If
                ElseIf smSim.EtpTyp = "fzh" Then
                    'Sieg 1, Tempo 0, Spring 0, Bo 0
                    If smTT.RoKletterer Then
                        GsNeu = GsNeu + 0.5
                    ElseIf smTT.AufgPl Then
                        GsNeu = GsNeu + 0.3
                    ElseIf smTT.RolleChef Then
                        GsNeu = GsNeu + 0.15
                    Else
                        GsNeu = GsNeu - 0.1
                    End If
                    _turboStufe = 2
                End If

                GsZeitfahren = GsBeschleunigung(smStand, GsNeu)
            End If
            ' Both suppression flags are set at the end of every pass that doesn't throw,
            ' whichever branch produced the speed.
            _supressGrupp = True
            _supressGsVar = True

        Catch objException As Exception
            ' On an exception, the error is reported with the flag True and the function returns
            ' whatever value had been assigned so far, 0 if none.
            smSim.SmFehler(objException.ToString, True)
        End Try
    End Function

#End Region

End Class
'---------------------------------------------------------------------------------------------------
