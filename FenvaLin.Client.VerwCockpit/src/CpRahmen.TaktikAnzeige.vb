' Fills the cockpit form's grids and its detail group box from the live simulation object smSim: a
' standings table, a detail panel for one start number, and tables for the Sturz, Panne,
' Verletzung and DnaDns lists, plus split-time tables through a FillZZ overload. Each method reads
' smSim's lists, looks up the detail object by start number and the team by its id, writes
' DataRows into a form-level DataTable and finishes with EndLoadData. The list fillers rebuild
' their table only when the source list has grown past a remembered count (lastCountSt,
' lastCountPa, lastCountVL, lastCountAuss), and they may first collapse the detail box and expand
' their own group box. All of them overwrite the shared fields smTT, smTeam, smStand and dsRow, so
' those fields hold no stable value between calls. When smSim.Auslieferung is True, player-only
' columns and error message boxes are suppressed.
Imports FenvaLin.Server
Imports FenvaLin.Server.Simulator
Partial Public Class CpRahmen
    Inherits System.Windows.Forms.Form
    Implements FenvaLin.Server.BackgroundCalc.ICockpit

#Region "Code für die Gruppen"
    ''' <summary>
    ''' Rebuilds _dsTableFa from smSim's standings in StandObjIdxPosD index order. A teamid of 0
    ''' takes every entry; any other value takes only entries of that team. Nothing happens unless
    ''' gpFahrer is taller than _GrBoxHMin. Afterwards the grid's current row moves to the entry
    ''' whose StartNr equals smSim.StartNr, if that entry was among the added rows.
    ''' </summary>
    Private Sub fillFahrerZf(ByVal teamid As Long)

        ' posSel counts the rows added so far, and pos is the 1-based row that holds
        ' smSim.StartNr. Both start at 0 on every call, so pos stays 0 when that start number is
        ' filtered out and the selection is left as it was.
        Dim idx, pos, posSel As Integer
        Dim zeit As Integer
        Dim h, m, s As Integer

        Dim zf As Integer = 1

        Try
            ' ACHTUNG: Ab hier laufend pseudokorrekt

            'nur, wenn der passende Fahrer-Bereich vorhanden ist...
            If gpFahrer.Height > _GrBoxHMin Then

                'Datebank leeren
                _dsTableFa.Clear()

                'Felder füllen
                If smSim.StandListObjByPosD.Count > 0 Then

                    For idx = 0 To smSim.StandListObjByPosD.Count - 1

                        If idx < smSim.StandListObjByPosD.Count Then

                            'für alle oder ein spezifisches Team
                            smStand = CType(smSim.StandObjIdxPosD(idx), SimStand)

                            If teamid = 0 Or teamid = smStand.TeamId Then

                                ' Example: with teamid 5 and matching entries at idx 2, 7 and 9,
                                ' posSel becomes 1, 2 and 3. If idx 7 carries smSim.StartNr, pos
                                ' is 2 and row index 1 is selected below.
                                posSel = posSel + 1
                                If smStand.StartNr = smSim.StartNr Then
                                    pos = posSel
                                End If

                                ' The detail object is looked up by start number, and the team is
                                ' then looked up by that object's TeamId, so both lookups must
                                ' succeed. A failure ends the fill in the Catch below.
                                smTT = CType(smSim.TTObjKeyStNr(smStand.StartNr), SimTT)

                                'simple
                                dsRow = _dsTableFa.NewRow
                                'Startnummer und Fahrername zusammen
                                dsRow("SNr") = smFunk.FührNull(3, smStand.StartNr) & " " & _
                                smFunk.VornameKürzen(smTT.FhrName, CInt(lenSnNFa / 7))
                                smTeam = CType(smSim.TeamObjKeyId(smTT.TeamId), SimSimTeam)

                                dsRow("TmAbk") = smTeam.TeamAbk
                                dsRow("Nat") = smTT.Nat

                                'Position nur zeigen, wenn aktuell!
                                If smSim.EtpTyp = "fzt" Then
                                    ' The current position is written only for stage type "fzt";
                                    ' every other type stores 0 in PosAkt.
                                    dsRow("PosAkt") = smStand.Position.ToString
                                Else
                                    dsRow("PosAkt") = 0
                                End If

                                dsRow("PosVt") = smTT.PositionVortag
                                'Rückstände
                                'Vortag
                                Zeit = smTT.RückVTgSek
                                ' Splits RückVTgSek into h, m and s by removing the remainder
                                ' before each division. The Double result of / is therefore exact,
                                ' and assigning it back to an Integer never rounds. Example: 3725
                                ' gives s 5, then 62 gives m 2, then 1 gives h 1.
                                s = Zeit Mod 60
                                Zeit = (Zeit - s) / 60
                                m = Zeit Mod 60
                                Zeit = (Zeit - m) / 60
                                h = Zeit Mod 60
                                dsRow("RückstVt") = smFunk.FührNull(1, h) & ":" & smFunk.FührNull(2, m) & ":" & smFunk.FührNull(2, s)

                                'Aktuell aus Startzeit
                                dsRow("RückstAkt") = smFunk.FührNull(2, smStand.Startzeit.Hours) & ":" & _
                                        smFunk.FührNull(2, smStand.Startzeit.Minutes) & ":" & _
                                        smFunk.FührNull(2, smStand.Startzeit.Seconds)

                                ' Entries flagged ZielAnkunft show 0 for both speed and gap.
                                If smStand.ZielAnkunft Then
                                    dsRow("Geschw") = 0
                                    dsRow("Abst") = 0
                                Else
                                    ' idx is the index in the full standings, not in the filtered
                                    ' rows. Under a team filter, only an entry at overall index 0
                                    ' gets gap 0; the first team row otherwise keeps its own
                                    ' Abstand.
                                    If idx = 0 Then
                                        dsRow("Abst") = 0
                                    Else
                                        dsRow("Abst") = smStand.Abstand
                                    End If

                                    'Geschwindigkeit
                                    dsRow("Geschw") = smStand.Geschwindigkeit
                                End If

                                ' Load ratio and Spur are filled only when not in Auslieferung
                                ' mode; a BelastQuote of 0.85 is stored as 85.
                                If Not smSim.Auslieferung Then

                                    'Player
                                    dsRow("LQte") = smStand.BelastQuote * 100
                                    dsRow("Spur") = smStand.Spur
                                End If

                                _dsTableFa.Rows.Add(dsRow)
                            End If
                        Else
                            Exit For
                        End If

                    Next

                End If
                ' CurrentRowIndex is zero-based, while pos is 1-based.
                If pos > 0 Then
                    Fahrer.CurrentRowIndex = pos - 1
                End If
                ' A team filter enables BtnFaAll; this method never disables it again.
                If teamid > 0 Then
                    BtnFaAll.Enabled = True
                End If


                _dsTableFa.EndLoadData()
                gpFahrer.Refresh()

            End If

        Catch ex As Exception
            ' In Auslieferung mode a failure is swallowed silently; otherwise it is shown in a
            ' message box. In both cases, rows added before the failure stay in the table.
            If Not smSim.Auslieferung Then MsgBox(ex.ToString)
        End Try

    End Sub
