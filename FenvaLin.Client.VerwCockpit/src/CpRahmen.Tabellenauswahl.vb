' Connects the cockpit form's grids, buttons and numeric controls to the running simulation held
' in smSim. Every grid handler turns a clicked row, or a one-row cursor step, into a start number
' or abbreviation and passes it to a shared select routine; the driver-related routines set
' smSim.StartNr and refresh the tour-track, road, speed and heli panels. The buttons drive the run
' through mController in a fixed order: BtnStart creates smCalcStand, and Weiter and Schritt reuse
' that instance. GridRowSelected, smTT, smStand, smTeam, smSplrTemp and _TeamAktiv are form-wide
' state that these handlers overwrite in turn.
Option Strict Off
Option Explicit On 

Imports FenvaLin.Server.Simulator
Imports FenvaLin.Server
Imports FenvaLin.Server.BackgroundCalc
Imports FenvaLin.Data
Imports FenvaLin.Data.DB_Daten


Partial Public Class CpRahmen
    Inherits System.Windows.Forms.Form
    Implements BackgroundCalc.ICockpit

#Region " Methodendefinition"

#Region " Cockpitwhide Methods & Events and Grid "
#Region " GridFa"
    ''' <summary>
    ''' The MouseDown handler stores the hit row in GridRowSelected before anything else. When the
    ''' grid then moves its current cell to that same row, gridFa_Key sees a difference of 0 and
    ''' does not select the driver a second time.
    ''' </summary>
    Private Sub gridFa_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Fahrer.MouseDown
        Dim hti As System.Windows.Forms.DataGrid.HitTestInfo = Me.Fahrer.HitTest(e.X, e.Y)
        Dim selectNr As String
        GridRowSelected = hti.Row
        If hti.Type = DataGrid.HitTestType.Cell Then
            ' The start number is the first three characters of column 0. For example, a cell "042
            ' ..." gives "042". A cell shorter than three characters makes Substring throw.
            selectNr = Fahrer(hti.Row, 0).Substring(0, 3)
        Else
            ' Clicks on headers, captions or empty space pass Nothing, and gridFa_Select ignores
            ' Nothing.
            selectNr = Nothing
        End If
        Me.gridFa_Select(selectNr)
    End Sub
    Private Sub gridFa_Key(ByVal sender As Object, ByVal e As EventArgs) Handles Fahrer.CurrentCellChanged
        Dim selectNr As String
        ' Only a cursor step of exactly one row counts as a keyboard selection. For example, with
        ' GridRowSelected 4, moving to row 5 selects the driver. Jumping to row 7 does nothing and
        ' leaves GridRowSelected at 4.
        If Math.Abs(Fahrer.CurrentRowIndex - GridRowSelected) = 1 Then
            selectNr = Fahrer(Fahrer.CurrentRowIndex, 0).Substring(0, 3)
            Me.gridFa_Select(selectNr)
            GridRowSelected = Fahrer.CurrentRowIndex
        End If
    End Sub
    ''' <summary>
    ''' This is the shared target of the driver, breakdown, crash, injury, intermediate-time and
    ''' overview grids. It resolves the tour-track and standing records for the start number, makes
    ''' that number current in smSim, and redraws the panels that depend on it.
    ''' </summary>
    Private Sub gridFa_Select(ByVal stNr As String)
        Dim i As Integer
        ' VB string equality treats Nothing and "" as equal, so both an empty and a missing number
        ' skip the whole update.
        If Not stNr = Nothing Then

            smTT = smSim.TTObjKeyStNr(stNr)
            smStand = smSim.StandObjKeyStNr(stNr)
            smSim.StartNr = stNr
            'Fill Tour-Track ---------------------------------------
            gpHeliStr.Text = gpHeliStr.Text.Substring(0, 22) & smTT.FhrName
            ' Without a standing record, _SelectGr keeps the previously selected group.
            If Not smStand Is Nothing Then _SelectGr = smStand.Gruppe
            _SelectTT = True
            Call prepareTTupd()
            Me.fillTT(True, False, smSim.StartNr)
            If Not smStand Is Nothing Then
                Call fillStraße(smStand.StrAbId)
                fillAvgGeschw(smStand)
                ' Heli traces are only drawn while the heli group box is expanded beyond
                ' _GrBoxHMin.
                If gpHeli.Height > _GrBoxHMin Then
                    cpHeli.fillHeliSpuren(smSim, Me, _SelectTm, _SelectGr)
                End If
            End If

            ' This scan only raises _TeamAktiv and never clears it, so a True from an earlier
            ' selection persists. BtnStart_Click and BtnPause_Click clear the flag before their
            ' own scans.
            smTeam = smSim.TeamObjKeyId(smTT.TeamId)
            For i = 0 To smSim.SimSplrListNamByAbk.Count - 1 Step 1
                smSplrTemp = smSim.SimSplrObjIdx(i)
                If smTeam.TeamAbk = smSplrTemp.TeamAbk Then
                    _TeamAktiv = True
                    Exit For
                End If
            Next
        End If
    End Sub 'gridSelect
