' Lets the user raise or lower the day form of one player's team riders before a stage, then
' writes the result back to the simulation. The constructor stores the simulation, the stage and
' the player index, and the Load handler shows facts about the stage, builds the rider grid and
' fills it from the riders' day form. Two nine-slot arrays hold each row's starting form and its
' edited form. Each plus or minus button moves one row by 1% and spreads the opposite amount
' evenly over the other rows, so the team total stays the same. OK copies the edited values into
' the riders, and reset copies the starting values back.
Imports FenvaLin.Server.Simulator

Public Class SimModJFDialog
    Inherits System.Windows.Forms.Form
    Private smSim As SimSimulation
    Private smSpieler As SimSpieler
    ''' <summary>
    ''' Replaced by the simulation's own instance in Init.
    ''' </summary>
    Private smFunk As SmFunktionen = New SmFunktionen
    Private smEtp As SimEtappe
    Private smEtAb As SimEtAb
    Private smTeam As SimSimTeam
    Private smTT As SimTT
    Private smHilfe As helpFenvaLin = New helpFenvaLin
    Dim dsColumn As DataColumn
    Dim dsRow As DataRow
    Dim dsTableFa As DataTable = New DataTable
    Dim dsTableStyleFa As DataGridTableStyle = New DataGridTableStyle
    ''' <summary>
    ''' _arrLstA holds each grid row's form as first loaded and _arrLstN the edited form, both
    ''' indexed by grid row 0 to 8; a slot still at 0 counts as not yet seeded.
    ''' </summary>
    Private _arrLstA As Array
    Private _arrLstN As Array
    ''' <summary>
    ''' _AnzTM counts the rows in the grid, _TmStNr is the team's first start number and _idxSplr is
    ''' the player index passed in.
    ''' </summary>
    Private _AnzTM, _TmStNr, _idxSplr As Integer
    Private toolTipp As New System.Windows.Forms.ToolTip()

    Public Sub Init(ByVal sim As SimSimulation, ByVal etp As SimEtappe, ByVal idxSp As Integer)
        smSim = sim
        smFunk = smSim.smFunk
        smEtp = etp
        _idxSplr = idxSp
        ' Nine slots match the nine start numbers fillFhr scans per team; new Single arrays start
        ' at 0, which fillFhr reads as unseeded.
        _arrLstA = Array.CreateInstance(GetType(Single), 9)
        _arrLstN = Array.CreateInstance(GetType(Single), 9)
    End Sub

    Public Sub Abschließen()
        MyBase.Finalize()
    End Sub

    Sub new(ByVal sim As SimSimulation, ByVal etp As SimEtappe, ByVal idxSp As Integer)
        ' Init runs before InitializeComponent, so the fields are set before the Load handler
        ' reads them.
        Init(sim, etp, idxSp)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub 'New

    '============================================================================================
    '   Initialize Felder am Dialog ausgeben

    Private Sub ModJF_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim ToolTipText As String
        Dim ToolTipTitle As String
        ToolTipText = "S=Sprinter," & vbCrLf & _
            "B=Bergfahrer," & vbCrLf & _
            "Z=Zeitfahrer," & vbCrLf & _
            "A=Ausreisser," & vbCrLf & _
            "T=Tempofahrer"
        ToolTipTitle = "bei Erhöhung/Verminderung der Leistungsfähigkeit eines Fahrer " & vbCrLf & _
            "werden die übrigen in Summe um den gleichen Wert gemindert; " & vbCrLf & _
            "Ober- und Untergrenzen werden berücksichtigt"
        'Hilfsinfo zu Event anzeigen ....
        toolTipp.SetToolTip(Me.Fahrer, ToolTipText)
        toolTipp.SetToolTip(Me.gpPlMin, ToolTipTitle)
        toolTipp.SetToolTip(Me.lbl1Proz, ToolTipTitle)

        SimName.Text = smSim.SimName
        smSpieler = smSim.SimSplrObjIdx(_idxSplr)
        Spieler.Text = smSpieler.SpName
        smTeam = smSim.TeamObjKeyAbk(smSpieler.TeamAbk)
        Team.Text = smTeam.TeamName
        ' createFahrerTable replaces dsTableFa, so it must run before the grid is bound to it;
        ' fillFhr then sets _AnzTM, which the button checks below rely on.
        Call fillEtp(smEtp)
        Call createFahrerTable()
        formTableFhr()
        Fahrer.DataSource = dsTableFa
        smSpieler = smSim.SimSplrObjIdx(_idxSplr)
        Call fillFhr(smSpieler.TeamAbk)
        ' Buttons for rows 3 to 8 are disabled when the team has fewer rows; with 6 rows, for
        ' example, the buttons for rows 6, 7 and 8 are off. The buttons for rows 0 to 2 are never
        ' disabled here.
        If _AnzTM < 9 Then
            plus8.Enabled = False
            minus8.Enabled = False
        End If
        If _AnzTM < 8 Then
            plus7.Enabled = False
            minus7.Enabled = False
        End If
        If _AnzTM < 7 Then
            plus6.Enabled = False
            minus6.Enabled = False
        End If
        If _AnzTM < 6 Then
            plus5.Enabled = False
            minus5.Enabled = False
        End If
        If _AnzTM < 5 Then
            plus4.Enabled = False
            minus4.Enabled = False
        End If
        If _AnzTM < 4 Then
            plus3.Enabled = False
            minus3.Enabled = False
        End If

    End Sub

    Private Sub fillEtp(ByVal smEtp As SimEtappe)
        Dim EtpSprintCnt1 As Integer

        EtpName.Text = smEtp.Beschreibung
        ' Codes not listed here leave EtpTyp's text unchanged.
        Select Case smEtp.Typ
            Case "apr" : EtpTyp.Text = "Prolog"
            Case "efl" : EtpTyp.Text = "FlachEtappe"
            Case "ehg" : EtpTyp.Text = "HügelEtappe"
            Case "emt" : EtpTyp.Text = "BergEtappe"
            Case "esl" : EtpTyp.Text = "SchlussEtappe"
            Case "fze" : EtpTyp.Text = "EinzelZeitFahren"
            Case "fzh" : EtpTyp.Text = "BergZeitFahren"
            Case "fzt" : EtpTyp.Text = "TeamZeitFahren"
        End Select
        ' IstLg is shown divided by 1000, so 185000 becomes 185.
        EtpLg.Text = smEtp.IstLg / 1000
        EtpHDiff.Text = smEtp.HöhenDiff
        EtpBrgKat.Text = ""
        ' Walks every section in the simulation's by-km list. A rating counts as set when its text
        ' sorts after a single space, so empty text or a lone space is skipped.
        For i As Integer = 0 To smSim.EtAbListObjBykm.Count - 1
            smEtAb = smSim.EtAbObjIdxKm(i)
            If smEtAb.SprintWertung > " " Then EtpSprintCnt1 += 1
            If smEtAb.BergWertung > " " Then
                If EtpBrgKat.Text.Length > 0 Then EtpBrgKat.Text &= ", "
                ' Takes the third character of each mountain rating and joins them with commas.
                EtpBrgKat.Text &= smEtAb.BergWertung.Substring(2, 1)
            End If
        Next
        ' The shown sprint count is one less than the number found, with 0 passed to MaxWert as
        ' the other value; 3 sprint ratings give 2.
        EtpSprCnt.Text = smFunk.MaxWert(0, EtpSprintCnt1 - 1)
    End Sub

    Sub createFahrerTable()
        ' Named Fahrer so that the table style with MappingName Fahrer set in formTableFhr applies
        ' to it.
        dsTableFa = New DataTable("Fahrer")

        dsTableFa.BeginInit()
        dsColumn = New DataColumn()
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "SNr"
        dsTableFa.Columns.Add(dsColumn)

        dsColumn = New DataColumn()
        dsColumn.DataType = System.Type.GetType("System.Int16")
        dsColumn.ColumnName = "PosVt"
        dsTableFa.Columns.Add(dsColumn)

        dsColumn = New DataColumn()
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "RückstVt"
        dsTableFa.Columns.Add(dsColumn)

        dsColumn = New DataColumn()
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "Spr"
        dsTableFa.Columns.Add(dsColumn)

        dsColumn = New DataColumn()
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "Brg"
        dsTableFa.Columns.Add(dsColumn)

        dsColumn = New DataColumn()
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "Zfr"
        dsTableFa.Columns.Add(dsColumn)

        dsColumn = New DataColumn()
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "Asr"
        dsTableFa.Columns.Add(dsColumn)

        dsColumn = New DataColumn()
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "Tmp"
        dsTableFa.Columns.Add(dsColumn)

        dsColumn = New DataColumn()
        dsColumn.DataType = System.Type.GetType("System.Single")
        dsColumn.ColumnName = "Lstg"
        dsTableFa.Columns.Add(dsColumn)

        dsColumn = New DataColumn()
        dsColumn.DataType = System.Type.GetType("System.Single")
        dsColumn.ColumnName = "LNeu"
        dsTableFa.Columns.Add(dsColumn)


        dsTableFa.EndInit()


    End Sub

    Private Sub formTableFhr()
        Dim SNrColumnStyle As New DataGridTextBoxColumn
        Dim PosVtColumnStyle As New DataGridTextBoxColumn
        Dim RückstVtColumnStyle As New DataGridTextBoxColumn
        Dim SprColumnStyle As New DataGridTextBoxColumn
        Dim BrgColumnStyle As New DataGridTextBoxColumn
        Dim ZfrColumnStyle As New DataGridTextBoxColumn
        Dim AsrColumnStyle As New DataGridTextBoxColumn
        Dim TmpColumnStyle As New DataGridTextBoxColumn
        Dim LstgColumnStyle As New DataGridTextBoxColumn
        Dim LNeuColumnStyle As New DataGridTextBoxColumn

        dsTableStyleFa.MappingName = "Fahrer"

        SNrColumnStyle.MappingName = "SNr"
        SNrColumnStyle.HeaderText = "StartNr / Name"
        SNrColumnStyle.Width = 140
        dsTableStyleFa.GridColumnStyles.Add(SNrColumnStyle)

        PosVtColumnStyle.MappingName = "PosVt"
        PosVtColumnStyle.HeaderText = "Pos."
        PosVtColumnStyle.Alignment = HorizontalAlignment.Center
        PosVtColumnStyle.Width = 28
        dsTableStyleFa.GridColumnStyles.Add(PosVtColumnStyle)

        RückstVtColumnStyle.MappingName = "RückstVt"
        RückstVtColumnStyle.HeaderText = "RückstVt."
        RückstVtColumnStyle.Alignment = HorizontalAlignment.Center
        RückstVtColumnStyle.Width = 52
        dsTableStyleFa.GridColumnStyles.Add(RückstVtColumnStyle)

        SprColumnStyle.MappingName = "Spr"
        SprColumnStyle.HeaderText = "Spr"
        SprColumnStyle.Width = 12
        dsTableStyleFa.GridColumnStyles.Add(SprColumnStyle)

        BrgColumnStyle.MappingName = "Brg"
        BrgColumnStyle.HeaderText = "Brg"
        BrgColumnStyle.Width = 12
        dsTableStyleFa.GridColumnStyles.Add(BrgColumnStyle)

        ZfrColumnStyle.MappingName = "Zfr"
        ZfrColumnStyle.HeaderText = "Zfr"
        ZfrColumnStyle.Width = 12
        dsTableStyleFa.GridColumnStyles.Add(ZfrColumnStyle)

        AsrColumnStyle.MappingName = "Asr"
        AsrColumnStyle.HeaderText = "Asr"
        AsrColumnStyle.Width = 12
        dsTableStyleFa.GridColumnStyles.Add(AsrColumnStyle)

        TmpColumnStyle.MappingName = "Tmp"
        TmpColumnStyle.HeaderText = "Tmp"
        TmpColumnStyle.Width = 12
        dsTableStyleFa.GridColumnStyles.Add(TmpColumnStyle)

        LstgColumnStyle.MappingName = "Lstg"
        LstgColumnStyle.HeaderText = "Leistung"
        LstgColumnStyle.Width = 50
        LstgColumnStyle.Alignment = HorizontalAlignment.Center
        dsTableStyleFa.GridColumnStyles.Add(LstgColumnStyle)

        LNeuColumnStyle.MappingName = "Lneu"
        LNeuColumnStyle.HeaderText = "Lst-neu"
        LNeuColumnStyle.Width = 50
        LNeuColumnStyle.Alignment = HorizontalAlignment.Center
        dsTableStyleFa.GridColumnStyles.Add(LNeuColumnStyle)


        dsTableStyleFa.RowHeadersVisible = False
        ' The style only takes effect on a table whose name matches its MappingName.
        Fahrer.TableStyles.Add(dsTableStyleFa)

    End Sub

    Private Sub fillFhr(ByVal abk As String)
        Dim FhrStNr, FhrSec, FhrMin, FhrH, FhrRest As Integer

        ' Row count and rows are reset on every call, because calcTForm and reset call this again
        ' to refresh the grid.
        _AnzTM = 0
        dsTableFa.Clear()
        smTeam = smSim.TeamObjKeyAbk(abk)
        ' The first three characters of TStartNr become the team's first start number; "011" gives
        ' 11, so the loop covers 11 to 19.
        _TmStNr = smTeam.TStartNr.Substring(0, 3)
        For FhrStNr = _TmStNr To _TmStNr + 8
            smTT = smSim.TTObjKeyStNr(FhrStNr)
            If Not smTT Is Nothing Then
                ' Riders whose DnaDns text sorts after a single space are left out, so after such
                ' a rider the grid row no longer equals start number minus _TmStNr.
                If smTT.DnaDns <= " " Then
                    dsRow = dsTableFa.NewRow
                    dsRow("SNr") = smFunk.FührNull(3, FhrStNr) & " " & smFunk.VornameKürzen(smTT.FhrName, 21)
                    dsRow("PosVt") = smTT.PositionVortag.ToString
                    ' Splits the gap in seconds into hours, minutes and seconds; 3725 gives 5
                    ' seconds with 62 left, then 2 minutes with 1 left, then 1 hour.
                    FhrRest = (smTT.RückVTgSek)
                    FhrSec = FhrRest Mod 60
                    FhrRest = (FhrRest - FhrSec) / 60
                    FhrMin = FhrRest Mod 60
                    FhrRest = (FhrRest - FhrMin) / 60
                    FhrH = FhrRest Mod 60
                    dsRow("RückstVt") = smFunk.FührNull(1, FhrH) & ":" & _
                        smFunk.FührNull(2, FhrMin) & ":" & _
                        smFunk.FührNull(2, FhrSec)
                    If smTT.RoSprinter = True Then dsRow("Spr") = "X" Else dsRow("Spr") = " "
                    If smTT.RoKletterer = True Then dsRow("Brg") = "X" Else dsRow("Brg") = " "
                    If smTT.RoZeitfahrer = True Then dsRow("Zfr") = "X" Else dsRow("Zfr") = " "
                    If smTT.RoAusreisser = True Then dsRow("Asr") = "X" Else dsRow("Asr") = " "
                    If smTT.RoTempo = True Then dsRow("Tmp") = "X" Else dsRow("Tmp") = " "
                    dsRow("Lstg") = Math.Round(smTT.FormTag, 2).ToString
                    ' Seeds both arrays only while a slot is still 0, so later refills keep the
                    ' edited values; only reset restores the starting ones.
                    If _arrLstA.GetValue(_AnzTM) = 0 Then
                        _arrLstA.SetValue(smTT.FormTag, _AnzTM)
                        _arrLstN.SetValue(smTT.FormTag, _AnzTM)
                    End If
                    dsRow("Lneu") = Math.Round(_arrLstN.GetValue(_AnzTM), 2).ToString
                    dsTableFa.Rows.Add(dsRow)
                    _AnzTM += 1
                End If
            End If
        Next FhrStNr
        dsTableFa.EndLoadData()
    End Sub

    ''' <summary>
    ''' Each plus or minus button passes its grid row number to calcTForm; True raises the row and
    ''' False lowers it.
    ''' </summary>
    Private Sub plus0Clicked(sender As Object, e As EventArgs) Handles plus0.Click
        Call calcTForm(True, 0)
    End Sub
    Private Sub plus1Clicked(sender As Object, e As EventArgs) Handles plus1.Click
        Call calcTForm(True, 1)
    End Sub
    Private Sub plus2Clicked(sender As Object, e As EventArgs) Handles plus2.Click
        Call calcTForm(True, 2)
    End Sub
    Private Sub plus3Clicked(sender As Object, e As EventArgs) Handles plus3.Click
        Call calcTForm(True, 3)
    End Sub
    Private Sub plus4Clicked(sender As Object, e As EventArgs) Handles plus4.Click
        Call calcTForm(True, 4)
    End Sub
    Private Sub plus5Clicked(sender As Object, e As EventArgs) Handles plus5.Click
        Call calcTForm(True, 5)
    End Sub
    Private Sub plus6Clicked(sender As Object, e As EventArgs) Handles plus6.Click
        Call calcTForm(True, 6)
    End Sub
    Private Sub plus7Clicked(sender As Object, e As EventArgs) Handles plus7.Click
        Call calcTForm(True, 7)
    End Sub
    Private Sub plus8Clicked(sender As Object, e As EventArgs) Handles plus8.Click
        Call calcTForm(True, 8)
    End Sub
    Private Sub minus0Clicked(sender As Object, e As EventArgs) Handles minus0.Click
        Call calcTForm(False, 0)
    End Sub
    Private Sub minus1Clicked(sender As Object, e As EventArgs) Handles minus1.Click
        Call calcTForm(False, 1)
    End Sub
    Private Sub minus2Clicked(sender As Object, e As EventArgs) Handles minus2.Click
        Call calcTForm(False, 2)
    End Sub
    Private Sub minus3Clicked(sender As Object, e As EventArgs) Handles minus3.Click
        Call calcTForm(False, 3)
    End Sub
    Private Sub minus4Clicked(sender As Object, e As EventArgs) Handles minus4.Click
        Call calcTForm(False, 4)
    End Sub
    Private Sub minus5Clicked(sender As Object, e As EventArgs) Handles minus5.Click
        Call calcTForm(False, 5)
    End Sub
    Private Sub minus6Clicked(sender As Object, e As EventArgs) Handles minus6.Click
        Call calcTForm(False, 6)
    End Sub
    Private Sub minus7Clicked(sender As Object, e As EventArgs) Handles minus7.Click
        Call calcTForm(False, 7)
    End Sub
    Private Sub minus8Clicked(sender As Object, e As EventArgs) Handles minus8.Click
        Call calcTForm(False, 8)
    End Sub

    ''' <summary>
    ''' Moves one row's edited form 1% up or down and shifts the same amount the other way, split
    ''' evenly over the other rows. It then calls itself to pull back a row that the shift pushed
    ''' past a limit.
    ''' </summary>
    Private Sub calcTForm(ByVal plus As Boolean, ByVal zeile As Integer)
        Dim lNeu As Single
        Dim newValue As Single
        Dim zlImpact As Integer
        Dim newPmSt As Boolean
        Dim zlFirst As Boolean

        Try
            ' The row's start number leads its SNr text; rows skip riders without one.
            smTT = smSim.TTObjKeyStNr(CInt(dsTableFa.Rows(zeile)("SNr").Substring(0, 3)))
            If plus = True Then
                newValue = 1.01
                ' A raise is allowed below 119, or below 124 when AufgSieg is set, and only while
                ' the value is under 105% of its starting form.
                If (_arrLstN.GetValue(zeile) < 119 Or (_arrLstN.GetValue(zeile) < 124 And smTT.AufgSieg)) And _
                    _arrLstN.GetValue(zeile) < (_arrLstA.GetValue(zeile) * 1.05) Then
                    newPmSt = True
                End If
            Else 'minus
                newValue = 0.99
                ' A cut is allowed above 76 and only while the value stays above 95% of its
                ' starting form.
                If _arrLstN.GetValue(zeile) > 76 And _
                    _arrLstN.GetValue(zeile) > _arrLstA.GetValue(zeile) * 0.95 Then
                    newPmSt = True
                End If
            End If
            If newPmSt = True Then
                btnZrck.Enabled = True
                ' With 8 rows and a current value of 100, a raise gives lNeu of about 1. This row
                ' becomes about 101 and each of the other 7 loses about 0.143, so the sum is
                ' unchanged.
                lNeu = _arrLstN.GetValue(zeile) * (newValue - 1)
                For j As Integer = 0 To _AnzTM - 1 _
                    Step 1
                    If j = zeile Then
                        _arrLstN.SetValue(_arrLstN.GetValue(zeile) + lNeu, zeile)
                    Else
                        _arrLstN.SetValue(_arrLstN.GetValue(j) - (lNeu / (_AnzTM - 1)), j)
                        ' These checks use 120 and 75 as limits, not the 119, 124 and 76 of the
                        ' entry test. When several rows break a limit, the last one in the loop is
                        ' the one corrected.
                        If _arrLstN.GetValue(j) > 120 Or _
                        _arrLstN.GetValue(j) > _arrLstA.GetValue(j) * (1.05) Then
                            zlImpact = j + 1
                            zlFirst = False
                        ElseIf _arrLstN.GetValue(j) < 75 Or _
                        _arrLstN.GetValue(j) < _arrLstA.GetValue(j) * (0.95) Then
                            zlImpact = j + 1
                            ' zlFirst sets the direction of the follow-up call: a row that is too
                            ' high is lowered (False) and a row that is too low is raised (True).
                            ' zlImpact stores the row plus one, so 0 means no row.
                            zlFirst = True
                        End If
                    End If
                Next j
            Else
                ' When the entry test fails nothing changes; zlImpact stays 0, so the grid is only
                ' refreshed.
                If plus = True Then
                    MessageBox.Show("keine weitere Erhöhung möglich", _
                    "Grenzwertprüfung", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ElseIf plus = False Then
                    MessageBox.Show("keine weitere Absenkung möglich", _
                         "Grenzwertprüfung", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
            If zlImpact > 0 Then
                ' The follow-up call moves that row back by 1% and again spreads the opposite
                ' amount over the rest, including the row first clicked. The grid is refreshed
                ' only by the call that finds no further breach.
                Call calcTForm(zlFirst, zlImpact - 1)
            Else : fillFhr(smSpieler.TeamAbk)
            End If

        Catch ex As Exception
            ' Any error, such as a row number beyond the grid's rows, is shown in full, and the
            ' arrays keep whatever changes were made up to that point.
            MsgBox(ex.ToString)
        End Try

    End Sub

    Private Sub btnOKClicked(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        Dim indxTm, StNr As Integer

        ' indxTm starts at the first start number and grows by one for each rider left out as in
        ' fillFhr, so StNr - indxTm gives the grid row. With start 11 and rider 13 left out, rider
        ' 14 reads slot 2.
        indxTm = _TmStNr
        Cursor = Cursors.WaitCursor
        For StNr = _TmStNr To _TmStNr + 8
            smTT = smSim.TTObjKeyStNr(StNr)
            If Not smTT Is Nothing Then
                If smTT.DnaDns <= " " Then
                    smTT.FormTag = _arrLstN.GetValue(StNr - indxTm)
                Else
                    indxTm += 1
                End If
            End If
        Next StNr

    End Sub

    Private Sub btnZrckClicked(sender As System.Object, e As System.EventArgs) Handles btnZrck.Click
        ' Copies all nine starting values back, then disables reset until the next accepted change
        ' in calcTForm enables it again.
        For indx As Integer = 0 To _arrLstN.Length - 1 _
        Step 1
            _arrLstN.SetValue(_arrLstA.GetValue(indx), indx)
        Next indx
        btnZrck.Enabled = False
        fillFhr(smSpieler.TeamAbk)
    End Sub

    Private Sub btnHelp_Click(sender As System.Object, e As System.EventArgs) Handles btnHelp.Click
        smHilfe.DisplayHelp("Leistung Fahrer modifizieren")
    End Sub

End Class