#End Region
#Region "Kommentar (1)"
    ''' <summary>
    ''' Refreshes the detail group box SubjectGroup for one start number. changeTT forces a refresh
    ''' outside the regular cycle, updTT suppresses it entirely, and a startNr of 0 or less blanks
    ''' every field instead. Header values are rewritten only when the caption shows another entry.
    ''' The follower fields are rewritten on every pass that runs, and the other variable fields
    ''' only when the box is expanded.
    ''' </summary>
    Private Sub fillTT(ByVal changeTT As Boolean, ByVal updTT As Boolean, ByVal startNr As Integer)

        ' refFhr becomes True when the caption does not already show this entry. It decides
        ' whether the header data and the form percentages are rewritten.
        Dim refFhr As Boolean

        ' The gate uses non-short-circuit Or and And. With SimCalcCnt 20 and changeTT False it
        ' runs; with SimCalcCnt 21 it runs only when changeTT is True; with updTT True it never
        ' runs.
        Try
            'Nur alle 5 Sekunden
            If (smSim.SimCalcCnt Mod 10 = 0 Or changeTT) And Not updTT Then

                If startNr > 0 Then

                    smTT = CType(smSim.TTObjKeyStNr(startNr), SimTT)
                    smTeam = CType(smSim.TeamObjKeyId(smTT.TeamId), SimSimTeam)

                    ' _TeamAktiv records whether the shown entry belongs to smSpieler's team.
                    ' Below, it decides whether the box is collapsed in Auslieferung mode.
                    If smSpieler.TeamId = smTT.TeamId Then
                        _TeamAktiv = True
                    Else
                        _TeamAktiv = False
                    End If

                    ' A caption starting with "T", such as "Team-Mitglied" from the empty branch,
                    ' always forces a header refresh. Otherwise the first three characters are
                    ' read as a number and compared with smSim.StartNr. They must parse as a
                    ' number, or the Catch takes over.
                    If SubjectGroup.Text.Substring(0, 1) = "T" Then
                        refFhr = True
                    Else
                        If CInt(SubjectGroup.Text.Substring(0, 3)) <> smSim.StartNr Then refFhr = True
                    End If

                    If refFhr Then
                        'Labels im Group Box
                        SubjectGroup.Text = startNr & "  " & smTT.FhrName & " (" & smTeam.TeamAbk & "/" & smTT.Nat & ")"

                        TTJahrgang.Text = smTT.Jahrgang
                        ' When Naw is set, the debut shown is the current simulation year
                        ' smSim.SimJahr instead of DebutJahr.
                        If smTT.Naw Then
                            TTDebut.Text = smSim.SimJahr
                        Else
                            TTDebut.Text = smTT.DebutJahr
                        End If
                        ' A height of 0 or less is shown as "k.A.".
                        If smTT.Größe > 0 Then
                            TTGröße.Text = smTT.Größe
                        Else
                            TTGröße.Text = "k.A."
                        End If
                        TTGewicht.Text = smTT.Gewicht

                        ' Both checkboxes are reset each time a different entry is loaded into the
                        ' header.
                        EquipNowCheck.Checked = False
                        AvailableNowCheck.Checked = False

                    End If

                    'ist das eigene Team?
                    If smSim.Auslieferung And Not _TeamAktiv Then
                        'gr box kapper
                        SubjectGroup.Height = _TTHMin
                    Else
                        ' The box is collapsed to _TTHMin only in Auslieferung mode for entries of
                        ' another team. In every other case it is expanded to _TTHMax and filled.
                        SubjectGroup.Height = _TTHMax

                        'nur einmal die statischen Werte aufsetzen
                        If refFhr Then
                            ' The form percentages change only when the header was refreshed, so
                            ' they always match the entry named in the caption.
                            TTTourform.Text = smTT.FormJahr & "%"
                            TTTagesform.Text = smTT.FormTag & "%"
                        End If

                        'Variable Attribute
                        smStand = CType(smSim.StandObjKeyStNr(startNr), SimStand)
                        'check
                        If smStand IsNot Nothing Then
                            ' _SelectGr takes the group of the shown entry and keeps its previous
                            ' value when no standing exists.
                            _SelectGr = smStand.Gruppe

                            SubjectMirrorField.Text = smStand.StandFL & "%"
                            SubjectCurrentLoad.Text = smStand.AktLeistung
                            SubjectAverageLoad.Text = smStand.AvgLeistung
                            SubjectStockVV.Text = smStand.VorratVV
                            TTVorrGetr.Text = smStand.VorratFL
                            SubjectApprovedVV.Text = smStand.ZuladungVV
                            TTZulGetr.Text = smStand.ZuladungFL
                        Else
                            ' When StandObjKeyStNr returns Nothing, every variable value reads
                            ' "k.A.".
                            SubjectMirrorField.Text = "k.A."
                            SubjectCurrentLoad.Text = "k.A."
                            SubjectAverageLoad.Text = "k.A."
                            SubjectStockVV.Text = "k.A."
                            TTVorrGetr.Text = "k.A."
                            SubjectApprovedVV.Text = "k.A."
                            TTZulGetr.Text = "k.A."
                        End If

                        'Verletzung
                        TTGrdVerl.Text = smTT.Verletzung

                        'Rollen
                        RoChef.Checked = smTT.RolleChef
                        RouteAdjustCheck.Checked = smTT.RoAdjudant
                        RouteSpeechCheck.Checked = smTT.RoSprinter
                        RouteHandCheck.Checked = smTT.RoSprHelfer
                        RoKlet.Checked = smTT.RoKletterer
                        RouteTimeCheck.Checked = smTT.RoZeitfahrer
                        RoAusr.Checked = smTT.RoAusreisser
                        RoVerf.Checked = smTT.RoVerfolger
                        RoTmp.Checked = smTT.RoTempo
                        RouteWeatherCheck.Checked = smTT.RoWT

                        'Rollen aktivieren...
                        smTeam = CType(smSim.TeamObjKeyId(smTT.TeamId), SimSimTeam)
                        ' While BtnStart is enabled, seven of the ten role boxes are enabled.
                        ' RouteSpeechCheck, RoKlet and RouteTimeCheck are not touched here, and
                        ' nothing in this method disables any of them.
                        If BtnStart.Enabled Then

                            RoChef.Enabled = True
                            RouteAdjustCheck.Enabled = True
                            RouteHandCheck.Enabled = True
                            RoAusr.Enabled = True
                            RoVerf.Enabled = True
                            RoTmp.Enabled = True
                            RouteWeatherCheck.Enabled = True

                        End If

                        'Aufgaben
                        AufgSieg.Checked = smTT.AufgSieg
                        TaskTimeCheck.Checked = smTT.AufgZt
                        AufgPl.Checked = smTT.AufgPl

                        ' In an EtpTypZf stage, AufgAdj, AufgSpr, AufgSprH, AufgAusr, AufgVerf and
                        ' TaskBreakCheck are shown unchecked regardless of smTT's flags.
                        If smSim.EtpTypZf Then
                            AufgAdj.Checked = False
                            AufgSpr.Checked = False
                            AufgSprH.Checked = False
                            AufgAusr.Checked = False
                            AufgVerf.Checked = False
                            TaskBreakCheck.Checked = False
                        Else
                            AufgAdj.Checked = smTT.AufgAdj
                            AufgSpr.Checked = smTT.AufgSpr
                            AufgSprH.Checked = smTT.AufgSpH
                            AufgAusr.Checked = smTT.AufgAusr
                            AufgVerf.Checked = smTT.AufgVerf
                            TaskBreakCheck.Checked = smTT.AufgKreisel
                        End If

                        AufgTmp.Checked = smTT.AufgTmp
                        AufgZug.Checked = smTT.AufgZug
                        AufgScho.Checked = smTT.AufgSchonen

                        'Laufende Aktion
                        If Not smSim.Auslieferung Then
                            'Ausreisser
                            If smStand IsNot Nothing Then
                                ' Outside Auslieferung mode, an action counter of 0 or less, or a
                                ' missing standing, shows an empty field. In Auslieferung mode
                                ' both action fields are hidden instead.
                                If smStand.AktionAusr > 0 Then
                                    AusrAktion.Text = CInt(smStand.AktionAusr)
                                Else
                                    AusrAktion.Text = ""
                                End If
                            Else
                                AusrAktion.Text = ""
                            End If
                        Else
                            AusrAktion.Visible = False
                            VerfAktion.Visible = False
                        End If
                        'Verfolger
                        If smStand IsNot Nothing Then

                            ' VerfAktion is filled even in Auslieferung mode, where it was just
                            ' hidden, so its text still follows the standing.
                            If smStand.AktionVerf > 0 Then
                                VerfAktion.Text = CInt(smStand.AktionVerf)
                            Else
                                VerfAktion.Text = ""
                            End If
                        Else

                            VerfAktion.Text = ""

                        End If

                        ' The task boxes are enabled unconditionally, unlike the roles, which
                        ' depend on BtnStart.
                        LabelAufgabe.Enabled = True

                        AufgSieg.Enabled = True
                        AufgAdj.Enabled = True
                        AufgSpr.Enabled = True
                        AufgSprH.Enabled = True
                        AufgPl.Enabled = True
                        TaskTimeCheck.Enabled = True
                        AufgAusr.Enabled = True
                        EquipNowCheck.Enabled = True
                        AufgVerf.Enabled = True
                        AvailableNowCheck.Enabled = True
                        AufgTmp.Enabled = True
                        AufgZug.Enabled = True
                        AufgScho.Enabled = True
                        TaskBreakCheck.Enabled = True

                        LabelPos1.Enabled = True
                        ' Both target-position mode boxes stay disabled here; only their checked
                        ' state is set further down.
                        ZPosMan.Enabled = False
                        ZPosAuto.Enabled = False

                        'Kapazität
                        If smStand IsNot Nothing Then ' gleich

                            ' The three recommended amounts are read from VVEmpf indexes 0 to 2,
                            ' and a value of 0 shows an empty field. This whole block is skipped
                            ' when no standing exists, so those fields keep their previous text.
                            SubjectCurrentCapacity.Text = smStand.Kapazität

                            'Sollmenge
                            If smTT.VVEmpf(0) = 0 Then
                                RecommendationField1.Text = ""
                            Else
                                RecommendationField1.Text = smTT.VVEmpf(0)
                            End If
                            If smTT.VVEmpf(1) = 0 Then
                                RecommendationField2.Text = ""
                            Else
                                RecommendationField2.Text = smTT.VVEmpf(1)
                            End If
                            If smTT.VVEmpf(2) = 0 Then
                                RecommendationField3.Text = ""
                            Else
                                RecommendationField3.Text = smTT.VVEmpf(2)
                            End If
                            ' _ZielPosNeu is updated only for a nonzero ZielPos, so an entry
                            ' without a target leaves the previous value in place.
                            If smStand.ZielPos = 0 Then
                                ZielPos.Text = ""
                            Else
                                ZielPos.Text = smStand.ZielPos
                                _ZielPosNeu = smStand.ZielPos
                            End If

                            ' ZPosMan and ZPosAuto are always set as a pair, so exactly one of
                            ' them ends up checked.
                            If smStand.ZielPosMan Then
                                ZPosMan.Checked = True
                                ZPosAuto.Checked = False
                            Else
                                ZPosMan.Checked = False
                                ZPosAuto.Checked = True
                            End If

                        End If

                        VVBedarf.Checked = smTT.VVBedarf
                        If smStand IsNot Nothing Then 'gleich

                            ' A stock of 0 colours the matching demand checkbox red. Without a
                            ' standing, both checkboxes stay black.
                            If smStand.VorratVV = 0 Then
                                VVBedarf.ForeColor = Drawing.Color.Red
                            Else
                                VVBedarf.ForeColor = Drawing.Color.Black
                            End If

                            If smStand.VorratFL = 0 Then
                                FLBedarf.ForeColor = Drawing.Color.Red
                            Else
                                FLBedarf.ForeColor = Drawing.Color.Black
                            End If
                        Else

                            VVBedarf.ForeColor = Drawing.Color.Black
                            FLBedarf.ForeColor = Drawing.Color.Black
                        End If

                        FLBedarf.Checked = smTT.FLBedarf

                        ' A VVBring of 0 shows nothing, the entry's own start number shows "slb",
                        ' and any other start number is shown as it is.
                        If smTT.VVBring = 0 Then
                            VVBring.Text = ""
                        Else
                            If smTT.VVBring = smTT.StartNr Then
                                VVBring.Text = "slb"
                            Else
                                VVBring.Text = smTT.VVBring
                            End If

                        End If
                        ZielPos.Enabled = True

                    End If

                    'Nur das Verfolgerteam bestimmen
                    VfFahrer1.Text = ""
                    VfFahrer2.Text = ""
                    VfFahrer3.Text = ""
                    VfFahrer4.Text = ""
                    VfFahrer5.Text = ""


                    'neu
                    If smTT.VfFahrer(0) > 0 Then
                        ' The follower numbers are read in order, and reading stops at the first
                        ' value that is not above 0. Example: VfFahrer {12, 7, 0, 3, 4} fills only
                        ' the first two fields, because all five were cleared just before.
                        VfFahrer1.Text = smTT.VfFahrer(0)
                        If smTT.VfFahrer(1) > 0 Then
                            VfFahrer2.Text = smTT.VfFahrer(1)
                            If smTT.VfFahrer(2) > 0 Then
                                VfFahrer3.Text = smTT.VfFahrer(2)
                                If smTT.VfFahrer(3) > 0 Then
                                    VfFahrer4.Text = smTT.VfFahrer(3)
                                    If smTT.VfFahrer(4) > 0 Then
                                        VfFahrer5.Text = smTT.VfFahrer(4)
                                    End If
                                End If
                            End If
                        End If
                    End If

                    'Aus Fahrerlisten-Click wieder
                    locatePa()

                Else

                    ' Without a start number the box returns to its empty state: BtnTT is disabled
                    ' and the caption becomes "Team-Mitglied". Its leading "T" makes the next call
                    ' with a start number rewrite the header.
                    BtnTT.Enabled = False
                    SubjectGroup.Text = "Team-Mitglied"


                    'Variable Attribute
                    TTJahrgang.Text = " "
                    ' Attribute labels are blanked with a single space, while the action, supply
                    ' and follower fields get an empty string.
                    TTDebut.Text = " "
                    TTGröße.Text = " "
                    TTGewicht.Text = " "

                    'Dauerhafte Attribute
                    TTTourform.Text = " "
                    TTTagesform.Text = " "

                    'Variable Attribute
                    SubjectCurrentCapacity.Text = " "
                    SubjectMirrorField.Text = " "
                    SubjectCurrentLoad.Text = " "

                    SubjectAverageLoad.Text = " "
                    SubjectStockVV.Text = " "
                    TTVorrGetr.Text = " "

                    SubjectApprovedVV.Text = " "
                    TTZulGetr.Text = " "

                    TTGrdVerl.Text = " "


                    'Rollen 
                    RoChef.Checked = False
                    RouteAdjustCheck.Checked = False
                    RouteSpeechCheck.Checked = False
                    RouteHandCheck.Checked = False
                    RoKlet.Checked = False
                    RouteTimeCheck.Checked = False
                    RoAusr.Checked = False
                    RoVerf.Checked = False
                    RoTmp.Checked = False
                    RouteWeatherCheck.Checked = False


                    'Aufgaben
                    AufgSieg.Checked = False
                    TaskTimeCheck.Checked = False
                    AufgPl.Checked = False
                    AufgAdj.Checked = False
                    AufgSpr.Checked = False
                    AufgSprH.Checked = False
                    AufgAusr.Checked = False
                    AufgVerf.Checked = False
                    AufgTmp.Checked = False
                    AufgZug.Checked = False
                    AufgScho.Checked = False
                    TaskBreakCheck.Checked = False

                    AusrAktion.Text = ""
                    VerfAktion.Text = ""

                    'Versorgung
                    RecommendationField1.Text = ""
                    RecommendationField2.Text = ""
                    RecommendationField3.Text = ""

                    ZielPos.Text = ""
                    ZPosAuto.Checked = False
                    ZPosMan.Checked = False

                    VVBedarf.Checked = False
                    FLBedarf.Checked = False

                    VVBedarf.ForeColor = Drawing.Color.Black
                    FLBedarf.ForeColor = Drawing.Color.Black

                    VVBring.Text = ""
                    ZielPos.Enabled = True

                    'Verfolgerteam
                    VfFahrer1.Text = ""
                    VfFahrer2.Text = ""
                    VfFahrer3.Text = ""
                    VfFahrer4.Text = ""
                    VfFahrer5.Text = ""

                End If

            End If

        Catch ex As Exception
            ' As in fillFahrerZf, errors are silent in Auslieferung mode, and fields set before
            ' the failure keep their new values.
            If Not smSim.Auslieferung Then MsgBox(ex.ToString)
        End Try


    End Sub
#End Region
#Region "Kommentar (2)"
    ''' <summary>
    ''' Rebuilds _dsTableSt from scratch whenever smSim.SturzListObjByZt holds more items than at
    ''' the last rebuild, as remembered in lastCountSt; a list that shrinks or stays the same leaves
    ''' the table alone. Before filling, SubjectGroup is collapsed through BtnTTClick_exec if it is
    ''' taller than _TTHMin, and gpSturz is expanded if it sits at _GrBoxHMin. The method has no
    ''' error handler, so a failed lookup propagates to the caller.
    ''' </summary>
    Private Sub fillStürze()
        'Stürze! ...

        If smSim.SturzListObjByZt.Count > lastCountSt Then

            'nach oben...
            If SubjectGroup.Height > _TTHMin Then
                BtnTTClick_exec()

            End If
            'Ebene vorbereiten...
            If gpSturz.Height = _GrBoxHMin Then
                BtnSturzClick_exec()
            End If

            ' The table is cleared and every item is added again, so after a rebuild the row count
            ' equals the list count.
            _dsTableSt.Clear()

            Dim idx As Integer
            'Ablauf wie bei TT ein Objekt
            For idx = smSim.SturzListObjByZt.Count - 1 To 0 Step -1
                ' Iterating from the highest index down puts the last list item in the first grid
                ' row.
                smSturz = CType(smSim.SturzObjIdxZt(idx), SimSturz)
                dsRow = _dsTableSt.NewRow
                dsRow("Zeit") = smFunk.FührNull(2, smSturz.Zeitpunkt.Hours) & ":" & smFunk.FührNull(2, smSturz.Zeitpunkt.Minutes)
                dsRow("StNr") = smSturz.StNrName
                ' The first three characters of StNrName are parsed as the start number, so
                ' StNrName must begin with a three-character number for the team lookup to work.
                smTT = CType(smSim.TTObjKeyStNr(CInt(smSturz.StNrName.Substring(0, 3))), SimTT)
                smTeam = CType(smSim.TeamObjKeyId(smTT.TeamId), SimSimTeam)
                dsRow("TmAbk") = smTeam.TeamAbk
                'nicht im ET-Split
                If Not smSim.EtpTypZf Then
                    ' For EtpTypZf stages, Gruppe, Platz and Rückstand stay unset in the row.
                    dsRow("Gruppe") = smSturz.Gruppe
                    dsRow("Platz") = smSturz.Position
                    dsRow("Rückstand") = smFunk.FührNull(1, smSturz.Rückstand.Hours) & ":" & smFunk.FührNull(2, smSturz.Rückstand.Minutes) & ":" & smFunk.FührNull(2, smSturz.Rückstand.Seconds)
                End If

                'Schwere
                dbTyp = New DB_Daten.Typ
                ' Schwere is looked up for each row with a new DB_Daten.Typ, using the form's conn
                ' and trans, the keys "far" and "vrl", and the Verletzung value as text. Each
                ' lookup object is closed with Abschließen(False) once Beschreibung has been read.
                dbTyp.selBWbyOKA(conn, trans, "far", "vrl", smSturz.Verletzung.ToString)
                dsRow("Schwere") = dbTyp.Beschreibung
                dbTyp.Abschließen(False)

                ' Only the Minutes and Seconds parts of Zeitverlust are shown; any hours component
                ' is left out of the text.
                dsRow("Verzögerung") = smFunk.FührNull(1, smSturz.Zeitverlust.Minutes) & ":" & smFunk.FührNull(2, smSturz.Zeitverlust.Seconds)

                _dsTableSt.Rows.Add(dsRow)
            Next

            'aktuelle Anzahltz
            lastCountSt = smSim.SturzListObjByZt.Count
        End If
        ' EndLoadData runs on every call, including calls where nothing was rebuilt.
        _dsTableSt.EndLoadData()

    End Sub