#End Region
#End Region

#Region " GridPa"
    ''' <summary>
    ''' This grid and the Sturz, Verletzung, ZzGrid and overview grids below carry the start number
    ''' in column 1, unlike Fahrer, which uses column 0.
    ''' </summary>
    Private Sub gridPa_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panne.MouseDown
        Dim hti As System.Windows.Forms.DataGrid.HitTestInfo = Me.Panne.HitTest(e.X, e.Y)
        Dim selectNr As String
        GridRowSelected = hti.Row
        If hti.Type = DataGrid.HitTestType.Cell Then
            selectNr = Panne(hti.Row, 1).Substring(0, 3)
        Else
            selectNr = Nothing
        End If
        Me.gridFa_Select(selectNr)
    End Sub
    Private Sub gridPa_Key(ByVal sender As Object, ByVal e As EventArgs) Handles Panne.CurrentCellChanged
        Dim selectNr As String
        If Math.Abs(Panne.CurrentRowIndex - GridRowSelected) = 1 Then
            selectNr = Panne(Panne.CurrentRowIndex, 1).Substring(0, 3)
            Me.gridFa_Select(selectNr)
            GridRowSelected = Panne.CurrentRowIndex
        End If
    End Sub
#End Region

#Region " GridSt"
    ''' <summary>
    ''' Same pattern as the breakdown grid: column 1, first three characters, handled by
    ''' gridFa_Select.
    ''' </summary>
    Private Sub gridSt_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Sturz.MouseDown
        Dim hti As System.Windows.Forms.DataGrid.HitTestInfo = Me.Sturz.HitTest(e.X, e.Y)
        Dim selectNr As String
        GridRowSelected = hti.Row
        If hti.Type = DataGrid.HitTestType.Cell Then
            selectNr = Sturz(hti.Row, 1).Substring(0, 3)
        Else
            selectNr = Nothing
        End If
        Me.gridFa_Select(selectNr)
    End Sub
    Private Sub gridSt_Key(ByVal sender As Object, ByVal e As EventArgs) Handles Sturz.CurrentCellChanged
        Dim selectNr As String
        If Math.Abs(Sturz.CurrentRowIndex - GridRowSelected) = 1 Then
            selectNr = Sturz(Sturz.CurrentRowIndex, 1).Substring(0, 3)
            Me.gridFa_Select(selectNr)
            GridRowSelected = Sturz.CurrentRowIndex
        End If
    End Sub
#End Region

#Region " GridVl"
    ''' <summary>
    ''' Same pattern as the breakdown grid, applied to the injury list.
    ''' </summary>
    Private Sub gridVl_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Verletzung.MouseDown
        Dim hti As System.Windows.Forms.DataGrid.HitTestInfo = Me.Verletzung.HitTest(e.X, e.Y)
        Dim selectNr As String
        GridRowSelected = hti.Row
        If hti.Type = DataGrid.HitTestType.Cell Then
            selectNr = Verletzung(hti.Row, 1).Substring(0, 3)
        Else
            selectNr = Nothing
        End If
        Me.gridFa_Select(selectNr)
    End Sub
    Private Sub gridVl_Key(ByVal sender As Object, ByVal e As EventArgs) Handles Verletzung.CurrentCellChanged
        Dim selectNr As String
        If Math.Abs(Verletzung.CurrentRowIndex - GridRowSelected) = 1 Then
            selectNr = Verletzung(Verletzung.CurrentRowIndex, 1).Substring(0, 3)
            Me.gridFa_Select(selectNr)
            GridRowSelected = Verletzung.CurrentRowIndex
        End If
    End Sub
#End Region

#Region " GridZZ "
    ''' <summary>
    ''' Same pattern as the breakdown grid, applied to the intermediate-time list.
    ''' </summary>
    Private Sub gridZZ_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ZzGrid.MouseDown
        Dim hti As System.Windows.Forms.DataGrid.HitTestInfo = Me.ZzGrid.HitTest(e.X, e.Y)
        Dim selectNr As String
        GridRowSelected = hti.Row
        If hti.Type = DataGrid.HitTestType.Cell Then
            selectNr = ZzGrid(hti.Row, 1).Substring(0, 3)
        Else
            selectNr = Nothing
        End If
        Me.gridFa_Select(selectNr)
    End Sub
    Private Sub gridZZ_Key(ByVal sender As Object, ByVal e As EventArgs) Handles ZzGrid.CurrentCellChanged
        Dim selectNr As String
        If Math.Abs(ZzGrid.CurrentRowIndex - GridRowSelected) = 1 Then
            selectNr = ZzGrid(ZzGrid.CurrentRowIndex, 1).Substring(0, 3)
            Me.gridFa_Select(selectNr)
            GridRowSelected = ZzGrid.CurrentRowIndex
        End If
    End Sub
