''' <summary>
''' Draws a top-down helicopter view of a simulated race: riders as jersey pictures on a lane panel
''' and, beside it, a small map of the road ahead. prepHeli must run first, because it creates the
''' picture boxes and labels, indexed by start number, that fillHeliSpuren and searchFahrer later
''' move, show, hide and hit-test. fillHeliSpuren runs once per display pass: it picks the rider or
''' group in focus, sizes and colors the lane panel from the road section ahead, calls fillHeliStr
''' to redraw the road map, and places each rider's icon by its distance behind the front. Sprint
''' fields kept between passes let the view stop the clock near a sprint or mountain marker and
''' restore it afterwards, and openHeliSpuren clears them. The group chosen in fillHeliSpuren is
''' stored for searchFahrer, which returns the start number of the icon nearest a point.
''' </summary>
Public Class CpHeliSicht

    Private smSim As Server.Simulator.SimSimulation
    ''' <summary>
    ''' These object fields are scratch references reassigned by each lookup; they carry nothing
    ''' meaningful between calls, and fillHeliStr overwrites smStand, smStrAb, smEtAb, smGrp and
    ''' smTT while fillHeliSpuren is in the middle of using them.
    ''' </summary>
    Private smEtAb As Server.Simulator.SimEtAb
    Private smStrAb As Server.Simulator.SimStrAb
    Private smStrAb2 As Server.Simulator.SimStrAb
    Private smTeam As Server.Simulator.SimSimTeam
    Private smGrp As Server.Simulator.SimGruppe
    Private smTT As Server.Simulator.SimTT
    Private smTT1 As Server.Simulator.SimTT
    Private smStand As Server.Simulator.SimStand
    Private smFunk As New Server.Simulator.SmFunktionen

    ''' <summary>
    ''' arrFahrer, arrFahrerG and arrGsText are indexed directly by start number, so each rider owns
    ''' the same slot in all three.
    ''' </summary>
    Private arrGsText As System.Array
    Private arrFahrBahn As System.Array
    Private arrFahrer As System.Array
    Private arrFahrerG As System.Array
    Private arrPkwNeutr As System.Array
    ''' <summary>
    ''' Forty position labels, one per fifth place from 5 to 200, shown beside the lane panel.
    ''' </summary>
    Private arrPos As System.Array
    ''' <summary>
    ''' Pens for the road map, one per drawn section; fillHeliStr creates them at the start of a
    ''' pass and disposes them at its end.
    ''' </summary>
    Private arrStift As Array
    ''' <summary>
    ''' Caps how many road sections fillHeliStr draws in one pass.
    ''' </summary>
    Private arrStiftCnt As Integer = 96
    ''' <summary>
    ''' Left and right borders drawn on gpHeliFb beside the lane panel by fillHeliSpuren.
    ''' </summary>
    Private FbBegrenzLi As New Pen(Color.Black, 1)
    Private FbBegrenzRe As New Pen(Color.Black, 1)

    ''' <summary>
    ''' Set by fillHeliSpuren and read by searchFahrer, so hit-testing only considers riders of the
    ''' group last shown.
    ''' </summary>
    Private _Gruppe As Integer           'Gruppe die präsentiert wird
    Private _SpurBrFaktor As Integer     'pro Spur ist 2 Pixel als Abstand

    ''' <summary>
    ''' File name endings for the small and large jersey pictures; the jersey or team part of the
    ''' name is put in front of them.
    ''' </summary>
    Private _TeamSuffix As String
    Private _TeamSuffixG As String

    ''' <summary>
    ''' _Sprint, _SprLiCntDispl and _SprLiLastEtAbKm survive between fillHeliSpuren calls so the
    ''' slowed clock near a sprint marker can be wound down over several passes.
    ''' </summary>
    Private _Sprint As Boolean
    Private KurveText As String
    Private KurveGrad As String
    ''' <summary>
    ''' In fillHeliSpuren a rider can trigger the road and panel setup from 25 seconds before its
    ''' start time onward.
    ''' </summary>
    Private _TSVorlauf As TimeSpan = New TimeSpan(0, 0, 25)   'damit im Heli sichtbar wird
    ''' <summary>
    ''' Counts down from 20 after the view reaches a sprint or mountain marker; while above zero the
    ''' view stays anchored at that marker.
    ''' </summary>
    Private _SprLiCntDispl As Integer   'Anzahl der Takte eines Sprints
    ''' <summary>
    ''' KmStand of the marker that started the current sprint countdown, used as the anchor while
    ''' the count runs down; reset to 0 when the saved clock rate is restored.
    ''' </summary>
    Private _SprLiLastEtAbKm As Integer


    'die Bilder werden im Laden-Listener erzeugt - begrenzte Anzahl von Trikots vorhanden    
    Public Sub prepHeli(ByVal conDB As OleDb.OleDbConnection, ByVal smSim As Server.Simulator.SimSimulation, ByVal cpR As CpRahmen)

        Dim snr As Integer
        Dim Cbr As Integer

        ' Icon sizes for the two scales: 10x25 for the small view, 20x50 for the large one; the
        ' car pictures are 27x66 and 54x132, again double in the large view.
        Dim siFbWid As New System.Drawing.Size(10, 25)  'Breite,Hoehe eines Fahrers Heliblick
        Dim siFbWidG As New System.Drawing.Size(20, 50)  'Breite eines Fahrers Heliblick
        Dim siFbWidH As New System.Drawing.Size(27, 66)  'Breite eines Fahrers Heliblick
        Dim siFbWidHG As New System.Drawing.Size(54, 132)  'Breite eines Fahrers Heliblick

        ' 256 slots let start numbers 0 to 255 index the rider arrays directly; a larger start
        ' number raises an exception that ends setup in the Catch below.
        arrStift = Array.CreateInstance(GetType(Pen), arrStiftCnt)
        arrFahrBahn = Array.CreateInstance(GetType(PictureBox), 2)
        arrFahrer = Array.CreateInstance(GetType(PictureBox), 256)
        arrFahrerG = Array.CreateInstance(GetType(PictureBox), 256)
        arrFahrerG = Array.CreateInstance(GetType(PictureBox), 256)
        arrPkwNeutr = Array.CreateInstance(GetType(PictureBox), 3)
        arrPos = Array.CreateInstance(GetType(Label), 40)
        arrGsText = Array.CreateInstance(GetType(Label), 256)
        Dim Fcnt As Integer

        ' This load sits before the Try, so a failure here propagates to the caller instead of
        ' reaching the message box.
        cpR.Engpass.Image = Image.FromFile(smSim.PFAD & "/Controls/engpass.JPG")

        ' Only slots 1 and 2 are filled: slot 1 for scale 1 and slot 2 for the larger scale,
        ' matching how fillHeliSpuren chooses between them.
        arrPkwNeutr(1) = New PictureBox
        arrPkwNeutr(2) = New PictureBox
        arrPkwNeutr(1).Size = siFbWidH
        arrPkwNeutr(2).Size = siFbWidHG


        ' Fcnt is the position index actually read; it advances only when a standing is found,
        ' independently of the loop counter snr.
        Fcnt = 0

        Try

            ' Both lane pictures are added to ActiveLanePanel, the panel fillHeliSpuren later
            ' resizes and recolors; only the first is placed explicitly.
            arrFahrBahn(0) = New PictureBox
            arrFahrBahn(1) = New PictureBox

            cpR.ActiveLanePanel.Controls.Add(CType(arrFahrBahn(0), Control))
            cpR.ActiveLanePanel.Controls.Add(CType(arrFahrBahn(1), Control))
            arrFahrBahn(0).Location = New Point(0, 0)

            arrPkwNeutr(1).Image = Image.FromFile(smSim.PFAD & "/Controls/Pkwob.jpg")
            arrPkwNeutr(2).Image = Image.FromFile(smSim.PFAD & "/Controls/PkwobG.jpg")
            cpR.ActiveLanePanel.Controls.Add(CType(arrPkwNeutr(1), Control))
            cpR.ActiveLanePanel.Controls.Add(CType(arrPkwNeutr(2), Control))


            'die TrikotBilder sind im Laden vorbereitet
            '@@@@ alle Fahrer:
            For snr = 0 To smSim.StandListObjByPos.Count - 1
                ' Standings are read in position order, so riders are created in race order.
                smStand = smSim.StandObjIdxPos(Fcnt)
                If Not smStand Is Nothing Then

                    ' The start number is the key for every per-rider array here and in the other
                    ' methods.
                    Cbr = smStand.StartNr    ' siehe auch key(): Col2

                    ' Each rider gets a small and a large icon plus a text label; fillHeliSpuren
                    ' shows one of the two icons according to the current scale.
                    arrFahrer(Cbr) = New PictureBox
                    arrFahrerG(Cbr) = New PictureBox
                    arrGsText(Cbr) = New Label
                    ' The label stays hidden until fillHeliSpuren fills and shows it, which it
                    ' does only when Auslieferung is False.
                    arrGsText(Cbr).hide()

                    arrFahrer(Cbr).size = siFbWid
                    _TeamSuffix = "ob.JPG"
                    arrFahrerG(Cbr).size = siFbWidG
                    _TeamSuffixG = "obG.JPG"
                    ' Team data is reached via the rider's TT entry and its TeamId; the team
                    ' abbreviation feeds both the tooltip and the team jersey file name.
                    smTT = smSim.TTObjKeyStNr(Cbr)
                    smTeam = smSim.TeamObjKeyId(smTT.TeamId)   'team-schlüssel

                    ' Tooltip text is the FührNull result for the start number with 3, then the
                    ' rider name, then the team abbreviation in parentheses.
                    cpR.toolTipp.SetToolTip(arrFahrer(Cbr), smFunk.FührNull(3, Cbr) & " " & smTT.FhrName & " (" & smTeam.TeamAbk & ")")

                    ' Special jerseys are checked in a fixed order, Gelb, Grün, Rot, Weiss; a
                    ' rider matching several gets only the first picture and one addPrämie call,
                    ' which is skipped when EtpTyp is "apr".
                    If Cbr = smSim.StartNrGE Then
                        arrFahrer(Cbr).image = System.Drawing.Image.FromFile(smSim.PFAD & "/Controls/trkGelb" & _TeamSuffix)
                        arrFahrerG(Cbr).image = Image.FromFile(smSim.PFAD & "/Controls/trkGelb" & _TeamSuffixG)
                        If smSim.EtpTyp <> "apr" Then smTT.addPrämie(smSim.VersionPrm, "TrkGelb", 1)
                    ElseIf Cbr = smSim.StartNrGR Then
                        arrFahrer(Cbr).image = Image.FromFile(smSim.PFAD & "/Controls/trkGrün" & _TeamSuffix)
                        arrFahrerG(Cbr).image = Image.FromFile(smSim.PFAD & "/Controls/trkGrün" & _TeamSuffixG)
                        If smSim.EtpTyp <> "apr" Then smTT.addPrämie(smSim.VersionPrm, "TrkGrün", 1)
                    ElseIf Cbr = smSim.StartNrRO Then
                        arrFahrer(Cbr).image = Image.FromFile(smSim.PFAD & "/Controls/trkRot" & _TeamSuffix)
                        arrFahrerG(Cbr).image = Image.FromFile(smSim.PFAD & "/Controls/trkRot" & _TeamSuffixG)
                        If smSim.EtpTyp <> "apr" Then smTT.addPrämie(smSim.VersionPrm, "TrkRot", 1)
                    ElseIf Cbr = smSim.StartNrWE Then
                        arrFahrer(Cbr).image = Image.FromFile(smSim.PFAD & "/Controls/trkWeiss" & _TeamSuffix)
                        arrFahrerG(Cbr).image = Image.FromFile(smSim.PFAD & "/Controls/trkWeiss" & _TeamSuffixG)
                        If smSim.EtpTyp <> "apr" Then smTT.addPrämie(smSim.VersionPrm, "TrkWeiss", 1)
                    ElseIf IO.File.Exists(smSim.PFAD & "/Controls/trk" & smTeam.TeamAbk & _TeamSuffix) And _
                            IO.File.Exists(smSim.PFAD & "/Controls/trk" & smTeam.TeamAbk & _TeamSuffixG) Then
                        ' File name depends on the team abbreviation. A team without its two files
                        ' keeps riders without a picture, and the later riders and the position
                        ' labels are still built.
                        arrFahrer(Cbr).image = Image.FromFile(smSim.PFAD & "/Controls/trk" & smTeam.TeamAbk & _TeamSuffix)
                        arrFahrerG(Cbr).image = Image.FromFile(smSim.PFAD & "/Controls/trk" & smTeam.TeamAbk & _TeamSuffixG)
                    End If

                    ' A rider flagged RoteStNr gets icons two pixels taller with a red background,
                    ' so red shows beneath and around the jersey picture.
                    If smTT.RoteStNr = True Then
                        arrFahrer(Cbr).size = New Size(10, 27)  'Breite mal hoehe eines Fahrers heli
                        arrFahrer(Cbr).backcolor = System.Drawing.Color.Red
                        arrFahrerG(Cbr).size = New Size(20, 52)  'Breite eines Fahrers heli
                        arrFahrerG(Cbr).backcolor = System.Drawing.Color.Red
                    End If
                    ' All three controls live on ActiveLanePanel, so their Location values are
                    ' panel coordinates.
                    cpR.ActiveLanePanel.Controls.Add(CType(arrFahrer(Cbr), Control))
                    cpR.ActiveLanePanel.Controls.Add(CType(arrFahrerG(Cbr), Control))
                    cpR.ActiveLanePanel.Controls.Add(CType(arrGsText(Cbr), Control))

                    ' In EtpTypZf mode the icons get a start position from the lane number and
                    ' half the group box height; fillHeliSpuren moves them again on its next pass.
                    If smSim.EtpTypZf = True Then   'Spur
                        arrFahrer(Cbr).Location = New Point((((smStand.Spur - 1) / smSim.SpurBreite) * _SpurBrFaktor), cpR.gpHeli.Height / 2)
                        arrFahrerG(Cbr).Location = New Point((((smStand.Spur - 1) / smSim.SpurBreite) * _SpurBrFaktor), cpR.gpHeli.Height / 2)
                    End If
                    Fcnt += 1
                End If
            Next snr

            ' Label i shows i*5+5, so the 40 labels read 5, 10 … 200; fillHeliSpuren uses index
            ' Position/5-1, so place 35 lands on label 6.
            For i As Integer = 0 To 39   '40 Textblöcke für 200m
                arrPos(i) = New Label
                arrPos(i).Size = New Size(24, 16)
                arrPos(i).TextAlign = ContentAlignment.BottomRight
                arrPos(i).text = i * 5 + 5
                cpR.gpHeliFb.Controls.Add(CType(arrPos(i), Control))
            Next

        Catch ex As Exception
            ' With Auslieferung True the exception is swallowed silently and the rest of the setup
            ' is skipped.
            If smSim.Auslieferung = False Then
                MsgBox(ex.ToString)
            End If
        End Try

    End Sub 'Ende prepHeli

    ''' <summary>
    ''' Clears the sprint countdown and flag so the next fillHeliSpuren pass neither winds down an
    ''' old sprint nor keeps an old anchor.
    ''' </summary>
    Public Sub openHeliSpuren()
        _SprLiCntDispl = 0
        _Sprint = False
    End Sub


    ''' <summary>
    ''' Reads smSim.StartNr as the selected rider and falls back to teamid or grp to find a focus
    ''' rider; grp 0 is treated as group 1. The first visible rider of the pass triggers the panel,
    ''' wind, road map and sprint handling once; every rider is then placed by distance behind the
    ''' front in pixels.
    ''' </summary>
    Public Sub fillHeliSpuren(ByVal smSim As Server.Simulator.SimSimulation, ByVal cpR As CpRahmen, ByVal teamid As Long, ByVal grp As Integer)

        'falls alle Fahrer sichtbar, aber nicht immer alle neu anzeigen, verschw. Fahrer verstecken
        'Sprint: nicht abrupt Takt auf Min, sondern während der Annäherung langsam erhöhen

        Dim var As Boolean           'Fahrer nicht sichtbar
        Dim Cbr As Integer
        Dim hoehe As Integer
        Dim cbi As Integer
        Dim cbz As Integer
        Dim cbc As Integer
        Dim cbf As Integer
        Dim cnt As Integer
        ' True until the first visible rider has run the one-time panel and road setup of this
        ' pass.
        Dim CrGeneig As Boolean = True
        ' True only during the first iteration of the road-section loop, when panel size, colors
        ' and sprint state are handled.
        Dim Kurve As Boolean = True
        ' Set when the view is in sprint mode; it changes how rider y positions are offset and
        ' draws a line at TTYPos.
        Dim CrZt As Boolean
        Dim CrBrEngpass As Boolean = False
        Dim CrSKurve As Boolean = False
        ' These Graphics draw straight onto the controls; what they draw is not kept and a later
        ' repaint of the control erases it.
        Dim gCpr As System.Drawing.Graphics = cpR.ActiveLanePanel.CreateGraphics
        Dim gCprFb As System.Drawing.Graphics = cpR.gpHeliFb.CreateGraphics
        Dim bgBrushSw As New Pen(System.Drawing.Color.Black, 2)
        ' Label sizes for the rider text: 40, 80 or 120 pixels wide depending on text length.
        Dim sirectNeutr1 As New System.Drawing.Size(40, 12)
        Dim sirectNeutr2 As New System.Drawing.Size(40 * 2, 12)
        Dim sirectNeutr3 As New System.Drawing.Size(40 * 3, 12)
        Dim NeutrRestH As Single
        Dim spurH As Integer
        ' y of the black line drawn in sprint mode, and the extra offset added to rider positions
        ' then.
        Dim TTYPos As Integer = 50
        Dim fbPosDiff As Single
        Dim fbHoch As Single
        Dim fbPosFahrer As Single
        Dim posfbPosDiff As Single
        Dim ZeitDiffPixel As Integer
        Dim posNr As Integer
        Dim strMas As Integer
        ' Pixels per unit of KmStand difference, before the scale factor HeliSpurMaßstab is
        ' applied.
        Dim strMasH As Single = 13
        Dim grpMitFhrAnz As Integer
        Dim strAbId As Long
        Dim stFahrerNr As Integer = smSim.StartNr
        If grp = 0 Then grp = 1

        Try

            ' On every 20th calculation step (counts 0, 20, 40 …) the icons of riders listed in
            ' DnaDnsListObjByZt are hidden.
            If smSim.SimCalcCnt Mod 20 = 0 Then
                For znr As Integer = 0 To smSim.DnaDnsListObjByZt.Count - 1
                    If Not Me.arrFahrer(smSim.DnaDnsObjIdxStNr(znr)) Is Nothing Then
                        Me.arrFahrer(smSim.DnaDnsObjIdxStNr(znr)).hide()
                        Me.arrFahrerG(smSim.DnaDnsObjIdxStNr(znr)).hide()
                        If smSim.Auslieferung = False Then Me.arrGsText(smSim.DnaDnsObjIdxStNr(znr)).hide()
                    End If
                Next
            End If

            ' A selected rider always decides the view; otherwise a rider is found from the team
            ' or from the group.
            If stFahrerNr > 0 Then  'wenn Fahrer markiert ist - immer die Ansicht des Fzt

                smStand = smSim.StandObjKeyStNr(stFahrerNr)
            Else
                'Team suchen
                If smSim.EtpTyp = "fzt" Then
                    ' The first rider in PosD order whose team matches wins, and its group becomes
                    ' the shown group.
                    For snr As Integer = 0 To smSim.StandListObjByPosD.Count - 1
                        smStand = smSim.StandObjIdxPosD(snr)
                        If smStand.TeamId = teamid Then
                            stFahrerNr = smStand.StartNr    'FahrerId ist Start-Nr einer Etappe
                            grp = smStand.Gruppe
                            Exit For
                        End If
                    Next
                    ' No rider of that team found: the first rider in PosD order is used.
                    If stFahrerNr = 0 Then
                        smStand = smSim.StandObjIdxPosD(0)
                        stFahrerNr = smStand.StartNr    'FahrerId ist Start-Nr einer Etappe
                    End If
                Else
                    ' Summing AnzFhr of groups 0 to grp-1 gives the PosD index of the first rider
                    ' of group grp; groups 1 and 2 with 3 and 4 riders and grp 3 give index 7 plus
                    ' any riders in group 0.
                    For i As Integer = 0 To grp - 1
                        smGrp = smSim.GrpObjKeyNr(i)
                        If Not smGrp Is Nothing Then grpMitFhrAnz += smGrp.AnzFhr
                    Next
                    ' Clamped to the last index, e.g. 50 standings and a sum of 60 give index 49.
                    If grpMitFhrAnz >= smSim.StandListObjByPosD.Count Then grpMitFhrAnz = smSim.StandListObjByPosD.Count - 1
                    smStand = smSim.StandObjIdxPosD(grpMitFhrAnz)
                    stFahrerNr = smStand.StartNr
                End If
            End If

            ' For these stage types the group comes from the focus rider; otherwise the group
            ' number is appended to the first 22 characters of the title, which needs a title of
            ' at least 22 characters.
            If smSim.EtpTyp = "apr" Or smSim.EtpTyp = "fze" Or smSim.EtpTyp = "fzh" Then
                grp = smStand.Gruppe
            ElseIf smSim.EtpTyp = "fzt" Then
                grp = smStand.Gruppe
                If teamid = 0 Then teamid = smStand.TeamId
            Else
                cpR.gpHeli.Text = cpR.gpHeli.Text.Substring(0, 22) & grp.ToString    '"beste Gruppe"
            End If
            ' Stored for searchFahrer so hit-testing matches the group now shown.
            _Gruppe = grp  'für Fischaugen Gruppen-Radios
            ' May be Nothing; group-mode positioning below checks for that.
            smGrp = smSim.GrpObjKeyNr(grp)
            'Takt und Zeitraffer auf Gruppen-Kameramodus anpassen?
            cpR.Zeitraffer_ValueChanged_exec(grp)

            ' In EtpTypZf mode fbPosDiff and fbHoch start at the focus rider's KmStand; for "fzt"
            ' they widen to the highest and lowest KmStand of the nine start numbers from cbi.
            If smSim.EtpTypZf = True Then           'Spur in Zeitfahren
                smStand = smSim.StandObjKeyStNr(stFahrerNr)
                fbPosDiff = smStand.KmStand
                fbHoch = fbPosDiff
                strAbId = smStand.StrAbId
                If smSim.EtpTyp = "fzt" Then
                    smTeam = smSim.TeamObjKeyId(smStand.TeamId)    'Team: teamnr
                    ' The first three characters of TStartNr are converted to the first start
                    ' number of the team, e.g. "012" gives 12 and riders 12 to 20 are checked.
                    cbi = smTeam.TStartNr.Substring(0, 3)  'startnr erster Fhr im Team
                    For Cbr = cbi To cbi + 8   'top 9 Team
                        smStand = smSim.StandObjKeyStNr(Cbr)
                        If Not smStand Is Nothing Then
                            If smStand.KmStand < fbHoch Then fbHoch = smStand.KmStand
                            If smStand.KmStand > fbPosDiff Then fbPosDiff = smStand.KmStand
                        End If
                    Next Cbr
                Else    'wenn einzelfahren 
                End If
                ' Cleared so that no rider gets the selection border later in the pass in this
                ' mode, unless a rider has start number 0.
                stFahrerNr = 0
            Else    'Gruppen im gemeinsamen Etappenstart
                ' Group mode: fbPosDiff is the group's leading KmStand and fbHoch its last rider's
                ' KmStand, and up to the first five riders' KmStand are summed.
                If Not smGrp Is Nothing Then
                    smStand = smSim.StandObjIdxPosD(smGrp.SumFhrVorGrpn)
                    fbPosDiff = smStand.KmStand
                    smStand = smSim.StandObjIdxPosD(smGrp.SumFhrVorGrpn + smGrp.AnzFhr - 1)
                    fbHoch = smStand.KmStand
                    For i As Integer = smGrp.SumFhrVorGrpn To smGrp.SumFhrVorGrpn + smGrp.AnzFhr - 1
                        smStand = smSim.StandObjIdxPosD(i)
                        posfbPosDiff += smStand.KmStand
                        posNr += 1
                        If posNr >= 5 Then Exit For
                    Next
                End If
            End If

            ' Average of the first riders, then the leader's lead over it: leader at 100 and
            ' average 98 give 2, and HeliDsKmStand becomes 0.4; with no group found both stay 0.
            If posNr > 0 Then
                posfbPosDiff /= posNr
                posfbPosDiff = fbPosDiff - posfbPosDiff
            End If
            'rel. position d. ersten fahrer bezogen auf die ersten 5 fahrer.
            smSim.HeliDsKmStand = posfbPosDiff / 5
            ' Panel height comes from MaxWert of the group box height minus 32 and the group span:
            ' span 10, scale 1, box 600 give (10+5)*13*1+100 = 295 against 568.
            hoehe = smFunk.MaxWert(cpR.gpHeli.Height - 32, (fbPosDiff - fbHoch + 5) * strMasH * cpR.HeliSpurMaßstab + (cpR.gpHeli.Height / 6))
            smStrAb = smSim.StrAbObjIdxKm(0)
            ' The neutral car is shown only outside EtpTypZf mode and only when the front KmStand
            ' is negative; its x follows road width over SpurBreite and its y is 50 because
            ' fbPosFahrer is still 0 here.
            If smSim.EtpTypZf = True Then
                Me.arrPkwNeutr(1).Hide()
                Me.arrPkwNeutr(2).Hide()
            ElseIf fbPosDiff < 0 Then
                If cpR.HeliSpurMaßstab = 1 Then   'klein
                    Me.arrPkwNeutr(1).show()
                    Me.arrPkwNeutr(1).Location = New Point(smStrAb.Breite / smSim.SpurBreite / 2 + 10, fbPosFahrer + 50)
                    Me.arrPkwNeutr(2).Hide()
                Else
                    Me.arrPkwNeutr(2).show()
                    Me.arrPkwNeutr(2).Location = New Point(smStrAb.Breite / smSim.SpurBreite + 10, fbPosFahrer + 50)
                    Me.arrPkwNeutr(1).Hide()
                End If
            Else
                Me.arrPkwNeutr(1).Hide()
                Me.arrPkwNeutr(2).Hide()
            End If
            ' All position labels are hidden first; the rider loop shows again only those matching
            ' a visible rider at a multiple of 5.
            For i As Integer = 0 To 39
                Me.arrPos(i).hide()
            Next

            'Positionsanzeige löschen,
            '@@@@Fahrer Start == Schleife
            For Cbr = 0 To smSim.StandListObjByPosD.Count - 1
                ' Standings in PosD order, so the first rider passing the checks below is the
                ' front of the shown group.
                smStand = smSim.StandObjIdxPosD(Cbr)
                If Not smStand Is Nothing Then
                    ' var True means the icon is hidden: a rider of another group, a finished
                    ' rider past the last EtAb KmStand, or in EtpTypZf mode a rider of neither the
                    ' team nor the group.
                    var = False
                    If smStand.Gruppe <> grp Then var = True  'fahrer nicht sichtbar
                    If smStand.ZielAnkunft = True Then
                        smEtAb = smSim.EtAbObjIdxKm(smSim.EtAbListObjBykm.Count - 1)
                        If smStand.KmStand > smEtAb.KmStand Then
                            var = True     'fahrer nicht sichtbar
                        Else
                        End If
                    ElseIf smSim.EtpTypZf = True Then  'Fahrer auch ohne gruppe anzeigen (bei zf)
                        If smStand.TeamId = teamid Or smStand.Gruppe = grp Then
                        Else
                            var = True
                        End If
                    End If

                    ' The start time only gates the one-time setup block; the placement code after
                    ' it runs for each rider regardless.
                    If smSim.SimZeit >= smStand.Startzeit - _TSVorlauf Then   '25 Sek vor Startzeit
                        If CrGeneig = True And var = False Then    'erster sichtbarer Fahrer
                            ' Outside EtpTypZf mode the section comes from this rider; in that
                            ' mode it stays the focus rider's section read earlier.
                            If smSim.EtpTypZf = False Then strAbId = smStand.StrAbId
                            smStrAb = smSim.StrAbObjKeyKm(smSim.StrAbKmKeyId(strAbId))
                            ' cbz, the KmStand of the front rider's section, is the key for the
                            ' EtAb lookups below.
                            cbz = smStrAb.KmStand    'vorderster Fahrer der Gruppe

                            ' fillHeliStr reassigns the shared smStand field, so the current
                            ' standing is read again right after.
                            Call fillHeliStr(smSim, cpR, grp)

                            smStand = smSim.StandObjIdxPosD(Cbr)
                            ' cbf is the list index of the front section; the loop walks forward
                            ' from it, and cbf keeps that value for the placement code below.
                            cbf = smSim.StrAbListObjByKm.IndexOfKey(cbz)   'straße vorderster fahrer
                            For cbc = cbf To smSim.StrAbListObjByKm.Count - 1  '@@@@Km-Schleife
                                smStrAb = smSim.StrAbObjIdxKm(cbc)
                                If Kurve = True Then
                                    ' Panel width is road Breite times 20 times the scale: Breite
                                    ' 8 at scale 2 gives 320 pixels and moves LblPos to x 356.
                                    strMas = smStrAb.Breite * 20 * cpR.HeliSpurMaßstab
                                    cpR.ActiveLanePanel.Size = New Size(strMas, hoehe)    'FahrbahnSize anpassen
                                    cpR.LblPos.Location = New Point(36 + strMas, 8)
                                    ' Tunnels are drawn black; otherwise Belag 1 gives 255 (white)
                                    ' and Belag 16 gives 15, so Belag must stay within 1 to 16 for
                                    ' FromArgb to accept the value.
                                    If smStrAb.Umgebung = "tun" Then
                                        spurH = 0    'tunnel schwarz
                                    Else
                                        spurH = 255 - ((smStrAb.Belag - 1) * 16)
                                        'belag 1 = weiß; 16 = schwarz
                                    End If
                                    cpR.ActiveLanePanel.BackColor = System.Drawing.Color.FromArgb(spurH, spurH, spurH)

                                    ' gpHeliFb is cleared and two vertical borders are drawn at
                                    ' x+22 and x+25+strMas relative to its location, framing the
                                    ' lane width just set.
                                    gCprFb.Clear(cpR.gpHeli.BackColor)
                                    gCprFb.DrawLine(Me.FbBegrenzLi, cpR.gpHeliFb.Location.X + 22, cpR.gpHeliFb.Location.Y - 32, cpR.gpHeliFb.Location.X + 22, cpR.gpHeliFb.Location.Y - 32 + cpR.gpHeli.Size.Height)
                                    gCprFb.DrawLine(Me.FbBegrenzRe, cpR.gpHeliFb.Location.X + 25 + strMas, cpR.gpHeliFb.Location.Y - 32, cpR.gpHeliFb.Location.X + 25 + strMas, cpR.gpHeliFb.Location.Y - 32 + cpR.gpHeli.Size.Height)
                                    ' Wind comes from the frame's smEtAb; the rider's FaWiRichtung
                                    ' picks the picture.
                                    smEtAb = cpR.smEtAb
                                    Dim oldWind As System.Drawing.Image = cpR.WindRi.Image
                                    If smEtAb.Wind = 0 Then
                                        cpR.WindRi.Image = System.Drawing.Image.FromFile(smSim.PFAD & "/Controls/wind_0.jpg")
                                    Else
                                        ' Direction is shifted by 180 and mapped onto eight 45°
                                        ' sectors: 90 gives 270/45 = 6 (wind_6.jpg), 180 gives 8,
                                        ' and a result of 0 is shown as 8.
                                        cnt = ((smStand.FaWiRichtung + 180) / 45)
                                        If cnt = 0 Then cnt = 8
                                        cpR.WindRi.Image = System.Drawing.Image.FromFile(smSim.PFAD & "/Controls/wind_" & cnt & ".jpg")
                                    End If
                                    ' The previous picture is disposed only after the new one is
                                    ' set, releasing the file Image.FromFile held open.
                                    If oldWind IsNot Nothing Then oldWind.Dispose()

                                    'Sprint-Takt anpassen?
                                    NeutrRestH = smStand.RestStrAb
                                    ' NeutrRestH starts at what remains of the front section and
                                    ' grows below by section lengths to limit how far ahead the
                                    ' loop scans.
                                    smEtAb = smSim.EtAbObjKeyKm(cbz)
                                    ' Reached when no marker sits at this KmStand or the rider has
                                    ' used up its section; both sides of Or are evaluated.
                                    If smEtAb Is Nothing Or smStand.RestStrAb <= 0 Then   'Rest
                                        ' Winding down: each pass lowers the counter by one, keeps
                                        ' the clock at 1 and, while the count stays above zero,
                                        ' keeps the view anchored at the stored marker KmStand.
                                        If _SprLiCntDispl > 0 And _Sprint = True Then 'Takt des Sprints abbauen
                                            smEtAb = smSim.EtAbObjKeyKm(_SprLiLastEtAbKm)
                                            _SprLiCntDispl -= 1
                                            cpR.TaktSekunden.Value = 1
                                            cpR.Zeitraffer.Value = 1
                                            CrZt = True
                                            If _SprLiCntDispl > 0 Then cbz = _SprLiLastEtAbKm
                                        Else
                                            ' Once the countdown is over, a saved rate is restored
                                            ' as twice its value and TaktSave is cleared to 0, so
                                            ' the restore happens only once.
                                            If smSim.TaktSave > 0 Then   'alter Takt wiederherstellen
                                                _Sprint = False
                                                CrZt = False
                                                _SprLiCntDispl = 0
                                                cpR.TaktSekunden.Value = smSim.TaktSave * 2
                                                cpR.Zeitraffer.Value = 1
                                                smSim.TaktSave = 0
                                                _SprLiLastEtAbKm = 0
                                            End If
                                        End If
                                        ' A rider past its section end with no countdown running
                                        ' is moved to group 1 in the simulation state and hidden
                                        ' this pass.
                                        If _SprLiCntDispl = 0 And smStand.RestStrAb < 0 Then
                                            smStand.Gruppe = 1
                                            var = True
                                        End If
                                    End If
                                    ' Pixel distance from the anchor KmStand to the front: cbz 120
                                    ' and fbPosDiff 110 give 130.
                                    ZeitDiffPixel = (cbz - fbPosDiff) * strMasH
                                    'Heliblick: Heli fliegt näher ran im Sprint:
                                    smEtAb = smSim.EtAbObjKeyKm(cbz)
                                    If Not smEtAb Is Nothing Then
                                        'Sprintwertung oder Bergwertung
                                        If (smEtAb.SprintWertung > " " Or smEtAb.BergWertung > " ") And smStand.Position < 30 _
                                            And smStand.ZielAnkunft = False Then
                                            ' Entered for a sprint or mountain marker (ranking
                                            ' text above " ") while the rider is placed below 30
                                            ' and has not finished.
                                            _Sprint = True

                                            ' Triggers when the marker is less than 2*TTYPos = 100
                                            ' pixels beyond half the box height; a box of 600
                                            ' needs ZeitDiffPixel below 400.
                                            If ZeitDiffPixel - (cpR.gpHeli.Height / 2) < TTYPos * 2 Then
                                                ' Only the first trigger stores the anchor, saves a
                                                ' rate above 0.1 and, outside EtpTypZf mode, sets
                                                ' both clock controls to 0; the counter then starts
                                                ' at 20.
                                                If _SprLiCntDispl = 0 Then
                                                    _SprLiLastEtAbKm = smEtAb.KmStand
                                                    If smSim.EtpTypZf = False Then
                                                        If smSim.Takt > 0.1 Then smSim.TaktSave = smSim.Takt
                                                        cpR.TaktSekunden.Value = 0
                                                        cpR.Zeitraffer.Value = 0
                                                    End If
                                                    _SprLiCntDispl = 20
                                                End If
                                                CrZt = True
                                            End If
                                        Else
                                            _Sprint = False
                                        End If
                                    End If
                                End If
                                ' After the first section, section lengths are added until more
                                ' than 100 is covered; a first section with more than 100
                                ' remaining ends the scan at once.
                                If Kurve = False Or smStand.RestStrAb > 100 Then
                                    ' A section narrower than the first one sets the bottleneck
                                    ' flag that shows the Engpass picture.
                                    If strMas > smStrAb.Breite * 20 * cpR.HeliSpurMaßstab Then CrBrEngpass = True     'Engpass
                                    If CrSKurve = False Then
                                        NeutrRestH += smStrAb.IstLg
                                        If NeutrRestH > 100 Then Exit For
                                    End If
                                End If
                                Kurve = False
                            Next '@@@@Km-Schleife (Anzeige)
                            If CrBrEngpass = True Then cpR.Engpass.Visible = True Else cpR.Engpass.Visible = False
                            CrGeneig = False
                        End If
                    End If   'Startzeit erreicht
                    ' Placement uses section index cbf, which is 0 until the setup block has run
                    ' in this pass.
                    smStrAb = smSim.StrAbObjIdxKm(cbf)
                    ' With Auslieferung True, riders are hidden while that section is a tunnel.
                    If smStrAb.Umgebung = "tun" Then If smSim.Auslieferung = True Then var = True   'nicht anzeigen
                    If var = True Then
                        Me.arrFahrer(smStand.StartNr).hide()     'sichtbarkeit des icons: nicht sichtbar
                        Me.arrFahrerG(smStand.StartNr).hide()     'sichtbarkeit des icons: nicht sichtbar
                        Me.arrGsText(smStand.StartNr).hide()

                    Else
                        ' The icon of the other scale is hidden so only one size appears per
                        ' rider.
                        If cpR.HeliSpurMaßstab = 1 Then
                            Me.arrFahrerG(smStand.StartNr).hide()     'sichtbarkeit des icons: nicht sichtbar
                        Else
                            Me.arrFahrer(smStand.StartNr).hide()
                        End If
                        ' y is the rider's distance behind the front times 13; a rider ahead of
                        ' the front gets a negative value and is neither moved nor shown.
                        fbPosFahrer = (fbPosDiff - smStand.KmStand) * strMasH
                        If fbPosFahrer >= 0 Then
                            ' Offsets: sprint mode adds ZeitDiffPixel plus 50, EtpTypZf mode adds
                            ' a sixth of the box height, otherwise HeliDsKmStand*13+50; 2 behind
                            ' with HeliDsKmStand 0.4 gives 26+5.2+50 = 81.2.
                            If CrZt = True Then
                                fbPosFahrer = fbPosFahrer + ZeitDiffPixel + TTYPos
                            ElseIf smSim.EtpTypZf = True Then
                                fbPosFahrer += cpR.gpHeli.Height / 6
                            Else
                                fbPosFahrer += smSim.HeliDsKmStand * strMasH + 50
                            End If
                            ' With a negative front KmStand 70 pixels more leave room for the
                            ' neutral car at y 50.
                            If fbPosDiff < 0 Then
                                fbPosFahrer += 10 * 7
                            End If
                            ' The scale is applied after all offsets, so scale 2 doubles both the
                            ' gaps and the offsets.
                            fbPosFahrer *= cpR.HeliSpurMaßstab
                            If cpR.HeliSpurMaßstab = 1 Then
                                ' x is the lane index times 2, taken through MinWert with road
                                ' width over SpurBreite minus 5: lane 4 gives 6 pixels.
                                Me.arrFahrer(smStand.StartNr).Location = New Point(CType(smFunk.MinWert(smStrAb.Breite / smSim.SpurBreite - 5, smStand.Spur - 1) * 2, Integer), fbPosFahrer)   'Position Fahrer auf der Strecke
                            Else
                                Me.arrFahrerG(smStand.StartNr).Location = New Point(CType(smFunk.MinWert(smStrAb.Breite / smSim.SpurBreite - 5, smStand.Spur - 1) * 2 * cpR.HeliSpurMaßstab, Integer), fbPosFahrer)   'Position Fahrer auf der Strecke
                            End If
                            If smSim.Auslieferung = False Then
                                If smStand.GsText Is Nothing Then smStand.GsText = ""
                                Me.arrGsText(smStand.StartNr).text = smStand.GsText
                                ' The label sits beside the icon, 10 pixels per scale step right
                                ' of the lane position.
                                Me.arrGsText(smStand.StartNr).Location = New Point(CType((smStand.Spur - 1) * 2 * cpR.HeliSpurMaßstab, Integer) + (10 * cpR.HeliSpurMaßstab), fbPosFahrer)

                                ' Text up to 5 characters gets 40 pixels, up to 10 gets 80, longer
                                ' gets 120.
                                Select Case smStand.GsText.Length
                                    Case Is <= 5 : Me.arrGsText(smStand.StartNr).size = sirectNeutr1
                                    Case Is <= 10 : Me.arrGsText(smStand.StartNr).size = sirectNeutr2
                                    Case Else : Me.arrGsText(smStand.StartNr).size = sirectNeutr3
                                End Select
                            End If

                            ' Places 5 to 200 map to labels 0 to 39; adding AutoScrollPosition.Y
                            ' keeps the label level with the rider when gpHeliFb is scrolled.
                            If smStand.Position Mod 5 = 0 Then
                                arrPos(smStand.Position / 5 - 1).Location = New Point(35 + (smStrAb.Breite * 20 * cpR.HeliSpurMaßstab), fbPosFahrer + cpR.gpHeliFb.AutoScrollPosition.Y)
                                arrPos(smStand.Position / 5 - 1).show()   'Positionsanzeige einblenden
                            End If

                            ' The selected rider gets a border on both icons; every other rider
                            ' has its border cleared.
                            If smStand.StartNr = stFahrerNr Then
                                Me.arrFahrer(smStand.StartNr).BorderStyle = BorderStyle.FixedSingle
                                Me.arrFahrerG(smStand.StartNr).BorderStyle = BorderStyle.FixedSingle
                            Else
                                Me.arrFahrer(smStand.StartNr).BorderStyle = BorderStyle.None
                                Me.arrFahrerG(smStand.StartNr).BorderStyle = BorderStyle.None
                            End If
                            If cpR.HeliSpurMaßstab = 1 Then
                                Me.arrFahrer(smStand.StartNr).show()     'sichtbarkeit des icons: sichtbar
                            Else
                                Me.arrFahrerG(smStand.StartNr).show()     'sichtbarkeit des icons: sichtbar
                            End If
                            If smSim.Auslieferung = False Then Me.arrGsText(smStand.StartNr).show()
                        End If
                    End If

                End If

            Next Cbr

            ' In sprint mode a 2-pixel black line marks TTYPos across the panel, drawn after the
            ' icons are placed.
            If CrZt Then gCpr.DrawLine(bgBrushSw, 0, TTYPos, cpR.ActiveLanePanel.Width, TTYPos)

        Catch ex As Exception
            If smSim.Auslieferung = False Then
                MsgBox(ex.ToString)
            End If
        End Try
        ' Disposal sits after the Try, so it runs also after a caught exception.
        gCpr.Dispose() : gCprFb.Dispose() : bgBrushSw.Dispose()

    End Sub

    ''' <summary>
    ''' Returns the start number of the shown group's small icon whose top-left corner is nearest
    ''' (x, y), or 0 when none is close enough.
    ''' </summary>
    Public Function searchFahrer(ByVal smSim As Server.Simulator.SimSimulation, ByVal x As Integer, ByVal y As Integer) As Integer
        Dim var As Integer
        Dim Cbr As Integer
        Dim ret As Integer
        ' Squared distance limit: only icons with squared distance below 9999, under about 100
        ' pixels, are accepted.
        Dim _dis As Integer = 9999
        For Cbr = 1 To arrFahrer.Length()
            smStand = smSim.StandObjKeyStNr(Cbr)
            If Not smStand Is Nothing Then
                If _Gruppe = smStand.Gruppe Then
                    ' Squared distance: icon at (10, 100) and point (13, 104) give 9+16 = 25.
                    var = (((Me.arrFahrer(Cbr).location.x - x) ^ 2) + ((Me.arrFahrer(Cbr).location.y - y) ^ 2))
                    If var < _dis Then
                        _dis = var
                        ret = Cbr
                    End If
                End If
            End If
        Next Cbr
        searchFahrer = ret
    End Function

    ''' <summary>
    ''' Draws the road ahead of the focus rider on StreckeAkt: the first section starts at the
    ''' bottom centre heading up, each following section continues from the previous end as a line
    ''' or an arc colored by slope. It stops after arrStiftCnt sections or when the pen leaves the
    ''' group box, and runs only when the box is taller than _GrBoxHMin.
    ''' </summary>
    Public Sub fillHeliStr(ByVal smSim As Server.Simulator.SimSimulation, ByVal cpR As CpRahmen, ByVal grp As Integer)

        'Fahrtrichtung: Sicht immer nach vorne
        If cpR.gpHeliStr.Height > cpR._GrBoxHMin Then  'wenn die Groupbox ausreichend Raum bietet
            Dim gCprStr As System.Drawing.Graphics = cpR.StreckeAkt.CreateGraphics
            Dim gpenr As Pen = New Pen(Color.Black, 2)   'Markierung Sprint-/Bergwertung
            Dim nei As Integer
            Dim schneigung As Integer = 255
            ' Start point: bottom centre of StreckeAkt.
            Dim sxe As Single = cpR.StreckeAkt.Width / 2   'aktuelle Position x
            Dim sye As Single = cpR.StreckeAkt.Height      'aktuelle Position y
            Dim sx As Single
            Dim sy As Single
            Dim strfbXStart As Integer
            ' Directions are degrees with 90 meaning up; y grows downward on screen, so the code
            ' subtracts sin parts from y.
            Dim richtA As Single = 90    'Richtung des vorherigen Abschnitts
            Dim rzme As Single           'mittlere Richtung der Kurve
            Dim richtN As Single = 90    'Richtung des aktuellen Abschnitts
            Dim strfbRi As Single        'Richtungsänderung
            Dim strfbRi2 As Single
            ' Quarter turn in radians, used to turn a heading into the direction of a curve's
            ' centre.
            Dim HRNb As Single = Math.PI / 2
            Dim hrdcA As Single = HRNb
            Dim hr As Single
            Dim hrdc As Single
            Dim winkelg1 As Single       'Startwinkel des Bogens
            Dim ctWnkl As Single         'Bogenwinkel
            Dim BogLi As Boolean
            Dim hctRaLg As Single
            Dim radGrundArcLg As Single
            ' Pixels per unit of section length on the map.
            Dim ZFaktorHeli As Single = cpR.HeliStrMaßstab
            Dim sehne As Single
            Dim radius As Single
            Dim cTXB As Single
            Dim CtYBb As Single
            Dim mpx As Single            'Kreismittelpunkt
            Dim mpy As Single
            Dim gps As Integer
            Dim strKmsp As Single
            Dim strKmbr1 As Single
            Dim spx As Single
            Dim spy As Single
            Dim sxa As Single
            Dim sya As Single
            Dim ccsc As Integer
            Dim cbr As Integer
            Dim tidx As Integer
            Dim grpMitFhrAnz As Integer
            Dim spLiX1 As Single
            Dim spLiX2 As Single
            Dim spLiY1 As Single
            Dim spLiY2 As Single
            Dim stFahrerNr As Integer = smSim.StartNr
            Dim i As Integer

            Try
                ' Without a selected rider the group's rider is taken from StandListObjByPosD at
                ' the AnzFhr sum of groups 1 to grp-1 plus 1; groups 1 and 2 with 3 and 4 riders
                ' give entry 8.
                If stFahrerNr = 0 Then
                    'Heliblick (default): erster Fahrer der Gruppe
                    For i = 1 To grp - 1
                        smGrp = smSim.GrpObjKeyNr(i)
                        If Not smGrp Is Nothing Then grpMitFhrAnz += smGrp.AnzFhr
                    Next i
                    smStand = smSim.StandListObjByPosD(grpMitFhrAnz + 1)
                    stFahrerNr = smStand.StartNr
                Else
                    smStand = smSim.StandObjKeyStNr(stFahrerNr)
                End If
                smTT = smSim.TTObjKeyStNr(stFahrerNr)
                ' Shows the map scale: a factor of 2 gives "100m".
                cpR.LblMaßstab.Text = 200 / ZFaktorHeli & "m"
                ' Same rule as the other group box title: it must have at least 22 characters.
                cpR.gpHeliStr.Text = cpR.gpHeliStr.Text.Substring(0, 22) & "Gruppe " & CStr(grp)

                ' Refresh repaints the group box now and invalidates the picture box in it; Update
                ' paints that too, so no pending paint wipes the map drawn next.
                cpR.gpHeliStr.Refresh()
                cpR.StreckeAkt.Update()
                ' Cleared to white after the forced repaint so nothing pending paints over the
                ' map.
                gCprStr.Clear(System.Drawing.Color.White)

                ' The current section comes from the rider's StrAbId; the previous section's
                ' Richtung sets the base heading so approach direction maps to up, e.g. Richtung
                ' 30 gives 90-30+360 = 420.
                smStrAb = smSim.StrAbObjKeyKm(smSim.StrAbKmKeyId(smStand.StrAbId))
                tidx = smSim.StrAbListObjByKm.IndexOfKey(smStrAb.KmStand)
                If tidx = 0 Then
                    strfbXStart = (90 - smStrAb.Richtung)
                Else
                    smStrAb = smSim.StrAbObjIdxKm(tidx - 1)
                    strfbXStart = (90 - smStrAb.Richtung)
                End If
                strfbXStart = strfbXStart + 360

                ccsc = 0
                For cbr = tidx To smSim.StrAbListObjByKm.Count - 1
                    If ccsc >= arrStiftCnt Then Exit For
                    smStrAb = smSim.StrAbObjIdxKm(cbr)
                    gps = smStrAb.IstLg
                    ' For the first section strKmbr1 is the part already ridden: IstLg 200 with 50
                    ' remaining gives 0.75.
                    If cbr = tidx Then    'erster Abschnitt: Restweg berücksichtigen
                        strKmsp = smStand.RestStrAb
                        strKmbr1 = (gps - strKmsp) / gps
                    End If
                    nei = smStrAb.Neigung

                    arrStift(ccsc) = New Pen(System.Drawing.Color.Blue)
                    ' Pen width is road Breite times MaxWert of 0.5 and the map scale.
                    arrStift(ccsc).Width = smStrAb.Breite * smFunk.MaxWert(0.5, ZFaktorHeli)   'Breite der Darstellung rel. zum Str.Maßstab
                    ' Flat is yellow; positive slope gives red 255-2n, green 245-8n, blue n (slope
                    ' 5 gives 245,205,5), negative gives 255+7n, 245+3n, -2n; slopes from -36 to
                    ' 30 keep every component in range for FromArgb.
                    If nei = 0 Then
                        arrStift(ccsc).Color = Color.Yellow
                    ElseIf nei > 0 Then
                        arrStift(ccsc).Color = Color.FromArgb(schneigung, 255 - 2 * nei, 245 - 8 * nei, nei)
                    ElseIf nei < 0 Then
                        arrStift(ccsc).Color = Color.FromArgb(schneigung, 255 + 7 * nei, 245 + 3 * nei, (-2 * nei))
                    End If
                    ' Straight sections keep the current heading richtN; on the first section the
                    ' start is pushed down by the ridden part, so the rider sits at the bottom
                    ' edge.
                    If smStrAb.Kurve = 0 Then   'keine Kurve
                        hrdc = richtN * Math.PI / 180
                        sx = Math.Cos(hrdc) * gps * ZFaktorHeli
                        sy = Math.Sin(hrdc) * gps * ZFaktorHeli
                        spx = sxe + sx
                        sxa = sxe
                        ' The ridden part of the first section falls below the visible start
                        ' point.
                        If cbr = tidx Then sye += gps * strKmbr1 * ZFaktorHeli
                        spy = sye - sy
                        sya = sye
                        gCprStr.DrawLine(CType(arrStift(ccsc), System.Drawing.Pen), spx, spy, sxa, sya)
                    Else    'kurve
                        ' New heading from the section's Richtung relative to the base heading,
                        ' plus the turn already taken on the first section, wrapped into 0 to 359:
                        ' Richtung 30 with base 420 gives 90, straight up.
                        richtN = 450 - smStrAb.Richtung - strfbXStart + 90 + strfbRi2
                        If richtN < 0 Then
                            richtN += 360
                        ElseIf richtN > 359 Then
                            richtN -= 360
                        End If
                        ' The previous heading is unwrapped by 360 when the previous turn exceeded
                        ' ±180, keeping the turn difference small.
                        If strfbRi > 180 Then
                            richtA -= 360
                        ElseIf strfbRi < -180 Then
                            richtA += 360
                        End If
                        strfbRi = richtA - richtN
                        ' On the first section only the remaining share of the turn is drawn;
                        ' strfbRi2 carries the ridden share into every later heading.
                        If cbr = tidx Then
                            strfbRi2 = strfbRi * strKmbr1
                            richtN = richtN + strfbRi2
                            strfbRi = strfbRi - strfbRi2
                        End If
                        ' Turn angle wrapped into -180 to 180; its sign picks a left or a right
                        ' bend.
                        ctWnkl = strfbRi
                        If ctWnkl > 180 Then
                            ctWnkl -= 360
                        ElseIf ctWnkl < -180 Then
                            ctWnkl += 360
                        End If
                        If ctWnkl >= 0 Then
                            BogLi = True
                        Else
                            BogLi = False
                        End If
                        ' Start angle of the arc for DrawArc, taken from the larger or smaller of
                        ' the two headings by bend side and turn sign, then wrapped non-negative.
                        If BogLi = True Then
                            If strfbRi >= 0 Then
                                winkelg1 = 270 - smFunk.MaxWert(richtN, richtA)
                            Else
                                winkelg1 = 270 - smFunk.MinWert(richtN, richtA)
                            End If
                        Else
                            If strfbRi >= 0 Then
                                winkelg1 = 90 - smFunk.MinWert(richtN, richtA)
                            Else
                                winkelg1 = 90 - smFunk.MaxWert(richtN, richtA)
                            End If
                        End If
                        If winkelg1 < 0 Then winkelg1 += 360
                        ' At least 1° so the ratio below never divides by zero.
                        ctWnkl = smFunk.MaxWert(1, Math.Abs(ctWnkl))  'keine 0° Kurve
                        If ctWnkl > 0 Then
                            ' Turn θ in radians divided by sqrt(sin²θ+(1-cosθ)²), which is
                            ' 2·sin(θ/2): arc over chord; 90° gives 1.1107, so a section of 100
                            ' gets a chord of 90.03.
                            hctRaLg = ctWnkl * 2 * Math.PI / 360
                            hctRaLg = Math.Abs(hctRaLg / Math.Sqrt(Math.Pow(Math.Sin(hctRaLg), 2) + Math.Pow(1 - Math.Cos(hctRaLg), 2)))
                            If cbr = tidx Then
                                radGrundArcLg = gps * (1 - strKmbr1) / hctRaLg
                            Else
                                radGrundArcLg = gps / hctRaLg
                            End If
                            sehne = radGrundArcLg * ZFaktorHeli
                        Else
                            sehne = 0
                        End If
                        ' The chord points along the mean of both headings; turns beyond 180° add
                        ' 360 before halving so the mean falls on the right side.
                        Select Case Math.Abs(strfbRi)
                            Case 0 To 180
                                rzme = (richtN + richtA) / 2    'mittelhoehe der kurve
                            Case Is > 180
                                rzme = (richtN + richtA + 360) / 2
                                If rzme > 360 Then rzme -= 360
                        End Select
                        hrdc = richtN * Math.PI / 180
                        hr = rzme * Math.PI / 180
                        sx = Math.Cos(hr) * sehne
                        sy = Math.Sin(hr) * sehne
                        ' Radius from the chord's y part over the change of the heading sines;
                        ' since sin(a-π/2) = -cos a, this is the change in cosines of the two
                        ' headings.
                        radius = Math.Abs(sy / Math.Abs(Math.Sin(hrdcA - HRNb) - Math.Sin(hrdc - HRNb)))

                        ' The centre lies one radius from the start at the previous heading minus
                        ' 90°, mirrored for a right bend; DrawArc takes the square around that
                        ' centre.
                        If radius > 0 Then
                            cTXB = Math.Cos(hrdcA - HRNb) * radius
                            CtYBb = Math.Sin(hrdcA - HRNb) * radius
                            If BogLi = False Then
                                CtYBb = -CtYBb
                                cTXB = -cTXB
                            End If
                            mpx = sxe + cTXB
                            mpy = sye - CtYBb
                            gCprStr.DrawArc(CType(arrStift(ccsc), System.Drawing.Pen), mpx - radius, mpy - radius, 2 * radius, 2 * radius, winkelg1, ctWnkl)
                        End If
                    End If   'KURVE
                    ' The end point advances by the chord or line vector, giving the start of the
                    ' next section.
                    sxe += sx
                    sye -= sy
                    ' A marker at the section's KmStand draws a 100-pixel black line across the
                    ' road, ±50 perpendicular to the heading, through the section end.
                    smEtAb = smSim.EtAbObjKeyKm(smStrAb.KmStand)
                    If Not smEtAb Is Nothing Then
                        If smEtAb.SprintWertung > " " Or smEtAb.BergWertung > " " Then   'Sprint- oder Bergwertung markieren
                            spLiX1 = sxe + Math.Sin(hrdc) * 50
                            spLiX2 = sxe - Math.Sin(hrdc) * 50
                            spLiY1 = sye + Math.Cos(hrdc) * 50
                            spLiY2 = sye - Math.Cos(hrdc) * 50
                            gCprStr.DrawLine(gpenr, spLiX1, spLiY1, spLiX2, spLiY2)
                        End If
                    End If
                    ' Drawing stops once the end point leaves the width and height of gpHeliStr.
                    If sxe < 0 Or sxe > cpR.gpHeliStr.Width Or sye < 0 Or sye > cpR.gpHeliStr.Height Then Exit For
                    ' The heading just drawn becomes the previous heading for the next section.
                    richtA = richtN
                    hrdcA = hrdc
                    ccsc += 1
                Next cbr
                ' Only pens created in this pass are disposed; the array slots are filled anew
                ' next time.
                For cbr = 0 To ccsc - 1
                    arrStift(cbr).dispose()
                Next cbr
                gCprStr.Dispose()
            Catch ex As Exception
                If smSim.Auslieferung = False Then
                    MsgBox(ex.ToString)
                End If
            End Try
        End If

    End Sub

End Class