#End Region
    ''' <summary>
    ''' Follows the same rebuild pattern as fillStürze, for smSim.PanneListObjByZt tracked by
    ''' lastCountPa, with no severity column. SubjectGroup is collapsed only while _SelectTT is
    ''' False, so a selected detail view stays open. EndLoadData here runs only after a rebuild.
    ''' </summary>
    Private Sub FillPannen()

        'Pannen
        If smSim.PanneListObjByZt.Count > lastCountPa Then

            If SubjectGroup.Height > _TTHMin And Not _SelectTT Then
                'nach oben...

                BtnTTClick_exec()

            End If
            If gpPanne.Height = _GrBoxHMin Then
                BtnPanneClick_exec()

            End If

            'Feld leeren
            _dsTablePa.Clear()

            Dim idx As Integer
            'Ablauf wie bei TT ein Objekt
            For idx = smSim.PanneListObjByZt.Count - 1 To 0 Step -1
                'Maximaler vom Ende
                smPanne = CType(smSim.PanneObjIdxZt(idx), SimPanne)
                'neu
                dsRow = _dsTablePa.NewRow
                dsRow("Zeit") = smFunk.FührNull(2, smPanne.Zeitpunkt.Hours) & ":" & smFunk.FührNull(2, smPanne.Zeitpunkt.Minutes)
                dsRow("StNr") = smPanne.StNrName
                ' As in fillStürze, the first three characters of StNrName must parse as a start
                ' number.
                smTT = CType(smSim.TTObjKeyStNr(CInt(smPanne.StNrName.Substring(0, 3))), SimTT)
                smTeam = CType(smSim.TeamObjKeyId(smTT.TeamId), SimSimTeam)
                dsRow("TmAbk") = smTeam.TeamAbk
                'nicht im ET-Split
                If Not smSim.EtpTypZf Then
                    dsRow("Gruppe") = smPanne.Gruppe
                    dsRow("Platz") = smPanne.Position
                    dsRow("Rückstand") = smFunk.FührNull(1, smPanne.Rückstand.Hours) & ":" & smFunk.FührNull(2, smPanne.Rückstand.Minutes) & ":" & smFunk.FührNull(2, smPanne.Rückstand.Seconds)
                End If
                dsRow("Verzögerung") = smFunk.FührNull(1, smPanne.Zeitverlust.Minutes) & ":" & smFunk.FührNull(2, smPanne.Zeitverlust.Seconds)

                _dsTablePa.Rows.Add(dsRow)
            Next
            'aktuelle Anzahltz
            lastCountPa = smSim.PanneListObjByZt.Count


            _dsTablePa.EndLoadData()
        End If

    End Sub
    ''' <summary>
    ''' Rebuilds _dsTableVL from smSim.VerlListObjByZt when the list grows past lastCountVL, highest
    ''' index first. Each row gets the team abbreviation and the Schwere description looked up from
    ''' VerlGrad. SubjectGroup is collapsed only while _SelectTT is False, and gpVerletzung is
    ''' expanded when it sits at _GrBoxHMin.
    ''' </summary>
    Private Sub FillVerletz()
        'Infos übersteigen TTControl!!

        'Verletzungen
        If smSim.VerlListObjByZt.Count > lastCountVL Then

            If SubjectGroup.Height > _TTHMin And Not _SelectTT Then
                'nach oben...
                BtnTTClick_exec()

            End If
            'Ebene vorbereiten...
            If gpVerletzung.Height = _GrBoxHMin Then


                BtnVerlClick_exec()

            End If

            If smSim.VerlListObjByZt.Count > 0 Then
                'Feld leeren
                _dsTableVL.Clear()



                Dim idx As Integer
                'Ablauf wie bei TT ein Objekt
                For idx = smSim.VerlListObjByZt.Count - 1 To 0 Step -1
                    'Maximaler vom Ende
                    smVerl = CType(smSim.VerlObjIdxZt(idx), SimVerletzung)

                    dsRow = _dsTableVL.NewRow
                    dsRow("Zeit") = smFunk.FührNull(2, smVerl.Zeitpunkt.Hours) & ":" & smFunk.FührNull(2, smVerl.Zeitpunkt.Minutes)
                    dsRow("StNr") = smVerl.StNrName
                    smTT = CType(smSim.TTObjKeyStNr(CInt(smVerl.StNrName.Substring(0, 3))), SimTT)
                    smTeam = CType(smSim.TeamObjKeyId(smTT.TeamId), SimSimTeam)
                    dsRow("TmAbk") = smTeam.TeamAbk

                    dbTyp = New DB_Daten.Typ
                    ' This uses the same per-row lookup and close sequence as the Schwere column
                    ' in fillStürze, keyed by VerlGrad.
                    dbTyp.selBWbyOKA(conn, trans, "far", "vrl", smVerl.VerlGrad.ToString)
                    dsRow("Schwere") = dbTyp.Beschreibung
                    dbTyp.Abschließen(False)
                    _dsTableVL.Rows.Add(dsRow)
                Next
            End If
            ' lastCountVL is updated only after a complete fill. A failure while filling leaves
            ' the old count in place, so the next call tries the rebuild again.
            _dsTableVL.EndLoadData()


            'aktuelle Anzahltz
            lastCountVL = smSim.VerlListObjByZt.Count

        End If

    End Sub
#Region "Kommentar (3)"
    ''' <summary>
    ''' Rebuilds _dsTableAuss from smSim.DnaDnsListObjByZt when the list grows past lastCountAuss.
    ''' The _SelectTT check sits on the opposite step from FillVerletz: SubjectGroup is collapsed
    ''' regardless of _SelectTT, while gpAusgeschieden is expanded only when _SelectTT is False.
    ''' Each row reads its time from DnaDnsZtIdxZt and its start number from DnaDnsObjIdxStNr at the
    ''' same index, so those two lists must stay aligned.
    ''' </summary>
    Private Sub FillAuss()

        'neu oder raus
        If smSim.DnaDnsListObjByZt.Count > lastCountAuss Then

            'nach oben...
            If SubjectGroup.Height > _TTHMin Then

                BtnTTClick_exec()

            End If
            'nicht für die laufenden Refr. 
            If gpAusgeschieden.Height = _GrBoxHMin And Not _SelectTT Then

                BtnAussClick_exec()

            End If
            'Fahrer in Liste eintragen
            'Infos übersteigen TTControl!!

            If smSim.DnaDnsListObjByZt.Count > 0 Then
                'Feld leeren
                _dsTableAuss.Clear()


                Dim idx As Integer
                Dim zeit As Long
                Dim d, h, m, s As Integer
                Dim snr As String
                For idx = smSim.DnaDnsListObjByZt.Count - 1 To 0 Step -1

                    'Maximaler vom Ende
                    dsRow = _dsTableAuss.NewRow
                    'hier ist...
                    zeit = CInt(smSim.DnaDnsZtIdxZt(idx))
                    ' The time value is split into days, hours, minutes and seconds with the same
                    ' remainder-first division used in fillFahrerZf, and the seconds are not
                    ' displayed. Example: 93780 gives s 0, m 3, h 2 and d 1, shown as day "1." and
                    ' time 2:03.
                    s = zeit Mod 60
                    zeit = (zeit - s) / 60
                    m = zeit Mod 60
                    zeit = (zeit - m) / 60
                    h = zeit Mod 24
                    d = (zeit - h) / 24
                    dsRow("Datum") = d & "."
                    dsRow("Zeit") = smFunk.FührNull(1, h) & ":" & smFunk.FührNull(2, m)
                    ' The start number goes through FührNull with 3 and is then parsed back with
                    ' CInt for the lookup. The formatted text is also used as the prefix of the
                    ' name in SNr.
                    snr = smFunk.FührNull(3, smSim.DnaDnsObjIdxStNr(idx))
                    smTT = CType(smSim.TTObjKeyStNr(CInt(snr)), SimTT)
                    dsRow("SNr") = snr & "  " & smTT.FhrName
                    smTeam = CType(smSim.TeamObjKeyId(smTT.TeamId), SimSimTeam)
                    dsRow("TmAbk") = smTeam.TeamAbk
                    ' Grund is read from the entry's current DnaDns value, not from the list item,
                    ' so an entry that appears twice shows the same reason in both rows.
                    dsRow("Grund") = smTT.DnaDns

                    _dsTableAuss.Rows.Add(dsRow)
                Next

            End If


            _dsTableAuss.EndLoadData()

            'aktuelle Anzahltz
            lastCountAuss = smSim.DnaDnsListObjByZt.Count
        End If


    End Sub
