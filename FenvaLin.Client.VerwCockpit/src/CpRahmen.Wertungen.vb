' Fills the cockpit's result grids from the simulator object smSim: intermediate timings at a
' checkpoint, sprint and Brg point lists for one point, team stage times, aggregated rider points,
' and the overall rider, team, sprint, Brg and Naw standings. Each fill method clears its
' DataTable, walks an ordered list from smSim, writes one row per entry through the form-level
' scratch row dsRow, and ends with EndLoadData. The leader's time is shown in full and every other
' entry as a gap to the leader's key, while point values are shown negated. The overall-standing
' fills pick distinct start numbers StartNrGE, StartNrGR, StartNrRO and StartNrWE, each only while
' still 0 and skipping the ones already picked, so fillGesamtStand, fillGesamtStSpr,
' fillGesamtStBrg and fillGesStNaw must run in that order. FillZZ, FillSprPkt and fillBrgPkt
' compare against counts from earlier calls and rebuild only when something changed.
Imports FenvaLin.Data
Imports FenvaLin.Server
Imports FenvaLin.Server.BackgroundCalc

Partial Public Class CpRahmen
    Inherits System.Windows.Forms.Form
    Implements BackgroundCalc.ICockpit

    ''' <summary>
    ''' Rebuilds the intermediate-timing table for checkpoint maxZzIdx (1-based, read at index
    ''' maxZzIdx - 1) when the refresh rules below say the list changed enough. It can keep only
    ''' riders whose StartNrName shares the first two characters of team abk's TStartNr. lastZZ and
    ''' lastCount describe the previous refresh. The result is the entry count found: 0 when there
    ''' is no checkpoint or entry, or when an exception came before counting.
    ''' </summary>
    Private Function FillZZ(ByVal lastFahrer As Boolean, ByVal lastZZ As Integer, ByVal lastCount As Integer, ByVal dsTableZZ As DataTable, _
                            ByVal maxZzIdx As Integer, ByVal maxSwIdx As Integer, ByVal abk As String) As Integer

        Dim smEtAbSW As Server.Simulator.SimEtAbSW

        Dim pCount, i, unrounded As Integer
        ' ecks (15) bounds both the early per-entry refresh and how many timings go into the
        ' change check, and prozent (10) makes every count that is a multiple of 10 trigger a
        ' refresh.
        Dim ecks As Integer = 15
        Dim prozent As Integer = 10
        Dim toRefr As Boolean
        Dim zeitdiff, zzZeitRunden, zzZeitRunden1 As TimeSpan
        ' 100 ms is added to every gap before formatting. For example, a gap of 12.950 s becomes
        ' 13.050 s, which gives Seconds 13 and tenths 0 in the apr format.
        Dim smidge As TimeSpan = New TimeSpan(0, 0, 0, 0, 100)

        Try

            ' Sprint values are looked up only for the last rider. Otherwise smEtAbSW stays
            ' Nothing, and the Pkt/Bonus columns below are guarded by the same condition.
            If lastFahrer And maxSwIdx > 0 Then
                smEtAbSW = smSim.EtAbSWObjIdxKm(maxSwIdx - 1)
            End If

            If maxZzIdx > 0 Then
                ' smEtAbZZ is a form-level field, so the object and its DisplayVollst flag outlive
                ' this call.
                smEtAbZZ = smSim.EtAbZZObjIdxKm(maxZzIdx - 1)
                If Not smEtAbZZ Is Nothing Then
                    pCount = smEtAbZZ.EtAbZZListeZt.Count
                    If pCount > 0 Then

                        ' Beyond checkpoint index 260 a refresh is preset. The next If can still
                        ' turn it off through its second branch, which starts by clearing toRefr.
                        If maxZzIdx > 260 Then
                            toRefr = True
                        End If

                        ' A checkpoint newer than lastZZ always refreshes. Otherwise the cascade
                        ' runs only when entries were added or this is the last rider, and the
                        ' first matching rule wins. For example, lastCount 38 and pCount 40 pass
                        ' the first two rules when the standings hold more than 40 riders, then
                        ' hit the multiple-of-10 rule.
                        If maxZzIdx > lastZZ Then
                            toRefr = True
                        ElseIf pCount > lastCount Or lastFahrer Then
                            toRefr = False

                            ' Up to 15 entries, each new arrival is shown at once.
                            If pCount <= ecks And pCount > lastCount Then
                                toRefr = True

                            ElseIf pCount = smSim.StandListObjByPosD.Count _
                               And Not (smEtAbZZ.DisplayVollst) Then
                                ' This rule fires when as many riders have passed as
                                ' StandListObjByPosD holds. Setting DisplayVollst makes it fire
                                ' only once per checkpoint.
                                toRefr = True
                                smEtAbZZ.DisplayVollst = True

                            ElseIf pCount Mod prozent = 0 _
                             And Not (lastCount = pCount) Then
                                ' Fires when the count lands on a multiple of 10, such as 30, but
                                ' not again for the same count.
                                toRefr = True

                            ElseIf pCount > lastCount + 5 Then
                                ' Catches jumps of more than 5 entries since the last refresh, for
                                ' example 22 after 16.
                                toRefr = True

                            ElseIf smEtAbZZ.ZZVollst And lastRefrZZ(maxZzIdx) = False Then
                                ' lastRefrZZ is indexed by checkpoint number, so the completion
                                ' refresh happens once per checkpoint.
                                toRefr = True
                                lastRefrZZ(maxZzIdx) = True

                            ElseIf lastFahrer Then
                                toRefr = True

                            Else
                                ' Fallback: sums the times of positions 1 through min(15, count -
                                ' 1), skipping the leader at 0. It refreshes only if the sum
                                ' differs from the last sum stored in ZeitSumAlt. With a single
                                ' entry the loop is empty and the sum is zero.
                                zeitdiff = New TimeSpan(0)
                                unrounded = smFunk.MinWert(ecks, smEtAbZZ.EtAbZZListeZt.Count - 1)
                                For i = 1 To unrounded
                                    smZZ = smEtAbZZ.EtAbZZIdxZt(i)
                                    zeitdiff = zeitdiff.Add(smZZ.GefZeit)
                                Next i

                                If Not zeitdiff.Equals(ZeitSumAlt) Then
                                    toRefr = True
                                    ZeitSumAlt = zeitdiff
                                End If

                            End If
                        End If

                        If toRefr = True Then
                            ' Keeps the first 20 characters of the group title and appends KmStand
                            ' divided by 1000. A title shorter than 20 characters throws and ends
                            ' in the Catch.
                            ZwZtGroup.Text = ZwZtGroup.Text.Substring(0, 20) & smEtAbZZ.KmStand / 1000

                            If toRefr Then
                                Dim gestStNr As String
                                ' With a team abbreviation, the first two characters of that
                                ' team's TStartNr become the prefix a row must share. An empty abk
                                ' keeps every row.
                                If abk > "" Then
                                    smTeam = smSim.TeamObjKeyAbk(abk)
                                    gestStNr = smTeam.TStartNr.Substring(0, 2)
                                Else
                                    gestStNr = ""
                                End If

                                ' The table is cleared on the first pass, and pCount > 0
                                ' guarantees that pass happens.
                                For i = 0 To smEtAbZZ.EtAbZZListeZt.Count - 1
                                    If i = 0 Then
                                        dsTableZZ.Clear()
                                    End If

                                    smZZ = smEtAbZZ.EtAbZZIdxZt(i)
                                    If i = 0 Then
                                        ' The leader's time, passed through ZeitRunden with 1000,
                                        ' is the base for every gap. It is taken even when the
                                        ' team filter hides the leader's row.
                                        zzZeitRunden = smFunk.ZeitRunden(smZZ.GefZeit, 1000)
                                    End If

                                    ' Rang stays i + 1, so filtered rows keep their overall
                                    ' position; a team rider in 7th place shows rank 7 even as the
                                    ' first visible row.
                                    If abk = "" Or smZZ.StartNrName.Substring(0, 2) = gestStNr Then
                                        dsRow = dsTableZZ.NewRow
                                        dsRow("Rang") = i + 1
                                        dsRow("StNr") = smZZ.StartNrName
                                        If i <> 0 Then
                                            ' The gap is the rider's own time minus the leader's
                                            ' base, plus the 100 ms smidge.
                                            zzZeitRunden1 = smZZ.GefZeit.Subtract(zzZeitRunden)
                                            zzZeitRunden1 = zzZeitRunden1.Add(smidge)
                                        End If
                                        ' In the apr format the tenths come from Milliseconds. The
                                        ' leader uses / (floating division, so 450 ms passes 4.5
                                        ' to FührNull), while gaps use \ (integer division, so 450
                                        ' ms gives 4).
                                        If _EtpTyp = "apr" Then
                                            If i = 0 Then
                                                dsRow("Zeit") = " " & smFunk.FührNull(2, zzZeitRunden.Minutes) & ":" & _
                                                                      smFunk.FührNull(2, zzZeitRunden.Seconds) & "," & _
                                                                      smFunk.FührNull(1, zzZeitRunden.Milliseconds / 100)
                                            Else
                                                dsRow("Zeit") = "+ " & smFunk.FührNull(1, zzZeitRunden1.Minutes) & ":" & _
                                                                       smFunk.FührNull(2, zzZeitRunden1.Seconds) & "," & _
                                                                       (zzZeitRunden1.Milliseconds \ 100)
                                            End If
                                        Else
                                            ' Outside apr, hours appear only when nonzero: h:mm:ss
                                            ' followed by a comma, otherwise mm:ss. Gaps follow
                                            ' the same rule with a plus prefix.
                                            If i = 0 Then
                                                If zzZeitRunden.Hours > 0 Then
                                                    dsRow("Zeit") = "  " & smFunk.FührNull(1, zzZeitRunden.Hours) & ":" & _
                                                                          smFunk.FührNull(2, zzZeitRunden.Minutes) & ":" & _
                                                                          smFunk.FührNull(2, zzZeitRunden.Seconds) & ","
                                                Else
                                                    dsRow("Zeit") = "  " & smFunk.FührNull(2, zzZeitRunden.Minutes) & ":" & _
                                                                          smFunk.FührNull(2, zzZeitRunden.Seconds)
                                                End If
                                            Else
                                                If zzZeitRunden1.Hours > 0 Then
                                                    dsRow("Zeit") = "+ " & smFunk.FührNull(1, zzZeitRunden1.Hours) & ":" & _
                                                                           smFunk.FührNull(2, zzZeitRunden1.Minutes) & ":" & _
                                                                           smFunk.FührNull(2, zzZeitRunden1.Seconds) & ","
                                                Else
                                                    dsRow("Zeit") = "+ " & smFunk.FührNull(2, zzZeitRunden1.Minutes) & ":" & _
                                                                           smFunk.FührNull(2, zzZeitRunden1.Seconds)
                                                End If
                                            End If
                                        End If
                                        If lastFahrer And maxSwIdx > 0 Then
                                            If Not smEtAbSW Is Nothing Then
                                                If i < smEtAbSW.EtAbSWListePkt.Count Then
                                                    ' Points and bonus are read by list position i, not
                                                    ' by visible row, and only while i lies inside their
                                                    ' lists. Points are shown negated.
                                                    dsRow("Pkt") = 0 - smEtAbSW.EtAbSWPktIdxPl(i)
                                                    If i < smEtAbSW.EtAbSWListeBonus.Count Then
                                                        dsRow("Bonus") = smEtAbSW.EtAbSWBonIdxPl(i) & " sek"
                                                    End If
                                                End If
                                            End If
                                        End If
                                        dsTableZZ.Rows.Add(dsRow)
                                    End If
                                Next

                            End If

                        End If

                        ' _lastMaxIdxZZ only grows and holds the highest checkpoint index seen.
                        If maxZzIdx > _lastMaxIdxZZ Then
                            _lastMaxIdxZZ = maxZzIdx
                        End If

                    End If
                    ' EndLoadData runs whenever the checkpoint object exists, even when it has no
                    ' entries.
                    dsTableZZ.EndLoadData()
                End If

            End If

        Catch ex As Exception
            ' Errors show as message boxes only when Auslieferung is False. Otherwise they are
            ' swallowed and the count reached so far is returned.
            If smSim.Auslieferung = False Then
                MsgBox(ex.ToString)
            End If
        End Try
        Return pCount

    End Function

    ''' <summary>
    ''' Shows the points and bonus list of sprint idxSprNr (1-based) in _dsTableSpr. It rebuilds
    ''' when entries were added since lastCountSpr(idxSprNr) or when a later sprint than
    ''' _lastIdxSprNr is reached. Exceptions go to the same Auslieferung-gated message box as in
    ''' FillZZ.
    ''' </summary>
    Private Sub FillSprPkt(ByVal idxSprNr As Integer)

        Dim smEtAbSW As Server.Simulator.SimEtAbSW
        Dim pCount As Integer

        Try
            smEtAbSW = smSim.EtAbSWObjIdxKm(idxSprNr - 1)


            If smEtAbSW.EtAbSWListePkt.Count > 0 Then
                pCount = smEtAbSW.EtAbSWListePkt.Count
                If pCount > lastCountSpr(idxSprNr) Or _lastIdxSprNr < idxSprNr Then
                    _lastIdxSprNr = idxSprNr
                    ' The sprint group box is enlarged via BtnSpr_exec only while it is below
                    ' _SPHMax.
                    If SprGroup.Height < _SPHMax Then
                        BtnSpr_exec()
                    End If

                    Dim i, rang As Integer
                    ' The title keeps its first 18 characters, then a space and KmStand divided by
                    ' 1000.
                    SprGroup.Text = SprGroup.Text.Substring(0, 18) & " " & smEtAbSW.KmStand / 1000

                    _dsTableSpr.Clear()
                    rang = 1
                    For i = 0 To smEtAbSW.EtAbSWListePkt.Count - 1
                        smTT = smEtAbSW.EtAbSWObjIdxPl(i)

                        dsRow = _dsTableSpr.NewRow
                        dsRow("Rang") = rang
                        dsRow("StNr") = smFunk.FührNull(3, smTT.StartNr) & " " & smTT.FhrName
                        ' Only negative stored values are shown. Points are negated to positive
                        ' (-8 becomes 8), while a negative bonus keeps its sign, and any value of
                        ' zero or above shows as 0.
                        If smEtAbSW.EtAbSWPktIdxPl(i) < 0 Then
                            dsRow("Pkt") = 0 - smEtAbSW.EtAbSWPktIdxPl(i)
                        Else
                            dsRow("Pkt") = 0
                        End If
                        If smEtAbSW.EtAbSWBonIdxPl(i) < 0 Then
                            dsRow("Bon") = smEtAbSW.EtAbSWBonIdxPl(i)
                        Else
                            dsRow("Bon") = 0
                        End If
                        _dsTableSpr.Rows.Add(dsRow)
                        rang += 1

                    Next

                End If

            End If

            _dsTableSpr.EndLoadData()

            ' The count is stored even when the list was empty (0), so a later first entry counts
            ' as an increase.
            lastCountSpr(idxSprNr) = pCount
        Catch ex As Exception
            If smSim.Auslieferung = False Then
                MsgBox(ex.ToString)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Uses the same rebuild rule as FillSprPkt, for Brg point idxBrgNr, but has no Try. The index
    ''' is checked against EtAbBWListObjByKm.Count; when it is too large, smEtAbBW stays Nothing and
    ''' the fill is skipped.
    ''' </summary>
    Private Sub fillBrgPkt(ByVal idxBrgNr As Integer)

        Dim smEtAbBW As Server.Simulator.SimEtAbBW
        Dim pCount As Integer

        If smSim.EtAbBWListObjByKm.Count >= idxBrgNr Then
            smEtAbBW = smSim.EtAbBWObjIdxKm(idxBrgNr - 1)
        End If

        If Not smEtAbBW Is Nothing Then

            If smEtAbBW.EtAbBWListePkt.Count > 0 Then
                pCount = smEtAbBW.EtAbBWListePkt.Count

                If pCount > lastCountBrg(idxBrgNr) Or _lastIdxBrgNr < idxBrgNr Then
                    _lastIdxBrgNr = idxBrgNr
                    ' gpBrg is enlarged via BtnBrg1_exec only while it is below _BPHMax.
                    If gpBrg.Height < _BPHMax Then
                        BtnBrg1_exec()
                    End If

                    Dim i, rang As Integer
                    gpBrg.Text = gpBrg.Text.Substring(0, 18) & " " & smEtAbBW.KmStand / 1000

                    ' Unbound while filling: Mono's read-only grid misses a first row in an empty table.
                    BrgGrid.DataSource = Nothing
                    _dsTableBrg.Clear()
                    rang = 1
                    For i = 0 To smEtAbBW.EtAbBWListePkt.Count - 1
                        smTT = smEtAbBW.EtAbBWObjIdxPl(i)

                        dsRow = _dsTableBrg.NewRow
                        dsRow("Rang") = rang
                        dsRow("StNr") = smFunk.FührNull(3, smTT.StartNr) & " " & smTT.FhrName
                        ' Points are negated unconditionally here, unlike the sprint table, which
                        ' shows 0 for non-negative values.
                        dsRow("Pkt") = -smEtAbBW.EtAbBWPktIdxPl(i)

                        _dsTableBrg.Rows.Add(dsRow)
                        rang += 1

                    Next
                    BrgGrid.DataSource = _dsTableBrg

                End If

            End If

            ' EndLoadData runs whenever the Brg object exists, even with an empty list.
            _dsTableBrg.EndLoadData()

        End If

        ' Stored even when no object was found, which resets the count for this index to 0.
        lastCountBrg(idxBrgNr) = pCount

    End Sub

    ''' <summary>
    ''' Lists team stage standings from StandTmListObjByZt. The leader's key is shown in full and
    ''' every other team as its key minus the leader's.
    ''' </summary>
    Private Sub fillEzTm()

        _dsTableEzTm.Clear()

        Dim i, secs, msecs, tm, h, s As Integer

        For i = 0 To smSim.StandTmListObjByZt.Count - 1
            Dim smTeam1 As Server.Simulator.SimSimTeam = smSim.StandTmObjIdxZt(i)
            dsRow = _dsTableEzTm.NewRow()
            dsRow("Rang") = i + 1
            dsRow("Abk") = smTeam1.TeamAbk
            dsRow("Bez") = smTeam1.TStartNr.Substring(0, 2) & " " & _
                            smFunk.VornameKürzen(smTeam1.TeamName, 17)
            If i = 0 Then
                ' The integer key is split into three base-60 parts: the lowest into msecs, then
                ' s, then h, with h also taken mod 60. For example, 3725 gives msecs 5; 3720 / 60
                ' = 62 gives s 2; 60 / 60 = 1 gives h 1. Subtracting the remainder first keeps
                ' each / exact before it is stored back as Integer.
                secs = smSim.StandTmListObjByZt.GetKey(i)
                tm = secs

                msecs = tm Mod 60
                tm = tm - msecs
                tm /= 60
                s = tm Mod 60
                tm = tm - s
                tm /= 60
                h = tm Mod 60

                dsRow("Zeit") = smFunk.FührNull(1, h) & ":" & _
                                smFunk.FührNull(2, s) & ":" & _
                                smFunk.FührNull(2, msecs)
            Else
                Dim ds As Integer
                ' The gap to the leader's key is split the same way. A difference of 75 gives h 0,
                ' s 1 and msecs 15, so the hour part is dropped.
                ds = CInt(smSim.StandTmListObjByZt.GetKey(i)) - secs
                tm = ds

                msecs = tm Mod 60
                tm = tm - msecs
                tm /= 60
                s = tm Mod 60
                tm = tm - s
                tm /= 60
                h = tm Mod 60

                If h > 0 Then
                    dsRow("Zeit") = "+ " & smFunk.FührNull(1, h) & ":" & _
                                            smFunk.FührNull(2, s) & ":" & _
                                            smFunk.FührNull(2, msecs)
                Else
                    dsRow("Zeit") = "+ " & smFunk.FührNull(2, s) & ":" & _
                                            smFunk.FührNull(2, msecs)
                End If

            End If

            _dsTableEzTm.Rows.Add(dsRow)

        Next

        _dsTableEzTm.EndLoadData()

        ' The group box is opened via BtnEZtTm_exec only when it sits at _GrBoxHMin.
        If gpEndZtTm.Height = _GrBoxHMin Then
            BtnEZtTm_exec()
        End If

    End Sub

    ''' <summary>
    ''' Ranks riders by aggregated points into _dsTableAFhr. Nothing is done when EtpTypZf is set.
    ''' </summary>
    Private Sub fillStandAggrFhr()
        Dim xi As Integer

        Dim sl As New SortedList
        Dim smTt, smTt1 As Server.Simulator.SimTT

        If Not smSim.EtpTypZf Then

            For xi = 0 To smSim.StandListObjByKm.Count - 1
                smStand = smSim.StandObjIdxKm(xi)
                smTt = smSim.TTObjKeyStNr(smStand.StartNr)
                ' A rider qualifies when DnaDns sorts before "aaa" and PunkteAggr is positive.
                If smTt.DnaDns < "aaa" And smStand.PunkteAggr > 0 Then
                    ' Negating the points makes the ascending SortedList put the most points
                    ' first. Subtracting StartNr / 100000 separates equal scores: 12 points for
                    ' start numbers 5 and 40 give -12.00005 and -12.0004, so number 40 ranks
                    ' first. SortedList.Add throws on an equal key.
                    sl.Add(-smStand.PunkteAggr - (smStand.StartNr / 100000), smTt)
                End If
            Next

            ' Unbound while filling: Mono's read-only grid misses a first row added to an empty table.
            TTaggrFhr.DataSource = Nothing
            _dsTableAFhr.Clear()

            For xi = 0 To sl.Count - 1
                smTt1 = sl.GetByIndex(xi)
                dsRow = _dsTableAFhr.NewRow()
                dsRow("Rang") = xi + 1
                dsRow("StNr") = smFunk.FührNull(3, smTt1.StartNr) & " " & _
                                smFunk.VornameKürzen(smTt1.FhrName, 21)
                ' Int of the negated key recovers the points while start numbers stay below
                ' 100000: -(-12.0004) = 12.0004 gives 12.
                dsRow("Pkt") = Int(-sl.GetKey(xi))
                _dsTableAFhr.Rows.Add(dsRow)
            Next

            _dsTableAFhr.EndLoadData()
            TTaggrFhr.DataSource = _dsTableAFhr

        End If

    End Sub

    ''' <summary>
    ''' Builds the overall individual standings, optionally restricted to team abbreviation tm. In
    ''' the same pass it rebuilds the Naw table, which ignores the team filter. Riders from
    ''' DnaDnsListObjByZt are appended at the end.
    ''' </summary>
    Private Sub fillGesamtStand(ByVal tm As String)
        Dim i, secs1, secs2, tm1 As Integer
        Dim msecs, s, h As Integer
        Dim filtTeam As Boolean = True
        Dim fullTeam As Boolean

        _dsTableGes.Clear()
        _dsTableGesNaw.Clear()

        For i = 0 To smSim.GesStListObjByZt.Count - 1
            smTT = smSim.GesStObjIdxZt(i)
            ' The overall leader's key is the base for all gaps. The leader's start number becomes
            ' StartNrGE whether or not the filter shows that row.
            If i = 0 Then
                secs1 = smSim.GesStListObjByZt.GetKey(i)
                smSim.StartNrGE = smTT.StartNr
            End If
            ' The team is looked up again for every rider, and fullTeam only matters while tm is
            ' non-empty.
            If tm > "" Then
                smTeam = smSim.TeamObjKeyAbk(tm)
                If smTT.TeamId = smTeam.TeamId Then
                    fullTeam = True
                Else
                    fullTeam = False
                End If
            End If
            If tm = "" Or fullTeam = True Then
                dsRow = _dsTableGes.NewRow()
                ' Rang is the overall position, so a filtered list has gaps in its numbering.
                dsRow("Rang") = i + 1
                dsRow("StNr") = smFunk.FührNull(3, smTT.StartNr) & " " & _
                                smFunk.VornameKürzen(smTT.FhrName, 21)
                If i = 0 Then
                    tm1 = secs1
                    msecs = tm1 Mod 60
                    tm1 = (tm1 - msecs) / 60
                    s = tm1 Mod 60
                    ' The leader's hour part h is not reduced mod 60, unlike in the gaps below.
                    h = (tm1 - s) / 60

                    dsRow("Zeit") = smFunk.FührNull(1, h) & ":" & _
                                    smFunk.FührNull(2, s) & ":" & _
                                    smFunk.FührNull(2, msecs)
                Else
                    tm1 = smSim.GesStListObjByZt.GetKey(i) - secs1

                    msecs = tm1 Mod 60
                    tm1 = (tm1 - msecs) / 60
                    s = tm1 Mod 60
                    tm1 = (tm1 - s) / 60
                    h = tm1 Mod 60

                    dsRow("Zeit") = smFunk.FührNull(1, h) & ":" & _
                                    smFunk.FührNull(2, s) & ":" & _
                                    smFunk.FührNull(2, msecs)

                    ' Gaps whose hour part is above 0 are shown without a plus sign. Shorter gaps
                    ' drop the hour part and get "+ "; a key difference of 75 shows s 1 and msecs
                    ' 15.
                    If h > 0 Then
                        dsRow("Zeit") = smFunk.FührNull(1, h) & ":" & _
                                        smFunk.FührNull(2, s) & ":" & _
                                        smFunk.FührNull(2, msecs)
                    Else
                        dsRow("Zeit") = "+ " & smFunk.FührNull(2, s) & ":" & _
                                               smFunk.FührNull(2, msecs)
                    End If

                End If

                ' Prämie comes from the rider's SummePraemie.
                dsRow("Prämie") = smTT.SummePraemie
                _dsTableGes.Rows.Add(dsRow)
            End If

            ' filtTeam starts True and turns False at the first Naw rider, so nawErst marks only
            ' that rider. That rider's key, secs2, becomes the base for the Naw gaps.
            If smTT.Naw Then
                Dim nawErst As Boolean = filtTeam
                If filtTeam = True Then
                    secs2 = smSim.GesStListObjByZt.GetKey(i)
                    filtTeam = False
                End If

                dsRow = _dsTableGesNaw.NewRow()
                ' Naw rows also carry the overall position i + 1, not a rank within the Naw list.
                dsRow("Rang") = i + 1
                dsRow("StNr") = smFunk.FührNull(3, smTT.StartNr) & " " & _
                                smFunk.VornameKürzen(smTT.FhrName, 21)
                If nawErst Then
                    tm1 = secs2

                    msecs = tm1 Mod 60
                    tm1 = (tm1 - msecs) / 60
                    s = tm1 Mod 60
                    tm1 = (tm1 - s) / 60
                    h = tm1 Mod 60

                    dsRow("Zeit") = smFunk.FührNull(1, h) & ":" & _
                                    smFunk.FührNull(2, s) & ":" & _
                                    smFunk.FührNull(2, msecs)
                Else
                    tm1 = smSim.GesStListObjByZt.GetKey(i) - secs2

                    msecs = tm1 Mod 60
                    tm1 = (tm1 - msecs) / 60
                    s = tm1 Mod 60
                    tm1 = (tm1 - s) / 60
                    h = tm1 Mod 60

                    If h > 0 Then
                        dsRow("Zeit") = smFunk.FührNull(1, h) & ":" & _
                                        smFunk.FührNull(2, s) & ":" & _
                                        smFunk.FührNull(2, msecs)
                    Else
                        dsRow("Zeit") = "+ " & smFunk.FührNull(2, s) & ":" & _
                                                smFunk.FührNull(2, msecs)
                    End If

                End If

                _dsTableGesNaw.Rows.Add(dsRow)
            End If

        Next

        ' Riders in DnaDnsListObjByZt follow under the same team filter, with Rang 0, the DnaDns
        ' text in place of a time, and the name not passed through VornameKürzen.
        For i = 0 To smSim.DnaDnsListObjByZt.Count - 1
            Dim startNr As Integer
            startNr = smSim.DnaDnsObjIdxStNr(i)
            smTT = smSim.TTObjKeyStNr(startNr)
            If tm > "" Then
                smTeam = smSim.TeamObjKeyAbk(tm)
                If smTT.TeamId = smTeam.TeamId Then
                    fullTeam = True
                Else
                    fullTeam = False
                End If
            End If
            If tm = "" Or fullTeam = True Then
                dsRow = _dsTableGes.NewRow()
                dsRow("Rang") = 0
                dsRow("StNr") = smFunk.FührNull(3, startNr) & " " & smTT.FhrName
                dsRow("Zeit") = smTT.DnaDns
                _dsTableGes.Rows.Add(dsRow)
            End If
        Next

        _dsTableGes.EndLoadData()
        _dsTableGesNaw.EndLoadData()

        ' A filtered view enables BtnGesAll.
        If tm > "" Then
            BtnGesAll.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Builds the team overall standings: the leader's key in full, the others as a gap split into
    ''' base-60 parts, plus Prämie and PrämieSum per team.
    ''' </summary>
    Private Sub fillGesamtStandTm()
        Dim i, secs1, tm1 As Integer
        Dim msecs, h, s As Integer
        Dim smTeam1 As Server.Simulator.SimSimTeam

        _dsTableGesTm.Clear()

        For i = 0 To smSim.GesStTmListObjByZt.Count - 1
            smTeam1 = smSim.GesStTmObjIdxZt(i)
            dsRow = _dsTableGesTm.NewRow()
            dsRow("Rang") = i + 1
            dsRow("Abk") = smTeam1.TeamAbk
            dsRow("Bez") = smTeam1.TStartNr.Substring(0, 2) & " " & _
                            smFunk.VornameKürzen(smTeam1.TeamName, 17)
            If i = 0 Then
                secs1 = smSim.GesStTmListObjByZt.GetKey(0)
                tm1 = secs1

                msecs = tm1 Mod 60
                tm1 = (tm1 - msecs) / 60
                s = tm1 Mod 60
                h = (tm1 - s) / 60

                dsRow("Zeit") = smFunk.FührNull(1, h) & ":" & _
                                smFunk.FührNull(2, s) & ":" & _
                                smFunk.FührNull(2, msecs)
            Else
                tm1 = smSim.GesStTmListObjByZt.GetKey(i) - secs1

                msecs = tm1 Mod 60
                tm1 = (tm1 - msecs) / 60
                s = tm1 Mod 60
                ' h is not reduced mod 60 here. Gaps with h above 0 show without a plus sign.
                h = (tm1 - s) / 60

                If h > 0 Then
                    dsRow("Zeit") = smFunk.FührNull(1, h) & ":" & _
                                            smFunk.FührNull(2, s) & ":" & _
                                            smFunk.FührNull(2, msecs)
                Else
                    dsRow("Zeit") = "+ " & smFunk.FührNull(2, s) & ":" & _
                                            smFunk.FührNull(2, msecs)
                End If

            End If

            dsRow("Prämie") = smTeam1.TeamPrämie
            dsRow("PrämieSum") = smTeam1.SumPrämie
            _dsTableGesTm.Rows.Add(dsRow)

        Next

        _dsTableGesTm.EndLoadData()

    End Sub

    ''' <summary>
    ''' Builds the overall sprint points ranking, with points negated for display.
    ''' </summary>
    Private Sub fillGesamtStSpr()
        Dim i As Integer

        _dsTableGesSpr.Clear()

        For i = 0 To smSim.GesStSprListObjByPkt.Count - 1
            smTT = smSim.GesStSprObjIdxPkt(i)
            ' StartNrGR is set only while still 0, to the best-placed rider who is not StartNrGE.
            ' fillGesamtStand must therefore run first for that exclusion to hold.
            If smSim.StartNrGR = 0 Then
                If smSim.StartNrGE <> smTT.StartNr Then
                    smSim.StartNrGR = smTT.StartNr
                End If
            End If

            dsRow = _dsTableGesSpr.NewRow()
            dsRow("Rang") = i + 1
            dsRow("StNr") = smFunk.FührNull(3, smTT.StartNr) & " " & _
                            smFunk.VornameKürzen(smTT.FhrName, 21)
            dsRow("Pkt") = -smSim.GesStSprPktKeyId(smTT.TTId)
            _dsTableGesSpr.Rows.Add(dsRow)
            ' The first 15 positions get AufgSpr set, and the flag is never cleared here.
            If i < 15 Then
                smTT.AufgSpr = True
            End If
        Next
        _dsTableGesSpr.EndLoadData()

    End Sub

    ''' <summary>
    ''' Builds the overall Brg points ranking, with the grid unbound during the fill as in
    ''' fillBrgPkt.
    ''' </summary>
    Private Sub fillGesamtStBrg()
        Dim i As Integer

        ' Unbound while filling: Mono's read-only grid misses a first row added to an empty table.
        OverviewBearingGrid.DataSource = Nothing
        _dsTableGesBrg.Clear()

        For i = 0 To smSim.GesStBrgListObjByPkt.Count - 1
            smTT = smSim.GesStBrgObjIdxPkt(i)
            ' StartNrRO is set once, to the best-placed rider who is neither StartNrGE nor
            ' StartNrGR.
            If smSim.StartNrRO = 0 Then
                If smSim.StartNrGE <> smTT.StartNr And smSim.StartNrGR <> smTT.StartNr Then
                    smSim.StartNrRO = smTT.StartNr
                End If
            End If

            dsRow = _dsTableGesBrg.NewRow()
            dsRow("Rang") = i + 1
            dsRow("StNr") = smFunk.FührNull(3, smTT.StartNr) & " " & _
                            smFunk.VornameKürzen(smTT.FhrName, 21)
            dsRow("Pkt") = -smSim.GesStBrgPktKeyId(smTT.TTId)
            _dsTableGesBrg.Rows.Add(dsRow)
            ' The top 15 are marked AufgPl and never unmarked here.
            If i < 15 Then
                smTT.AufgPl = True
            End If
        Next

        _dsTableGesBrg.EndLoadData()
        OverviewBearingGrid.DataSource = _dsTableGesBrg

    End Sub

    ''' <summary>
    ''' Rebuilds the Naw table on its own from GesStListObjByZt, with the same riders as the Naw
    ''' part of fillGesamtStand, and assigns StartNrWE.
    ''' </summary>
    Private Sub fillGesStNaw()

        Dim i, tm, tm1, msecs, h, s As Integer
        Dim nrs As Boolean = True

        _dsTableGesNaw.Clear()

        Try


            For i = 0 To smSim.GesStListObjByZt.Count - 1
                smTT = smSim.GesStObjIdxZt(i)
                If smTT.Naw Then
                    dsRow = _dsTableGesNaw.NewRow()
                    dsRow("Rang") = i + 1
                    dsRow("StNr") = smFunk.FührNull(3, smTT.StartNr) & " " & _
                                    smFunk.VornameKürzen(smTT.FhrName, 21)
                    ' StartNrWE is set once, to the first Naw rider who is not already StartNrGE,
                    ' StartNrGR or StartNrRO.
                    If smSim.StartNrWE = 0 Then
                        If smSim.StartNrGE <> smTT.StartNr And smSim.StartNrGR <> smTT.StartNr _
                            And smSim.StartNrRO <> smTT.StartNr Then
                            smSim.StartNrWE = smTT.StartNr
                        End If
                    End If

                    ' nrs marks the first Naw rider, whose key tm becomes the base for the later
                    ' gaps.
                    If nrs Then
                        tm = smSim.GesStListObjByZt.GetKey(i)
                        tm1 = tm

                        msecs = tm1 Mod 60
                        tm1 = (tm1 - msecs) / 60
                        s = tm1 Mod 60
                        h = (tm1 - s) / 60

                        nrs = False
                        dsRow("Zeit") = smFunk.FührNull(1, h) & ":" & _
                                        smFunk.FührNull(2, s) & ":" & _
                                        smFunk.FührNull(2, msecs)
                    Else
                        tm1 = smSim.GesStListObjByZt.GetKey(i) - tm

                        msecs = tm1 Mod 60
                        tm1 = (tm1 - msecs) / 60
                        s = tm1 Mod 60
                        h = (tm1 - s) / 60

                        If h > 0 Then
                            dsRow("Zeit") = smFunk.FührNull(1, h) & ":" & _
                                            smFunk.FührNull(2, s) & ":" & _
                                            smFunk.FührNull(2, msecs)
                        Else
                            dsRow("Zeit") = "+ " & smFunk.FührNull(2, s) & ":" & _
                                                    smFunk.FührNull(2, msecs)
                        End If

                    End If

                    _dsTableGesNaw.Rows.Add(dsRow)
                End If
            Next

            _dsTableGesNaw.EndLoadData()

        Catch ex As Exception
            If smSim.Auslieferung = False Then
                MsgBox(ex.ToString)
            End If
        End Try

    End Sub

End Class
