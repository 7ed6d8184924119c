' Writes the outcome of one simulated stage into the database inside a single OleDb transaction,
' and builds the standings and prize entries for it. Fortschreiben drives everything. It clears
' earlier rows and saves the simulation, then either ranks teams by team time or walks the finish
' order to update time, sprint, mountain and aggression totals and award prizes. It then writes
' rider standings, dropouts, injuries, start priorities and team standings. Fortschreiben sets the
' shared fields (smSim, conn, trans, the sm* cursors) that addTourPrämie and StartAufstellung
' read, so those two only work after it has started. The helper save functions refill shared
' record objects before each insert.
Imports FenvaLin.Server.Simulator
Imports FenvaLin.Server.DB_Daten
Imports OleDb

Public Class ZielHandler
    ''' <summary>
    ''' Set by Fortschreiben; delEtpStandTm uses this field rather than its own conDB parameter.
    ''' </summary>
    Private conn As OleDbConnection
    ''' <summary>
    ''' Opened once per Fortschreiben call and passed to every insert, update and addPrämie, so one
    ''' rollback undoes all of the stage's writes.
    ''' </summary>
    Private trans As OleDbTransaction
    ''' <summary>
    ''' The three record objects are reused for every row, and each save helper overwrites their
    ''' fields before inserting.
    ''' </summary>
    Private dbEtpStand As New EtpStand
    Private dbEtpErg As New EtpErgebnis
    Private dbEtpStandTm As New EtpStandTm
    Private fuZRtHdl As New FunkZRtHandler
    Private smSim As SimSimulation
    ''' <summary>
    ''' smTT is a working cursor that many loops reassign; after a loop it still points at the last
    ''' rider that loop touched.
    ''' </summary>
    Private smTT, smTTtemp As SimTT
    Private smTeam As SimSimTeam
    Private smStand As SimStand
    Private smVerl As SimVerletzung
    Private smEtappe As SimEtappe
    Private smEtAb As SimEtAb
    Private smEtAbZZ, smEtAbZZneu As SimEtAbZZ
    Private smEtAbSW As SimEtAbSW
    Private smEtAbBW As SimEtAbBW
    Private smZZ As SimZwischenZeit
    Private smFunk As New SmFunktionen
    Private smEreignis As SimEreignis

    ''' <summary>
    ''' lastZzIdx is one-based, and its entry selects the intermediate-time list that serves as the
    ''' finish order. Errors go into fehler, and fehler decides between rollback and commit at the
    ''' end.
    ''' </summary>
    Public Sub Fortschreiben(ByVal conDB As OleDbConnection, ByVal sim As SimSimulation, _
                            ByVal lastZzIdx As Integer)
        smSim = sim
        smEreignis = smSim.smEreignis
        smEtAb = smSim.smEtAb
        smEtappe = smSim.smEtappe

        Dim fehler As Boolean
        Dim gesZ As Double = 0
        Dim gesZWStart As Double
        Dim gesZeit As Double     'Gesamtzeit der Fahrer nach Etappe
        Dim gesPktAggr, gesPktSpr, gesPktBrg, pktBrg As Double
        Dim prmnaw As Boolean
        Dim temp As Integer
        Dim ttId As Long
        Dim i, j, k, startnr, pos As Integer
        Dim aggrwert As Integer 'Merker für Vergleich
        Dim arote As Integer 'MerkerNr für roteStartNr
        Dim aggrwertSum As Integer 'Merker für Vergleich
        Dim aroteSum As Integer
        Dim berKat As String = ""

        conn = conDB
        trans = conn.BeginTransaction()
        Try

            ' A lastZzIdx of 3, for example, reads element 2 of EtAbZZObjIdxKm.
            smEtAbZZ = CType(smSim.EtAbZZObjIdxKm(lastZzIdx - 1), SimEtAbZZ)

            smSim.StandListObjByPos.Clear()


            'Simulation in die DB speichern
            fuZRtHdl.delEtpErgebnis(conn, trans, smSim)
            fuZRtHdl.delEtpStand(conn, trans, smSim)

            ' If Save fails, no standings are computed and fehler leads to the rollback below.
            If smSim.Save(conn, trans) Then
                ' In the "fzt" branch, teams are taken in team-time order and each team time is
                ' saved with start number 0. Then the nine start numbers of that team are walked.
                If smSim.EtpTyp = "fzt" Then
                    For i = 0 To smSim.StandTmListObjByZt.Count - 1
                        smTeam = CType(smSim.StandTmObjIdxZt(i), SimSimTeam)
                        gesZ = CType(smSim.StandTmZtByIdx(i), Double)
                        If Not saveEtpErgeb(conn, trans, smTeam.TeamId, gesZ, 0) Then
                            fehler = True
                            Exit For
                        End If
                        For j = 0 To 8
                            ' The first three characters of TStartNr give the team's first number;
                            ' j 0 to 8 covers it and the next eight, so "011…" yields 11 to 19.
                            startnr = CInt(smTeam.TStartNr.Substring(0, 3)) + j
                            smTT = CType(smSim.TTObjKeyStNr(startnr), SimTT)
                            If Not (smTT Is Nothing) Then
                                ' Only riders whose DnaDns is empty or compares at or below a
                                ' single space enter the general standings.
                                If smTT.DnaDns <= " " Then
                                    ' The sort key is the previous total plus the team time plus
                                    ' StartNr/100000. For example, 10000 + 3600 for start number
                                    ' 23 gives 13600.00023; the fraction keeps keys distinct.
                                    smSim.AddGesStTT(smTT.GesZeitVTgSek + gesZ + (smTT.StartNr / 100000), CObj(smTT))
                                End If
                            End If
                        Next


                    Next
                Else
                    ' In every other stage type, index i is the finishing position, because the
                    ' list is read in time order.
                    For i = 0 To smEtAbZZ.EtAbZZListeZt.Count - 1
                        smZZ = CType(smEtAbZZ.EtAbZZIdxZt(i), SimZwischenZeit)

                        startnr = CInt(smZZ.StartNrName.Substring(0, 3))
                        smTT = CType(smSim.TTObjKeyStNr(startnr), SimTT)

                        ttId = smTT.TTId
                        ' Every finisher's red-number flag is reset here; only the rider chosen
                        ' after this loop gets it back.
                        smTT.RoteStNr = False

                        ' CInt rounds the finish time to whole seconds, and position and start
                        ' number are added as small fractions. Example: 3725.6 s, i = 0, start 123
                        ' gives 3726 + 0.0001 + 0.0000123 = 3726.0001123.
                        gesZWStart = CInt(smZZ.GefZeit.TotalSeconds)
                        gesZWStart = gesZWStart + (i + 1) / 10000 + startnr / 10000000
                        ' Rider result rows are saved with team id 0 and the rider's start number.
                        If Not saveEtpErgeb(conn, trans, 0, gesZWStart, startnr) Then
                            fehler = True
                            Exit For
                        End If

                        ' A value of 0 means the rider has no sprint total yet.
                        gesPktSpr = smSim.GesStSprPktKeyId(ttId)
                        pktBrg = 0
                        gesPktAggr = 0
                        For j = 0 To smSim.EtAbSWListObjByKm.Count - 1
                            smEtAbSW = CType(smSim.EtAbSWObjIdxKm(j), SimEtAbSW)

                            'Der durch An- und Ablösung entstandene Zeitvorteil (BonusZeit) muss für die Platzierung gutgeschrieben werden (-> "Bonus")
                            For k = 0 To smEtAbSW.EtAbSWListeBonus.Count - 1
                                ' The rider is read from the place list, with the bonus list as
                                ' fallback. All bonus values for this rider add up in gesPktAggr,
                                ' which is used only if negative.
                                smTTtemp = CType(smEtAbSW.EtAbSWObjIdxPl(k), SimTT)
                                If smTTtemp Is Nothing Then
                                    smTTtemp = CType(smEtAbSW.EtAbSWObjIdxBon(k), SimTT)
                                End If
                                If Not (smTTtemp Is Nothing) Then
                                    If ttId = smTTtemp.TTId Then
                                        gesPktAggr = gesPktAggr + smEtAbSW.EtAbSWBonIdxPl(k)
                                    End If
                                End If
                            Next

                            ' A rider scoring for the first time gets a seed of -ttId/1e13 (ttId
                            ' 42 gives -4.2e-12). This keeps totals distinct between riders, and
                            ' pktBrg collects the points of all sprints.
                            For k = 0 To smEtAbSW.EtAbSWListePkt.Count - 1
                                smTTtemp = CType(smEtAbSW.EtAbSWObjIdxPl(k), SimTT)  'falls Mehrheit oder Einzelsprint
                                If ttId = smTTtemp.TTId Then
                                    If gesPktSpr = 0 Then
                                        gesPktSpr = (-ttId) / 10000000000000.0
                                    End If
                                    pktBrg = pktBrg + smEtAbSW.EtAbSWPktIdxPl(k)
                                End If
                            Next
                        Next
                        ' Only riders who scored in this stage or already had a total are written
                        ' back.
                        If Not gesPktSpr = 0 Then
                            ' Points come negated, as they are sorted: 20 points add -20 - 0.0004 =
                            ' -20.0004, so totals with equal points but different histories rarely
                            ' collide as keys.
                            gesPktSpr = CType(gesPktSpr, Double) + pktBrg - ((pktBrg ^ 2) / 1000000)
                            ' With points read negated, 20 points give FormTagReduz an argument of
                            ' -20/30, about -0.667.
                            smTT.FormTagReduz(CSng(pktBrg / 30))
                            ' Both maps are updated: id to total, and total to rider.
                            smSim.addGesStSprPkt(smTT.TTId, gesPktSpr)
                            smSim.addGesStSpr(gesPktSpr, CObj(smTT))
                        End If

                        ' Mountain totals use the same scheme as sprints, but with a seed of
                        ' -ttId/1e9 and a divisor of 100000.
                        gesPktBrg = smSim.GesStBrgPktKeyId(ttId)
                        pktBrg = 0
                        If smSim.EtAbBWListObjByKm.Count > 0 Then
                            For j = 0 To smSim.EtAbBWListObjByKm.Count - 1
                                smEtAbBW = CType(smSim.EtAbBWObjIdxKm(j), SimEtAbBW)
                                'PunkteBergWertung verteilen
                                For k = 0 To smEtAbBW.EtAbBWListePkt.Count - 1
                                    smTTtemp = CType(smEtAbBW.EtAbBWObjIdxPl(k), SimTT)
                                    If ttId = smTTtemp.TTId Then
                                        ' On a first score only the seed is set. Otherwise the old
                                        ' entries are removed from both maps, because the total,
                                        ' and with it the key, is about to change.
                                        If gesPktBrg = 0 Then
                                            gesPktBrg = (-ttId) / 1000000000.0
                                        Else 'Eintrag im Bergpunktelistegesamt wird nach erster Bergwertung gelöscht
                                            smSim.delGesStBrgPktById(ttId)
                                            smSim.delGesStBrgTTByPkt(gesPktBrg)
                                        End If
                                        ' pktBrg is assigned per climb rather than summed, since
                                        ' each climb is added to gesPktBrg right away.
                                        pktBrg = CType(smEtAbBW.EtAbBWPktIdxPl(k), Double)
                                        smTT.FormTagReduz(CSng(pktBrg / 20))
                                        ' Example: 10 points, read as -10, change the total by
                                        ' -10 - 0.001 = -10.001.
                                        gesPktBrg = gesPktBrg + pktBrg - ((pktBrg ^ 2) / 100000)
                                        ' A total that is only a seed stays above -1 and is not
                                        ' stored. One point (read as -1) gives about -1.00001 and
                                        ' is stored.
                                        If gesPktBrg < -1 Then
                                            smSim.addGesStBrgPkt(smTT.TTId, gesPktBrg)
                                            smSim.addGesStBrgTT(gesPktBrg, CObj(smTT))
                                        End If
                                    End If
                                Next
                            Next
                        End If

                        ' A negative bonus sum lowers this stage's time key and so moves the rider
                        ' up.
                        If gesPktAggr < 0 Then
                            gesZWStart = gesZWStart + gesPktAggr ' negative aggr Pkt werden auf ZwischenEing addiert
                        End If

                        ' The previous total is rounded to four decimals: 12345.678912 becomes
                        ' CLng 123456789, then 12345.6789.
                        gesZeit = CLng(smTT.GesZeitVTgSek * 10000)
                        gesZeit = gesZeit / 10000
                        smSim.AddGesStTT(gesZeit + gesZWStart, CObj(smTT))

                        'Prämienkategorie Standard "EtpPos"
                        If i < 25 Then
                            If Not (smTT.addPrämie(trans, smSim.VersionPrm, "EtpPos", i + 1)) Then
                                smSim.SmFehler("Sprint-Prämie nicht korrekt berücksichtigt", True)
                            End If
                        End If

                        'Prämienkategorie "EtpNaw" - einmalige Prämie
                        If Not prmnaw Then
                            If smTT.Naw Then
                                If Not (smTT.addPrämie(trans, smSim.VersionPrm, "EtpNaw", 1)) Then
                                    smSim.SmFehler("Prämie Nachwuchs-Fahrer nicht korrekt berücksichtigt", True)
                                End If
                                prmnaw = True
                            End If
                        End If

                        'Starnummern markieren
                        'Prämie ETPAGGRFHR
                        If Not (smSim.EtpTypZf) Then
                            smStand = CType(smSim.StandObjKeyStNr(smTT.StartNr), SimStand)
                            If Not (smStand Is Nothing) Then
                                If smStand.PunkteAggr > aggrwert Then
                                    arote = smTT.StartNr
                                    aggrwert = CInt(smStand.PunkteAggr)
                                End If
                                ' Stage aggression points are added to the running sum, and
                                ' FormTagReduz receives a hundredth of them.
                                smTT.PunkteAggrSum = CInt(smTT.PunkteAggrSum + smStand.PunkteAggr)
                                smTT.FormTagReduz(smStand.PunkteAggr / 100)
                            End If

                            'Prämienkategorie "AggrFhrSum"
                            If smEtappe.Typ = "esl" Then
                                If smTT.PunkteAggrSum > aggrwertSum Then
                                    aroteSum = smTT.StartNr
                                    aggrwertSum = smTT.PunkteAggrSum
                                End If
                            End If

                        End If
                    Next

                    'Starnummern markieren
                    'Prämie ETPAGGRFHR
                    If smEtappe.Typ = "esl" Then
                        smTT = CType(smSim.TTObjKeyStNr(aroteSum), SimTT)
                        If Not (smTT.addPrämie(trans, smSim.VersionPrm, "AggrFhrSum", 1)) Then
                            smSim.SmFehler("Prämie agressivster Fahrer nicht korrekt berücksichtigt", True)
                        End If
                    Else
                        If Not (smSim.EtpTypZf) And arote > 0 Then
                            smTT = CType(smSim.TTObjKeyStNr(arote), SimTT)
                            If Not (smTT.addPrämie(trans, smSim.VersionPrm, "AggrFhr", 1)) Then
                                smSim.SmFehler("Prämie agressivster Fahrer nicht korrekt berücksichtigt", True)
                            End If
                            smTT.RoteStNr = True
                        End If
                    End If

                    'Prämie Bergwertung Fahrer
                    For i = 0 To smSim.EtAbBWListObjByKm.Count - 1
                        smEtAbBW = CType(smSim.EtAbBWObjIdxKm(i), SimEtAbBW)
                        smEtAb = CType(smSim.EtAbObjKeyKm(CInt(smEtAbBW.KmStand)), SimEtAb)
                        For j = 0 To smEtAbBW.EtAbBWListePkt.Count - 1
                            smTT = CType(smEtAbBW.EtAbBWObjIdxPl(j), SimTT)
                            If smTT.DnaDns <= " " Then
                                If j < 5 Then
                                    If smEtAb.BergWertung = "bkh" Then
                                        berKat = "EtpBrgHC"
                                    ElseIf smEtAb.BergWertung = "bk1" Then
                                        berKat = "EtpBrg1"
                                    ElseIf smEtAb.BergWertung = "bk2" Then
                                        berKat = "EtpBrg2"
                                    ElseIf smEtAb.BergWertung = "bk3" Then
                                        berKat = "EtpBrg3"
                                    ElseIf smEtAb.BergWertung = "bk4" Then
                                        berKat = "EtpBrg4"
                                    End If
                                    If Not (smTT.addPrämie(trans, smSim.VersionPrm, berKat, j + 1)) Then
                                        smSim.SmFehler("Prämie Bergwertung nicht korrekt berücksichtigt", True)
                                    End If
                                End If
                            End If
                        Next
                    Next

                    ' Each team's new total is its previous total plus this stage's team time.
                    ' Only when smEtappe.Typ is "fzt" do the first 20 teams also get EtpTmZf.
                    For pos = 0 To smSim.StandTmListObjByZt.Count - 1
                        smTeam = CType(smSim.StandTmObjIdxZt(pos), SimSimTeam)
                        gesZWStart = CType(smSim.StandTmZtByIdx(pos), Double)
                        smSim.addGesStTm(smTeam.GesZtVtgSek + gesZWStart, CObj(smTeam))
                        If smEtappe.Typ = "fzt" Then
                            If pos < 20 Then
                                If Not (smTeam.addPrämie(trans, smSim.VersionPrm, "EtpTmZf", pos + 1)) Then
                                    fehler = True
                                End If
                            End If
                        End If
                    Next

                    ' Index 0 is the team with the lowest time, and it receives EtpTeam.
                    smTeam = CType(smSim.StandTmObjIdxZt(0), SimSimTeam)
                    If Not (smTeam.addPrämie(trans, smSim.VersionPrm, "EtpTeam", 1)) Then
                        fehler = True
                    End If

                End If  'FzT oder Flz-Typ ?

                If smEtappe.Typ = "esl" Then
                    'Berechnen Gesamtzeiten und -prämien
                    If Not (addTourPrämie()) Then
                        fehler = True
                    End If
                End If
            Else
                fehler = True
            End If

            ' Riders are written in general-standings order, with the composed sort key as their
            ' time. Riders without a SimStand entry are skipped without setting fehler.
            If Not fehler Then
                'Save Ergebnis Tour
                For pos = 0 To smSim.GesStListObjByZt.Count - 1
                    smTT = CType(smSim.GesStObjIdxZt(pos), SimTT)
                    gesPktSpr = smSim.GesStSprPktKeyId(smTT.TTId)
                    gesPktBrg = smSim.GesStBrgPktKeyId(smTT.TTId)
                    ' Weight and form are set before the insert, so the saved row carries the
                    ' stage-end values.
                    smTT.setGewichtZiel()
                    smStand = CType(smSim.StandObjKeyStNr(smTT.StartNr), SimStand)
                    If Not (smStand Is Nothing) Then
                        smTT.setTagesformZiel(smStand)
                        If Not saveEtpStand(conn, trans, smTT.TTId, _
                            CDbl(smSim.GesStListObjByZt.GetKey(pos)), smTT.RoteStNr, smTT.PunkteAggrSum, _
                            gesPktSpr, gesPktBrg, CInt(smTT.SummePraemie), smTT.Gewicht, smTT.StartNr, smTT.FormTag) Then
                            fehler = True
                            Exit For
                        End If
                    End If

                Next
            End If

            If Not fehler Then
                ' Dropouts get their own rows, holding their status code and time and nothing
                ' else.
                For pos = 0 To smSim.DnaDnsListObjByZt.Count - 1
                    smTT = CType(smSim.TTObjKeyStNr(smSim.DnaDnsObjIdxStNr(pos)), SimTT)
                    If Not saveEtpStandAuss(conn, trans, smTT.TTId, smTT.DnaDns, _
                                smSim.DnaDnsZtIdxZt(pos), smSim.DnaDnsObjIdxStNr(pos)) Then
                        fehler = True
                        Exit For
                    End If
                Next
            End If

            If Not fehler Then
                ' An injury of grade 3 makes the rider drop out, and a "lim" status is changed to
                ' "dns".
                For pos = 0 To smSim.VerlListObjByZt.Count - 1
                    smVerl = CType(smSim.VerlObjIdxZt(pos), SimVerletzung)
                    smTT = CType(smSim.TTObjKeyStNr(smVerl.StNr), SimTT)
                    smStand = CType(smSim.StandObjKeyStNr(smVerl.StNr), SimStand)
                    If Not (smStand Is Nothing) Then
                        If smVerl.VerlGrad = 3 Then
                            smEreignis.Ausscheiden(smStand, False)
                            If smTT.DnaDns = "lim" Then
                                smTT.DnaDns = "dns"
                            End If
                        End If
                    End If
                    ' Only riders with no status, or a status below "aaa", take the injury. When
                    ' NormVerteil(0.0) is under 80 the grade is lowered by one.
                    If smTT.DnaDns = Nothing Or smTT.DnaDns < "aaa" Then
                        If smFunk.NormVerteil(0.0) < 80 Then
                            smTT.Verletzung = smVerl.VerlGrad - 1
                        Else
                            smTT.Verletzung = smVerl.VerlGrad
                        End If
                    End If
                    ' The update runs for every injury entry, even when Verletzung was not changed
                    ' above.
                    dbEtpStand.TTId = smTT.TTId
                    dbEtpStand.Verletzung = smTT.Verletzung
                    dbEtpStand.updSimStandVl(conDB, trans)
                Next
            End If

            ' The order is: start priorities, then the team-standing rows for this day are
            ' deleted, then rewritten.
            If Not fehler Then
                '----- Vorrang Startaufstellung abspeichern  ---------------
                StartAufstellung(conDB, trans)
                '-----------------------------------------------------------

                delEtpStandTm(conn, trans)

                For i = 0 To smSim.GesStTmListObjByZt.Count - 1
                    smTeam = CType(smSim.GesStTmObjIdxZt(i), SimSimTeam)
                    If Not SaveEtpStandTm(conn, trans, smTeam.TeamId, _
                        CDbl(smSim.GesStTmListObjByZt.GetKey(i)), smTeam.TeamPrämie) Then
                        fehler = True
                        Exit For
                    End If
                    temp = 0
                    smTeam = CType(smSim.GesStTmObjIdxZt(i), SimSimTeam)
                    pos = CInt(smTeam.TStartNr.Substring(0, 3))
                    ' The upper bound pos + 8 is evaluated once on loop entry, so exactly nine
                    ' numbers are visited.
                    For pos = pos To pos + 8
                        smTT = CType(smSim.TTObjKeyStNr(pos), SimTT)
                        If Not (smTT Is Nothing) Then
                            temp = CInt(temp + smTT.SummePraemie)
                        End If
                    Next
                    smTeam.SumPrämie = smTeam.TeamPrämie + temp
                Next
            End If

            ' Rollback is followed by Commit only if the transaction still has a connection. After
            ' Rollback, ADO.NET sets Connection to Nothing, so a rolled-back stage is never
            ' committed.
            If fehler Then
                trans.Rollback()
                smSim.SmFehler("Etappe nicht gespeichert", True)
            End If
            If Not (trans.Connection Is Nothing) Then
                trans.Commit()
            End If

        Catch ex As Exception
            ' Any exception rolls back all writes of this call, and its full text is reported.
            trans.Rollback()
            smSim.SmFehler(ex.ToString, True)
        End Try

    End Sub

    ''' <summary>
    ''' Awards the overall prizes using smSim and trans from Fortschreiben. The totals it reads must
    ''' already contain this stage. Every rider gets GesPos by overall place, and the first five Naw
    ''' riders get GesNaw places 1 to 5.
    ''' </summary>
    Public Function addTourPrämie() As Boolean
        Dim i As Integer
        Dim NawPos As Integer
        Dim tsort As New SortedList
        For i = 0 To smSim.GesStListObjByZt.Count - 1
            smTT = CType(smSim.GesStObjIdxZt(i), SimTT)
            If Not (smTT.addPrämie(trans, smSim.VersionPrm, "GesPos", i + 1)) Then
                smSim.SmFehler("Gesamtwertung Prämie nicht korrekt berücksichtigt", True)
            End If
            If smTT.Naw And NawPos < 5 Then
                NawPos += 1
                If Not (smTT.addPrämie(trans, smSim.VersionPrm, "GesNaw", NawPos)) Then
                    smSim.SmFehler("Nachwuchswertung Prämie nicht korrekt berücksichtigt", True)
                End If
            End If
            If smTT.DnaDns < "aaa" And smTT.PunkteAggrSum > 0 Then
                ' The key is -sum - StartNr/100000, so index 0 has the highest sum. On a tie, sum
                ' 12 with start 45 (-12.00045) sorts before start 7 (-12.00007). At least one
                ' rider with a positive sum and a low status is required.
                tsort.Add(-smTT.PunkteAggrSum - smTT.StartNr / 100000, smTT)
            End If
        Next
        ' GetByIndex(0) needs at least one entry in tsort.
        smTT = CType(tsort.GetByIndex(0), SimTT)
        If Not (smTT.addPrämie(trans, smSim.VersionPrm, "GesComb", 1)) Then
            smSim.SmFehler("aggr. Fahrer Gesamt-Prämie nicht korrekt berücksichtigt", True)
        End If

        ' Takes the first eight riders of each points list and the first five teams by time, so
        ' those lists must hold at least that many entries.
        For i = 0 To 7
            smTT = CType(smSim.GesStSprObjIdxPkt(i), SimTT)    'holt Oject aus GesStSprList
            If Not (smTT.addPrämie(trans, smSim.VersionPrm, "GesSpr", i + 1)) Then
                smSim.SmFehler("GesamtSprint Prämie nicht korrekt berücksichtigt", True)
            End If
        Next

        For i = 0 To 7
            smTT = CType(smSim.GesStBrgObjIdxPkt(i), SimTT)    'holt Oject aus GesStBrgList
            If Not (smTT.addPrämie(trans, smSim.VersionPrm, "GesBrg", i + 1)) Then
                smSim.SmFehler("GesamtBerg Prämie nicht korrekt berücksichtigt", True)
            End If
        Next

        For i = 0 To 4
            smTeam = CType(smSim.GesStTmObjIdxZt(i), SimSimTeam)
            If Not (smTeam.addPrämie(trans, smSim.VersionPrm, "GesTeam", i + 1)) Then
                smSim.SmFehler("GesamtTeam Prämie nicht korrekt berücksichtigt", True)
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Rider rows pass team id 0, and team rows pass start number 0.
    ''' </summary>
    Public Function saveEtpErgeb(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction, _
        ByVal teamId As Long, ByVal gesZeitSek As Double, _
        ByVal startNr As Integer) As Boolean
        dbEtpErg.SimId = smSim.SimId
        dbEtpErg.TeamId = teamId
        dbEtpErg.EFlfdTag = CShort(smSim.SimEtpLfdTag)
        dbEtpErg.EtappeId = smSim.SimEtpId
        dbEtpErg.GesZeitSek = gesZeitSek
        dbEtpErg.StartNr = startNr

        Return dbEtpErg.InsSimErgebnis(conDB, trans)
    End Function

    ''' <summary>
    ''' DnaDns " " and AusZeit 0 mark the row as a rider still in the race.
    ''' </summary>
    Public Function saveEtpStand(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction, _
        ByVal ttId As Long, ByVal gesZeitSek As Double, ByVal roteStNr As Boolean, _
        ByVal gesPktAggrFhr As Single, ByVal gesSprPkt As Double, ByVal gesBrgPkt As Double, _
        ByVal gesPrämie As Integer, ByVal gewicht As Single, ByVal startNr As Integer, _
        ByVal formtag As Single) As Boolean
        dbEtpStand.SimId = smSim.SimId
        dbEtpStand.TTId = ttId
        dbEtpStand.EFlfdTag = CShort(smSim.SimEtpLfdTag)
        dbEtpStand.EtappeId = smSim.SimEtpId
        dbEtpStand.GesZeitSek = gesZeitSek
        dbEtpStand.RoteStNr = roteStNr
        dbEtpStand.GesPktAggrFhr = gesPktAggrFhr
        dbEtpStand.GesSprPkt = gesSprPkt
        dbEtpStand.GesBrgPkt = gesBrgPkt
        dbEtpStand.GesPrämie = CSng(gesPrämie)
        dbEtpStand.Gewicht = gewicht
        dbEtpStand.StartNr = startNr
        dbEtpStand.FormTag = formtag
        dbEtpStand.DnaDns = " "
        dbEtpStand.AusZeit = 0

        Return dbEtpStand.insSimStand(conDB, trans)
    End Function

    ''' <summary>
    ''' Only ids, status and time are set. Every other field still holds what the previous use of
    ''' the shared dbEtpStand left in it.
    ''' </summary>
    Public Function saveEtpStandAuss(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction, _
            ByVal ttId As Long, ByVal dnadns As String, _
            ByVal ausZeit As Double, ByVal startNr As Integer) As Boolean
        dbEtpStand.SimId = smSim.SimId
        dbEtpStand.TTId = ttId
        dbEtpStand.EFlfdTag = CShort(smSim.SimEtpLfdTag)
        dbEtpStand.EtappeId = smSim.SimEtpId
        dbEtpStand.StartNr = startNr
        dbEtpStand.DnaDns = dnadns
        dbEtpStand.AusZeit = ausZeit

        Return dbEtpStand.insSimStandAuss(conDB, trans)
    End Function

    ''' <summary>
    ''' Deletes by simulation and stage day, which is why SaveEtpStandTm can insert the day's team
    ''' rows afresh.
    ''' </summary>
    Public Function delEtpStandTm(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction) As Boolean
        dbEtpStandTm.SimId = smSim.SimId
        dbEtpStandTm.EFlfdTag = CShort(smSim.SimEtpLfdTag)
        Return dbEtpStandTm.delSimStandTm(conn, trans)
    End Function

    Public Function SaveEtpStandTm(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction, _
            ByVal teamId As Long, ByVal gesZeit As Double, ByVal gesPrämTm As Integer) As Boolean
        dbEtpStandTm.SimId = smSim.SimId
        dbEtpStandTm.TeamId = teamId
        dbEtpStandTm.EFlfdTag = CShort(smSim.SimEtpLfdTag)
        dbEtpStandTm.EtappeId = smSim.SimEtpId
        dbEtpStandTm.GesZeitSek = gesZeit
        dbEtpStandTm.GesPrämieTm = CSng(gesPrämTm)

        Return dbEtpStandTm.insSimStandTm(conDB, trans)
    End Function

    ''' <summary>
    ''' Computes each rider's start priority in arrays of 256 slots indexed by start number, so
    ''' start numbers must stay below 256. The priority has a minimum level, a plus bonus and a
    ''' minus malus, which are combined at the end.
    ''' </summary>
    Public Sub StartAufstellung(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction)
        Dim i, stnr, nawnr As Integer

        Dim anMinVorrang As Array = Array.CreateInstance(GetType(System.Int32), 256)
        Dim anBonusPlus As Array = Array.CreateInstance(GetType(System.Int32), 256)
        Dim anBonusMinus As Array = Array.CreateInstance(GetType(System.Int32), 256)

        ' Only stages other than "fzt" use the finish order. In "fzt" stages the arrays start at
        ' zero and only the standings add to them.
        If smSim.EtpTyp <> "fzt" Then
            smEtAbZZ = CType(smSim.EtAbZZObjIdxKm(smSim.EtAbZZListObjByKm.Count - 1), _
                                            SimEtAbZZ)
            For i = 0 To smEtAbZZ.EtAbZZListeZt.Count - 1
                smZZ = CType(smEtAbZZ.EtAbZZIdxZt(i), SimZwischenZeit)
                stnr = CInt(smZZ.StartNrName.Substring(0, 3))
                smTT = CType(smSim.TTObjKeyStNr(stnr), SimTT)
                ' The base is MaxWert(0, VorrangStart - 3). Stage places 1 to 3 set it to 9;
                ' places 4 to 10 give +3, 11 to 20 give +1, and 31 onward give -1.
                anMinVorrang(stnr) = smFunk.MaxWert(0, smTT.VorrangStart - 3)
                anBonusPlus(stnr) = 0
                anBonusMinus(stnr) = 0
                If i < 3 Then
                    anMinVorrang(stnr) = 9
                ElseIf i < 10 Then
                    anBonusPlus(stnr) = 3
                ElseIf i < 20 Then
                    anBonusPlus(stnr) = 1
                ElseIf i > 29 Then
                    anBonusMinus(stnr) = anBonusMinus(stnr) - 1
                End If
            Next
        End If

        ' General standings follow. Places 1 to 3 set 9, and the first three Naw riders outside
        ' those places get MaxWert with 7. Places 4 to 10 add 3, 11 to 20 add 1, and 31 onward
        ' subtract 1.
        For i = 0 To smSim.GesStListObjByZt.Count - 1
            smTT = CType(smSim.GesStObjIdxZt(i), SimTT)
            stnr = smTT.StartNr
            If i < 3 Then
                anMinVorrang(stnr) = 9
            ElseIf smTT.Naw And nawnr < 3 Then
                nawnr = nawnr + 1
                anMinVorrang(stnr) = smFunk.MaxWert(anMinVorrang(stnr), 7)
            ElseIf i < 10 Then
                anBonusPlus(stnr) = anBonusPlus(stnr) + 3
            ElseIf i < 20 Then
                anBonusPlus(stnr) = anBonusPlus(stnr) + 1
            ElseIf i > 29 Then
                anBonusMinus(stnr) = anBonusMinus(stnr) - 1
            End If
        Next

        ' The first three in the sprint and the mountain totals get MaxWert with 8, and places 4
        ' to 10 add 3.
        For i = 0 To smSim.GesStSprListObjByPkt.Count - 1
            smTT = CType(smSim.GesStSprObjIdxPkt(i), SimTT)
            stnr = smTT.StartNr
            If i < 3 Then
                anMinVorrang(stnr) = smFunk.MaxWert(anMinVorrang(stnr), 8)
            ElseIf i < 10 Then
                anBonusPlus(stnr) = anBonusPlus(stnr) + 3
            End If
        Next

        For i = 0 To smSim.GesStBrgListObjByPkt.Count - 1
            smTT = CType(smSim.GesStBrgObjIdxPkt(i), SimTT)
            stnr = smTT.StartNr
            If i < 3 Then
                anMinVorrang(stnr) = smFunk.MaxWert(anMinVorrang(stnr), 8)
            ElseIf i < 10 Then
                anBonusPlus(stnr) = anBonusPlus(stnr) + 3
            End If
        Next

        For i = 0 To smSim.GesStListObjByZt.Count - 1
            smTT = CType(smSim.GesStObjIdxZt(i), SimTT)
            stnr = smTT.StartNr
            ' The malus counts only when there is no plus bonus. For example, VorrangStart 4, 35th
            ' on the stage and 40th overall gives MaxWert(0, 1), plus -2, before the
            ' MaxWert/MinWert pair with 0 and 9.
            anMinVorrang(stnr) = anMinVorrang(stnr) + anBonusPlus(stnr)
            If anBonusPlus(stnr) = 0 Then
                anMinVorrang(stnr) = anMinVorrang(stnr) + anBonusMinus(stnr)
            End If

            anMinVorrang(stnr) = CInt(smFunk.MaxWert(anMinVorrang(stnr), 0))
            anMinVorrang(stnr) = CInt(smFunk.MinWert(anMinVorrang(stnr), 9))

            ' Only TTId and VorrStart are set before updSimStandVr. The other fields of the shared
            ' record keep their earlier values.
            dbEtpStand.TTId = smTT.TTId
            dbEtpStand.VorrStart = anMinVorrang(stnr)
            dbEtpStand.updSimStandVr(conDB, trans)

        Next
    End Sub
End Class