#End Region
    ''' <summary>
    ''' Opens ZwZtGroup through BtnZZ_exec when its height is 0. It then passes lastNrZZ,
    ''' lastCountZZ and _dsTableZZ to the seven-argument FillZZ overload with an empty team
    ''' abbreviation. The return value becomes the new lastCountZZ, and maxZzIdx becomes lastNrZZ
    ''' for the next call.
    ''' </summary>
    Private Sub FillZZ(ByVal lastFahrer As Boolean, ByVal maxZzIdx As Integer, ByVal maxSwIdx As Integer)
        If ZwZtGroup.Height = 0 Then
            BtnZZ_exec()
        End If

        lastCountZZ = FillZZ(lastFahrer, lastNrZZ, lastCountZZ, _dsTableZZ, maxZzIdx, maxSwIdx, "")
        lastNrZZ = maxZzIdx

    End Sub
    ''' <summary>
    ''' Expands gpEndZtTm when it is shorter than _TmHMax, then calls the same FillZZ overload with
    ''' lastFahrer True, maxSwIdx 0 and the team abbreviation abk, and sets the FinalTimeGroup
    ''' caption for that team. The return value is discarded, and neither lastNrZZ nor lastCountZZ
    ''' changes, so this call does not advance the state kept by the three-argument FillZZ.
    ''' </summary>
    Private Sub FillEz1Tm(ByVal abk As String, ByVal maxZzIdx As Integer)
        If Me.gpEndZtTm.Height < _TmHMax Then
            BtnEZtTm_exec()
        End If
        FillZZ(True, lastNrZZ, lastCountZZ, _dsTableZZ, maxZzIdx, 0, abk)
        'Überschrift
        FinalTimeGroup.Text = "Endstand Etappe für Team-Mitglieder von " & abk

    End Sub

End Class
