' Manages the food (VV) and drink (FL) supplies of simulated riders. Each rider's own stock
' (Vorrat) and the load carried for teammates (Zuladung) live on a SimStand. The status codes, the
' bringer start number VVBring and three receiver slots live on the matching SimTT. setVersorgung
' runs once per team: it pairs a rider in need with a loaded teammate in the same group and sends
' that teammate to the group's last position through ZielPos. The Aufnahme methods refill stocks
' and loads, and AbgabeVV hands load to listed receivers nearby, clearing ZielPos once no
' receivers remain.
Imports FenvaLin.Server.DB
Imports FenvaLin.Server.Parameter
Public Class SimVersorgung
    Private smsim As SimSimulation
    ''' <summary>
    ''' Scratch references shared by all methods and reassigned on each use. Helpers such as
    ''' setEigenbedarf and delEmpfänger overwrite smTTtemp1 or smTTTemp while a caller may still
    ''' hold them, so no value survives a call.
    ''' </summary>
    Private smStand As SimStand
    Private smStandTemp As SimStand
    Private smTTtemp1 As SimTT
    Private smTTTemp As SimTT
    Private smTTTemp2 As SimTT
    Private smGrp As SimGruppe
    Private smteam As SimSimTeam
    ''' <summary>
    ''' The instance created here is replaced in the constructor by the simulation's shared one.
    ''' </summary>
    Private smFunk As New SmFunktionen
    Public Sub New(ByVal simsim As SimSimulation)
        smsim = simsim
        smFunk = smsim.smFunk
    End Sub

    ''' <summary>
    ''' Visits every start number of the team, skips riders who have arrived or have no group, and
    ''' advances the SimTT status codes. " " means nothing is pending, "a" starts a search for a
    ''' bringer, "z" means VVBring holds the assigned bringer, and "s" or "m" set VVBring to the
    ''' rider's own start number.
    ''' </summary>
    Public Sub setVersorgung(ByVal smTeam As SimSimTeam)
        Dim iPos1, iPos2, iStNr, i, iPosM, iPosT As Integer
        Dim tsMinute As New TimeSpan(0, 1, 0)
        Try
            ' The first three characters of TStartNr are converted implicitly to Integer and nine
            ' start numbers are scanned; "010" gives 10 through 18.
            iStNr = smTeam.TStartNr.Substring(0, 3)
            For i = iStNr To iStNr + 8
                smStand = smsim.StandObjKeyStNr(i)
                If smStand Is Nothing Then Continue For
                If smStand.ZielAnkunft Then Continue For
                smGrp = smsim.GrpObjKeyNr(smStand.Gruppe)
                If smGrp Is Nothing Then Continue For
                ' Below this AbstandZiel threshold no new supply runs are arranged; a rider whose
                ' group value for his team is 1 empties his carried load into his own stock
                ' instead.
                If smGrp.AbstandZiel < 20000 Then
                    If smGrp(smStand.TeamId) = 1 Then
                        delZuladung(smStand)
                    End If
                Else
                    smTTtemp1 = smsim.TTObjKeyStNr(i)
                    If smTTtemp1 Is Nothing Then Continue For
                    ' While the group has VVausetzen set and both stocks pass these tests, all
                    ' pending supply state is wiped, including the three receiver slots, and the
                    ' rest of the loop body is skipped.
                    If smGrp.VVausetzen And (smStand.VorratFL > 0 Or smStand.SekFL < 500) And (smStand.VorratVV > 0 Or smStand.SekVV < 1000) Then
                        smTTtemp1.VersorgungVV = " "
                        smTTtemp1.VersorgungFL = " "
                        smTTtemp1.VVBedarf = False
                        smTTtemp1.FLBedarf = False
                        smTTtemp1.VVBring = 0
                        For iPos2 = 0 To 2
                            smTTtemp1(iPos2) = 0
                        Next
                        Continue For
                    End If
                    If smStand Is Nothing Or smTTtemp1 Is Nothing Then Continue For
                    ' Ensures the stand and timetable entries found by the same start number
                    ' describe the same rider before they are changed together.
                    If smStand.StartNr <> smTTtemp1.StartNr Then Continue For
                    ' An empty stock with load still on board is partly refilled from that load;
                    ' setEigenbedarf reassigns smTTtemp1 by this same start number.
                    If (smStand.VorratFL = 0 And smStand.ZuladungFL > 0) Or (smStand.VorratVV = 0 And smStand.ZuladungVV > 0) Then
                        setEigenbedarf(smStand)
                    End If
                    ' Checks whether the assigned bringer can still deliver. If VVBring equals the
                    ' rider's own start number, the rider serves himself ("s").
                    If smTTtemp1.VersorgungVV = "z" Or smTTtemp1.VersorgungFL = "z" Then
                        If smTTtemp1.VVBring > 0 Then
                            If smTTtemp1.VVBring = smTTtemp1.StartNr Then
                                smTTtemp1.VersorgungVV = "s"
                                smTTtemp1.VersorgungFL = "s"
                            Else
                                smStandTemp = smsim.StandObjKeyStNr(smTTtemp1.VVBring)
                                If Not smStandTemp Is Nothing Then
                                    ' A bringer who has arrived can no longer deliver, so the
                                    ' rider falls back to "a" and a new search runs further down
                                    ' in the same pass.
                                    If smStandTemp.ZielAnkunft Then
                                        smTTtemp1.VVBring = 0
                                        smTTtemp1.VersorgungVV = "a"
                                        smTTtemp1.VersorgungFL = "a"
                                    End If
                                    ' A bringer in a later group who is more than one minute
                                    ' further behind is released: this rider leaves the bringer's
                                    ' receiver slots and returns to "a".
                                    If smStandTemp.Gruppe > smStand.Gruppe Then
                                        If smStandTemp.Rückstand - smStand.Rückstand > tsMinute Then
                                            smTTTemp = smsim.TTObjKeyStNr(smStandTemp.StartNr)
                                            delEmpfängerStNr(smTTTemp, smStand.StartNr)
                                            smTTtemp1.VVBring = 0
                                            smTTtemp1.VersorgungVV = "a"
                                            smTTtemp1.VersorgungFL = "a"
                                        End If
                                    End If
                                End If

                            End If
                        Else
                            ' With "z" but no bringer, VVBring stays 0 and the codes are left
                            ' unchanged.
                            smTTtemp1.VVBring = 0
                        End If
                    ElseIf smTTtemp1.VersorgungVV = "a" Then
                        ' Position minus SumFaVorgGrp is the rank inside the group, so this tests
                        ' for the group's last 20 places; with SumFaVorgGrp 30 and AnzFhr 50,
                        ' positions 61 to 80 switch to "s".
                        If smTTtemp1.AufgWT Or smStand.Position > smStand.SumFaVorgGrp + smGrp.AnzFhr - 20 Then
                            smTTtemp1.VersorgungVV = "s"
                            If smTTtemp1.VersorgungFL = "a" Then
                                smTTtemp1.VersorgungFL = "s"
                            End If

                        End If
                    ElseIf smTTtemp1.VersorgungFL = "a" Then
                        If smTTtemp1.AufgWT Or smStand.Position > smStand.SumFaVorgGrp + smGrp.AnzFhr - 20 Then
                            smTTtemp1.VersorgungVV = "s"
                        End If
                        ' With more than 3 of both Abstand and AbstandHinten, an FL-only need
                        ' turns into "m", which also makes VVBring point to the rider himself
                        ' below.
                        If smStand.Abstand > 3 And smStand.AbstandHinten > 3 Then
                            smTTtemp1.VersorgungFL = "m"
                        End If
                    End If

                    If smTTtemp1.VersorgungVV = "s" Or smTTtemp1.VersorgungFL = "s" Or smTTtemp1.VersorgungFL = "m" Then
                        smTTtemp1.VVBring = smTTtemp1.StartNr
                    ElseIf smTTtemp1.VersorgungVV = "a" Or smTTtemp1.VersorgungFL = "a" Then
                        ' A bringer is searched for only when the group value for the team exceeds
                        ' 1 and the rider holds one of these four roles.
                        If smGrp(smTeam.TeamId) > 1 Then
                            If smTTtemp1.AufgSieg Or smTTtemp1.AufgAdj Or smTTtemp1.AufgPl Or smTTtemp1.AufgZt Then
                                ' Search runs from the group's last position (iPosT) back to its
                                ' first (iPosM).
                                iPosT = smStand.SumFaVorgGrp + smGrp.AnzFhr
                                iPosM = smStand.SumFaVorgGrp + 1
                                For iPos1 = iPosT To iPosM Step -1
                                    smStandTemp = smsim.StandObjKeyPos(iPos1)
                                    If smStandTemp Is Nothing Then Continue For
                                    If smStandTemp.TeamId <> smStand.TeamId Then Continue For
                                    If smStandTemp.StartNr = smStand.StartNr Then Continue For
                                    ' First pass: only teammates still carrying some FL or VV load
                                    ' qualify.
                                    If smStandTemp.ZuladungFL <= 0 And smStandTemp.ZuladungVV <= 0 Then Continue For
                                    smTTTemp = smsim.TTObjKeyStNr(smStandTemp.StartNr)
                                    ' The first pass takes only a teammate whose first receiver
                                    ' slot is free. ZielPos then sends him to the group's last
                                    ' position, and AbgabeVV resets ZielPos once slot 0 is empty
                                    ' again.
                                    If smTTTemp(0) = 0 Then
                                        smTTTemp(0) = smStand.StartNr
                                        smStandTemp.ZielPos = iPosT
                                        smTTtemp1.VVBring = smTTTemp.StartNr
                                        smTTtemp1.VersorgungVV = "z"
                                        smTTtemp1.VersorgungFL = "z"
                                        Exit For
                                    End If
                                Next
                                ' Second pass when no loaded teammate was free: any teammate
                                ' without the Sieg, Pl or Zt role may receive the rider in his
                                ' first free slot, whatever his load, and gets AufgWT set.
                                If smTTtemp1.VVBring = 0 Then
                                    For iPos1 = iPosT To iPosM Step -1
                                        smStandTemp = smsim.StandObjKeyPos(iPos1)
                                        If smStandTemp Is Nothing Then Continue For
                                        If smStandTemp.TeamId <> smStand.TeamId Then Continue For
                                        smTTTemp = smsim.TTObjKeyStNr(smStandTemp.StartNr)
                                        If smTTTemp.AufgSieg Or smTTTemp.AufgPl Or smTTTemp.AufgZt Then Continue For
                                        If smStandTemp.StartNr = smStand.StartNr Then Continue For
                                        For iPos2 = 0 To 2
                                            ' If the rider is already listed in this teammate's
                                            ' slots, the slot loop ends without an assignment and
                                            ' the search moves on to the next teammate.
                                            If smTTTemp(iPos2) = smStand.StartNr Then
                                                Exit For
                                            ElseIf smTTTemp(iPos2) = 0 Then
                                                smTTTemp(iPos2) = smStand.StartNr
                                                smTTTemp.AufgWT = True
                                                smStandTemp.ZielPos = iPosT
                                                smTTtemp1.VVBring = smTTTemp.StartNr
                                                smTTtemp1.VersorgungVV = "z"
                                                smTTtemp1.VersorgungFL = "z"
                                                Exit For
                                            End If
                                        Next
                                        ' The outer search stops once a slot was taken; "z" is set
                                        ' only in that case.
                                        If smTTtemp1.VersorgungVV = "z" Then
                                            Exit For
                                        End If
                                    Next
                                End If
                            End If
                        End If

                    End If
                End If

            Next
        Catch ex As Exception
            ' Errors are reported through SmFehler only when Auslieferung is off; otherwise they
            ' are dropped.
            If Not smsim.Auslieferung Then smsim.SmFehler(ex.ToString, True)
        End Try
    End Sub

    ''' <summary>
    ''' Refills an empty stock from the rider's own load while keeping 500 FL and 100 VV of load for
    ''' each receiver still listed. When ZielErreicht is set, the slots are cleared instead of
    ''' counted, so nothing is kept back.
    ''' </summary>
    Public Sub setEigenbedarf(ByVal smstand As SimStand)
        Dim iGrNr As Integer
        Dim iVVBring As Integer
        smTTtemp1 = smsim.TTObjKeyStNr(smstand.StartNr)
        For iGrNr = 0 To 2
            If smTTtemp1(iGrNr) > 0 Then
                If smsim.ZielErreicht Then
                    smTTtemp1(iGrNr) = 0
                Else
                    iVVBring += 1
                End If
            End If
        Next
        ' With ZuladungFL 1200 and two receivers, 1000 is kept back; the excess is 200, so
        ' VorratFL becomes 200 and ZuladungFL drops to 1000. At most 500 (FL) or 100 (VV) is moved
        ' per call.
        If smstand.VorratFL = 0 And smstand.ZuladungFL > iVVBring * 500 Then
            smstand.VorratFL = smFunk.MinWert(500, smstand.ZuladungFL - iVVBring * 500)
            smstand.ZuladungFL -= smFunk.MinWert(500, smstand.ZuladungFL - iVVBring * 500)
            smTTtemp1.FLBedarf = False
        End If
        If smstand.VorratVV = 0 And smstand.ZuladungVV > iVVBring * 100 Then
            smstand.VorratVV = smFunk.MinWert(100, smstand.ZuladungVV - iVVBring * 100)
            smstand.ZuladungVV -= smFunk.MinWert(100, smstand.ZuladungVV - iVVBring * 100)
            smTTtemp1.VVBedarf = False
        End If
    End Sub

    ''' <summary>
    ''' Sets only the FL stock to 1000, clears the FL status and need, and sets RuheVVAufnahme to
    ''' 10; VV is untouched.
    ''' </summary>
    Public Sub AufnahmeMotorrad(ByVal smstand As SimStand)
        smTTtemp1 = smsim.TTListObjByStNr.Item(smstand.StartNr)
        smstand.VorratFL = 1000
        smTTtemp1.VersorgungFL = " "
        smTTtemp1.FLBedarf = False
        smstand.RuheVVAufnahme = 10
    End Sub

    ''' <summary>
    ''' True only when the group exists, the rider is within the last five places of his group, and
    ''' AbstandHinten exceeds 2.
    ''' </summary>
    Public Function checkTeamFzg(ByVal smStand As SimStand) As Boolean
        Dim smGrp As SimGruppe
        smGrp = smsim.GrpObjKeyNr(smStand.Gruppe)
        If smGrp Is Nothing Then Return False
        If smStand.Position <= smStand.SumFaVorgGrp + smGrp.AnzFhr - 5 Then Return False
        If smStand.AbstandHinten <= 2 Then Return False
        smTTTemp = smsim.TTListObjByStNr.Item(smStand.StartNr)
        Return True
    End Function

    ''' <summary>
    ''' Fills stocks to 1000 FL and 200 VV and loads 1000 FL and 200 VV per planned receiver, then
    ''' clears every pending supply status of the rider. The receiver count starts as the number of
    ''' occupied slots.
    ''' </summary>
    Public Sub AufnahmeTeamFzg(ByVal smStand As SimStand)
        Dim y As Integer, iStNr As Integer
        Dim iVVBring As Single
        Dim SumBedarfFhr As Single
        smTTtemp1 = smsim.TTListObjByStNr.Item(smStand.StartNr)
        smGrp = smsim.GrpObjKeyNr(smStand.Gruppe)
        smteam = smsim.TeamObjKeyId(smTTtemp1.TeamId)
        For y = 0 To 2
            If smTTtemp1(y) > 0 Then
                iVVBring += 1
            End If
        Next
        SumBedarfFhr = smGrp(smTTtemp1.TeamId)
        ' If the group value for the team exceeds the occupied slots plus one, the count is
        ' recomputed from teammates in lower-numbered groups whose FL or VV load is zero.
        If SumBedarfFhr > iVVBring + 1 Then
            SumBedarfFhr = 0
            iStNr = smteam.TStartNr.Substring(0, 3)
            For y = iStNr To iStNr + 8
                smStandTemp = smsim.StandListObjByStNr.Item(y)
                If Not smStandTemp Is Nothing Then
                    If smStand.Gruppe > smStandTemp.Gruppe And (smStandTemp.ZuladungFL = 0 Or smStandTemp.ZuladungVV = 0) Then
                        SumBedarfFhr += 1
                    End If
                End If
            Next
            ' The count is a Single and capped at 3. With 1 occupied slot and 5 such teammates it
            ' becomes 1 + 0.5 × (5 − 1 − 1) = 2.5, giving loads of 2500 FL and 500 VV.
            iVVBring = smFunk.MinWert(3, iVVBring + 0.5 * smFunk.MaxWert(0, SumBedarfFhr - iVVBring - 1))
        End If
        smStand.VorratFL = 1000
        smStand.VorratVV = 200
        smStand.ZuladungFL = iVVBring * 1000
        smStand.ZuladungVV = iVVBring * 200
        smTTtemp1.VVBring = 0
        smTTtemp1.VVBedarf = False
        smTTtemp1.FLBedarf = False
        smTTtemp1.VersorgungFL = " "
        smTTtemp1.VersorgungVV = " "
        smStand.ZielVersorg = 0
        smStand.RuheVVAufnahme = 20
    End Sub

    ''' <summary>
    ''' Adds 0.5 through addKapazität, fills both stocks, marks VVerledigt and clears all of the
    ''' rider's supply state, including VVBring.
    ''' </summary>
    Public Sub AufnahmeVVStation(ByVal smstand As SimStand)
        smTTtemp1 = smsim.TTListObjByStNr.Item(smstand.StartNr)
        smstand.addKapazität(0.5)
        smstand.VorratFL = 1000
        smstand.VorratVV = 200
        smstand.VVerledigt = True
        smTTtemp1.VVBedarf = False
        smTTtemp1.FLBedarf = False
        smTTtemp1.VVBring = 0
        smTTtemp1.VersorgungFL = " "
        smTTtemp1.VersorgungVV = " "
    End Sub

    ''' <summary>
    ''' Runs only when the group value for the team exceeds 1. It looks at teammates within three
    ''' positions and less than 2 apart in KmStandNeu. Listed receivers get a share of the load;
    ''' afterwards, spare load above what the remaining receivers need may go to any close teammate.
    ''' </summary>
    Public Sub AbgabeVV(ByVal smstand As SimStand)
        Dim iFirstIndex As Integer, iLastIndex As Integer, i As Integer, j As Integer, iMenge As Integer
        Dim fEmpfänger As Single
        Try
            smGrp = smsim.GrpObjKeyNr(smstand.Gruppe)
            If smGrp Is Nothing Then Exit Sub
            If smGrp(smstand.TeamId) <= 1 Then Exit Sub
            smTTtemp1 = smsim.TTListObjByStNr.Item(smstand.StartNr)
            ' The 1-based position window is clamped and turned into 0-based indexes; Position 2
            ' with 100 riders gives positions 1 to 5, indexes 0 to 4.
            iFirstIndex = smFunk.MaxWert(1, smstand.Position - 3)
            iLastIndex = smFunk.MinWert(smsim.StandListObjByPos.Count, smstand.Position + 3)
            For i = iFirstIndex - 1 To iLastIndex - 1
                smStandTemp = smsim.StandObjIdxPos(i)
                If smStandTemp.TeamId <> smstand.TeamId Then Continue For
                If smStandTemp.StartNr = smstand.StartNr Then Continue For
                If Math.Abs(smStandTemp.KmStandNeu - smstand.KmStandNeu) >= 2 Then Continue For
                fEmpfänger = countEmpfänger(smTTtemp1)
                For j = 0 To 2
                    If smStandTemp.StartNr = smTTtemp1(j) Then
                        smTTTemp = smsim.TTObjKeyStNr(smStandTemp.StartNr)
                        If (smstand.ZuladungFL > 0 Or smstand.ZuladungVV > 0) Then
                            If smstand.ZuladungFL > 0 Then
                                ' Each listed receiver gets the load divided by the current
                                ' receiver count, limited to room below 1000. Load 2000 with two
                                ' receivers and a stock of 400 gives min(600, 1000) = 600.
                                iMenge = smFunk.MinWert(1000 - smStandTemp.VorratFL, smstand.ZuladungFL / fEmpfänger)
                                smStandTemp.VorratFL += iMenge
                                smstand.ZuladungFL -= iMenge
                            End If
                            If smstand.ZuladungVV > 0 Then
                                iMenge = smFunk.MinWert(200 - smStandTemp.VorratVV, smstand.ZuladungVV / fEmpfänger)
                                smStandTemp.VorratVV += iMenge
                                smstand.ZuladungVV -= iMenge
                            End If
                            smTTTemp.VVBring = 0
                            smTTtemp1(j) = 0
                            smTTTemp.VVBedarf = False
                            smTTTemp.FLBedarf = False
                            smTTTemp.VersorgungFL = " "
                            smTTTemp.VersorgungVV = " "
                        End If
                    End If
                Next
                ' After a delivery the slots are packed and recounted, so the spare-load test
                ' keeps back 1000 FL and 200 VV only for receivers still waiting.
                comprEmpfänger(smTTtemp1)
                fEmpfänger = countEmpfänger(smTTtemp1)
                If smstand.ZuladungFL > fEmpfänger * 1000 Or smstand.ZuladungVV > fEmpfänger * 200 Then
                    ' Only a teammate low on both drink (< 500) and food (< 100) is given spare
                    ' load. His stock is topped up to these levels from the spare load only.
                    If smStandTemp.VorratFL < 500 And smStandTemp.VorratVV < 100 Then
                        smTTTemp = smsim.TTObjKeyStNr(smStandTemp.StartNr)
                        If smstand.ZuladungFL > fEmpfänger * 1000 Then
                            iMenge = smFunk.MinWert(500 - smStandTemp.VorratFL, smstand.ZuladungFL - fEmpfänger * 1000)
                            smStandTemp.VorratFL += iMenge
                            smstand.ZuladungFL -= iMenge
                        End If
                        If smstand.ZuladungVV > fEmpfänger * 200 Then
                            iMenge = smFunk.MinWert(100 - smStandTemp.VorratVV, smstand.ZuladungVV - fEmpfänger * 200)
                            smStandTemp.VorratVV += iMenge
                            smstand.ZuladungVV -= iMenge
                        End If
                        smTTTemp.VVBedarf = False
                        smTTTemp.FLBedarf = False
                        smTTTemp.VersorgungFL = " "
                        smTTTemp.VersorgungVV = " "
                    End If
                End If
            Next
            ' With no receiver left, the rider no longer needs the target position set in
            ' setVersorgung.
            If smTTtemp1(0) = 0 Then
                smstand.ZielPos = 0
            End If
        Catch ex As System.Exception
            ' Shows the error in a message box only when Auslieferung is off.
            If Not smsim.Auslieferung Then MsgBox(ex.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' Moves carried load into the own stock up to 1000 FL and 200 VV and discards the rest. Stocks
    ''' are then capped by gefEtpAnteil; at 0.92 a VorratFL of 800 becomes 300.
    ''' </summary>
    Public Sub delZuladung(ByVal smStand As SimStand)
        If smStand.VorratFL < 1000 And smStand.ZuladungFL > 0 Then
            smStand.VorratFL = smStand.VorratFL + smFunk.MinWert(smStand.ZuladungFL, 1000 - smStand.VorratFL)
        End If
        If smStand.VorratVV < 200 And smStand.ZuladungVV > 0 Then
            smStand.VorratVV = smStand.VorratVV + smFunk.MinWert(smStand.ZuladungVV, 200 - smStand.VorratVV)
        End If
        smStand.ZuladungFL = 0
        smStand.ZuladungVV = 0
        If smStand.gefEtpAnteil > 0.95 Then
            smStand.VorratFL = smFunk.MinWert(100, smStand.VorratFL)
            smStand.VorratVV = smFunk.MinWert(50, smStand.VorratVV)
        ElseIf smStand.gefEtpAnteil > 0.9 Then
            smStand.VorratFL = smFunk.MinWert(300, smStand.VorratFL)
            smStand.VorratVV = smFunk.MinWert(100, smStand.VorratVV)
        ElseIf smStand.gefEtpAnteil > 0.85 Then
            smStand.VorratFL = smFunk.MinWert(500, smStand.VorratFL)
            smStand.VorratVV = smFunk.MinWert(150, smStand.VorratVV)
        End If
    End Sub


    ''' <summary>
    ''' Removes the receiver in slot iEmpf, clears that receiver's VVBring and repacks the slots.
    ''' The slot must hold a valid start number because its SimTT is looked up first.
    ''' </summary>
    Public Sub delEmpfänger(ByVal smTTBring As SimTT, ByVal iEmpf As Integer)
        smTTTemp = smsim.TTObjKeyStNr(smTTBring(iEmpf))
        smTTTemp.VVBring = 0
        smTTBring(iEmpf) = 0
        comprEmpfänger(smTTBring)
        ' Clearing slot 0 also drops AufgWT, which the second search pass in setVersorgung set.
        If iEmpf = 0 Then
            smTTBring.AufgWT = False
        End If
    End Sub

    ''' <summary>
    ''' Removes only the first slot holding StNr; nothing happens if it is absent.
    ''' </summary>
    Public Sub delEmpfängerStNr(ByVal smTTBring As SimTT, ByVal StNr As Integer)
        Dim i As Integer
        For i = 0 To 2
            If smTTBring(i) = StNr Then
                delEmpfänger(smTTBring, i)
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Makes StNrBring the bringer of smTTEmpf. A previous self-supply marker is cleared, and a
    ''' different previous bringer loses the receiver first.
    ''' </summary>
    Public Sub addEmpfänger(ByVal smTTtemp1 As SimTT, ByVal smTTEmpf As SimTT, ByVal iEmpf As Integer, ByVal StNrBring As Integer)
        Dim i As Integer, sTemp1 As String, sTemp2 As String, bNeu As Boolean
        Try
            If smTTEmpf Is Nothing Then
                MsgBox("ungültige Startnr Empfänger")
                Exit Sub
            End If
            If smTTEmpf.VVBring = smTTEmpf.StartNr Then
                smTTEmpf.VVBring = 0
            End If
            If smTTEmpf.VVBring > 0 And smTTEmpf.VVBring <> smTTEmpf.StartNr Then
                smTTTemp2 = smsim.TTObjKeyStNr(smTTEmpf.VVBring)
                delEmpfängerStNr(smTTTemp2, smTTEmpf.StartNr)
                comprEmpfänger(smTTTemp2)
            End If
            ' bNeu is set when the receiver is already in a slot; only then is slot iEmpf left
            ' alone, otherwise iEmpf is overwritten without checking its content.
            For i = 0 To 2
                If smTTtemp1(i) = smTTEmpf.StartNr Then
                    bNeu = True
                    Exit For
                End If
            Next
            sTemp1 = smFunk.FührNull(3, StNrBring)
            sTemp2 = smFunk.FührNull(3, smTTEmpf.StartNr)
            If Not bNeu Then
                smTTtemp1(iEmpf) = smTTEmpf.StartNr
            End If
            smTTEmpf.VVBring = StNrBring
            smTTEmpf.VersorgungVV = "z"
            smTTEmpf.VersorgungFL = "z"
            ' The receiver is marked "z" with VVBring set, and the bringer's own VVBring is
            ' cleared.
            smTTtemp1.VVBring = 0
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Two fixed shifts pull entries forward, for example [0,5,7] becomes [5,0,7] and then [5,7,0].
    ''' </summary>
    Public Sub comprEmpfänger(ByVal smTTtemp1 As SimTT)
        If smTTtemp1(0) = 0 And smTTtemp1(1) > 0 Then
            smTTtemp1(0) = smTTtemp1(1)
            smTTtemp1(1) = 0
        End If
        If smTTtemp1(1) = 0 And smTTtemp1(2) > 0 Then
            smTTtemp1(1) = smTTtemp1(2)
            smTTtemp1(2) = 0
        End If
        ' AufgWT is cleared whenever slot 0 stays empty after packing.
        If smTTtemp1(0) = 0 Then
            smTTtemp1.AufgWT = False
        End If
    End Sub

    ''' <summary>
    ''' Counts the occupied receiver slots, giving 0 to 3.
    ''' </summary>
    Public Function countEmpfänger(ByVal smTTtemp1 As SimTT) As Integer
        Dim i As Integer, iEmpfCount As Integer
        For i = 0 To 2
            If smTTtemp1(i) > 0 Then
                iEmpfCount += 1
            End If
        Next
        Return iEmpfCount
    End Function
End Class
