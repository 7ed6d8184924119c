' Runs the cockpit form for one simulated stage. The background calculation drives it through the
' ICockpit members: Start, Schritt, Pause, Failed and Completed mostly switch mActive and button
' states, and Display is called once per calculation tick with the current stage section, road
' section and highest intermediate, sprint and mountain indices. Display updates the clock labels
' on every call, but refills the large grids only when a redraw is forced or every _DisplayFreq
' ticks. The counters and selection fields that control this (_cntNotDisp, _DisplayFreq,
' _SelectGr, _SelectTm) persist between calls. Load must run first: it binds and formats every
' grid, builds the position-keyed stand collection and sets _EtpTypZf, all of which Display
' depends on.
Partial Public Class CpRahmen
    Inherits System.Windows.Forms.Form
    Implements Server.BackgroundCalc.ICockpit

    ''' <summary>
    ''' Read-only access to the helicopter road scale; the form passes itself (Me) into the cpHeli
    ''' calls, so that code can read the value through this property.
    ''' </summary>
    Public ReadOnly Property HeliStrMaßstab() As Single
        Get
            Return _HeliStrMaßstab
        End Get
    End Property
    Public ReadOnly Property HeliSpurMaßstab() As Integer
        Get
            Return _HeliSpurMaßstab
        End Get
    End Property
    ''' <summary>
    ''' Only marks the cockpit as active. The controller argument is not kept here; failures are
    ''' reported through the mController field.
    ''' </summary>
    Private Sub start(ByVal controller As Server.BackgroundCalc.FahrtController) Implements Server.BackgroundCalc.ICockpit.Start
        mActive = True
    End Sub
    ''' <summary>
    ''' Called once per calculation tick. etAbIdx and strAbIdx are compared with EtAbIdxDisp and
    ''' StrAbIdxDisp, so the stage header and road section are refilled only when the index actually
    ''' changes. The local displayFhrSchritt decides whether this tick refills the rider, group and
    ''' incident grids.
    ''' </summary>
    Private Sub display(ByVal etAbIdx As Integer, ByVal strAbIdx As Integer, ByVal maxZzIdx As Integer, ByVal maxSwIdx As Integer, ByVal maxBwIdx As Integer, ByVal smCalc As Integer) Implements Server.BackgroundCalc.ICockpit.Display
        ' The maxima are kept in fields so that FillZZ below, and later calls, can use the latest
        ' intermediate-time index.
        _maxZzIdx = maxZzIdx
        _maxSwIdx = maxSwIdx
        _maxBwIdx = maxBwIdx
        Dim timeDiff As New TimeSpan
        timeDiff = New TimeSpan(0)
        mActive = True
        Try
            Dim displayFhrSchritt As Boolean = _DisplayFhrSchritt
            '... Akt. Zeit in die globale Box 
            If _EtpTypZf Then  '******************** Zeitfahren
                If smSim.StartNr > 0 Then
                    smStand = smSim.StandObjKeyStNr(smSim.StartNr)
                    If Not smStand Is Nothing Then
                        If smStand.ZielAnkunft Then
                            SimGefZeit.Text = "im Ziel"
                        Else
                            ' A negative difference means the rider's start time has not been
                            ' reached yet. Example: SimZeit 10:05:00 and Startzeit 10:07:00 give
                            ' -00:02:00, so Compare returns -1 and "am Start" is shown.
                            timeDiff = smSim.SimZeit.Subtract(smStand.Startzeit)
                            If TimeSpan.Compare(timeDiff, New TimeSpan(0)) = -1 Then
                                SimGefZeit.Text = "am Start"
                            Else
                                SimGefZeit.Text = timeDiff.ToString()
                            End If
                        End If
                    End If
                Else
                    SimGefZeit.Text = ""
                End If
            Else                                '******************** Etappe
                If smSim.Neutralisation Then
                    SimGefZeit.Text = "Neutralisation"
                Else
                    ' Road stage: the elapsed time is measured from the stage start, except during
                    ' neutralisation.
                    SimGefZeit.Text = smSim.SimZeit.Subtract(smEtp.Startzeit).ToString()
                End If
            End If
            SimUhrzeit.Text = smSim.SimZeit.ToString()
            simCalc.Text = smCalc.ToString


            ' A new stage section reloads the header and weather and forces a full redraw on this
            ' tick.
            If etAbIdx <> EtAbIdxDisp Then
                '... Etappenkopf
                smEtAb = CType(smSim.EtAbObjIdxKm(etAbIdx), Server.Simulator.SimEtAb)
                fillEtAbschnitt()
                fillWetter()
                EtAbIdxDisp = etAbIdx
                smTT.AufgAusrJ = False          'Auftragspflicht zurücksetzen wenn Etapp. wechselt
                smTT.AufgVerfJ = False         'Auftragspflicht zurücksetzen wenn Etapp. wechselt
                displayFhrSchritt = True
            End If
            ' Clamps an index past the end to the last road section. Example: with 12 sections,
            ' strAbIdx 12 becomes 11.
            If Not (strAbIdx < smSim.StrAbListObjByKm.Count) Then
                strAbIdx = smSim.StrAbListObjByKm.Count - 1
            End If
            ' A redraw is forced when a pause order is pending, when the rider in the last
            ' position has reached the finish, or when the position list is empty. Otherwise only
            ' the frequency counter below can force one.
            If smSim.PauseAuftrag Then
                displayFhrSchritt = True
            ElseIf smSim.StandListObjByPos.Count > 0 Then
                smStandtemp = CType(smSim.StandObjIdxPos(smSim.StandListObjByPos.Count - 1), Server.Simulator.SimStand)
                If smStandtemp.ZielAnkunft Then
                    displayFhrSchritt = True
                End If
            Else
                displayFhrSchritt = True
            End If
            ' Which road section is shown depends on the selection. A selected rider (StartNr > 0)
            ' shows that rider's own section, a selected group above 1 shows the section of its
            ' first stand, and otherwise the field's section is shown with the average speed of
            ' the stand at position 1. The group branch does not refresh the average speed.
            If strAbIdx <> StrAbIdxDisp Then
                smStrAb = CType(smSim.StrAbObjIdxKm(strAbIdx), Server.Simulator.SimStrAb)
                If smSim.StartNr > 0 Then        '******************** Zeitfahren
                    smStand = smSim.StandObjKeyStNr(smSim.StartNr)
                    If Not smStand Is Nothing Then
                        fillStraße(smStand.StrAbId)
                        fillAvgGeschw(smStand)
                    End If
                ElseIf _SelectGr > 1 Then           '******************* Gruppe sel.
                    _groupSettings = smSim.GrpObjKeyNr(_SelectGr)
                    If Not _groupSettings Is Nothing Then
                        smStand = _groupSettings.StandObjIdxkmSt(0)
                        fillStraße(smStand.StrAbId)
                    End If
                Else
                    fillStraße(smStrAb)
                    smStand = smSim.StandObjIdxPosD(1)
                    If Not smStand Is Nothing Then
                        fillAvgGeschw(smStand)
                    End If
                End If
                ' Remembered only after the refill, so an exception in the fill code makes the
                ' next call try the same section again.
                StrAbIdxDisp = strAbIdx
            End If
            ' In road stages with more than one group, tactics are recomputed only when the
            ' counter has reached 20 and is then reset to 0. From a reset this means once every 21
            ' ticks.
            If Not _EtpTypZf Then              '******************** Etappe
                If smSim.GrpListObjByNr.Count > 1 Then     '... Taktik ermitteln
                    If _TaktikCnt >= 20 Then
                        smTaktik.SetTaktikTm20Tkt(smSim)
                        _TaktikCnt = 0
                    Else
                        _TaktikCnt += 1
                    End If
                End If
            End If
            '... eventuell Teilabschnitts-Meldungen aufnehmen
            If _SelectTT Then
                ' Uses the field _DisplayFhrSchritt, not the local copy, so a redraw forced on
                ' this tick does not on its own turn on the full rebuild of the TT list.
                If _DisplayFhrSchritt Then
                    fillTT(True, _updTTaktiv, smSim.StartNr)
                Else : fillTT(_changeTT, _updTTaktiv, smSim.StartNr)
                End If
            End If
            ' Throttles redraws. The counter grows by one on each call where it is not a multiple
            ' of _DisplayFreq, and is reset to 1 whenever a redraw happens. Example: with
            ' frequency 20, counting up from 1 the redraw falls on the call where the counter is
            ' 20. The extra check on a multiple of three times the frequency collapses an expanded
            ' TT box and clears the rider selection.
            If _cntNotDisp Mod _DisplayFreq = 0 Then
                displayFhrSchritt = True
                If _cntNotDisp Mod (_DisplayFreq * 3) = 0 Then
                    If SubjectGroup.Height > _TTHMin Then
                        BtnTTClick_exec()
                        smSim.StartNr = 0
                    End If
                End If
            Else
                _cntNotDisp += 1
            End If
            _SelectTm = smSim.SelTmCpR
            ' A change of group or team selection, or of the number of groups, sets the frequency
            ' to 1. Any counter value mod 1 is 0, so the next call redraws at once.
            If _SelectGr <> _SelectGrAlt Or _SelectTm <> _SelectTmAlt Or smSim.GrpAnzWechsel Then
                _DisplayFreq = 1
                _SelectGrAlt = _SelectGr
                _SelectTmAlt = _SelectTm
            End If
            ' Full redraw. Resets the counter and picks the next interval: 40 ticks when a group
            ' is selected, or a team is selected right after a selection change, and 20 otherwise.
            If displayFhrSchritt Then
                EquipNowCheck.Checked = False
                AvailableNowCheck.Checked = False
                If Not smSim.Neutralisation Then
                    smTaktik.SetTaktikBtnAkt(smTT, True)      ' Taktik-Buttons aktualisieren
                End If
                smSim.GrpAnzWechsel = False
                _cntNotDisp = 1
                If _SelectGr > 0 Or (_SelectTm > 0 And _DisplayFreq = 1) Then
                    _DisplayFreq = 40           'wenn ein Fahrer oder Gruppe (od. Team) vorselektiert wurde, sehr selten auffrischen
                Else
                    _DisplayFreq = 20
                End If
                If _EtpTypZf Then
                    fillFahrerZf(_SelectTm)
                Else
                    fillFahrer(_SelectTm, _SelectGr)
                    ' Prüfen, ob die Neutralisation abgelaufen ist und die Gruppen-Sortierung herstellen
                    If Not smSim.Neutralisation Then
                        ' _NeutrEnde makes sure the group table is reformatted only once, on the
                        ' first redraw after neutralisation has ended.
                        If _NeutrEnde = False Then
                            formTableGruppen()
                            _NeutrEnde = True
                        End If
                    End If
                End If
                fillGruppen()
                AlarmHD.Text = " "
                fillAlarmHD()
                FillPannen()
                fillStürze()
                FillVerletz()
                FillAuss()
                FillZZ(False, _maxZzIdx, 0)
                ' Sprint and mountain grids are filled only when the calculation reports at least
                ' one such point.
                If maxSwIdx > 0 Then FillSprPkt(maxSwIdx)
                If maxBwIdx > 0 Then fillBrgPkt(maxBwIdx)
            End If
            ' The helicopter traces are recomputed only while their group box is expanded above
            ' its minimum height, which saves the work while it is collapsed.
            If gpHeli.Height > _GrBoxHMin Then
                cpHeli.fillHeliSpuren(smSim, Me, _SelectTm, _SelectGr)
            End If
            Dim i As Integer
            ' Clears every team's alarm mark on each call, including calls that do not redraw. A
            ' mark set between ticks is therefore shown by fillAlarmHD only if the next tick
            ' redraws; otherwise it is cleared unseen.
            For i = 0 To smSim.TeamListObjByAbk.Count - 1
                smTeam = smSim.TeamObjIdxAbk(i)
                smTeam.AlarmHD = " "
            Next
            ' The flag is cleared before the click so the pause is triggered once. The team named
            ' in the order message becomes the selection. This tick has already been forced to
            ' redraw by the same flag above.
            If smSim.PauseAuftrag Then
                smSim.PauseAuftrag = False
                smSim.SelTmCpR = smSim.AuftragMsgTmId
                BtnPause.PerformClick()     ' zu Erkennung des Break-Events
            End If
            ' The slow-down request lowers the time-lapse by one step. At value 0 the flag stays
            ' set and the request is not consumed.
            If smSim.SimGsSlow Then
                If Me.Zeitraffer.Value > 0 Then
                    Me.Zeitraffer.Value = Me.Zeitraffer.Value - 1
                    smSim.SimGsSlow = False
                End If
            End If
            ' Automatic acceleration: once more ticks than 15 × SimGeschw have passed, the
            ' time-lapse is raised by one step and the counter restarts. Example: with SimGeschw 2
            ' the threshold is 30, so the step happens on the tick where the counter is 31. At the
            ' maximum the counter is not reset, so the team selection is cleared on every later
            ' tick.
            If SimGsAuto.Checked Then
                If _cntCalcTakte > (15.0F * smSim.SimGeschw) Then
                    If Me.Zeitraffer.Maximum > Me.Zeitraffer.Value Then
                        Me.Zeitraffer.Value = Me.Zeitraffer.Value + 1
                        _cntCalcTakte = 0
                    End If
                    smSim.SelTmCpR = 0
                    _SelectTm = 0
                End If
                _cntCalcTakte += 1
            End If
        Catch ex As Exception
            ' The message box appears only outside delivery mode; the controller is informed of
            ' the failure in every case.
            If Not smSim.Auslieferung Then MsgBox(ex.ToString)
            mController.Failed(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Only marks the cockpit inactive; error display and reporting happen in the caller's catch
    ''' blocks.
    ''' </summary>
    Private Sub failed(ByVal e As Exception) Implements Server.BackgroundCalc.ICockpit.Failed
        mActive = False
    End Sub

    Private Sub pause() Implements Server.BackgroundCalc.ICockpit.Pause
        mActive = False
    End Sub

    ''' <summary>
    ''' A single step disables saving, which only Completed with cancelled = True enables again.
    ''' </summary>
    Private Sub schritt() Implements Server.BackgroundCalc.ICockpit.Schritt
        mActive = True
        BtnSave.Enabled = False
    End Sub

    ''' <summary>
    ''' Switches the buttons according to how the run stopped. After a pause or step, continuing is
    ''' allowed again. At the stage end, the run buttons are disabled and saving is enabled.
    ''' </summary>
    Private Sub completed(ByVal cancelled As Boolean) Implements Server.BackgroundCalc.ICockpit.Completed
        Try
            mActive = False
            BtnCancel.Enabled = True
            ' cancelled is True when the calculation reached the end of the stage, False after a
            ' pause or a single step.
            If Not cancelled Then    ' nach Pause oder Schritt
                BtnWeiter.Enabled = True
                BtnSchritt.Enabled = True
            End If
            If cancelled Then       ' Ende
                BtnSave.Enabled = True
                BtnPause.Enabled = False
                BtnWeiter.Enabled = False
                BtnSchritt.Enabled = False
                ' Final refresh with no team or group selected, so the grids show the whole field.
                If _EtpTypZf Then
                    fillFahrerZf(0)
                Else
                    fillFahrer(0, 0)
                    fillGruppen()   'Rahmen-Überschrift sonst löschen
                End If
                'ArblGesamtStände füllen 
                FillZZ(True, lastNrZZ, lastCountZZ, _dsTableZZ, lastNrZZ, 0, "")
                'Heliinfo löschen
                gpHeliStr.Height = 0
                ' Heights of 0 collapse the helicopter boxes, which also stops Display from
                ' drawing traces because gpHeli is no longer above _GrBoxHMin.
                gpHeli.Height = 0
                BtnEZtTm_exec()                     'Gesamtstand Team 
                fillEzTm()
                FillAuss() 'Ausgeschiedene beim Ende
                BtnAggrFhr_exec()
                BtnEzDlg.Visible = True
                gpGesStEz.Focus()
            End If
        Catch ex As Exception
            If Not smSim.Auslieferung Then MsgBox(ex.ToString)
            mController.Failed(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the cockpit before the calculation starts. Each grid gets its DataSource, then is
    ''' formatted, and most sections call their _exec routine twice in a row (Verletzungen and the
    ''' Fahrer section once). The stage-type flag and the position collection set here are
    ''' prerequisites for Display.
    ''' </summary>
    Private Sub CpRahmen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Manual start position makes the form keep the Location it is given instead of a Windows
        ' default.
        Me.StartPosition = FormStartPosition.Manual
        If smSim.Auslieferung Then
            LblSimCalc.Visible = False
            AvgGeschw.Visible = False
            simCalc.Visible = False
        End If
        '5stellige ID für Dateinamen in Simulationskopf setzen
        fillSimHeader()
        'Box - - >  Auftrag  (nicht mehr vom begl. Ausdruck gesteuert!)
        Auftrag.Checked = True
        'Taktaktung in Box TaktSekunden setzen 
        TaktSekunden.Value = CInt(smSim.Takt * 2)
        'Verlinken Data(Source Teams  (Achtung: mit MyTeams wird Daten-Raster formatiert)
        Teams.DataSource = _dsTableTm
        'Teams einfügen und Raster formatieren  (Teams, striped, Logos, ausgeschiedene)
        fillTeams()
        ' The Teams DataSource must be set before this formatting call.
        formTableTeams()
        'Etappe einfügen und Raster formatieren - Achtung: erzeugt ActivTasks (tasksBuffer)
        fillEtappe()
        BtnEtpClick_exec()
        BtnEtpClick_exec()
        ' Stage types "apr", "fze", "fzh" and "fzt" are treated as time trials. This sets the
        ' form's own _EtpTypZf used by Display, while several checks further down read
        ' smSim.EtpTypZf instead.
        _EtpTyp = smEtp.Typ
        If _EtpTyp = "apr" Or _EtpTyp = "fze" Or _EtpTyp = "fzh" Or _EtpTyp = "fzt" Then
            _EtpTypZf = True
        Else
            _EtpTypZf = False
        End If
        If _EtpTyp = "apr" Then BtnEtpDlg.Enabled = False
        'Etappen-Abschnitt einfügen und Raster formatieren
        fillEtAbschnitt()
        BtnEtAbClick_exec()
        BtnEtAbClick_exec()
        'Wetter einfügen und Raster formatieren
        fillWetter()
        BtnWetterClick_exec()
        BtnWetterClick_exec()
        'Strassenabschnitt einfügen und Raster formatieren - Achtung: erzeugt ActivTasks (tasksBuffer)
        fillStraße(smSim.StrAbObjIdxKm(0))
        BtnStraßeClick_exec()
        BtnStraßeClick_exec()
        'Sprintpunkte einfügen und Raster formatieren 
        SprPunkte.DataSource = _dsTableSP
        formTableSP()
        BtnSprPktClick_exec()
        BtnSprPktClick_exec()
        'Bergpunkte einfügen und Raster formatieren 
        BrgPunkte.DataSource = _dsTableBP
        formTableBP()
        BtnBrgPktClick_exec()
        BtnBrgPktClick_exec()
        'Gruppen einfügen und Raster formatieren
        Gruppen.DataSource = _dsTableGr
        fillGruppen()
        formTableGruppen()
        'Fahrer einfügen und Raster formatieren 
        smTT = smSim.TTObjIdxStNr(0)
        Fahrer.DataSource = _dsTableFa

        'Hilfscollection Standliste nach Positiion aufbauen
        Dim i As Integer
        ' Copies the position-ordered stands into the collection Display reads through
        ' StandObjIdxPosD, passing i+1 as the position so positions start at 1.
        For i = 0 To smSim.StandListObjByPos.Count - 1
            smSim.addStandObjPosD(i + 1, smSim.StandObjIdxPos(i))
            If i = 0 Then smStand = CType(smSim.StandObjIdxPosD(i), Server.Simulator.SimStand)
        Next
        ' In road stages the group selection starts at 1 and the rider grid is filled once so
        ' formTableFahrer has data to format.
        If smSim.EtpTypZf Then
            fillFahrerZf(0)
        Else
            _SelectGr = 1
            fillFahrer(_SelectTm, _SelectGr)    'einmal immer füllen (Innit)
        End If
        formTableFahrer()
        BtnFhr_exec()
        ' Pannen einfügen und Raster formatieren 
        _dsTablePa.DefaultView.AllowNew = False ' else Mono's read-only DataGrid fails when it gets the focus while empty
        Panne.DataSource = _dsTablePa
        formTablePannen()
        BtnPanneClick_exec()
        BtnPanneClick_exec()
        ' Stürze einfügen und Raster formatieren 
        _dsTableSt.DefaultView.AllowNew = False ' else Mono's read-only DataGrid fails when it gets the focus while empty
        Sturz.DataSource = _dsTableSt
        formTableStürze()
        BtnSturzClick_exec()
        BtnSturzClick_exec()
        'Verletzungen einfügen und Raster formatieren 
        _dsTableVL.DefaultView.AllowNew = False ' else Mono's read-only DataGrid fails when it gets the focus while empty
        Verletzung.DataSource = _dsTableVL
        FillVerletz()
        formTableVerletz()
        BtnVerlClick_exec()
        'Ausgeschiedene einfügen und Raster formatieren 
        _dsTableAuss.DefaultView.AllowNew = False ' else Mono's read-only DataGrid fails when it gets the focus while empty
        Ausgeschieden.DataSource = _dsTableAuss
        FillAuss()
        formTableAuss()
        BtnAussClick_exec()
        BtnAussClick_exec()
        _dsTableZZ.DefaultView.AllowNew = False ' else Mono's read-only DataGrid fails when it gets the focus while empty
        ZzGrid.DataSource = _dsTableZZ
        formTableZZ(1, ZzGrid, _dsTableStyleZZ1)
        ' Height 0 collapses these group boxes; they start hidden.
        ZwZtGroup.Height = 0
        FinalTimeGroup.Height = 0
        SprGrid.DataSource = _dsTableSpr
        formTableSpr(1, SprGrid, _dsTableStyleSpr1)
        SprGroup.Height = 0
        BrgGrid.DataSource = _dsTableBrg
        formTableBrg(1, BrgGrid, _dsTableStyleBrg)
        gpBrg.Height = 0
        _dsTableEzTm.DefaultView.AllowNew = False ' else Mono's read-only DataGrid fails when it gets the focus while empty
        TTEzTm.DataSource = _dsTableEzTm
        formTableEzTm()
        gpEndZtTm.Height = 0
        If smSim.EtpTypZf = False Then
            _dsTableAFhr.DefaultView.AllowNew = False ' else Mono's read-only DataGrid fails when it gets the focus while empty
            TTaggrFhr.DataSource = _dsTableAFhr
            formTableAggrFhr()
        End If
        gpAggrFhr.Height = 0
        'Heliinfo löschen
        If smSim.EtpTypZf Then
            ' Keeps the first 16 characters of the designer caption and appends the tracked object
            ' type; the caption must be at least 16 characters long or Substring throws.
            gpHeli.Text = gpHeli.Text.Substring(0, 16) & "Fahrer"
        Else
            gpHeli.Text = gpHeli.Text.Substring(0, 16) & "Gruppe"
        End If
        BtnHeliStr_exec()
        BtnHeli_exec()
        ' neue Coords für entfernten Tab
        locateZZ1()
        locateGesEz()
        'Gesamtstände füllen und Tabs anzeigen
        _dsTableGes.DefaultView.AllowNew = False ' else Mono's read-only DataGrid fails when it gets the focus while empty
        OverviewSingleGrid.DataSource = _dsTableGes
        fillGesamtStand("")
        formTableGes()
        BtnGesEz_exec()
        BtnGesEz_exec()
        _dsTableGesSpr.DefaultView.AllowNew = False ' else Mono's read-only DataGrid fails when it gets the focus while empty
        OverviewSpeedGrid.DataSource = _dsTableGesSpr
        formTableGesSpr()
        fillGesamtStSpr()
        BtnGesSpr_exec()
        BtnGesSpr_exec()
        _dsTableGesBrg.DefaultView.AllowNew = False ' else Mono's read-only DataGrid fails when it gets the focus while empty
        OverviewBearingGrid.DataSource = _dsTableGesBrg
        formTableGesBrg()
        fillGesamtStBrg()
        BtnGesBrg_exec()
        BtnGesBrg_exec()
        _dsTableGesNaw.DefaultView.AllowNew = False ' else Mono's read-only DataGrid fails when it gets the focus while empty
        OverviewNavigationGrid.DataSource = _dsTableGesNaw
        formTableGesNaw()
        fillGesStNaw()
        BtnGesNaw_exec()
        BtnGesNaw_exec()
        _dsTableGesTm.DefaultView.AllowNew = False ' else Mono's read-only DataGrid fails when it gets the focus while empty
        OverviewTimeGrid.DataSource = _dsTableGesTm
        fillGesamtStandTm()
        formTableGesTm()
        BtnGesTm_exec()
        BtnGesTm_exec()
        _dsTableGesAFhr.DefaultView.AllowNew = False ' else Mono's read-only DataGrid fails when it gets the focus while empty
        GesAggrFhr.DataSource = _dsTableGesAFhr
        fillGesStAggrFhr()
        formTableGesAggrFhr()

        ' Helicopter and profile helpers are prepared only after all grids exist, and the form
        ' passes itself in.
        cpHeli.prepHeli(conn, smSim, Me)
        cpProf.PrepProfil()
        cpProf.PrepProfFhr(smSim, Me)
        If smSim.EtpTypZf Then BtnProfEtAb.Enabled = False
        tooltips()
        BtnStart.Focus()
        _NeutrLg = smEtp.NeutrLg
    End Sub

    ''' <summary>
    ''' A Cancel result means an early close: the user confirms, and answering No cancels the close.
    ''' The buttons are then set as after a pause and the controller's pause is reset whatever the
    ''' answer.
    ''' </summary>
    Private Sub CpRahmen_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim dlgRes As DialogResult
        If Me.DialogResult.Equals(DialogResult.Cancel) Then     ' vor vorzeitigem Close
            dlgRes = MessageBox.Show("Willst Du die Etappe wirklich vorzeitig beenden?", "Etappe ohne Sicherung beenden", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            e.Cancel = dlgRes = DialogResult.No
            BtnPause.Enabled = False  'set Button-Status like after completed
            BtnWeiter.Enabled = True
            BtnSchritt.Enabled = True
            BtnCancel.Enabled = True
            BtnWeiter.Focus()
            mController.pause() '  Pause-Schalter beim Controller rücksetzen
        ElseIf Me.DialogResult.Equals(DialogResult.OK) Then         'bei erreichtem Ende
            dlgRes = MessageBox.Show("Die Etappe ist beendet." & vbCrLf & _
               "Du kannst mit der nächsten Etappe fortfahren," & vbCrLf & _
               "eine beliebige Etappe wiederholen " & vbCrLf & _
               "oder eine andere Simulation auswählen", "Etappe nach Sicherung beenden", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' The box shows only an OK button, so the result cannot be No and the close always
            ' goes ahead.
            e.Cancel = dlgRes = DialogResult.No
        End If
    End Sub

    ''' <summary>
    ''' Each listed image is loaded from the Controls folder under the current working directory and
    ''' disposed at once, so nothing is kept. Any missing or undecodable file makes FromFile throw
    ''' and stops the method at that file.
    ''' </summary>
    Private Sub setPfadControls()
        Dim cImage As System.Drawing.Image
        cImage = Bitmap.FromFile(CurDir() & "\Controls\ARW03UP.ICO") : cImage.Dispose()
        cImage = Bitmap.FromFile(CurDir() & "\Controls\ARW03UP.ICO") : cImage.Dispose()
        cImage = Bitmap.FromFile(CurDir() & "\Controls\ARW03UP.ICO") : cImage.Dispose()
        cImage = Bitmap.FromFile(CurDir() & "\Controls\ARW03UP.ICO") : cImage.Dispose()
        cImage = Bitmap.FromFile(CurDir() & "\Controls\ARW03DN.ICO") : cImage.Dispose()
        cImage = Bitmap.FromFile(CurDir() & "\Controls\ARW03DN.ICO") : cImage.Dispose()
        cImage = Bitmap.FromFile(CurDir() & "\Controls\ARW03UP.ICO") : cImage.Dispose()
        cImage = Bitmap.FromFile(CurDir() & "\Controls\ARW03UP.ICO") : cImage.Dispose()
        cImage = Bitmap.FromFile(CurDir() & "\Controls\ARW03UP.ICO") : cImage.Dispose()
        cImage = Bitmap.FromFile(CurDir() & "\Controls\ARW03DN.ICO") : cImage.Dispose()
        cImage = Bitmap.FromFile(CurDir() & "\Controls\ARW03DN.ICO") : cImage.Dispose()
        cImage = Bitmap.FromFile(CurDir() & "\Controls\ARW03DN.ICO") : cImage.Dispose()
        cImage = Bitmap.FromFile(CurDir() & "\Controls\ARW03DN.ICO") : cImage.Dispose()
        cImage = Bitmap.FromFile(CurDir() & "\Controls\ARW03DN.ICO") : cImage.Dispose()
        cImage = Bitmap.FromFile(CurDir() & "\Controls\ARW03DN.ICO") : cImage.Dispose()
        cImage = Bitmap.FromFile(CurDir() & "\Controls\ARW03DN.ICO") : cImage.Dispose()
        cImage = Bitmap.FromFile(CurDir() & "\Controls\ARW03DN.ICO") : cImage.Dispose()
        cImage = Bitmap.FromFile(CurDir() & "\Controls\ARW03DN.ICO") : cImage.Dispose()
        cImage = Bitmap.FromFile(CurDir() & "\Controls\NOTE02.ICO") : cImage.Dispose()
        cImage = Bitmap.FromFile(CurDir() & "\Controls\ARW03DN.ICO") : cImage.Dispose()
        cImage = Bitmap.FromFile(CurDir() & "\Controls\ARW03UP.ICO") : cImage.Dispose()
        cImage = Bitmap.FromFile(CurDir() & "\Controls\engpass.JPG") : cImage.Dispose()
        cImage = Bitmap.FromFile(CurDir() & "\Controls\ARW03DN.ICO") : cImage.Dispose()
        cImage = Bitmap.FromFile(CurDir() & "\Controls\NOTE02.ICO") : cImage.Dispose()
        cImage = Bitmap.FromFile(CurDir() & "\Controls\ARW03DN.ICO") : cImage.Dispose()
        cImage = Bitmap.FromFile(CurDir() & "\Controls\NOTE02.ICO") : cImage.Dispose()
        cImage = Bitmap.FromFile(CurDir() & "\Controls\ARW03DN.ICO") : cImage.Dispose()
        cImage = Bitmap.FromFile(CurDir() & "\Controls\NOTE02.ICO") : cImage.Dispose()
        cImage = Bitmap.FromFile(CurDir() & "\Controls\ARW03DN.ICO") : cImage.Dispose()
        cImage = Bitmap.FromFile(CurDir() & "\Controls\ARW03DN.ICO") : cImage.Dispose()
        cImage = Bitmap.FromFile(CurDir() & "\Controls\ARW03DN.ICO") : cImage.Dispose()
        cImage = Bitmap.FromFile(CurDir() & "\Controls\ARW03DN.ICO") : cImage.Dispose()
        cImage = Bitmap.FromFile(CurDir() & "\Controls\ARW03DN.ICO") : cImage.Dispose()
        cImage = Bitmap.FromFile(CurDir() & "\Controls\neigung.jpg") : cImage.Dispose()
        cImage = Bitmap.FromFile(CurDir() & "\Controls\ARW03UP.ICO") : cImage.Dispose()
        cImage = Bitmap.FromFile(CurDir() & "\Controls\NOTE04.ICO") : cImage.Dispose()
    End Sub

End Class
