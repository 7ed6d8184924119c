' Computes one speed value (a Single) for a rider in `smStand` for the current step, depending on
' the situation: sprint group, normal group riding, raising the tempo, chasing, bringing supplies,
' picking up at `smetab`, or moving forward in the group. Each function either returns a speed
' from a helper such as `GsBeschleunigung`, `GsBeschleunigungFix`, `GsRollen`, `GsWSanpassen` or
' `GsAusscheren`, or first works out an intensity value and passes it to one of them. A result of
' 0 means "not yet decided", and later steps fill it in. The functions also set the shared fields
' `_turboStufe`, `_supressGrupp` and `_supressGsVar` as side effects, and some overwrite `smTT`,
' `smTTtemp`, `smGrpTemp` or `smStandTemp`. Every function catches exceptions, reports them to
' `smSim.SmFehler` and then returns whatever value had already been assigned, which is 0 if none
' was.
Partial Public Class SimGeschw


    '******************GsSprintGruppe******************
    ' Fahren in der Sprintgruppe mit den Helfern des eigenen Teams
    '.............................................................................
    Private Function GsSprintGruppe(ByVal smStand As SimStand, ByVal smEtAb As SimEtAb, _
                               ByVal restLgSprint As Single) As Single

        ' Nearest same-group teammate ahead that passed the lane check in the scan below; it stays
        ' Nothing when there is none. Because the scan runs from front to back, the last
        ' assignment wins.
        Dim smFvorw As SimStand
        Dim smStandTeam As SimStand
        ' `dKmVorf` is the distance to a recorded teammate ahead (positive). `dKmHinten` is the
        ' distance to the first teammate behind (negative when that teammate is behind); 0 means
        ' no teammate behind has been recorded. `zbs` is the intensity handed to
        ' `GsBeschleunigungFix` at the end.
        Dim zbs, dKmVorf, dKmStand, dKmHinten, dKmGrp As Single
        Dim sprinterVorne, sprinterHinten, hinterVorgabe, spurZuWeit, vorFahrSR As Boolean
        Dim geschwVorf, geschwHinten As Single
        ' `posSprinter` holds the position of the first sprinter found, or 0 if none. `anzHelfer`
        ' counts the scanned teammates who are not sprinters (ahead), or not the first sprinter
        ' (behind).
        Dim posSprinter, anzHelfer, spurVorf As Integer
        Dim poi, posVorne, posHinten As Integer
        Try

            ' Both suppression flags start as True for every sprint-group step. `GsStandard` may
            ' reset `_supressGrupp` to False when it is reached through this function.
            Me._supressGrupp = True
            Me._supressGsVar = True

            If Me._BergSprint Then

                ' On a climbing sprint, all the logic below is replaced by `GsBergSprint`.
                GsSprintGruppe = Me.GsBergSprint(smStand, smEtAb, restLgSprint)

            ElseIf smStand.AnzTmVorFhrHoch = False Then

                '===============================================
                'Einstieg in die Sprintgruppe
                '===============================================

                If smStand.Position > 100 And Me.smTT.RoSprinter = False And Me.smTT.AufgSpr = False _
                   And Me.smTT.AufgSpH = False And Me.smTT.AufgTmp = False Then

                ElseIf smStand.Gruppe = 1 Then
                    'wenn die Sprintgruppe vorne ist
                    '.................................................
                    If Me.smTT.PositionVortag = 1 And Me.smTT.GesZeitVTgSek > 100000 Then

                    Else
                        ' In group 1 the sprint-group logic applies unless the rider was first on
                        ' `PositionVortag` with `GesZeitVTgSek` above 100000. A rider placed
                        ' beyond 100 with none of `RoSprinter`, `AufgSpr`, `AufgSpH` or `AufgTmp`
                        ' set skips all of these checks, so `vorFahrSR` stays False and the rider
                        ' falls through to `GsStandard`.
                        vorFahrSR = True
                    End If
                Else
                    ' In later groups the rider joins the sprint logic only if fewer riders than
                    ' `RelPosSW` are in the groups ahead, or if the stage type is "esl".
                    If Me._sumFhrVorGrpn < Me.smSim.RelPosSW Then
                        vorFahrSR = True
                    ElseIf Me.smSim.EtpTyp = "esl" Then
                        vorFahrSR = True
                    End If
                End If
                ' Set for every path here. `GsStandard` lowers it again to 1.1, and the delegated
                ' helpers may change it further.
                Me._turboStufe = 3.0

                If vorFahrSR = True Then

                    smStand.GsText &= "Sg"

                    If Me.smTT.AufgSpr = True Then
                        ' The last argument passed to `setOptPos` is 2 for a rider with `AufgSpr`
                        ' and 1 for any other rider; the remaining sprint length is rounded to an
                        ' Integer.
                        smStand.setOptPos(CInt(restLgSprint), 0, Me._anzGrpFhr, 2)
                    Else
                        smStand.setOptPos(CInt(restLgSprint), 0, Me._anzGrpFhr, 1)
                    End If

                    ' innerhalb der Gruppe anstellen
                    '...............................................
                    posVorne = CInt(Me.smFunk.MaxWert(smStand.AnzFhrVorgGrp + 1, smStand.Position - 20))
                    ' The scan window is clamped to the rider's own group and to about 20 places
                    ' ahead and 10 behind. Example: `AnzFhrVorgGrp`=30, `Position`=45,
                    ' `_anzGrpFhr`=60, `restLgSprint`=1000 gives `posVorne`=max(31,25)=31 and
                    ' `posHinten`=min(30+min(60,20), 55)=50. With a short remaining sprint,
                    ' `posHinten` can end up in front of the rider, and then nobody behind is
                    ' scanned.
                    posHinten = CInt(Me.smFunk.MinWert(smStand.AnzFhrVorgGrp + Me.smFunk.MinWert(Me._anzGrpFhr, restLgSprint / 50), smStand.Position + 10))
                    For poi = posVorne To posHinten
                        If poi <> smStand.Position Then
                            ' The lookup is by standings position and may return Nothing, for
                            ' example past the end of the field.
                            smStandTeam = Me.smSim.StandObjKeyPos(poi)
                            If smStandTeam IsNot Nothing Then
                                ' Only riders of the same team in the same group count as helpers
                                ' or sprinters.
                                If smStand.TeamId = smStandTeam.TeamId And smStand.Gruppe = smStandTeam.Gruppe Then
                                    ' Overwrites the shared field `smTTtemp` with the teammate's
                                    ' entry. The sprinter check below relies on this.
                                    Me.smTTtemp = Me.smSim.TTObjKeyStNr(smStandTeam.StartNr)
                                    If poi < smStand.Position Then
                                        ' Clears `AktionAusr` on each teammate ahead while the
                                        ' sprint train is formed.
                                        smStandTeam.AktionAusr = 0
                                        ' A teammate more than 10 lane units to the side is
                                        ' treated as out of line. Once `spurZuWeit` is True it
                                        ' stays True for all remaining teammates in this scan.
                                        If Math.Abs(smStandTeam.Spur - smStand.Spur) > 10 Then
                                            spurZuWeit = True
                                        ElseIf Math.Abs(smStandTeam.Spur - smStand.Spur) > Math.Abs(smStand.SpurVorgabe - smStand.Spur) _
                                               And dKmVorf > 0 And dKmVorf < smStandTeam.KmStand - smStand.KmStandNeu + 2 Then
                                            ' The second test also marks a teammate as out of line
                                            ' when it is laterally farther away than the rider's
                                            ' own lane target and a teammate ahead was already
                                            ' recorded within its distance plus 2.
                                            spurZuWeit = True
                                        End If
                                        ' The first teammate ahead is always recorded. Later ones
                                        ' overwrite the record only while `spurZuWeit` is False,
                                        ' so the record ends on the closest in-line teammate
                                        ' ahead.
                                        If hinterVorgabe = False Or spurZuWeit = False Then
                                            hinterVorgabe = True
                                            dKmVorf = smStandTeam.KmStand - smStand.KmStandNeu
                                            geschwVorf = smStandTeam.Geschwindigkeit
                                            spurVorf = smStandTeam.Spur
                                        End If
                                        ' Counts the first sprinter ahead separately; every other
                                        ' teammate ahead is counted as a helper.
                                        If Me.smTTtemp.AufgSpr = True Then
                                            sprinterVorne = True
                                            If posSprinter = 0 Then posSprinter = poi
                                        Else
                                            anzHelfer += 1
                                        End If
                                        ' When this is reached with `spurZuWeit` False,
                                        ' `geschwVorf` holds this teammate's speed, because the
                                        ' update above was forced. A teammate who has pulled out
                                        ' is followed only if it is at most 1 slower than the
                                        ' rider.
                                        If spurZuWeit = False Then
                                            If smStandTeam.Ausgeschert = False Then
                                                smFvorw = smStandTeam
                                            ElseIf geschwVorf - smStand.Geschwindigkeit > -1 Then
                                                smFvorw = smStandTeam
                                            End If
                                        End If
                                    Else
                                        ' A sprinter behind is noted only if no sprinter and no
                                        ' helper was found ahead.
                                        If Me.smTTtemp.AufgSpr = True And posSprinter = 0 And anzHelfer = 0 Then
                                            posSprinter = poi
                                            sprinterHinten = True
                                        End If
                                        ' Adds `FahrStrecke` so that the distance to the teammate
                                        ' behind is measured against the rider's new position. The
                                        ' result is negative for a teammate behind.
                                        dKmStand = smStandTeam.KmStand - smStand.KmStandNeu + smStand.FahrStrecke
                                        ' Records only the first teammate behind, as the reference
                                        ' for closing up.
                                        If dKmHinten = 0 Then
                                            dKmHinten = dKmStand
                                            geschwHinten = smStandTeam.Geschwindigkeit
                                        End If
                                        ' Stops the scan once a teammate is more than twice
                                        ' `RelAbstandWS` behind; that teammate is not counted as a
                                        ' helper.
                                        If dKmStand < -smStand.RelAbstandWS * 2 Then
                                            Exit For
                                        End If
                                        anzHelfer += 1
                                    End If
                                End If
                            End If
                        End If
                    Next

                    If smFvorw IsNot Nothing Then
                        ' A teammate ahead in line means the rider itself is not attacking.
                        smStand.AktionAusr = 0
                        If smStand.Ausgeschert = True Then
                            ' With more than 1000 left, the pull-out is cancelled when
                            ' `BelastQuote` is low. Example: `restLgSprint`=2000 gives a limit of
                            ' 1.5+0.1=1.6. For a designated sprinter, the pull-out is cancelled
                            ' unless its optimal position is behind its current one.
                            If restLgSprint > 1000 And smStand.BelastQuote < 1.5 + 200 / restLgSprint Then
                                smStand.AktionAuss = 0
                            ElseIf Me.smTT.AufgSpr = True Then
                                If Not smStand.OptPos > smStand.Position Then smStand.AktionAuss = 0
                            End If
                        End If
                        If smStand.Ausgeschert = True Then
                            ' A rider still pulled out returns a speed from `GsAusscheren` with
                            ' False.
                            GsSprintGruppe = Me.GsAusscheren(smStand, False)
                        ElseIf smFvorw.Ausgeschert = True And smFvorw.KmStand - smStand.KmStandNeu < smStand.RelAbstandWS / 4 Then
                            ' Close behind a teammate who has pulled out (within a quarter of
                            ' `RelAbstandWS`), the rider pushes with 2 minus its load. The value
                            ' is applied at the end through `GsBeschleunigungFix`.
                            zbs = 2 - smStand.BelastQuote
                        ElseIf smFvorw.Ausgeschert = True Then
                            ' Farther behind a pulled-out teammate, the intensity is half the gap
                            ' surplus over `SollAbstand` plus one fifth of the speed difference.
                            zbs = (smFvorw.KmStand - smStand.KmStandNeu - smStand.SollAbstand) / 2 + (smFvorw.Geschwindigkeit - smStand.Geschwindigkeit) / 5
                        ElseIf sprinterVorne = True And Me.smTT.AufgSpr = False Then
                            ' A helper with its sprinter somewhere ahead rides hard at a fixed
                            ' intensity of 2.2 minus its load.
                            zbs = 2.2 - smStand.BelastQuote
                        ElseIf restLgSprint > 500 Then
                            ' The speed is set directly to the mean of both speeds plus a tenth of
                            ' the gap beyond one bike length or `SollAbstand`. Example: 50 and 48,
                            ' gap 5, max(2, 1.5)=2 gives 49+0.3=49.3. The rider also takes the
                            ' teammate's lane.
                            GsSprintGruppe = (smFvorw.Geschwindigkeit + smStand.Geschwindigkeit) / 2 _
                                + (smFvorw.KmStand - smStand.KmStandNeu - Me.smFunk.MaxWert(Me.smSim.LgFahrrad, smStand.SollAbstand)) / 10
                            smStand.SpurVorgabe = smFvorw.Spur
                        Else
                            ' Within the last 500 the rider switches to the final sprint.
                            GsSprintGruppe = Me.GsZielSprint(smStand, Me.smStandVorF, smEtAb, Me.smStrAb, restLgSprint)
                        End If

                    ElseIf Me.smTT.PositionVortag > 0 And Me.smTT.PositionVortag < 15 And restLgSprint > 300 And Me._restLgEtpFhr < 12000 Then
                        ' Riders placed 1 to 14 on `PositionVortag` ride harder as the stage end
                        ' nears. Example: `BelastQuote`=1.2 and `_restLgEtpFhr`=8000 give
                        ' 2.8-1.2-0.8=0.8.
                        zbs = 2.8 - smStand.BelastQuote - Me._restLgEtpFhr / 10000
                        GsSprintGruppe = Me.GsBeschleunigungFix(smStand, zbs, smStand.gefEtpAnteil)

                    ElseIf Me.smTT.AufgSpr = True Then
                        ' For a designated sprinter with no teammate ahead, a pull-out is
                        ' cancelled when helpers exist, or near the line while the load is below
                        ' 1.5+1000/`restLgSprint` (4.0 at 400); otherwise the pull-out continues.
                        If smStand.Ausgeschert = True Then
                            If anzHelfer > 0 Then
                                smStand.AktionAuss = 0
                            ElseIf restLgSprint < 500 And smStand.BelastQuote < 1.5 + 1000 / restLgSprint Then
                                smStand.AktionAuss = 0
                            Else
                                GsSprintGruppe = Me.GsAusscheren(smStand, False)
                            End If
                        End If
                        ' 0 means no speed has been chosen yet, so the sprinter falls back to the
                        ' final sprint or to an updated optimal position.
                        If GsSprintGruppe = 0 Then
                            If restLgSprint < 500 Then
                                GsSprintGruppe = Me.GsZielSprint(smStand, Me.smStandVorF, smEtAb, Me.smStrAb, restLgSprint)
                            Else
                                ' This time the helper count is passed, with a last argument of 0.
                                smStand.setOptPos(CInt(restLgSprint), anzHelfer, Me._anzGrpFhr, 0)
                            End If
                            If GsSprintGruppe = 0 Then
                                ' A sprinter close behind the rider in front within the last 600
                                ' pushes with 2.2 minus its load while `_WSauss` is set.
                                If Me._WSauss = True And smStand.Abstand < 4 And restLgSprint < 600 Then
                                    zbs = 2.2 - smStand.BelastQuote
                                ElseIf hinterVorgabe = True And dKmVorf < smStand.RelAbstandWS Then
                                    ' Closes onto the recorded teammate ahead: a quarter of the
                                    ' gap surplus plus half the speed difference, taking that
                                    ' teammate's lane. Example: gap 4, reference 2, speeds 49 and
                                    ' 48 give 0.5+0.5=1.0.
                                    zbs = (dKmVorf - Me.smFunk.MaxWert(Me.smSim.LgFahrrad, smStand.SollAbstand)) / 4 + (geschwVorf - smStand.Geschwindigkeit) / 2
                                    GsSprintGruppe = Me.GsBeschleunigungFix(smStand, zbs, smStand.gefEtpAnteil)
                                    smStand.SpurVorgabe = spurVorf
                                ElseIf smStand.Position > smStand.OptPos + smStand.AnzFhrVorgGrp And smStand.OptPos > 0 Then
                                    zbs = 2.2 - smStand.BelastQuote
                                ElseIf Me._posInGrp > 1 Then
                                    If anzHelfer > 0 Then
                                        zbs = 1.5 - smStand.BelastQuote
                                    ElseIf smStand.Position < smStand.OptPos - 2 Then
                                        zbs = 1.5 - smStand.BelastQuote
                                    ElseIf Me.smStandVorF.Geschwindigkeit > smStand.Geschwindigkeit Then
                                        ' Matches the rider in front by using a fifth of the gap
                                        ' plus half the speed difference.
                                        zbs = smStand.Abstand / 5 + (Me.smStandVorF.Geschwindigkeit - smStand.Geschwindigkeit) / 2
                                    Else
                                        zbs = 2 - smStand.BelastQuote
                                    End If
                                Else
                                    zbs = 1.5 - smStand.BelastQuote
                                End If
                            End If
                        End If

                    Else
                        If smStand.Ausgeschert = True Then
                            ' The limit for ending a pull-out grows with the remaining length.
                            ' Example: `restLgSprint`=1500 gives 1.5+2.0=3.5.
                            If smStand.BelastQuote < 1.5 + (restLgSprint + 500) / 1000 Then
                                smStand.AktionAuss = 0
                            Else
                                GsSprintGruppe = Me.GsAusscheren(smStand, False)
                            End If
                        ElseIf dKmHinten < -smStand.RelAbstandWS Or smStand.TeamPlatz > 1 And restLgSprint < 1400 Then
                            ' The load limits are tested in order, and the first one that matches
                            ' makes the helper drop out with True. If none matches, the result
                            ' stays 0 and the final fallback applies with `zbs` at 0.
                            If smStand.BelastQuote > 2.6 And Me.smTT.AufgTmp = False Then
                                GsSprintGruppe = Me.GsAusscheren(smStand, True)
                            ElseIf smStand.BelastQuote > 3 And Me.smTT.AufgTmp = True Then
                                GsSprintGruppe = Me.GsAusscheren(smStand, True)
                            ElseIf smStand.BelastQuote > 2.4 And Me.smTT.AufgTmp = True And restLgSprint < 1400 Then
                                GsSprintGruppe = Me.GsAusscheren(smStand, True)
                            ElseIf smStand.BelastQuote > 1.9 And anzHelfer > 2 And restLgSprint < 1000 Then
                                GsSprintGruppe = Me.GsAusscheren(smStand, True)
                            ElseIf smStand.BelastQuote > 2.1 And anzHelfer > 1 And restLgSprint < 600 Then
                                GsSprintGruppe = Me.GsAusscheren(smStand, True)
                            ElseIf smStand.BelastQuote > 2.3 And anzHelfer = 1 And restLgSprint < 200 Then
                                GsSprintGruppe = Me.GsAusscheren(smStand, True)
                            ElseIf posSprinter < smStand.Position And restLgSprint < 0 Then
                                GsSprintGruppe = Me.GsAusscheren(smStand, True)
                            End If
                        ElseIf sprinterVorne = True Then
                            smStand.AktionAusr = 0
                            zbs = 2.2 - smStand.BelastQuote
                        ElseIf dKmHinten > -smStand.RelAbstandWS And dKmHinten < -smStand.SollAbstand And hinterVorgabe = False _
                               And smStand.Geschwindigkeit - geschwHinten < 2 Then
                            ' Lets a teammate behind close up by easing off. Example: reference 2,
                            ' `dKmHinten`=-5, equal speeds give -0.6+0.1=-0.5. The two lines below
                            ' add catch-up terms toward the rider in front.
                            zbs = (Me.smFunk.MaxWert(Me.smSim.LgFahrrad, smStand.SollAbstand) + dKmHinten) / 5 + (geschwHinten - smStand.Geschwindigkeit + 0.2) / 2
                            If Me._posInGrp > 1 Then zbs += Me.smFunk.MaxWert(0, (Me.smStandVorF.Geschwindigkeit - smStand.Geschwindigkeit) / 2)
                            If smStand.Abstand > Me.smFunk.MaxWert(Me.smSim.LgFahrrad, smStand.SollAbstand) And smStand.Abstand < smStand.RelAbstandWS Then
                                zbs += (smStand.Abstand - Me.smFunk.MaxWert(Me.smSim.LgFahrrad, smStand.SollAbstand)) / 10
                            End If
                            GsSprintGruppe = Me.GsBeschleunigungFix(smStand, zbs, smStand.gefEtpAnteil)
                        ElseIf hinterVorgabe = False And geschwHinten > smStand.Geschwindigkeit Then
                            If dKmHinten < -smStand.SollAbstand * 2 Then
                                ' A faster teammate more than two `SollAbstand` behind makes the
                                ' helper ease off. Example: 47 against 49 gives
                                ' (47-49-0.2)/2=-1.1.
                                zbs = (smStand.Geschwindigkeit - geschwHinten - 0.2) / 2
                                GsSprintGruppe = Me.GsBeschleunigungFix(smStand, zbs, smStand.gefEtpAnteil)
                            ElseIf sprinterHinten = True Then
                                zbs = 2.2 - smStand.BelastQuote
                            Else
                                ' A faster teammate close behind, with no sprinter behind, makes
                                ' the helper drop out to let it past.
                                GsSprintGruppe = Me.GsAusscheren(smStand, True)
                            End If
                        ElseIf restLgSprint < 500 And restLgSprint > 0 And hinterVorgabe = False Then
                            ' Without a teammate ahead, the final sprint starts inside the last
                            ' 500.
                            GsSprintGruppe = Me.GsZielSprint(smStand, Me.smStandVorF, smEtAb, Me.smStrAb, restLgSprint)
                        ElseIf smStand.WSeigTeam = False And smStand.Position > smStand.OptPos + smStand.AnzFhrVorgGrp Then
                            zbs = 2 - smStand.BelastQuote
                        ElseIf smStand.WSeigTeam = True And Me._WSauss = False Then
                            If dKmVorf > 0 Then
                                zbs = (dKmVorf - Me.smFunk.MaxWert(Me.smSim.LgFahrrad, smStand.SollAbstand)) / 5 + (geschwVorf - smStand.Geschwindigkeit) / 2
                                GsSprintGruppe = Me.GsBeschleunigungFix(smStand, zbs, smStand.gefEtpAnteil)
                            ElseIf Me.smStandVorF IsNot Nothing Then
                                zbs = smStand.Abstand / 5 + (Me.smStandVorF.Geschwindigkeit - smStand.Geschwindigkeit) / 2
                            End If
                        ElseIf restLgSprint < 3000 And restLgSprint > 0 Then
                            ' In the last 3000, a rider already more than 0.5 above
                            ' `_grpAvgGeschwDyn` pushes slightly less.
                            If smStand.Geschwindigkeit - 0.5 > Me._grpAvgGeschwDyn Then
                                zbs = 1.7 - smStand.BelastQuote
                            Else
                                zbs = 1.9 - smStand.BelastQuote
                            End If
                        ElseIf Me._WSauss = True Then
                            zbs = 1.9 - smStand.BelastQuote
                        ElseIf Me._posInGrp > 1 Then
                            If smStand.Abstand < smStand.SollAbstand Then
                                ' Too close to the rider in front, so the gap is corrected by
                                ' `GsWSanpassen` instead of accelerating.
                                GsSprintGruppe = Me.GsWSanpassen(smStand)
                            Else
                                zbs = smStand.Abstand / 5 + (Me.smStandVorF.Geschwindigkeit - smStand.Geschwindigkeit) / 2
                            End If
                        Else
                            zbs = 1.8 - smStand.BelastQuote
                        End If
                    End If

                Else
                    ' Riders not chosen for the sprint group ride as in a normal group.
                    GsSprintGruppe = Me.GsStandard(smStand)
                End If

                If GsSprintGruppe = 0 Then
                    ' Only when fewer than 40 riders are in the groups ahead and the group is
                    ' ahead of the rider are bonus terms added. Example: `dKmGrp`=15 gives
                    ' sqrt(sqrt(16))-1=1, and `_posInGrp`=16 adds (2-1)/10=0.1.
                    If Me._sumFhrVorGrpn < 40 Then
                        If Me._grpKmStand > smStand.KmStand Then
                            zbs += Me.smFunk.MaxWert(0, smStand.AbstandÄnd / 2)
                            dKmGrp = Me._grpKmStand - smStand.KmStand
                            zbs = zbs + Math.Sqrt(Math.Sqrt(dKmGrp + 1)) - 1
                            zbs += (Math.Sqrt(Math.Sqrt(Me._posInGrp)) - 1) / 10
                            zbs += Me.smFunk.MaxWert(0, (Me._grpAvgGeschwDyn - smStand.Geschwindigkeit) / 8)
                        End If
                    End If
                    ' Every path that left the result at 0 ends here, even with `zbs` still 0.
                    GsSprintGruppe = Me.GsBeschleunigungFix(smStand, zbs, smStand.gefEtpAnteil)
                End If

            End If
            ' Clears the optimal position after every call that did not throw, whichever path was
            ' taken.
            smStand.OptPos = 0

        Catch ex As Exception
            ' On an error, the message is reported and the function returns whatever was assigned
            ' before, 0 if nothing was.
            Me.smSim.SmFehler(ex.ToString(), False)
        End Try

    End Function


    '********************************************************
    '********************************************************
    '****** GsStandard    *******

    Private Function GsStandard(ByVal smStand As SimStand) As Single

        Dim DiffAbst As Single
        Dim gsdif, smfGeschwDyn As Single
        Dim doVorfahren As Boolean

        Try
            smStand.GsText &= "Sd"
            ' This baseline may be raised to 3.0 on descents below.
            Me._turboStufe = 1.1

            ' Only a rider within 20 of the one in front and not first in the group considers
            ' rolling behind it; every other rider moves up.
            If smStand.Abstand < 20 And Me._posInGrp > 1 Then
                ' The speed difference is scaled by `GeschwFWind`. A value between 0 and 300 means
                ' the rider in front is faster, but not hugely so.
                DiffAbst = (Me.smSim.VorFGeschw - smStand.Geschwindigkeit) * smStand.GeschwFWind
                If DiffAbst > 0 And DiffAbst < 300 Then
                    ' The rider in front is more than 2 ahead by distance.
                    If Me.smSim.VorFkmStand > smStand.KmStand + 2 Then
                        If Me.smStandVorF.AktionAusr > 0 And Me._restLgEtpFhr > 10000 Then
                            ' Moves up when the rider in front has `AktionAusr` set with more than
                            ' 10000 of the stage left, or on gradients above 7.
                            doVorfahren = True
                        ElseIf Me.smStrAb.Neigung > 7 Then
                            doVorfahren = True
                        ElseIf smStand.GeschwFWind > 35 Then
                            ' Above a `GeschwFWind` of 35, the gap surplus over `SollAbstand` also
                            ' feeds into the intensity.
                            gsdif = (Me.smSim.VorFGeschw - smStand.Geschwindigkeit) / 4 + (smStand.Abstand - smStand.SollAbstand) / 5 + smStand.AbstandÄnd
                        Else
                            gsdif = (Me.smSim.VorFGeschw - smStand.Geschwindigkeit) / 4 + smStand.AbstandÄnd
                        End If
                    ElseIf smStand.Geschwindigkeit < Me._grpAvgGeschwDyn - 1 Then
                        ' The rider in front is not clearly ahead, and the rider is more than 1
                        ' below the dynamic group mean, so it moves up.
                        doVorfahren = True
                    ElseIf Me.smGrp.AvgGeschwDyn + 2 < smStand.Geschwindigkeit Then
                        ' Much faster than the group: moves up with at least 0.5. Example:
                        ' `BelastQuote` 1.0 and `AbstandÄnd` 0 give max(0.5, 0.2)=0.5.
                        GsStandard = Me.GsVorfahren(smStand, Me.smFunk.MaxWert(0.5, 1.2 - smStand.BelastQuote + smStand.AbstandÄnd), 0)
                    Else
                        If Me.smStandWSG IsNot Nothing Then
                            ' Rolls only when `smStandWSG` is set; otherwise the rider moves up.
                            GsStandard = Me.GsRollen(smStand, Me.smStrAb)
                        Else
                            doVorfahren = True
                        End If
                    End If
                Else
                    doVorfahren = True
                End If
            Else
                doVorfahren = True
            End If

            If doVorfahren = True Then
                ' Riders with `TeamPlatz` 2 to 5 in groups of more than 2 follow the group speed.
                ' If `_grpAvgGeschwDyn` is 0, `gsdif` stays 0.
                If smStand.TeamPlatz > 1 And smStand.TeamPlatz < 6 And Me._anzGrpFhr > 2 Then
                    If Me._grpAvgGeschwDyn > 0 Then
                        smfGeschwDyn = Me._grpAvgGeschwDyn
                        If smStand.Gruppe > 1 Then
                            ' Overwrites the shared field `smGrpTemp` with the group numbered one
                            ' lower.
                            Me.smGrpTemp = Me.smSim.GrpListObjByNr(smStand.Gruppe - 1)
                            If Me._posInGrp > 1 Then
                                ' A 2:1 weighting of the rider's own group against the group
                                ' ahead. Example: 45 and 48 give (90+48)/3=46.
                                smfGeschwDyn = (Me._grpAvgGeschwDyn * 2 + Me.smGrpTemp.AvgGeschw) / 3
                            Else
                                smfGeschwDyn = Me._grpAvgGeschwDyn
                            End If
                        End If
                        ' Example: a mean of 46 against an own speed of 44 with `BelastQuote` 1.1
                        ' and `AbstandÄnd` 0 gives 1.2+0.2-1.1=0.3.
                        gsdif = 1.2 + (smfGeschwDyn - smStand.Geschwindigkeit) / 10 - smStand.BelastQuote + smStand.AbstandÄnd
                    End If
                ElseIf smStand.Position > Me.smSim.StandListObjByPos.Count * 9 / 10 Then
                    ' Riders in the last tenth of the standings list.
                    gsdif = 1.1 - smStand.BelastQuote + smStand.AbstandÄnd
                ElseIf smStand.KeineFührung = True And Me._anzGrpFhr > 10 Then
                    ' True when the group mean is more than 2% above the rider's own speed.
                    If Me.smGrp.AvgGeschwDyn / smStand.Geschwindigkeit > 1.02 Then
                        gsdif = 1.1 - smStand.BelastQuote + smStand.AbstandÄnd
                    Else
                        gsdif = 1.2 - smStand.BelastQuote
                    End If
                ElseIf Me.smStrAb.Neigung < -4 And smStand.BelastQuote < 1 Then
                    ' On descents steeper than -4 with a load below 1, the intensity grows as the
                    ' load falls. Example: 0.8 gives 1.5. The turbo is raised to 3.0.
                    gsdif = 1.2 / smStand.BelastQuote
                    Me._turboStufe = 3.0
                Else
                    If Me.smStandVorF IsNot Nothing Then
                        If Me.smStandVorF.Ausgeschert = True Then
                            gsdif = 1.5 - smStand.BelastQuote
                        Else
                            gsdif = 1.3 - smStand.BelastQuote
                        End If
                    ElseIf smStand.gefEtpAnteil > 0.95 Then
                        gsdif = 1.5 - smStand.BelastQuote
                    Else
                        gsdif = 1.3 - smStand.BelastQuote
                    End If
                    ' Slow riders below 35 get an extra 0.2.
                    If smStand.Geschwindigkeit < 35 Then gsdif = gsdif + 0.2
                End If
            End If

            ' am Schluss der Gruppe zusätzlich Turbostufe erhöhen,
            ' falls Gruppe zu weit auseinander gezogen wird
            If Me.smGrp.keineFührAlleVoraus = True Then
                ' When `keineFührAlleVoraus` is set, `GsGrpZusSchluss` runs. Otherwise
                ' `_supressGrupp` is cleared, overriding the True set by `GsSprintGruppe`.
                Me.GsGrpZusSchluss(smStand)
            Else
                Me._supressGrupp = False
            End If

            ' A speed returned by `GsRollen` or `GsVorfahren` is kept; otherwise `gsdif` is
            ' applied, even if it is still 0.
            If GsStandard = 0 Then GsStandard = Me.GsBeschleunigung(smStand, gsdif)

        Catch ex As Exception
            Me.smSim.SmFehler(ex.ToString(), False)
        End Try

    End Function


    '***********************************************
    '****** GsTmpSteigern    *******
    '***********************************************
    Private Function GsTmpSteigern(ByVal smStand As SimStand) As Single

        Dim bStärke As Single

        Try
            smStand.GsText &= "Ts"

            ' Applies to the first three places of groups with more than 2 riders.
            If Me._posInGrp <= 3 And Me._anzGrpFhr > 2 Then
                If Me._posInGrp = Me._anzGrpFhr Then
                    ' Both tests hold only for the last rider of a three-rider group. Example:
                    ' `BelastQuote` 1.0 with a gap 5 beyond `SollAbstand` gives 0.2+1=1.2.
                    bStärke = 1.2 - smStand.BelastQuote + (smStand.Abstand - smStand.SollAbstand) / 5
                ElseIf smStand.AbstandHinten > 8 Or smStand.Geschwindigkeit > Me._grpAvgGeschw + 4 Then
                    ' Already pulling away from the rider behind, or well above the group mean, so
                    ' the rider eases off at -0.4.
                    bStärke = -0.4
                ElseIf smStand.AbstandHinten > 4 Or smStand.Geschwindigkeit > Me._grpAvgGeschw + 2 Then
                    ' Moderately ahead, so the rider holds speed with a near-zero 0.01.
                    bStärke = 0.01
                ElseIf Me.smGrp.keineFührAlleVoraus = True Then
                    ' When `keineFührAlleVoraus` is set, the tempo-setter pushes at 1.4 minus its
                    ' load and also calls `GsGrpZusSchluss`.
                    bStärke = 1.4 - smStand.BelastQuote
                    Me.GsGrpZusSchluss(smStand)
                    Me._supressGrupp = True
                    Me._supressGsVar = True
                ElseIf smStand.Geschwindigkeit < Me.smSim.VorFGeschw Then
                    GsTmpSteigern = Me.GsWSanpassen(smStand)
                Else
                    bStärke = 1.1 - smStand.BelastQuote
                End If
            ElseIf smStand.Abstand > smStand.SollAbstand + 2 Then
                ' Riders farther back with a gap more than 2 beyond `SollAbstand` close it through
                ' `GsWSanpassen`.
                GsTmpSteigern = Me.GsWSanpassen(smStand)
            ElseIf Me._posInGrp > 10 Then
                bStärke = 1.2 - smStand.BelastQuote
                ' Riders beyond place 10 push at 1.2 minus their load.
                Me._supressGrupp = True
            Else
                GsTmpSteigern = Me.GsWSanpassen(smStand)
            End If

            If GsTmpSteigern = 0 Then
                ' Cuts the intensity by 10% for a rider with `AufgSchonen` whose load is above
                ' 1.1.
                If smStand.BelastQuote > 1.1 And Me.smTT.AufgSchonen = True Then bStärke = bStärke * 0.9
                ' The turbo level is set only when no delegated speed was returned.
                Me._turboStufe = 1.6
                GsTmpSteigern = Me.GsBeschleunigung(smStand, bStärke)
            End If

        Catch ex As Exception
            Me.smSim.SmFehler(ex.ToString(), False)
        End Try

    End Function


    '*****************GsVerfolgen******************
    ' Verfolgung der angegebenen Fahrer
    '...........................................................
    Private Function GsVerfolgen(ByVal smStand As SimStand) As Single

        Dim doVerfolgen As Boolean
        Dim i As Integer
        ' A fixed deduction used in the random thresholds below.
        Dim abzug As Integer = 20

        Try
            ' An existing chase order continues while `BelastQuote` is below 1.5.
            If smStand.AktionVerf > 0 And smStand.BelastQuote < 1.5 Then
                doVerfolgen = True
            ElseIf (Me.smTT.AufgSieg Or Me.smTT.AufgAdj Or Me.smTT.AufgPl) And smStand.gefEtpAnteil > 0.6 Then
                ' Checks up to five start numbers in `VfFahrer`. Any of them ahead in the same
                ' group with `AktionAusr` set starts the chase.
                For i = 0 To 4
                    Me.smStandTemp = Me.smSim.StandObjKeyStNr(Me.smTT.VfFahrer(i))
                    If Me.smStandTemp IsNot Nothing Then
                        If Me.smStandTemp.Position < smStand.Position And Me.smStandTemp.Gruppe = smStand.Gruppe Then
                            If Me.smStandTemp.AktionAusr > 0 Then doVerfolgen = True
                        End If
                    End If
                Next
            ElseIf Me._anzGrpFhr > 1 / smStand.gefEtpAnteil And smStand.BelastQuote < 1.4 Then
                ' The group must be larger than 1/`gefEtpAnteil`. Example: an `gefEtpAnteil` of
                ' 0.25 needs more than 4 riders.
                Select Case smStand.Gruppe
                    Case 1
                        ' After the deduction, the `NormVerteil(1)` draw must be below 50 in group
                        ' 1, 45 in group 2, and 40 in groups 3 and 4.
                        If Me.smFunk.NormVerteil(1) + 70 - abzug < 100 Then
                            If Not smStand.Position > 15 Then
                                doVerfolgen = True
                            Else
                                ' Riders in group 1 beyond place 15 do not chase; they get a
                                ' randomized `ZielPos` instead, rounded from
                                ' `NormVerteil(0)`/4+11.
                                smStand.ZielPos = CInt(Me.smFunk.NormVerteil(0) / 4 + 11)
                            End If
                        End If
                    Case 2
                        ' Group 2 also requires `_grpRückErster` to be shorter than `_abst5min`,
                        ' and the rider to be within the first 12 places of its group.
                        If Me.smFunk.NormVerteil(1) + 75 - abzug < 100 And TimeSpan.Compare(Me._grpRückErster, Me._abst5min) = -1 Then
                            If Not Me._posInGrp > 12 Then doVerfolgen = True
                        End If
                    Case 3, 4
                        ' Groups 3 and 4 use the same pattern with `_abst10min` and the first 10
                        ' places.
                        If Me.smFunk.NormVerteil(1) + 80 - abzug < 100 And TimeSpan.Compare(Me._grpRückErster, Me._abst10min) = -1 Then
                            If Not Me._posInGrp > 10 Then doVerfolgen = True
                        End If
                End Select
            End If

            ' A rider with `WSeigTeam` set never chases unless `_WSauss` is set.
            If smStand.WSeigTeam = True And Me._WSauss = False Then doVerfolgen = False

            If doVerfolgen = True Then
                smStand.SetVerf(Me._restLgEtpFhr)
                If smStand.BelastQuote < 1.6 Then
                    Me._turboStufe = 2.5
                    smStand.GsText &= "Vf"
                    ' Hard acceleration based on `BelastQuoteH2`. Aggression points accrue at 0.01
                    ' per `Takt` for each call.
                    GsVerfolgen = Me.GsBeschleunigung(smStand, 3 - smStand.BelastQuoteH2 + smStand.AbstandÄnd)
                    smStand.addPunkteAggr(0.01 * Me.smSim.Takt)
                    Me._supressGrupp = True
                    Me._supressGsVar = True
                Else
                    ' Too loaded to chase (1.6 or more), so the order is dropped and the rider
                    ' keeps its gap.
                    GsVerfolgen = Me.GsWSanpassen(smStand)
                    smStand.AktionVerf = 0
                End If
            ElseIf Me._VorFAusr = True And Me._restLgEtpFhr > 10000 Then
                ' With `_VorFAusr` set and more than 10000 of the stage left, the rider moves up
                ' moderately and the chase order is cleared.
                GsVerfolgen = Me.GsBeschleunigung(smStand, 1.3 - smStand.BelastQuote)
                smStand.AktionVerf = 0
                Me._supressGrupp = True
            Else
                GsVerfolgen = Me.GsWSanpassen(smStand)
                smStand.AktionVerf = 0
            End If

        Catch ex As Exception
            Me.smSim.SmFehler(ex.ToString(), False)
        End Try

    End Function


    '*****************GsVerpflegen******************
    ' Verpflegung zu den Empfängern des Teams bringen
    '...........................................................
    Private Function GsVerpflegen(ByVal smStand As SimStand) As Single

        Dim smStandEmpf, smStandKand As SimStand

        Try
            smStand.GsText &= "Vp"
            ' Any pull-out is cancelled for the carrier.
            smStand.AktionAuss = 0
            ' Overwrites the shared field `smTT` with the carrier's own entry. Its indexer holds
            ' receiver start numbers, with slot 0 the first receiver.
            Me.smTT = Me.smSim.TTListObjByStNr(smStand.StartNr)
            smStandEmpf = Me.smSim.StandObjKeyStNr(Me.smTT(0))
            If smStandEmpf IsNot Nothing Then
                ' A receiver already holding at least 500 of `VorratFL` and 100 of `VorratVV` is
                ' removed from the list, and the list is compacted.
                If smStandEmpf.VorratFL >= 500 And smStandEmpf.VorratVV >= 100 Then
                    Me.smSim.smVersorg.delEmpfängerStNr(Me.smTT, smStandEmpf.StartNr)
                    Me.smSim.smVersorg.comprEmpfänger(Me.smTT)
                ElseIf Not smStand.Gruppe = smStandEmpf.Gruppe Then
                    ' A receiver in another group is dropped in every case. A message box text is
                    ' prepared only when `MitAuftrag` is set and the team is active.
                    If Me.smSim.MitAuftrag And Me.smTeam.TeamAktiv Then
                        Me.smTTtemp = Me.smSim.TTListObjByStNr(smStandEmpf.StartNr)
                        Me.smSim.AuftragMsgBox = True
                        Me.smSim.AuftragMsgTmId = CInt(Me.smTT.TeamId)
                        Me.smSim.AuftragMsgText = "Verpflegen von " & smStandEmpf.StartNr & " " & Me.smTTtemp.FhrName & " durch " _
                            & smStand.StartNr & " " & Me.smTT.FhrName & " storniert, da in verschiedenen Gruppen." _
                            & vbCrLf & vbCrLf & "Eventuell neuen Wasserträger bestimmen."
                    End If
                    Me.smSim.smVersorg.delEmpfängerStNr(Me.smTT, smStandEmpf.StartNr)
                    Me.smSim.smVersorg.comprEmpfänger(Me.smTT)
                Else
                    ' Both bounds start at the first receiver. They can only move toward the
                    ' carrier, so the nearest receiver ahead or behind wins.
                    Dim posDavor As Integer = smStandEmpf.Position
                    Dim posDahinter As Integer = smStandEmpf.Position
                    ' A second receiver is checked only if its start number is above 0; a third is
                    ' checked only if the second exists.
                    If Me.smTT(1) > 0 Then
                        smStandKand = Me.smSim.StandObjKeyStNr(Me.smTT(1))
                        If smStandKand IsNot Nothing Then
                            ' Example: carrier at 20, receivers at 10, 15 and 30. The receiver at
                            ' 15 raises `posDavor` to 15, and the one at 30 changes nothing. The
                            ' carrier then targets 15 and moves up.
                            If smStandKand.Position > posDavor And smStandKand.Position < smStand.Position Then
                                posDavor = smStandKand.Position
                                smStandEmpf = smStandKand
                            End If
                            ' Example: carrier at 20, receivers at 30 and 25. The receiver at 25
                            ' lowers `posDahinter` to 25, so the carrier rolls back toward 25.
                            If smStandKand.Position < posDahinter And smStandKand.Position > smStand.Position Then
                                posDahinter = smStandKand.Position
                                smStandEmpf = smStandKand
                            End If
                            If Me.smTT(2) > 0 Then
                                smStandKand = Me.smSim.StandObjKeyStNr(Me.smTT(2))
                                If smStandKand IsNot Nothing Then
                                    If smStandKand.Position > posDavor And smStandKand.Position < smStand.Position Then
                                        posDavor = smStandKand.Position
                                        smStandEmpf = smStandKand
                                    End If
                                    If smStandKand.Position < posDahinter And smStandKand.Position > smStand.Position Then
                                        posDahinter = smStandKand.Position
                                        smStandEmpf = smStandKand
                                    End If
                                End If
                            End If
                        End If
                    End If
                    If smStand.Position < posDahinter Then
                        smStand.ZielPos = posDahinter
                        ' The receiver is behind, so the carrier lets itself drop back by rolling.
                        GsVerpflegen = Me.GsRollen(smStand, Me.smStrAb)
                    Else
                        If smStand.Position < posDavor Then
                            smStand.ZielPos = posDahinter
                        Else
                            smStand.ZielPos = posDavor
                        End If
                        ' Passes 0 for both arguments, so `GsVorfahren` works out its own
                        ' intensity and applies no target-distance damping.
                        GsVerpflegen = Me.GsVorfahren(smStand, 0, 0)
                    End If
                End If
            End If

        Catch ex As Exception
            Me.smSim.SmFehler(ex.ToString(), False)
        End Try

    End Function


    '*****************************************************************
    '******************GsVVaufnehmen*****************
    '....................................................
    Private Function GsVVaufnehmen(ByVal smStand As SimStand, ByVal smetab As SimEtAb) As Single

        ' The speed cap used near the pickup point.
        Dim maxGeschwVV As Single = 33

        Try
            smStand.GsText &= "VV"
            Me._supressGrupp = True

            ' The zone covers the last 200 before `smetab`, and also every position past it,
            ' because the difference is then negative.
            If smetab.KmStand - smStand.KmStand < 200 Then
                smStand.MaxGeschw = maxGeschwVV
                ' Above the cap by more than 3, the rider brakes. Below it by more than 3, it
                ' accelerates unless too close to the rider in front. Within ±3, it rolls.
                If smStand.Geschwindigkeit - maxGeschwVV > 3 Then
                    GsVVaufnehmen = Me.GsBremsen(smStand, smetab)
                ElseIf smStand.Geschwindigkeit - maxGeschwVV < -3 Then
                    If smStand.Abstand < smStand.SollAbstand Then
                        GsVVaufnehmen = Me.GsRollen(smStand, Me.smStrAb)
                    Else
                        If smStand.Geschwindigkeit < 25 Then
                            ' Example: at 28 the rider is 5 under the cap but not below 25, so it
                            ' accelerates with 0.65. Only below 25 does it use 1.3.
                            GsVVaufnehmen = Me.GsBeschleunigung(smStand, 1.3)
                        Else
                            GsVVaufnehmen = Me.GsBeschleunigung(smStand, 0.65)
                        End If
                    End If
                Else
                    GsVVaufnehmen = Me.GsRollen(smStand, Me.smStrAb)
                End If
            Else
                ' Outside the zone, the rolling speed is capped at 33 and `MaxGeschw` is not
                ' changed.
                GsVVaufnehmen = Me.smFunk.MinWert(maxGeschwVV, Me.GsRollen(smStand, Me.smStrAb))
            End If

        Catch ex As Exception
            Me.smSim.SmFehler(ex.ToString(), False)
        End Try

    End Function


    '******************************************
    '******************************************
    'Vorfahren mit Zielvorgabe
    '*******************************************

    Private Function GsVorfahren(ByVal smstand As SimStand, ByVal BStärke As Single, ByVal AbstZiel As Single) As Single

        ' Counts every call, including calls that later fail.
        Me.smSim.cntGsVorfahren += 1

        Try
            ' A passed intensity of 0 means the function works one out from the rider's place in
            ' the group.
            If BStärke = 0 Then
                If Me._anzGrpFhr > 2 Then
                    ' A gap between `SollAbstand`+2 and `RelAbstandWS` is closed by
                    ' `GsWSanpassen`, so the acceleration below is skipped.
                    If smstand.Abstand > smstand.SollAbstand + 2 And smstand.Abstand < smstand.RelAbstandWS Then
                        GsVorfahren = Me.GsWSanpassen(smstand)
                    ElseIf Me._posInGrp = 1 Then
                        ' The group leader clears `keineFührAlleVoraus` on its group.
                        BStärke = 1.8 - smstand.BelastQuote
                        Me.smGrp.keineFührAlleVoraus = False
                    ElseIf Me._posInGrp = Me._anzGrpFhr Then
                        ' The last rider gets a gap bonus capped at 1. Example: `Abstand` 10 gives
                        ' min(1, 2)=1.
                        BStärke = 1.5 - smstand.BelastQuote + smstand.AbstandÄnd + Me.smFunk.MinWert(1, smstand.Abstand / 5)
                    ElseIf smstand.Geschwindigkeit * 1.02 < Me._grpAvgGeschwDyn Then
                        ' More than 2% below `_grpAvgGeschwDyn`, so the rider gets a smaller gap
                        ' bonus of `Abstand`/8, capped at 1.
                        BStärke = 1.6 - smstand.BelastQuote + smstand.AbstandÄnd + Me.smFunk.MinWert(1, smstand.Abstand / 8)
                    ElseIf smstand.Geschwindigkeit * 0.98 < Me.smGrp.AvgGeschwDyn Then
                        ' Adds the squared gap surplus. Example: `Abstand` 12 and `SollAbstand` 2
                        ' give 100/1000=0.1.
                        BStärke = 1.5 - smstand.BelastQuote + smstand.AbstandÄnd + (smstand.Abstand - smstand.SollAbstand) ^ 2 / 1000
                    Else
                        BStärke = 1.4 - smstand.BelastQuote + smstand.AbstandÄnd
                    End If
                Else
                    ' Groups of one or two riders use the flat formula.
                    BStärke = 1.4 - smstand.BelastQuote + smstand.AbstandÄnd
                End If
            End If

            If GsVorfahren = 0 Then
                smstand.GsText &= "Vo"
                If BStärke <= 0 And Me._posInGrp > 10 Then
                    ' Beyond place 10 with no positive intensity, a small gap-based value is used,
                    ' and the damping and turbo changes below are skipped.
                    BStärke = (smstand.Abstand - smstand.SollAbstand) / 20
                Else
                    ' Damps the intensity by the target distance. Example: an `AbstZiel` of 3000
                    ' halves it.
                    If AbstZiel > 0 Then BStärke /= 1 + AbstZiel / 3000
                    If Me.smTT.AufgSchonen = True Then BStärke = BStärke * 0.9
                    If Me.smGrp.keineFührAlleVoraus = True Then Me.GsGrpZusSchluss(smstand)
                    Me._supressGsVar = True
                    ' A low turbo level while moving up; this overrides any earlier setting in
                    ' this step.
                    Me._turboStufe = 0.5
                End If
                GsVorfahren = Me.GsBeschleunigung(smstand, BStärke)
            End If

        Catch ex As Exception
            Me.smSim.SmFehler(ex.ToString(), False)
        End Try

    End Function

End Class
