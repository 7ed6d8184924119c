' Decides a rider's speed change in close-riding situations: riding in a team train, adjusting
' inside the slipstream, the approach to a finish or sprint mark, and moving toward a target place
' near the stage end. GsZug, GsZielSprint and GsZPosAnfahren try their own special cases first and
' hand many remaining cases to GsWSanpassen, which ends in GsBeschleunigungFix, GsVorfahren,
' GsStandard or similar helpers. A result of 0 means no branch has decided yet, so each method
' tests for 0 before trying its next rule. The methods share class-level state such as
' smStandTemp, smStandWSG, smGrp, _posInGrp, _turboStufe and the _supressGrupp and _supressGsVar
' flags, and append short codes to the rider's GsText to record which branch produced the value.
Partial Public Class SimGeschw 'CLASS (Beschleunigungsberechnungen)

    ''' <summary>
    ''' Computes the value for a rider with AufgZug or one riding behind a teammate. It looks ahead
    ''' for the nearest teammate inside a small window, and the first teammate found always ends
    ''' that scan, either with a value or with a hand-off to GsWSanpassen. If none is found, ZielPos
    ''' may be moved to the front of the own group, and a rider with AufgZug whose DiffKm is still 0
    ''' then looks behind for a teammate to pace. The function name doubles as the result variable
    ''' and starts at 0.
    ''' </summary>
    Private Function GsZug(ByVal smStand As SimStand, ByVal smTT As SimTT, ByVal smGrpAkt As SimGruppe) As Single
        '************* in Grp/Windschatten erzwungene Beschleunigung bzw. gebremst (durch smVorgabe)
        Dim tmStart, tmEnde, tmGes As TimeSpan
        Dim IlFzg As Boolean = True 'kein Teamfahrer vor mir
        Dim DiffKm As Single        'Kilometer-Differenz eigener Fahrer zu Nebenmann
        Dim Kmpos As Integer        'Kilometerposition im Feld (Einstiegspos)
        Dim zwischenOr As Integer   'Anzahl Fahrer in den Gruppen davor
        Dim GsVar As Single         'Beschleunigung zum Fahrer dahinter

        smSim.cntGsZug += 1

        tmStart = New TimeSpan
        tmEnde = New TimeSpan
        tmGes = New TimeSpan
        tmStart = Now.TimeOfDay

        ' The window reaches 8 places ahead with AufgZug and 4 otherwise, but never past the first
        ' place of the own group (SumFaVorgGrp + 1). Example: Position 15, SumFaVorgGrp 10,
        ' AufgZug: MaxWert(11, 7) gives 11, so places 14 down to 11 are checked.
        If smTT.AufgZug = True Then 'Ziel  Kilometer-Differenz (+/-)
            Kmpos = smFunk.MaxWert(smStand.SumFaVorgGrp + 1, smStand.Position - 8)
        Else
            Kmpos = smFunk.MaxWert(smStand.SumFaVorgGrp + 1, smStand.Position - 4)
        End If

        With smStand
            'alle Fahrer nach vorne ab eigene Pos. durchlaufen zur Suche des Windschatten
            For imsi As Integer = .Position - 1 To Kmpos Step -1
                ' Lower place numbers are further ahead, so stepping down from Position - 1 walks
                ' forward through the field; places with no stand object are skipped and only the
                ' same TeamId counts.
                smStandTemp = CType(smSim.StandObjKeyPos(imsi), SimStand)
                If Not smStandTemp Is Nothing Then         'Stand objekt gefunden
                    If .TeamId = smStandTemp.TeamId Then    'Team ID übereingestimmt
                        IlFzg = False
                        ' The teammate's KmStand less its FahrStrecke, against this rider's
                        ' KmStandNeu. DiffKm keeps 0 when no teammate is found, which the check
                        ' after the loop relies on.
                        DiffKm = smStandTemp.KmStand - .KmStandNeu - smStandTemp.FahrStrecke

                        ' Beyond RelAbstandWS nothing changes here; inside it, once more than
                        ' LgFahrrad away, the teammate's lane becomes the lane preset.
                        If DiffKm > .RelAbstandWS Then
                            'keine Windschattenverbindung, Fahrer zu weit weg
                        ElseIf DiffKm > smSim.LgFahrrad Then
                            'Wenn Spur nicht beachtet wird entstehen beim Differenzfahren auf der ersten
                            'Spur dauernd Unfälle
                            .SpurVorgabe = smStandTemp.Spur
                        End If

                        ' Without a TT object for the teammate no rule below applies, GsZug stays
                        ' 0 and the check at the end of the team block hands over to GsWSanpassen.
                        smTTtemp = CType(smSim.TTObjKeyStNr(smStandTemp.StartNr), SimTT)
                        If Not smTTtemp Is Nothing Then         'TT-Objekt zu Stand gefunden
                            If smStandTemp.Ausgeschert = False Then         'Fahrer vorne nicht ausgeschert
                                If smStandTemp.AktionAusr = 0.0! Then 'AktionAusreisser dient für die Renntaktik
                                    ' Pacing only applies while DiffKm lies strictly between
                                    ' LgFahrrad and RelAbstandWS; a closer or farther teammate is
                                    ' left to GsWSanpassen and the scan ends.
                                    If DiffKm > smSim.LgFahrrad And DiffKm < .RelAbstandWS Then
                                        If smTT.AufgZug = True Then
                                            ' A teammate ahead with AufgZug but neither AufgSieg
                                            ' nor AufgSpr sets SollAbstand to the larger of
                                            ' LgFahrrad + 0.2 and a twentieth of the own speed; at
                                            ' speed 50 the second term is 2.5.
                                            If smTTtemp.AufgSieg = False And smTTtemp.AufgSpr = False And _
                                                smTTtemp.AufgZug = True Then
                                                'geschlossen an Hinterreifen vom Vordermann
                                                .SollAbstand = smFunk.MaxWert(smSim.LgFahrrad + 0.2, .Geschwindigkeit / 20)
                                            End If
                                            .GsText &= "Zug"

                                            ' If the teammate is more than two lanes away, its
                                            ' SpurVorgabe moves one lane toward this rider:
                                            ' teammate lane 6, own lane 3 gives SpurVorgabe 5.
                                            If (smStandTemp.Spur - .Spur) > 2 Then
                                                smStandTemp.SpurVorgabe = smStandTemp.Spur - 1
                                            ElseIf (smStandTemp.Spur - .Spur) < -2 Then
                                                smStandTemp.SpurVorgabe = smStandTemp.Spur + 1
                                            End If
                                        Else
                                            ' Without AufgZug the case is only tagged; the same
                                            ' pacing formula below still applies.
                                            .GsText &= "WeT"
                                        End If
                                    Else
                                        GsZug = GsWSanpassen(smStand)
                                        Exit For
                                    End If

                                    'Windschatten Anspassen je nach eigener Pos. und Ziel
                                    _supressGrupp = True
                                    ' Pacing value: mean of both speeds plus a fifth of the
                                    ' distance beyond SollAbstand. Example: teammate 40, own 38,
                                    ' distance 5, SollAbstand 2 gives 39 + 3 / 5 = 39.6.
                                    GsZug = ((smStandTemp.Geschwindigkeit + .Geschwindigkeit) / 2 + _
                                            (smStandTemp.KmStand - .KmStandNeu - .FahrStrecke - .SollAbstand) / 5)
                                    Exit For

                                ElseIf DiffKm < .RelAbstandWS Then
                                    'dieser Fahrer liegt vor mir, ein Aktionsfahrer
                                    'Abbremsen um Fahrer Vorne nicht mit auf Ausreisser aufzufahren
                                    GsZug = GsBeschleunigung(smStand, -0.1)
                                    Exit For
                                End If
                            ElseIf smStandTemp.Ausgeschert = True And _
                                    smStandTemp.BelastQuote - .BelastQuote > 0.2 Then
                                'Fahrer Vorne nicht gefunden, aber ausgeschert (kaputt)
                                Kmpos = .ZielPos
                                ' Kmpos is reused as a temporary to swap ZielPos between this
                                ' rider and the pulled-out teammate, and SpurVorgabe is reset to
                                ' 0.
                                .ZielPos = smStandTemp.ZielPos
                                smStandTemp.ZielPos = Kmpos
                                .SpurVorgabe = 0

                                _supressGrupp = True
                                ' The margin grows with the BelastQuote gap: own 1.2, teammate 1.5
                                ' gives 0.2 + 0.3 = 0.5.
                                GsZug = GsVorfahren(smStand, 0.2 + smStandTemp.BelastQuote - .BelastQuote, 0.0!)
                                Exit For
                            End If
                        End If

                        ' Reached when the team block set no value, for example with no TT object,
                        ' a pulled-out teammate whose BelastQuote is not over 0.2 higher, or a
                        ' teammate with AktionAusr set who is at least RelAbstandWS ahead;
                        ' GsWSanpassen then decides and the scan stops.
                        If GsZug = 0.0! Then          'Beschl. oder Bremsen im Zug
                            GsZug = GsWSanpassen(smStand)    'Windschatten regulieren, ggf. Ausscheren oder GrpFhr
                            Exit For
                        End If

                    End If
                End If
            Next

            ' No teammate in the window. Only when _restLgEtpFhr is below 5000 or with AufgZug is
            ' SollAbstand cleared and ZielPos moved to the front of the own group.
            If IlFzg = True Then
                'kein Fahrer vor mir z.B. Pos 1
                If _restLgEtpFhr < 5000 Or smTT.AufgZug = True Then
                    .SollAbstand = 0.0

                    ' Sums AnzFhr of all groups ahead of the own group; with groups of 3 and 5
                    ' ahead ZielPos becomes 9. For group 1 the loop does not run and ZielPos
                    ' becomes 1.
                    For ilHzo As Integer = 1 To .Gruppe - 1
                        smGrpTemp = CType(smSim.GrpObjKeyNr(ilHzo), SimGruppe)
                        zwischenOr += smGrpTemp.AnzFhr
                    Next

                    .ZielPos = zwischenOr + 1 ' als erster
                End If
            End If

            ' With AufgZug and no DiffKm from ahead, the rider scans backward from the next place
            ' to the last place of its own group for the first teammate.
            If DiffKm = 0.0! And smTT.AufgZug = True Then
                'niemand vor mir im Windsch., muss nachgeführt werden
                'es folgen Fahrer dahinter, die ggf. ausweichen, Seiten-WS
                For i As Integer = .Position + 1 To .SumFaVorgGrp + smGrpAkt.AnzFhr
                    smStandTemp = CType(smSim.StandObjKeyPos(i), SimStand)
                    If Not smStandTemp Is Nothing Then
                        If .TeamId = smStandTemp.TeamId Then
                            ' Negative when the teammate is behind, so -DiffKm is the gap
                            ' backward.
                            DiffKm = smStandTemp.KmStand - .KmStand
                            ' Branch order: BelastQuote above 1.6 and 0.2 over the teammate, with
                            ' the teammate in range, pulls out; being more than 1 faster than a
                            ' teammate over 4 behind eases; Abstand beyond RelAbstandWS or
                            ' gefEtpAnteil above 0.8 raises tempo; otherwise GsWSanpassen decides.
                            If -DiffKm < smSim.RelAbstandWS And .BelastQuote > 1.6 And _
                                    .BelastQuote - 0.2 > smStandTemp.BelastQuote Then
                                GsZug = GsAusscheren(smStand, True)

                            ElseIf .Geschwindigkeit > _
                                    smStandTemp.Geschwindigkeit + 1 And DiffKm < -4 Then
                                'Fahrer hinter mir zu weit weg, Geschwindigkeit anpassen
                                GsVar = (smStandTemp.Geschwindigkeit - .Geschwindigkeit) / 5 + _
                                        (DiffKm - smSim.LgFahrrad) / 100

                                ' GsVar mixes a fifth of the speed difference with a hundredth of
                                ' DiffKm beyond LgFahrrad. Example: own 40, teammate 38, DiffKm -6
                                ' gives -0.4 + (-6 - LgFahrrad) / 100, a negative value.
                                .GsText &= "ZBh" 'Zug Abstand zu Fahrer hinter mir
                                _supressGrupp = True
                                GsZug = GsBeschleunigung(smStand, GsVar)

                            ElseIf .Abstand > .RelAbstandWS Or .gefEtpAnteil > 0.8 Then
                                'Nachführen, zu groß geworden
                                GsZug = GsTmpSteigern(smStand)

                            Else
                                GsZug = GsWSanpassen(smStand)

                            End If
                            ' A teammate behind within RelAbstandWS gives its lane to this rider;
                            ' only the first teammate found behind is handled.
                            If -DiffKm < smSim.RelAbstandWS Then 'Weicht er aus?
                                .SpurVorgabe = smStandTemp.Spur
                            End If
                            Exit For
                        End If
                    End If
                Next
            End If

            ' Returns 0 when no teammate is found either way and no branch decides.
            Return GsZug
        End With
    End Function

    ''' <summary>
    ''' Tunes speed and lane of a rider in the group's slipstream in three stages, each run only
    ''' while GsWSanp is still 0: special cases giving GsStandard or a small brake; rules against
    ''' the slipstream giver smStandWSG that delegate to GsVorfahren, GsRollen or GsStandard or
    ''' produce a target value GsAbstand; and a default GsAbstand from the place in the group.
    ''' GsAbstand then goes to GsBeschleunigungFix with gefEtpAnteil. The shared fields it reads
    ''' (smStandVorF, smStandWSG, smGrp, _posInGrp, _anzGrpFhr, _WSauss) are not set here.
    ''' </summary>
    Private Function GsWSanpassen(ByVal smStand As SimStand) As Single
        '************************************* WSanpassen ***************************************************
        'Windschatten anpassen
        'Anpassung Geschwindigkeit und Spur
        Dim tmStart, tmEnde, tmGes As TimeSpan            'Zeitmessung

        tmStart = New TimeSpan
        tmEnde = New TimeSpan
        tmGes = New TimeSpan
        tmStart = Now.TimeOfDay

        smSim.cntGsWSanp += 1
        ' Upper GeschwFWind for pulling forward, lowered 2.5 per unit of Neigung: Neigung 4 gives
        ' 46 - 10 = 36.
        Dim Mxgeschw As Single = 46 - smStrAb.Neigung * 2.5 'max. Geschwindigkeit bei der das Fahrrad halbwegs waagrecht steht
        Dim KmDiffVorFhr As Single          'KmStand Differenz zum Vordermann
        Dim GsAbstand As Single             'Geschwindigkeit für Abstand
        Dim GsDyn As Single                 'Geschwindigkeitsdifferenz zum Windschattengeber
        Dim GsGrpDiff As Single             'Geschwindigkeitsdifferenz zum Gruppendurchschnitt
        Dim GsWSanp As Single               'Berechnung der Beschleunigung

        With smStand
            Try

                'Pos. ändern Bedingungen -----------------------------------

                If smStandVorF Is Nothing Then
                    ' No rider ahead: GsStandard decides.
                    GsWSanp = GsStandard(smStand)

                ' With AktionAusr of 0, more than 10000 of _restLgEtpFhr left and a rider ahead
                ' with AktionAusr or AktionVerf above 0, GsStandard decides instead of slipstream
                ' tuning.
                ElseIf .AktionAusr = 0.0! And _restLgEtpFhr > 10000 _
                  And (smStandVorF.AktionAusr > 0.0! Or smStandVorF.AktionVerf > 0.0!) Then
                    'Verfolger/Ausreißjäger hinter Aktionskollegen auch ohne Stand.Spurwechsel ---
                    GsWSanp = GsStandard(smStand)

                ' Gap below a quarter of RelAbstandWS. If the gap behind is as small and
                ' BelastQuote exceeds _NachFbelastQ by over 0.3, AktionAuss becomes 10 and the
                ' rider brakes by 0.1; as first in group it also sets keineFührAlleVoraus. With
                ' room behind, only a pulled-out rider ahead closer than LgFahrrad + 1 leads to
                ' GsStandard.
                ElseIf .Abstand < .RelAbstandWS / 4 Then    'Fahrer sitzt am Hinterreifen
                    If .AbstandHinten < .RelAbstandWS / 4 Then
                        '------ auch hinten dicht aufgefahren
                        If .BelastQuote > _NachFbelastQ + 0.3 Then
                            .AktionAuss = 10
                            If _posInGrp = 1 Then
                                smGrp.keineFührAlleVoraus = True
                            End If
                            GsWSanp = GsBeschleunigungFix(smStand, -0.1, .gefEtpAnteil)
                        End If
                    Else
                        'hat noch Platz nach hinten, kann ausscheren, ohne andere zu behindern
                        If smStandVorF.Ausgeschert = True And .Abstand < smSim.LgFahrrad + 1 Then
                            'Vordermann ausgeschert, Lücke zu schließen
                            GsWSanp = GsStandard(smStand)
                        End If
                    End If

                End If

                '-------------------- Beschleunigung drosseln, falls nicht bereits Neutralisieren von oben, ---
                If GsWSanp = 0.0! Then

                    ' Own speed minus AvgGeschwDyn, floored at -4: own 38, average 43 gives -5,
                    ' clamped to -4. Used only for the last rider in the default stage.
                    GsGrpDiff = smFunk.MaxWert(-4.0!, .Geschwindigkeit - smGrp.AvgGeschwDyn)
                    ' Only a rider with WindSchGeber above 0 and positive speed is tuned against
                    ' the giver; otherwise the default stage follows.
                    If .WindSchGeber > 0 And .Geschwindigkeit > 0.0! Then
                        _supressGsVar = True    'Gleichzeitigkeit, immer vor Fhr vorsichtig herantasten !!!!!

                        If Not smStandWSG Is Nothing Then        'Fahrer vor mir
                            ' Gap to the giver from own KmStandNeu and FahrStrecke; GsDyn is own
                            ' speed minus the giver's, floored at -3, so positive means closing
                            ' in.
                            KmDiffVorFhr = _
                                      smStandWSG.KmStand - .KmStandNeu - .FahrStrecke    'KmDiff Vordermann
                            GsDyn = smFunk.MaxWert(-3.0!, .Geschwindigkeit - smStandWSG.Geschwindigkeit)

                            ' Giver with KeineFührung: for WSeigTeam, or a gap between LgFahrrad +
                            ' 1 and LgFahrrad + 3, the value depends on BelastQuote against
                            ' _VorFbelastQ; otherwise it closes on half the gap plus LgFahrrad.
                            If smStandWSG.KeineFührung = True Then    'Vordermann
                                If smStand.WSeigTeam Or _
                                        ((KmDiffVorFhr > smSim.LgFahrrad + 1) And KmDiffVorFhr < (smSim.LgFahrrad + 3)) Then

                                    ' Rider ahead more than 0.25 higher: close up; this rider more
                                    ' than 0.4 higher: ease to 1.2 - BelastQuote; otherwise steer
                                    ' to SollAbstand and cancel GsDyn. Example of the last:
                                    ' BelastQuote 1.0, gap 5, SollAbstand 3, GsDyn 1 gives 0 + 0.5
                                    ' - 1 = -0.5.
                                    If ((_VorFbelastQ - 0.25) > .BelastQuote) Then
                                        GsAbstand = 1.0! - .BelastQuote + (KmDiffVorFhr + smSim.LgFahrrad) / 2
                                    ElseIf ((_VorFbelastQ + 0.4) < .BelastQuote) Then
                                        GsAbstand = 1.2 - .BelastQuote
                                    Else
                                        GsAbstand = 1.0! - .BelastQuote + (KmDiffVorFhr - .SollAbstand) / 4 - _
                                                     GsDyn / 1
                                    End If
                                Else
                                    GsAbstand = 1.0! - .BelastQuote + (KmDiffVorFhr + smSim.LgFahrrad) / 2
                                End If

                            Else
                                ' Giver leads. Order: a giver with AktionAusr over 1 slower while
                                ' _restLgEtpFhr exceeds 10000 gives GsStandard; a slower giver
                                ' with gap above SollAbstand is caught up; _WSauss leaves early;
                                ' being over 1 faster close behind a giver above 1.8 and 0.4 over
                                ' this rider passes; else teammate, negative-gap, close and far
                                ' cases.
                                If smStandWSG.AktionAusr > 0.0! And GsDyn < -1 And _restLgEtpFhr > 10000 Then
                                    'Aktionsfahrer vorne, aber zu langsam
                                    GsWSanp = GsStandard(smStand)
                                ElseIf GsDyn < 0 And KmDiffVorFhr > .SollAbstand Then

                                    ' GsDyn is negative here, so subtracting GsDyn / 2.5 raises
                                    ' the value. Example: BelastQuote 1.0, GsDyn -1, AbstandÄnd 0,
                                    ' excess gap 2 gives 0.2 + 0.4 + 0 + 1 = 1.6.
                                    GsAbstand = 1.2 - .BelastQuote - _
                                                GsDyn / 2.5 + _
                                                 .AbstandÄnd * 10 + _
                                                (KmDiffVorFhr - .SollAbstand) / 2

                                ElseIf _WSauss Then
                                    'Verlassen des Windschattens vor Windschattenbildung
                                    If smStand.AnzTmVorFhrHoch = False Then
                                        ' Unless AnzTmVorFhrHoch is set: pass a giver with higher
                                        ' BelastQuote with margin 0.2 plus the gap in BelastQuote,
                                        ' otherwise hold speed and creep toward SollAbstand at a
                                        ' fortieth of the gap error.
                                        If .BelastQuote < smStandWSG.BelastQuote Then
                                            GsWSanp = GsVorfahren(smStand, _
                                                               0.2 + smStandWSG.BelastQuote - .BelastQuote, 0.0!)
                                        Else
                                            GsAbstand = -GsDyn / 4 + (KmDiffVorFhr - .SollAbstand) / 40
                                        End If
                                    End If

                                ElseIf GsDyn > 1 And KmDiffVorFhr < _
                                        .SollAbstand + 2 _
                                        And smStandWSG.BelastQuote > 1.8 And _
                                        smStandWSG.BelastQuote - .BelastQuote > 0.4 Then

                                    ' With AnzTmVorFhrHoch set neither value is set here and the
                                    ' check after this chain decides.
                                    If smStand.AnzTmVorFhrHoch = False Then
                                        GsWSanp = GsVorfahren(smStand, _
                                                           0.2 + smStandWSG.BelastQuote - .BelastQuote, 0.0!)
                                    End If
                                Else
                                    ' Giver in WSeigTeam: tag "We", then choose between passing,
                                    ' GsRollen when the teammate has AktionAusr set, or holding
                                    ' distance when speeds differ by less than 2.
                                    If smStand.WSeigTeam = True Then
                                        .GsText &= "We"
                                        ' When this rider has KeineFührung but a teammate ahead
                                        ' without it and with BelastQuote below 1.3 leads while
                                        ' _WSauss is set, the teammate's AktionAuss is cleared and
                                        ' its ZielPos set to its current place, at least 1.
                                        If smStandWSG.KeineFührung = False And _WSauss = True And _
                                            smStandWSG.BelastQuote < 1.3 And _
                                            smStand.KeineFührung = True Then
                                            smStandWSG.AktionAuss = 0.0
                                            smStandWSG.ZielPos = _
                                                CInt(smFunk.MaxWert(1.0!, smStandWSG.Position))
                                        End If

                                        If smStandWSG.KeineFührung = True And .Erschöpft = False And _
                                              smStandWSG.BelastQuote > .BelastQuote + 0.2 Then
                                            'Vorfahren bei Teamkollegen
                                            GsWSanp = GsVorfahren(smStand, _
                                                             1.2 - .BelastQuote + .AbstandÄnd, 0.0!)

                                        ElseIf smStandWSG.AktionAusr > 0.0! Then
                                            'Teamkollege kann keine Führung übernehmen
                                            GsWSanp = GsRollen(smStand, smStrAb)

                                        ElseIf GsDyn < 2 And GsDyn > -2 Then
                                            ' Near-equal speeds: damp GsDyn and approach
                                            ' SollAbstand at a fifth of the gap error.
                                            GsAbstand = -GsDyn / 2.5 + (KmDiffVorFhr - .SollAbstand) / 5
                                        ElseIf GsDyn > 4 Then
                                            GsWSanp = GsVorfahren(smStand, 1.2 - .BelastQuote + .AbstandÄnd, 0.0!)
                                        ElseIf _WSauss Then
                                            GsWSanp = GsVorfahren(smStand, 1.2 - .BelastQuote + .AbstandÄnd, 0.0!)

                                        ElseIf smStandWSG.KeineFührung = True And .Erschöpft = False Then
                                            'Windschattenbildung bei Teamgefährte
                                            GsWSanp = GsVorfahren(smStand, 1.2 - .BelastQuote + .AbstandÄnd, 0.0!)
                                        Else
                                            GsAbstand = -GsDyn / 3 + (KmDiffVorFhr - .SollAbstand) / 10
                                        End If
                                        'keine Windschattenbildung bei nicht Teamkollegen
                                    ElseIf KmDiffVorFhr < 0.0! Then
                                        'auffahren, gleiche Einschätzung
                                        GsWSanp = GsStandard(smStand)
                                    ElseIf KmDiffVorFhr < 4 And Not .AnzTmVorFhrHoch = True Then
                                        ' Other giver less than 4 ahead, without AnzTmVorFhrHoch:
                                        ' pass if the giver's BelastQuote exceeds 1.3 and this
                                        ' rider's by 0.2, or if the giver has KeineFührung, as
                                        ' long as Erschöpft is False and GeschwFWind stays below
                                        ' Mxgeschw.
                                        If smStandWSG.BelastQuote > 1.3 And .Erschöpft = False And _
                                           smStandWSG.BelastQuote > .BelastQuote + 0.2 And .GeschwFWind < Mxgeschw Then
                                            'Vorfahren bei Gruppenkollegen
                                            GsWSanp = GsVorfahren(smStand, _
                                                               1.0! + smStandWSG.BelastQuote - .BelastQuote, 0.0!)

                                        ElseIf smStandWSG.KeineFührung = True And .Erschöpft = False _
                                            And .GeschwFWind < Mxgeschw Then
                                            'Vorfahren, Führung fehlt
                                            GsWSanp = GsVorfahren(smStand, _
                                                           1.2 - .BelastQuote + .AbstandÄnd, 0.0!)
                                        ElseIf Not .Ausgeschert And smGrp.keineFührAlleVoraus Then
                                            ' With keineFührAlleVoraus, a rider 0.2 below the
                                            ' giver's BelastQuote passes by that gap; an Erschöpft
                                            ' rider gives up its lead claim through setFührung and
                                            ' holds near 1.1 - BelastQuote.
                                            If .BelastQuote + 0.2 < smStandWSG.BelastQuote Then
                                                GsWSanp = GsVorfahren(smStand, _
                                                                   smStandWSG.BelastQuote - .BelastQuote, 0.0!)
                                            ElseIf .Erschöpft Then 'Keine Absicht nach vorne zu fahren
                                                GsAbstand = 1.1 - .BelastQuote + .AbstandÄnd
                                                .GsText &= "E_"
                                                .setFührung(False, True)
                                            End If
                                        ElseIf smStandWSG.Erschöpft = True And _
                                            GsDyn > 0.5 Then
                                            'Windschattenbildung erschöpfte Fahrer
                                            GsWSanp = GsVorfahren(smStand, 1.0! + smStandWSG.BelastQuote - .BelastQuote, 0.0!)
                                        ElseIf Not .Ausgeschert And _WSauss And Not .Erschöpft Then
                                            ' Below 35 minus Neigung the margin is 1 / (1 +
                                            ' BelastQuote)², otherwise 0.8 times that; BelastQuote
                                            ' 1.0 gives 0.25 or 0.2.
                                            If .Geschwindigkeit < 35 - smStrAb.Neigung Then
                                                GsWSanp = GsVorfahren(smStand, CSng(1 / Math.Pow((1.0! + .BelastQuote), 2)), 0.0!)
                                            Else
                                                GsWSanp = GsVorfahren(smStand, 0.8 / Math.Pow((1.0! + .BelastQuote), 2), 0.0!)
                                            End If
                                        Else
                                            GsAbstand = -GsDyn / 1.5 + (KmDiffVorFhr - .SollAbstand) / 4
                                        End If
                                    Else

                                        ' Giver 4 or more ahead, or AnzTmVorFhrHoch set: close up
                                        ' by a sixth of the excess gap and damp half of GsDyn.
                                        GsAbstand = 1.1 - .BelastQuote + (KmDiffVorFhr - .SollAbstand) / 6 - GsDyn / 2
                                    End If
                                End If
                                ' Still undecided, including a GsAbstand computed as exactly 0:
                                ' with BergWertung above a single space, BWvoraus, ZielSprint or
                                ' own AktionAusr the rider pushes with 1.5 - BelastQuote;
                                ' otherwise it holds distance.
                                If GsAbstand = 0 And GsWSanp = 0.0! Then
                                    If .smEtAb.BergWertung > " " Or _
                                        .smEtAb.BWvoraus = True Or
                                        smSim.ZielSprint = True Or .AktionAusr > 0.0! Then

                                        GsWSanp = GsVorfahren(smStand, 1.5! - .BelastQuote, 0.0!)
                                    Else
                                        GsAbstand = -GsDyn / 2 + (KmDiffVorFhr - .SollAbstand) / 5
                                    End If
                                End If

                            End If

                        Else    'hinter ZielPos oder eine Pos. weiter vorne der WS-Gb, aber im Windsch.
                            ' WindSchGeber is set but smStandWSG is Nothing: GsStandard decides.
                            GsWSanp = GsStandard(smStand)
                        End If
                    End If

                End If

                ' Default stage, also reached with no giver or zero speed: follow the lane of the
                ' rider ahead and, if GsAbstand is still 0, derive it from the place in the group.
                If GsWSanp = 0.0! Then

                    If Not smStandVorF Is Nothing Then
                        .SpurVorgabe = smStandVorF.Spur
                    End If
                    If GsAbstand = 0 Then
                        'Position-Soll erreicht, deshalb im Windschatten
                        If _posInGrp = _anzGrpFhr And GsAbstand <= 0 Then
                            If _posInGrp = 1 Then
                                GsAbstand = 1.0! - .BelastQuote + smFunk.MinWert(0.8!, .Abstand / 6)
                            Else
                                GsAbstand = 1.0! - .BelastQuote - GsGrpDiff / 3 + _
                                            smFunk.MinWert(1.0!, (.Abstand - .SollAbstand) / 5)
                            End If

                        ElseIf _posInGrp = 1 Then
                            '-------------------------------Leader ändert seine Position ----------
                            If smTT.AufgZug = True Then
                                ' Group leader: base 1.5 with AufgZug, 1.3 otherwise, less a tenth
                                ' of how far AbstandHinten exceeds the larger of LgFahrrad and
                                ' SollAbstand, so pulling away slows it. Example: BelastQuote 1.2,
                                ' AbstandHinten 7, SollAbstand 2 as the larger gives 0.3 - 0.5 =
                                ' -0.2.
                                GsAbstand =
                                   1.5 - .BelastQuote - ((.AbstandHinten) - smFunk.MaxWert(smSim.LgFahrrad, .SollAbstand)) / 10
                            Else
                                GsAbstand =
                                      1.3 - .BelastQuote - ((.AbstandHinten) - smFunk.MaxWert(smSim.LgFahrrad, .SollAbstand)) / 10
                            End If

                        ' Gap beyond RelAbstandWS: close up, harder when Neigung is over 6 (1.7
                        ' instead of 1.5, less BelastQuote).
                        ElseIf .Abstand > _
                                           .RelAbstandWS Then
                            'windschatten, Abstand reduzieren
                            If smStrAb.Neigung > 6 Then
                                GsAbstand =
                                        1.7 - .BelastQuote
                            Else
                                GsAbstand =
                                      1.5 - .BelastQuote
                            End If

                        ' Closer than the larger of LgFahrrad and SollAbstand, the same 1.5 -
                        ' BelastQuote is used; otherwise the value rises by half the gap beyond
                        ' SollAbstand, capped at 1.
                        ElseIf .Abstand < smFunk.MaxWert(smSim.LgFahrrad, .SollAbstand) Then

                            GsAbstand =
                                           1.5 - .BelastQuote
                        Else
                            GsAbstand =
                                1.0! - .BelastQuote + smFunk.MinWert(1.0!, (.Abstand - .SollAbstand) / 2)
                        End If
                        If Not smStandVorF Is Nothing Then    'Fahrer VOR MIR vorhanden
                            ' Riders after the first add AbstandÄnd unless the rider ahead has
                            ' AktionAusr set.
                            If smStandVorF.AktionAusr = 0.0! And _posInGrp > 1 Then
                                GsAbstand += .AbstandÄnd
                            End If
                        End If
                    End If

                    ' With gefEtpAnteil above 0.95, non-leaders add a tenth of Abstand with
                    ' AufgZug, a twentieth otherwise.
                    If .gefEtpAnteil > 0.95 And _posInGrp > 1 Then  'Relax
                        If smTT.AufgZug = True Then
                            GsAbstand += .Abstand / 10
                        Else
                            GsAbstand += .Abstand / 20
                        End If
                    End If

                    ' Turbo step 1.5 is set for this result before GsBeschleunigungFix is called.
                    _turboStufe = 1.5
                    .GsText &= "WS"
                    GsWSanp = GsBeschleunigungFix(smStand, GsAbstand, .gefEtpAnteil)

                End If 'Beschleunigung drosseln, falls nicht bereits Neutralisieren

            Catch ex As Exception
                ' Exceptions go to smSim.SmFehler with False, and the value reached so far is
                ' returned, possibly 0.
                smSim.SmFehler(ex.ToString, False)
            End Try
        End With

        Return GsWSanp
    End Function

    ''' <summary>
    ''' Speed rule for the approach to a finish or sprint mark abstZiel ahead. With _BergSprint it
    ''' defers to GsBergSprint; otherwise riders inside the group first check whether to stay in
    ''' slipstream, then a value Erhoeh is built from the distance band, the TT role flags and
    ''' BelastQuote, scaled by gap and place, and passed to GsBeschleunigungFix. The parameter
    ''' smStandVorF hides the smStandVorF that GsWSanpassen reads, so the calls below do not see
    ''' this argument.
    ''' </summary>
    Private Function GsZielSprint(ByVal smStand As SimStand, ByVal smStandVorF As SimStand, _
                                  ByVal smEtAb As SimEtAb, ByVal smStrAb As SimStrAb, _
                                  ByVal abstZiel As Single) As Single
        '************************************* Zielsprint **************************************************

        Dim GsAbstand As Single             'Geschwindigkeit für Abstand
        Dim KmDiffVorFhr As Single          'KmStand Differenz zum Gruppenchef
        Dim Erhoeh As Single                'Erhöhungswert
        Dim ZFsprint As Boolean             'Sprint des Zielfahrers
        Dim GmNichtFgf As Boolean           'Gruppe Führung nicht fähig?
        Dim lgnabstimmig As Boolean         'Sprint nicht abgestimmt
        Dim speedOverOfFteam As Single      'Geschwindigkeitsüberschuss des Vordermanns

        Dim abstq As Single                 'AbstandQuote

        abstq = smFunk.MinWert(smStand.RelAbstandWS, smStand.Abstand)

        With smStand
            Try
                ' A distance of 0 counts as 3000, the top of the bands used below.
                If abstZiel = 0 Then abstZiel = 3000

                ' Distance behind _grpKmStand, never negative.
                If _grpKmStand > .KmStand Then KmDiffVorFhr = _grpKmStand - .KmStand Else KmDiffVorFhr = 0

                'Entscheidung GruppenFührung
                If Not smGrp Is Nothing Then
                    ' With smGrp Nothing, GmNichtFgf stays False.
                    GmNichtFgf = smGrp.keineFührAlleVoraus
                End If
                _supressGrupp = True

                If _BergSprint = True Then
                    '----------------------- Bergsprint wird festgelegt -----
                    GsAbstand = GsBergSprint(smStand, smEtAb, abstZiel)
                Else    'Entscheidung Gruppenführung
                    ' The segment found at EtAbAltkm sets ZFsprint (segment more than 10000 before
                    ' IstLg, or no segment object) and lgnabstimmig.
                    smEtAbSW = CType(smSim.EtAbSWObjKeyKm(.EtAbAltkm), SimEtAbSW)
                    If Not smEtAbSW Is Nothing Then
                        If smEtAbSW.KmStand < smEtp.IstLg - 10000 Then
                            ZFsprint = True
                        End If
                        ' lgnabstimmig is set when the last point's index entry is negative, or
                        ' when the rider at the place equal to the point count is ahead by more
                        ' than a tenth of abstZiel: 250 ahead at abstZiel 2000 gives 0.125.
                        If smEtAbSW.EtAbSWPktIdxPl(smEtAbSW.ArrPunkte.Count - 1) < 0 Then
                            lgnabstimmig = True
                        Else
                            smStandTemp = CType(smSim.StandObjKeyPos(smEtAbSW.ArrPunkte.Count), SimStand)
                            Dim oof As Single
                            oof = smStandTemp.KmStand - smStandTemp.FahrStrecke - .KmStand
                            If oof / abstZiel > 0.1 Then
                                lgnabstimmig = True
                            End If
                        End If
                    Else
                        ZFsprint = True
                    End If

                    ' Riders after the group head check slipstream first, unless
                    ' keineFührAlleVoraus holds and Abstand is within SollAbstand + 1, so a
                    ' leaderless group cannot stall. A PositionVortag of 1 with GesZeitVTgSek over
                    ' 100000 always uses GsWSanpassen.
                    If _posInGrp > 1 Then
                        'kompletten Gruppenstillstand verhindern
                        If GmNichtFgf = False Or .Abstand > (.SollAbstand + 1) Then

                            If smTT.PositionVortag = 1 And smTT.GesZeitVTgSek > 100000 Then
                                GsAbstand = GsWSanpassen(smStand)
                            ElseIf Not smStandVorF Is Nothing Then
                                ' How much faster the rider ahead is, at least 0; below 1 the
                                ' slipstream checks follow, at 1 or more a close rider within 5
                                ' lanes gets SpurWErford.
                                speedOverOfFteam = _
                                    smFunk.MaxWert(0.0!, smStandVorF.Geschwindigkeit - .Geschwindigkeit)

                                If speedOverOfFteam < 1 Then
                                    ' GsWSanpassen applies for a rider without sprint role beyond
                                    ' place 10; for RoSprinter behind a faster WSeigTeam rider
                                    ' over 300 out; when abstZiel / (KmStEndPosSW - KmStand) over
                                    ' the fourth root of Position is below 10 and Position is past
                                    ' a positive RelPosSW or RelPosSW is 60 (And binds before Or);
                                    ' or when slightly faster with room per place. Example:
                                    ' Position 16, abstZiel 1000, 100 to KmStEndPosSW gives 10 / 2
                                    ' = 5. KmDiffVorFhr of 0 makes abstZiel / KmDiffVorFhr
                                    ' infinite, passing that test.
                                    If smTT.RoSprinter = False And smTT.AufgSpr = False And _
                                       smTT.RoSprHelfer = False And smTT.AufgSpH = False And _
                                        .Position > 10 Then
                                        GsAbstand = GsWSanpassen(smStand)

                                    ElseIf smStandVorF.Geschwindigkeit > .Geschwindigkeit And _
                                        smTT.RoSprinter = True And _
                                        .WSeigTeam = True And _
                                          abstZiel > 300 Then
                                        GsAbstand = GsWSanpassen(smStand)

                                    ElseIf (smSim.KmStEndPosSW > .KmStand) And _
                                        (abstZiel / (smSim.KmStEndPosSW - .KmStand) / _
                                         Math.Sqrt(Math.Sqrt(CDbl(.Position))) < 10) And _
                                         (.Position > (smSim.RelPosSW) And smSim.RelPosSW > 0 _
                                         Or smSim.RelPosSW = 60) Then
                                        'PositionÄnderung im Windschatten
                                        GsAbstand = GsWSanpassen(smStand)

                                    ElseIf smStandVorF.Geschwindigkeit < .Geschwindigkeit And _
                                                smStandVorF.Geschwindigkeit +
                                                2 > .Geschwindigkeit And
                                                (abstZiel - 300) / .Position > 100 And _
                                                    abstZiel / KmDiffVorFhr > 50 And _
                                                    .Windschatten > 0.0! Then
                                        GsAbstand = GsWSanpassen(smStand)
                                    End If
                                Else
                                    If .Abstand < _
                                       smFunk.MaxWert(.SollAbstand, smSim.LgFahrrad) And _
                                       Math.Abs(.Spur - smStandVorF.Spur) < 5 Then
                                        .SpurWErford = True 'rechts-links abwechselnd
                                    End If
                                End If
                            End If
                        End If
                    End If

                    ' Still undecided: build Erhoeh unless lgnabstimmig is set, in which case the
                    ' group head uses GsGrpFührung and others GsWSanpassen.
                    If GsAbstand = 0.0! Then

                        If lgnabstimmig = False Then
                            If ZFsprint = True Then
                                ' RoSprinter, AufgSpr, or PunkteSprintVortag below -(SimEtpNr - 2)
                                ' * 3 (SimEtpNr 6 gives -12): base 4.5 under 500, 3.5 under 1000,
                                ' else 2.5, each less BelastQuote plus a half, third or quarter of
                                ' speedOverOfFteam.
                                If smTT.RoSprinter = True Or smTT.AufgSpr = True Or _
                                    smTT.PunkteSprintVortag < (-(smSim.SimEtpNr - 2) * 3) Then
                                    If abstZiel < 500 Then
                                        Erhoeh = 4.5 - .BelastQuote + speedOverOfFteam / 2
                                        _turboStufe = 4
                                        .GsText &= "Sw"
                                    ElseIf abstZiel < 1000 Then
                                        Erhoeh = 3.5 - .BelastQuote + speedOverOfFteam / 3
                                        _turboStufe = 3
                                        .GsText &= "Sv"
                                    Else
                                        Erhoeh = 2.5 - .BelastQuote + speedOverOfFteam / 4
                                        _turboStufe = 2
                                        .GsText &= "Sv"
                                    End If
                                    'Sprint erhöhen
                                    If smTT.RoSprinter = True Then
                                        ' The role term grows toward the mark: RoSprinter at
                                        ' abstZiel 600 adds (1 - 0.2) * 1.2 = 0.96; AufgSieg
                                        ' subtracts instead.
                                        Erhoeh += (1.0! - abstZiel / 3000) * 1.2
                                    ElseIf smTT.AufgSpr Then
                                        Erhoeh += (1.0! - abstZiel / 3000) / 2
                                    ElseIf smTT.AufgSieg Then
                                        Erhoeh -= (1.0! - abstZiel / 3000) / 3
                                    End If
                                    ' Negative PunkteSprintVortag raises RoSprinter's value,
                                    ' positive lowers it, floored at -50: -30 adds 0.03.
                                    If smTT.RoSprinter Then Erhoeh -= smFunk.MaxWert(-50.0!, CSng(smTT.PunkteSprintVortag)) / 1000
                                Else
                                    ' Riders without those flags get 1.7 - BelastQuote at turbo
                                    ' 0.5.
                                    Erhoeh = 1.7 - .BelastQuote + speedOverOfFteam / 4
                                    _turboStufe = 0.5
                                    .GsText &= "S-"
                                End If
                            Else
                                'Windschatten halten, Fahrer sitzt Hinterrad vor Sprint
                                If abstZiel > 200 And _
                                (.AbstEigFhrWSGH < 0.0! And .AbstEigFhrWSGH > -.RelAbstandWS / 2) _
                                And (smTT.RoSprinter = False Or smTT.AufgSpr = False) Then
                                    ' AbstEigFhrWSGH negative within half RelAbstandWS: the value
                                    ' falls as that distance shrinks. The next branch mirrors it
                                    ' with AbstEigFhrWSGV ahead for RoSprinter or AufgSpr.
                                    Erhoeh =
                                        3.0! - .BelastQuote - (.AbstEigFhrWSGH + smSim.LgFahrrad) / 10
                                ElseIf abstZiel > 200 And
                                         (.AbstEigFhrWSGV > 0.0! And
                                         .AbstEigFhrWSGV < .RelAbstandWS / 2) And
                                         (smTT.RoSprinter = True Or smTT.AufgSpr = True) Then
                                    'Windschatten halten, sonst überziehen
                                    Erhoeh =
                                        3.0! - .BelastQuote + (.AbstEigFhrWSGV - smSim.LgFahrrad) / 10
                                ElseIf abstZiel < 300 Or smGrp.AnzFhr > 10 Then
                                    ' Under 300 to go or over 10 riders in smGrp: bands under
                                    ' 1000, under 2000 and the rest.
                                    If abstZiel < 1000 Then
                                        Erhoeh = 4.0! - .BelastQuote + speedOverOfFteam
                                        _turboStufe = 4
                                        .GsText &= "SW"
                                        'Sprinteinweisung
                                        If smTT.RoSprinter = True And smTT.AufgSpr = True Then
                                            ' RoSprinter with AufgSpr at 400 adds (1 - 0.4) * 1.5
                                            ' = 0.9; RoSprHelfer and AufgSpH add only above 300 or
                                            ' 400 and lose 0.2 closer in.
                                            Erhoeh += (1.0! - abstZiel / 1000) * 1.5
                                        ElseIf smTT.RoSprinter = True Then
                                            Erhoeh += (1.0! - abstZiel / 1000) * 1.2
                                        ElseIf smTT.AufgSpr = True Then
                                            Erhoeh += (1.0! - abstZiel / 1000) * 0.9
                                        ElseIf smTT.RoSprHelfer Then
                                            Erhoeh += If(abstZiel > 300,
                                                         (1.0! - abstZiel / 1200) * 1.2,
                                                         -0.2)
                                        ElseIf smTT.AufgSpH Then
                                            'bei Sprinthelfer, relativ kurzer Abstand, wenig überziehen
                                            Erhoeh += If(abstZiel > 400,
                                                         (1.0! - abstZiel / 1200) * 0.8,
                                                         -0.2)
                                        ElseIf smTT.AufgSieg Then
                                            Erhoeh -= (1.0! - abstZiel / 1000) * 0.3
                                        ElseIf smTT.RoAusreisser = True Or smTT.AufgAusr = True Then
                                            If abstZiel > 500 Then Erhoeh += (1.0! - abstZiel / 1500) * 0.2
                                        End If

                                        If smTT.RoSprinter = True Or smTT.AufgSpr = True Or _
                                            smTT.PunkteSprintVortag < _
                                        (-(smSim.SimEtpNr - 2) * 3) Then
                                            ' Only negative points count here, at half the weight
                                            ' of the band above: -30 adds 0.015.
                                            If smTT.PunkteSprintVortag < 0 Then _
                                                Erhoeh -= smFunk.MaxWert(-50.0!, CSng(smTT.PunkteSprintVortag)) / 2000

                                        End If
                                    ElseIf abstZiel < 2000 Then

                                        ' Under 2000, a rider after the head in a group without
                                        ' keineFührAlleVoraus repeats the slipstream checks with a
                                        ' fresh speedOverOfFteam; only if none applies does it use
                                        ' 3.5 with turbo 2.
                                        If Not GmNichtFgf And _posInGrp > 1 Then
                                            If Not smStandVorF Is Nothing Then
                                                speedOverOfFteam = _
                                                      smFunk.MaxWert(0.0!, smStandVorF.Geschwindigkeit - .Geschwindigkeit)
                                                If .Position > 10 And smTT.RoSprinter = False And _
                                                    smTT.AufgSpr = False And smTT.RoSprHelfer = False And _
                                                    smTT.AufgSpH = False Then
                                                    GsAbstand = GsWSanpassen(smStand)

                                                ElseIf speedOverOfFteam > 0.0! And _
                                                    smTT.RoSprinter = True And _
                                                    .WSeigTeam = True Then
                                                    GsAbstand = GsWSanpassen(smStand)

                                                ElseIf (smSim.KmStEndPosSW > .KmStand) And (abstZiel / (smSim.KmStEndPosSW - .KmStand) / _
                                                    Math.Sqrt(Math.Sqrt(CDbl(.Position))) < 10) And _
                                                    (.Position > smSim.RelPosSW) And smSim.RelPosSW > 0 Then
                                                    'PositionÄnderung im Windschatten
                                                    GsAbstand = GsWSanpassen(smStand)

                                                ElseIf smStandVorF.Geschwindigkeit < .Geschwindigkeit And _
                                                         smStandVorF.Geschwindigkeit +
                                                         2 > .Geschwindigkeit And
                                                         (abstZiel - 300) / .Position > 100 And _
                                                           abstZiel / KmDiffVorFhr > 50 And _
                                                           .Windschatten > 0.0! Then
                                                    GsAbstand = GsWSanpassen(smStand)
                                                End If
                                            End If

                                            If GsAbstand = 0.0! Then
                                                _turboStufe = 2

                                                Erhoeh = 3.5 - .BelastQuote + speedOverOfFteam / 2

                                            End If
                                        Else
                                            ' Group head or leaderless group: base 2.5 plus role
                                            ' terms; AufgSpH at 1500 adds (1.2 - 0.75) * 1.8 =
                                            ' 0.81, RoSprinter alone (1 - 0.75) * 1.2 = 0.3.
                                            Erhoeh = 2.5 - .BelastQuote + speedOverOfFteam / 2
                                            _turboStufe = 1.5

                                            'Sprinteinweisung
                                            If smTT.AufgSpH Then
                                                Erhoeh += (1.2 - abstZiel / 2000) * 1.8

                                            ElseIf smTT.RoSprHelfer Then
                                                Erhoeh += (1.2 - abstZiel / 2000) * 1.8
                                            ElseIf smTT.RoSprinter = True And smTT.AufgSpr = True Then
                                                Erhoeh += (1.0! - abstZiel / 2000) * 1.3
                                            ElseIf smTT.RoSprinter = True Then
                                                Erhoeh += (1.0! - abstZiel / 2000) * 1.2
                                            ElseIf smTT.AufgSpr = True Then
                                                Erhoeh += (1.0! - abstZiel / 2000) * 1.1

                                            ElseIf smTT.RoAusreisser = True Or smTT.AufgAusr = True Then
                                                Erhoeh += (0.8 - abstZiel / 2500) * 0.6

                                            ElseIf smTT.RoVerfolger = True Or smTT.RoTempo = True Or _
                                                        smTT.AufgVerf = True Or smTT.AufgTmp = True Then
                                                Erhoeh += (0.8 - abstZiel / 2500) * 0.4

                                            End If
                                        End If
                                        .GsText &= "SV"

                                    Else    '2000-3000
                                        ' 2000 or more while smGrp has over 10 riders: the full
                                        ' speedOverOfFteam adds to 1.5 - BelastQuote.
                                        Erhoeh = 1.5 - .BelastQuote + speedOverOfFteam
                                        _turboStufe = 1.5
                                        .GsText &= "SV"

                                    End If
                                Else
                                    _turboStufe = 1.5
                                    ' Over 300 in a group of 10 or fewer: AbstandÄnd also adds to
                                    ' the base.
                                    Erhoeh = 1.5 - .BelastQuote + .AbstandÄnd + speedOverOfFteam
                                    .GsText &= "SV"

                                End If
                                ' RoKletterer or AufgPl subtract 1 less abstZiel / 3000 (0.8 at
                                ' 600); AufgSieg subtracts 0.5 less abstZiel / 5000; AufgSpr keeps
                                ' the value.
                                If smTT.RoKletterer = True Or smTT.AufgPl = True Then
                                    Erhoeh = Erhoeh - 1.0! + abstZiel / 3000
                                Else
                                    If smTT.AufgSpr = True Then
                                    ElseIf smTT.AufgSieg Then
                                        'Fahrer will nicht verlieren, relativ kurzen Abstand halten
                                        Erhoeh = Erhoeh - 0.5 + abstZiel / 5000
                                    End If
                                End If
                            End If
                        ElseIf _posInGrp = 1 Then
                            ' lgnabstimmig is set: the group head takes GsGrpFührung, others
                            ' GsWSanpassen.
                            GsAbstand = GsGrpFührung(smStand, False)
                        Else
                            GsAbstand = GsWSanpassen(smStand)
                        End If

                        ' Scaling only with _sumFhrVorGrpn below 40: positive AbstandÄnd raises by
                        ' half of it; the fourth root of KmDiffVorFhr + 1 multiplies (15 behind
                        ' doubles); place 16 in the group gives 1.1; being below _grpAvgGeschwDyn
                        ' adds a fifth of the lack. A negative Erhoeh grows more negative.
                        If GsAbstand = 0.0! Then
                            If _sumFhrVorGrpn < 40 Then
                                Erhoeh *= 1.0! + smFunk.MaxWert(0.0!, .AbstandÄnd / 2)
                                Erhoeh *= 1.0 + Math.Sqrt(Math.Sqrt(KmDiffVorFhr + 1)) - 1
                                'Geschwindigkeit nach Position unterteilen
                                Erhoeh *= 1.0! + (Math.Sqrt(Math.Sqrt(CDbl(_posInGrp))) - 1) / 10
                                Erhoeh *= 1.0! + smFunk.MaxWert(0.0!, (_grpAvgGeschwDyn - .Geschwindigkeit) / 5)
                            End If
                            ' The scaled Erhoeh goes to GsBeschleunigungFix with gefEtpAnteil,
                            ' then _supressGsVar is set.
                            GsAbstand = _
                              GsBeschleunigungFix(smStand, Erhoeh, .gefEtpAnteil)
                            _supressGsVar = True  'Gleichzeitigkeit, immer vor Fhr vorsichtig herantasten !!!!!
                        End If

                    End If

                End If

            Catch ex As Exception
                ' Exceptions go to smSim.SmFehler with False, and the GsAbstand reached so far is
                ' returned.
                smSim.SmFehler(ex.ToString, False)
            End Try
        End With

        Return GsAbstand
    End Function

    ''' <summary>
    ''' Moves a rider toward a place between ZielPosMin and ZielPosMax near the stage end. With
    ''' keineFührAlleVoraus it first handles being too far back or ahead; then it stays in
    ''' slipstream near its ZielPos or when ZielPos lies behind the own group, otherwise pushes
    ''' forward from ZielPosMax or behind, or pulls out ahead of ZielPosMin. GsWSanpassen is the
    ''' final fallback.
    ''' </summary>
    Private Function GsZPosAnfahren(ByVal smStand As SimStand, ByVal ZielPosMin As Integer, _
                                    ByVal ZielPosMax As Integer) As Single
        '************************************** ZielpositionAnfahren am Ende der Etp ************************
        smSim.cntGsZPosAnfahren += 1
        Dim tmStart, tmEnde, tmGes As TimeSpan            'Zeitmessung

        tmStart = New TimeSpan
        tmEnde = New TimeSpan
        tmGes = New TimeSpan
        tmStart = Now.TimeOfDay

        Dim GsAbstand As Single
        Try
            ' Turbo step 0.3 holds unless a helper called below sets another.
            _turboStufe = 0.3

            ' Only with keineFührAlleVoraus: behind ZielPosMax and within SollAbstand + 1 of the
            ' rider ahead, push with 1.4 - BelastQuote; ahead of ZielPosMin with Abstand plus
            ' AbstandHinten below a third of RelAbstandWS, pull out to drop back.
            If smGrp.keineFührAlleVoraus = True Then
                If ZielPosMax < smStand.Position And _
                    smStand.Abstand < smStand.SollAbstand + 1 Then
                    'Er ist zu weit hinten, nach vorne fahren
                    smStand.GsText &= "P+"
                    GsAbstand = GsVorfahren(smStand, 1.4 - smStand.BelastQuote, 0.0!)

                ElseIf ZielPosMin > smStand.Position And _
                   smStand.Abstand + smStand.AbstandHinten < smStand.RelAbstandWS / 3 Then
                    '-------------------- Pos.-Änderung nach hinten -------------------
                    smStand.GsText &= "P-"
                    GsAbstand = GsAusscheren(smStand, False)
                End If
            End If

            If GsAbstand = 0.0! Then
                ' Within 4 places of ZielPos, in slipstream and with AbstandHinten over 5,
                ' slipstream tuning decides; likewise when ZielPos lies behind the last place of
                ' the own group, unless AufgWT is set outside group 1.
                If Math.Abs(smStand.ZielPos - smStand.Position) < 5 And smStand.Windschatten > 0.0! _
                        And smStand.AbstandHinten > 5 Then
                    GsAbstand = GsWSanpassen(smStand)

                ElseIf smStand.ZielPos > smStand.SumFaVorgGrp + _anzGrpFhr And _
                    (smTT.AufgWT = False Or smStand.Gruppe = 1) Then
                    GsAbstand = GsWSanpassen(smStand)
                Else
                    ' At or behind ZielPosMax, the rider pushes only when faster than VorFGeschw +
                    ' 0.5, without slipstream, or with AufgZug.
                    If smStand.Position >= ZielPosMax Then
                        '--------------- zu weit hinten, prüfen, ob Geschw hoch genug ist -------------
                        If smStand.Geschwindigkeit > (smSim.VorFGeschw + 0.5) Or _
                            smStand.Windschatten = 0.0! Or smTT.AufgZug Then
                            smStand.GsText &= "P+"
                            GsAbstand = GsVorfahren(smStand, 0.3 - 0.3, 0.0!)
                        End If
                    Else
                        '--------------- zu weit vorne; besser wieder zurückfallen -----------------
                        If smStand.Position < ZielPosMin Then
                            ' Ahead of ZielPosMin with AbstandHinten below a sixth of
                            ' RelAbstandWS, the rider pulls out; as group head it also sets
                            ' keineFührAlleVoraus.
                            If smStand.AbstandHinten < smStand.RelAbstandWS / 6 Then
                                smStand.GsText &= "P-"
                                GsAbstand = GsAusscheren(smStand, True)
                                If _posInGrp = 1 Then
                                    smGrp.keineFührAlleVoraus = True
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            ' Nothing decided: tag "Po" and tune the slipstream.
            If GsAbstand = 0.0! Then
                smStand.GsText &= "Po"
                GsAbstand = GsWSanpassen(smStand)
            End If
        Catch ex As Exception
            ' Exceptions go to smSim.SmFehler with False, and the GsAbstand reached so far is
            ' returned.
            smSim.SmFehler(ex.ToString, False)
        End Try

        Return GsAbstand
    End Function

End Class