#End Region

#Region " GridEZTm"
    ''' <summary>
    ''' Column 1 is passed whole, with no three-character cut, because this grid selects a section
    ''' abbreviation rather than a driver.
    ''' </summary>
    Private Sub gridEzTm_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TTEzTm.MouseDown
        '    Col:   0      1         2
        Dim abk As String  'EtappenabschnittId, EtappenabschId, Abkuerzung
        Dim hti As System.Windows.Forms.DataGrid.HitTestInfo = Me.TTEzTm.HitTest(e.X, e.Y)
        GridRowSelected = hti.Row
        If hti.Type = DataGrid.HitTestType.Cell Then
            abk = TTEzTm(hti.Row, 1)
        Else
            abk = Nothing
        End If
        ' _ClickVorher makes gridEzTm_Key swallow the CurrentCellChanged that follows the click,
        ' so the section is not filled twice.
        _ClickVorher = True
        ' This overwrites the hit row with the grid's current row at MouseDown time. gridEzTm_Key
        ' re-syncs GridRowSelected once the suppressed event arrives.
        GridRowSelected = TTEzTm.CurrentRowIndex
        Me.gridEzTm_Select(abk)
    End Sub
    Private Sub gridEzTm_Key(ByVal sender As Object, ByVal e As EventArgs) Handles TTEzTm.CurrentCellChanged
        '    Col:   0      1         2
        Dim abk As String  'EtappenabschnittId, EtappenabschId, Abkuerzung
        ' The first change after a click only clears the flag, because the click has already done
        ' the selection.
        If _ClickVorher Then
            _ClickVorher = False
        Else
            If Math.Abs(TTEzTm.CurrentRowIndex - GridRowSelected) = 1 Then
                abk = TTEzTm(TTEzTm.CurrentRowIndex, 1)
                Call gridEzTm_Select(abk)
            End If
        End If
        ' Unlike the driver grids, GridRowSelected is updated on every change, including ignored
        ' jumps. For example, a jump from row 2 to row 6 is skipped, but a following step from 6
        ' to 7 is still recognised.
        GridRowSelected = TTEzTm.CurrentRowIndex
    End Sub
    ''' <summary>
    ''' The number of intermediate timing points (EtAbZZListObjByKm.Count) is passed along with the
    ''' abbreviation. The two "all" buttons are only enabled here, and are left as they are when
    ''' nothing is selected.
    ''' </summary>
    Private Sub gridEzTm_Select(ByVal abk As String)
        If Not abk = Nothing Then
            Call FillEz1Tm(abk, smSim.EtAbZZListObjByKm.Count)
            BtnEzAll.Enabled = True
            BtnEndZtTmAlle.Enabled = True
        Else
            Call FillEz1Tm("", smSim.EtAbZZListObjByKm.Count)
        End If
    End Sub
#End Region

#Region " Gruppen Totalsumme "
#Region " GridGesSt"
    ''' <summary>
    ''' The overview grids reuse gridFa_Select, so choosing a row in any total ranking also makes
    ''' that driver current in smSim.
    ''' </summary>
    Private Sub gridGes_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles OverviewSingleGrid.MouseDown
        Dim hti As System.Windows.Forms.DataGrid.HitTestInfo = Me.OverviewSingleGrid.HitTest(e.X, e.Y)
        Dim selectNr As String
        GridRowSelected = hti.Row
        If hti.Type = DataGrid.HitTestType.Cell Then
            selectNr = OverviewSingleGrid(hti.Row, 1).Substring(0, 3)
        Else
            selectNr = Nothing
        End If
        Me.gridFa_Select(selectNr)
    End Sub
    Private Sub gridGes_Key(ByVal sender As Object, ByVal e As EventArgs) Handles OverviewSingleGrid.CurrentCellChanged
        Dim selectNr As String
        If Math.Abs(OverviewSingleGrid.CurrentRowIndex - GridRowSelected) = 1 Then
            selectNr = OverviewSingleGrid(OverviewSingleGrid.CurrentRowIndex, 1).Substring(0, 3)
            Me.gridFa_Select(selectNr)
            GridRowSelected = OverviewSingleGrid.CurrentRowIndex
        End If
    End Sub

    Private Sub gridGesSpr_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles OverviewSpeedGrid.MouseDown
        Dim hti As System.Windows.Forms.DataGrid.HitTestInfo = Me.OverviewSpeedGrid.HitTest(e.X, e.Y)
        Dim selectNr As String
        GridRowSelected = hti.Row
        If hti.Type = DataGrid.HitTestType.Cell Then
            selectNr = OverviewSpeedGrid(hti.Row, 1).Substring(0, 3)
        Else
            selectNr = Nothing
        End If
        Me.gridFa_Select(selectNr)
    End Sub
    Private Sub gridGesSpr_Key(ByVal sender As Object, ByVal e As EventArgs) Handles OverviewSpeedGrid.CurrentCellChanged
        Dim selectNr As String
        If Math.Abs(OverviewSpeedGrid.CurrentRowIndex - GridRowSelected) = 1 Then
            selectNr = OverviewSpeedGrid(OverviewSpeedGrid.CurrentRowIndex, 1).Substring(0, 3)
            Me.gridFa_Select(selectNr)
            GridRowSelected = OverviewSpeedGrid.CurrentRowIndex
        End If
    End Sub

    Private Sub gridGesBrg_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles OverviewBearingGrid.MouseDown
        Dim hti As System.Windows.Forms.DataGrid.HitTestInfo = Me.OverviewBearingGrid.HitTest(e.X, e.Y)
        Dim selectNr As String
        GridRowSelected = hti.Row
        If hti.Type = DataGrid.HitTestType.Cell Then
            selectNr = OverviewBearingGrid(hti.Row, 1).Substring(0, 3)
        Else
            selectNr = Nothing
        End If
        Me.gridFa_Select(selectNr)
    End Sub
    Private Sub gridGesBrg_Key(ByVal sender As Object, ByVal e As EventArgs) Handles OverviewBearingGrid.CurrentCellChanged
        Dim selectNr As String
        If Math.Abs(OverviewBearingGrid.CurrentRowIndex - GridRowSelected) = 1 Then
            selectNr = OverviewBearingGrid(OverviewBearingGrid.CurrentRowIndex, 1).Substring(0, 3)
            Me.gridFa_Select(selectNr)
            GridRowSelected = OverviewBearingGrid.CurrentRowIndex
        End If
    End Sub

    Private Sub gridGesNaw_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles OverviewNavigationGrid.MouseDown
        Dim hti As System.Windows.Forms.DataGrid.HitTestInfo = Me.OverviewNavigationGrid.HitTest(e.X, e.Y)
        Dim selectNr As String
        GridRowSelected = hti.Row
        If hti.Type = DataGrid.HitTestType.Cell Then
            selectNr = OverviewNavigationGrid(hti.Row, 1).Substring(0, 3)
        Else
            selectNr = Nothing
        End If
        Me.gridFa_Select(selectNr)
    End Sub
    Private Sub gridGesNaw_Key(ByVal sender As Object, ByVal e As EventArgs) Handles OverviewNavigationGrid.CurrentCellChanged
        Dim selectNr As String
        If Math.Abs(OverviewNavigationGrid.CurrentRowIndex - GridRowSelected) = 1 Then
            selectNr = OverviewNavigationGrid(OverviewNavigationGrid.CurrentRowIndex, 1).Substring(0, 3)
            Me.gridFa_Select(selectNr)
            GridRowSelected = OverviewNavigationGrid.CurrentRowIndex
        End If
    End Sub

    ''' <summary>
    ''' The full column 1 value is treated as an abbreviation and passed to fillGesamtStand instead
    ''' of selecting a driver.
    ''' </summary>
    Private Sub gridGesTm_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles OverviewTimeGrid.MouseDown
        Dim Abk As String
        Dim hti As System.Windows.Forms.DataGrid.HitTestInfo = Me.OverviewTimeGrid.HitTest(e.X, e.Y)
        GridRowSelected = hti.Row
        If hti.Type = DataGrid.HitTestType.Cell Then
            Abk = OverviewTimeGrid(hti.Row, 1)
        Else
            Abk = Nothing
        End If
        Call gridGesTm_Select(Abk)
    End Sub
    Private Sub gridGesTm_Key(ByVal sender As Object, ByVal e As EventArgs) Handles OverviewTimeGrid.CurrentCellChanged
        '    Col:   0      1         2
        Dim Abk As String  'EtappenabschnittId, EtappenabschId, Abkuerzung
        If Math.Abs(OverviewTimeGrid.CurrentRowIndex - GridRowSelected) = 1 Then
            Abk = OverviewTimeGrid(OverviewTimeGrid.CurrentRowIndex, 1)
            Call gridGesTm_Select(Abk)
            GridRowSelected = OverviewTimeGrid.CurrentRowIndex
        End If
    End Sub
    ''' <summary>
    ''' Nothing and "" both reach fillGesamtStand as "".
    ''' </summary>
    Private Sub gridGesTm_Select(ByVal abk As String)
        If Not abk = Nothing Then
            Call fillGesamtStand(abk)
        Else
            Call fillGesamtStand("")
        End If
    End Sub

#End Region
#End Region

#Region " Kartenanzeige "
    Private Sub BtnKarte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnKarte.Click
        Dim mapView As New SubGeografie.Karte(("E"))
        ' The stage distances are converted with CInt, which rounds to the nearest integer (ties
        ' go to the even number) rather than truncating.
        mapView.SetKarte(trans, CInt(smEtp.KarteAbstandLgGr0), CInt(smEtp.KarteAbstandBrGr50), CInt(smEtp.IstLg), 0, _EtpId, 0, True)
        mapView.ShowDialog(Me)
        ' A form shown with ShowDialog is not disposed when it closes, so the map dialog is
        ' disposed explicitly once it returns.
        mapView.Dispose()

    End Sub
#End Region

#Region " Buttons "
    ''' <summary>
    ''' Starting locks every route option control so the settings cannot change during the run, and
    ''' makes speed and tick adjustable.
    ''' </summary>
    Private Sub BtnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnStart.Click
        Dim i, j As Integer
        Dim aktiv As Boolean
        BtnStart.Enabled = False
        BtnPause.Enabled = True
        BtnCancel.Enabled = False
        TaktSekunden.Enabled = True
        Zeitraffer.Enabled = True
        RoChef.Enabled = False
        RouteAdjustCheck.Enabled = False
        RouteSpeechCheck.Enabled = False
        RouteHandCheck.Enabled = False
        RoKlet.Enabled = False
        RouteTimeCheck.Enabled = False
        RoAusr.Enabled = False
        RoVerf.Enabled = False
        RoTmp.Enabled = False
        RouteWeatherCheck.Enabled = False
        ' Each standing in start-number order is resolved to its team and checked against the
        ' simulated players. This leaves smStand, smTT and smTeam pointing at the last standing.
        For i = 0 To (smSim.StandListObjByStNr.Count - 1) Step 1
            smStand = smSim.StandObjIdxStNr(i)
            smTT = smSim.TTObjKeyStNr(smStand.StartNr)
            smTeam = smSim.TeamObjKeyId(smTT.TeamId)
            _TeamAktiv = False
            For j = 0 To smSim.SimSplrListNamByAbk.Count - 1 Step 1
                smSplrTemp = smSim.SimSplrObjIdx(j)
                aktiv = smTeam.TeamAbk = smSplrTemp.TeamAbk
                If aktiv Then
                    _TeamAktiv = True
                    Exit For
                End If
            Next
        Next
        Call dispEABild()
        ' TaktSimGeschw is reset to TaktTS before smCalcStand is built from smSim.
        smSim.TaktSimGeschw = smSim.TaktTS

        ' A new calculator is created for each start. BtnWeiter_Click and BtnSchritt_Click pass
        ' this same instance, so Start must run first.
        smCalcStand = New BackgroundCalc.SimCalcStand(smSim)


        BtnAkt.Enabled = False
        BtnZurück.Enabled = False

        BtnPause.Focus()

        ' The controller is started only after all controls are in their running state.
        mController.Start(smCalcStand)

    End Sub
    ''' <summary>
    ''' Pausing sets the time-lapse back to 1 and disables it, then redraws the lists from the
    ''' paused state before telling the controller to pause.
    ''' </summary>
    Private Sub BtnPause_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPause.Click
        Dim j As Integer
        Dim aktiv As Boolean
        BtnPause.Enabled = False
        BtnWeiter.Enabled = True
        BtnSchritt.Enabled = True
        BtnCancel.Enabled = True
        BtnWeiter.Focus()
        'Takt aufhalten und Info in Server
        Zeitraffer.Value = 1
        Zeitraffer.Enabled = False
        ' The team check only runs when a driver has been chosen earlier.
        If smSim.StartNr <> Nothing Then
            smTT = smSim.TTObjKeyStNr(smSim.StartNr)
            smTeam = smSim.TeamObjKeyId(smTT.TeamId)
            _TeamAktiv = False
            For j = 0 To smSim.SimSplrListNamByAbk.Count - 1 Step 1
                smSplrTemp = smSim.SimSplrObjIdx(j)
                aktiv = smTeam.TeamAbk = smSplrTemp.TeamAbk
                If aktiv Then
                    _TeamAktiv = True
                    Exit For
                End If
            Next
        End If
        If _TeamAktiv Then
            ' The tour-track is only redrawn while its panel is at full height _TTHMax and the
            ' driver's team is played.
            If SubjectGroup.Height = _TTHMax Then
                Call prepareTTupd()
                Me.fillTT(True, False, smSim.StartNr)
            End If
        End If
        ' Stage type EtpTypZf selects the driver list filled by fillFahrerZf instead of fillFahrer
        ' with group.
        If smSim.EtpTypZf = True Then
            fillFahrerZf(_SelectTm)
        Else
            Call fillFahrer(_SelectTm, _SelectGr)
        End If
        Call fillGruppen()
        'Aufruf Pause vom Cockpit in CoBase
        mController.pause()
    End Sub
    ''' <summary>
    ''' Resuming reuses smCalcStand from BtnStart_Click. _DisplayFhrSchritt = False turns off
    ''' step-mode display.
    ''' </summary>
    Private Sub BtnWeiter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnWeiter.Click
        BtnWeiter.Enabled = False
        BtnSchritt.Enabled = False
        _DisplayFhrSchritt = False
        BtnPause.Enabled = True
        BtnCancel.Enabled = False
        BtnPause.Focus()
        Zeitraffer.Enabled = True
        TaktSekunden.Enabled = True
        BtnAkt.Enabled = False
        BtnZurück.Enabled = False
        BtnFreeze.Enabled = True
        mController.Weiter(smCalcStand)
    End Sub
    ''' <summary>
    ''' A single step also sets _DisplayFhrSchritt before calling the controller. Weiter, Schritt
    ''' and Pause all end up disabled afterwards.
    ''' </summary>
    Private Sub BtnSchritt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSchritt.Click

        BtnWeiter.Enabled = False
        BtnSchritt.Enabled = False
        _DisplayFhrSchritt = True
        mController.Schritt(smCalcStand)

        BtnPause.Enabled = False
        ' The profile is only redrawn while the profile group box is expanded.
        If gpProfil.Height > _GrBoxHMin Then
            If Not BtnProfEtp.Enabled Then
                BtnProfEtp.Enabled = False
                ' The first 15 caption characters are kept and "Etappe" is appended. The stage is
                ' rescaled to its length and maximum height before the sections and drivers are
                ' drawn.
                gpProfil.Text = gpProfil.Text.Substring(0, 15) & "Etappe"
                Call cpProf.SetSkalierung(Profil, smEtp.IstLg, smEtp.HöheMax)
                Call cpProf.FillProfEtp(Profil, smSim.EtAbListObjBykm)
                Call cpProf.FillProfEtpFhr(smSim, Me)
            Else
                ' When BtnProfEtp is enabled, only stages that are not of type EtpTypZf get a
                ' section profile refresh.
                If smSim.EtpTypZf = False Then
                    Call callfillProfEtAb()
                End If
            End If
        End If
    End Sub
    Private Sub BtnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnHelp.Click

        smHilfe.DisplayHelp("Cockpit")
    End Sub
    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        ' Setting DialogResult on a modal form closes it. Cancel and OK let the caller tell
        ' aborting apart from finishing.
        Me.DialogResult = DialogResult.Cancel
    End Sub
    Private Sub BtnEnde_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEnde.Click
        Me.DialogResult = DialogResult.OK
    End Sub
    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        ' The button disables itself before writing, so the finish can only be written once per
        ' form.
        BtnSave.Enabled = False
        ' Die Zielankunft ist die letzte Zwischenzeit.
        ctZielHdl.Fortschreiben(conn, smSim, smSim.EtAbZZListObjByKm.Count)
        ' After the write, every overall standing view is rebuilt. BtnEnde is enabled only at the
        ' end, so closing with OK follows a save.
        fillGesamtStand("")
        fillGesamtStSpr()
        fillGesamtStBrg()
        fillGesStNaw()
        fillGesamtStandTm()
        fillGesStAggrFhr()
        LblGesStand.Text = "nach Etappenabschluss"
        BtnEnde.Enabled = True
    End Sub
#End Region

#Region " Events für Zeiten "
    ''' <summary>
    ''' The slider value is mapped onto smSim.Takt in half-second steps. Value 0 means 0.1 and slow
    ''' mode, and value 4 means 2. Otherwise the value is compared with Takt*2: a higher value adds
    ''' 0.5, and a lower or equal value subtracts 0.5 and sets slow mode. For example, with Takt 1.5
    ''' and value 2 (not above 3), Takt becomes 1.0.
    ''' </summary>
    Private Sub TaktSek_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TaktSekunden.ValueChanged
        If Not smSim Is Nothing Then
            If TaktSekunden.Value = 0 Then
                smSim.Takt = 0.1
                smSim.SimGsSlow = True
            ElseIf TaktSekunden.Value = 4 Then
                smSim.Takt = 2
            ElseIf TaktSekunden.Value > smSim.Takt * 2 Then
                smSim.Takt = (smSim.Takt * 2 + 1) / 2
                ' Stepping up from 0.1 gives (0.2+1)/2 = 0.6. This window catches that result and
                ' corrects it to 0.5, which keeps the half-second grid.
                If smSim.Takt > 0.59 And smSim.Takt < 0.61 Then
                    smSim.Takt = smSim.Takt - 0.1
                End If
            Else
                smSim.Takt = (smSim.Takt * 2 - 1) / 2
                smSim.SimGsSlow = True
            End If
        End If
    End Sub
    Private Sub Zeitraffer_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Zeitraffer.ValueChanged
        If Not smSim Is Nothing Then
            ' The time-lapse factor doubles per step: value 1 gives 1, value 3 gives 4, value 5
            ' gives 16.
            smSim.SimGeschw = 2 ^ (Zeitraffer.Value - 1)
            ' The real interval is Takt*1000/SimGeschw milliseconds. For example, Takt 1 with
            ' value 3 gives 250 ms.
            smSim.TaktSimGeschw = New TimeSpan(0, 0, 0, 0, smSim.Takt * 1000 / smSim.SimGeschw)
            If gpHeli.Height > _GrBoxHMin Then
                ' Group 0 is treated as group 1 so that a group size can be looked up.
                If _SelectGr = 0 Then _SelectGr = 1
                Call Zeitraffer_ValueChanged_exec(_SelectGr)
            End If
        End If
    End Sub

    ''' <summary>
    ''' This caps the time-lapse by the size of the selected group. Below 20 drivers it may be
    ''' tick+2, below 50 tick+1, below 100 equal to the tick, and otherwise tick-1 but at least 0.
    ''' For example, with 120 drivers, tick 3 and time-lapse 5, the result is min(5, 2) = 2.
    ''' </summary>
    Public Sub Zeitraffer_ValueChanged_exec(ByVal SelectGr As Integer) Implements ICockpit.Zeitraffer_ValueChanged_exec
        _groupSettings = smSim.GrpObjKeyNr((SelectGr))

        ' If the group number is unknown, nothing is capped.
        If Not _groupSettings Is Nothing Then
            If _groupSettings.AnzFhr < 20 Then
                ' Assigning a changed Value raises Zeitraffer_ValueChanged again, which recomputes
                ' SimGeschw and TaktSimGeschw from the capped value.
                Zeitraffer.Value = smFunk.MinWert(CSng(Zeitraffer.Value), CSng(TaktSekunden.Value + 2))
            ElseIf _groupSettings.AnzFhr < 50 Then
                Zeitraffer.Value = smFunk.MinWert(CSng(Zeitraffer.Value), CSng(TaktSekunden.Value + 1))
            ElseIf _groupSettings.AnzFhr < 100 Then
                Zeitraffer.Value = smFunk.MinWert(CSng(Zeitraffer.Value), CSng(TaktSekunden.Value))
            Else
                ' For large groups the tick is raised to at least 1 first. That change raises
                ' TaktSek_ValueChanged and sets smSim.Takt.
                If TaktSekunden.Value = 0 Then TaktSekunden.Value = 1
                Zeitraffer.Value = smFunk.MinWert(CSng(Zeitraffer.Value), smFunk.MaxWert(0, CSng(TaktSekunden.Value - 1)))
            End If
        End If
    End Sub
#End Region

#Region " Auswahl mit/ohne Auftrag "
    Private Sub Auftrag_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Auftrag.CheckedChanged
        ' Changes made before smSim exists are not passed on.
        If Not smSim Is Nothing Then
            If Not Auftrag.Checked Then
                smSim.MitAuftrag = False
            Else
                smSim.MitAuftrag = True
            End If
        End If
    End Sub
#End Region

#Region " Verkehrsverbindungen einstellen "
    Private Sub VVBring_Leaved(ByVal sender As Object, ByVal e As System.EventArgs) Handles VVBring.Leave
        Dim stringBeginn As Integer
        Dim stringEnde As Integer
        Dim stNrTxt As String
        'Eintrag per Hand, also nicht per Tastatur
        If VVBring.Text > "" Then
            If VVBring.Text = " " Then
                VVBring.Text = 0
            ElseIf VVBring.Text = "slb" Then
                VVBring.Text = smTT.StartNr
            Else
                ' The allowed numbers are nine values derived from the start number with its last
                ' digit dropped. For example, start number 42 gives 41 to 49, and start number 7
                ' gives 1 to 9.
                stNrTxt = smTT.StartNr.ToString
                If stNrTxt.Length = 1 Then
                    stringBeginn = 1
                Else
                    stringBeginn = CInt(CDbl(stNrTxt.Substring(0, stNrTxt.Length - 1)) * 10 + 1)
                End If
                stringEnde = stringBeginn + 8
                ' A valid entry is kept in _VVBringNeu and focus moves on to BtnAkt. An invalid
                ' one keeps focus and selects the whole text for retyping.
                If smFunk.CheckStr_NumLim(VVBring.Text.Trim, stringBeginn, stringEnde) Then
                    _VVBringNeu = VVBring.Text.Trim
                    BtnAkt.Focus()
                Else        ' Fehler bei der Eingabe
                    VVBring.Focus()
                    VVBring.SelectionStart = 0
                    VVBring.SelectionLength = VVBring.Text.Length
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' This follows the same range rule as VVBring_Leaved, derived from smTT.StartNr. Here a single
    ''' space is replaced by 0 and then still validated, and a valid entry only updates _VVEmpf1Neu
    ''' without moving focus.
    ''' </summary>
    Private Sub VVEmpf1_Leaved(ByVal sender As Object, ByVal e As System.EventArgs) Handles RecommendationField1.Leave
        Dim stringBeginn As Integer
        Dim stringEnde As Integer
        Dim stNrTxt As String
        'Eintrag per Hand, also nicht per Tastatur
        If RecommendationField1.Text > "" Then
            If RecommendationField1.Text = " " Then
                RecommendationField1.Text = 0
            End If          'End if Text=" "

            stNrTxt = smTT.StartNr.ToString
            If stNrTxt.Length = 1 Then
                stringBeginn = 1
            Else
                ' Example: start number 135 gives "13", so the range is 131 to 139.
                stringBeginn = CInt(CDbl(stNrTxt.Substring(0, stNrTxt.Length - 1)) * 10 + 1)
            End If          'End if String.Length=1
            stringEnde = stringBeginn + 8
            If smFunk.CheckStr_NumLim(RecommendationField1.Text.Trim, stringBeginn, stringEnde) Then
                _VVEmpf1Neu = RecommendationField1.Text.Trim
            Else        ' Fehler bei der Eingabe
                RecommendationField1.Focus()
                RecommendationField1.SelectionStart = 0
                RecommendationField1.SelectionLength = RecommendationField1.Text.Length
            End If      'End if Datennummer korrekt?
        End If      'End if VVempf1>""
    End Sub

#End Region

#End Region

End Class
