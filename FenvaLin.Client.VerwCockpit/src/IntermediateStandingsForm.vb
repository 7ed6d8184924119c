' Shows intermediate race results from a SimSimulation in a window of up to fifteen read-only
' DataGrids. Depending on the type string given to the constructor, the grids hold checkpoint
' split times, sprint points with bonus, or mountain points. The constructor stores the
' simulation, type, checkpoint count and last-stage flag, then Init sizes the form and pre-creates
' every label, grid, table and style slot. On load, each checkpoint index gets a new table, a
' styled and positioned grid and rows from the simulation, then the grid is bound to the table.
' Labels and grids are placed by a shared LocX/LocY cursor that moves across five columns and
' wraps to the next row.
Imports OleDb

Imports FenvaLin.Server.Simulator

Partial Public Class IntermediateStandingsForm

    ''' <summary>
    ''' Untyped Array fields holding one element per grid slot, so indexing them relies on late
    ''' binding; slot cnt of every array belongs to the same grid.
    ''' </summary>
    Private titel, dsTableZwSt, ZwStEz As Array
    Private dsTableStyleZwSt As Array
    Private colPla, colStN, colZt, colPkt, colBon As Array
    Private dsColumn As DataColumn
    ''' <summary>
    ''' Layout cursor shared by initTitel and formTableZwZt; each placement advances LocX by one
    ''' column width.
    ''' </summary>
    Private LocX, LocY As Integer
    Private dsRow As DataRow
    Private conn As OleDbConnection

    Private smFunk As New SmFunktionen
    Private smSim As SimSimulation
    Private smEtAbZZ As SimEtAbZZ
    Private smZZ As SimZwischenZeit
    Private smEtAbSW As SimEtAbSW
    Private smEtAbBW As SimEtAbBW
    Private smTT As SimTT
    ''' <summary>
    ''' Number of checkpoints to show; the last one shown has index _idx - 1.
    ''' </summary>
    Private _idx As Integer
    ''' <summary>
    ''' Set when the shown results belong to the last stage; it selects the EndZeit header for the
    ''' rightmost split-time grid.
    ''' </summary>
    Private _lastEtAb As Boolean
    Private Zeit0 As Double
    Private TabTyp As String
    ''' <summary>
    ''' Five columns by fifteen slots gives at most three rows of grids.
    ''' </summary>
    Private spalten As Integer = 5
    Private felder As Integer = 15
    Private zeilenHöhe, spaltenBreite As Integer
    ''' <summary>
    ''' Column widths in pixels for the name, time, points and position columns.
    ''' </summary>
    Private lenSnN As Integer = 128
    Private lenH1MS As Integer = 48
    Private lenPkt As Integer = 42
    Private len3Zf As Integer = 24

    ''' <summary>
    ''' Runs after the constructor's Init, which must already have created the slot arrays and the
    ''' title labels used here.
    ''' </summary>
    Private Sub CpRZwZt_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim res, idx, upper, cnt As Integer
            Dim last As Boolean = False
            upper = _idx - 1
            idx = 0
            Select Case TabTyp
                Case "ZwZt"
                    Text = "Zwischenzeiten"
                    ' Split times use only grid slots 0 to 4, because Init creates colZt only for
                    ' those, so the range from this start to upper must hold at most five
                    ' checkpoints.
                    idx = smFunk.MaxWert(0, _idx - 5)
                Case "SprPkt"
                    Text = "Sprint-Punkte (mit Zeitgutschriften)"
                Case "BrgPkt"
                    Text = "Berg-Punkte"
            End Select
            ' Grids start at y = 16, just below the 16-pixel title labels that Init placed at y =
            ' 0.
            LocX = 0
            LocY = 16
            ' res is the checkpoint index in the simulation, while cnt is the grid slot, so slots
            ' fill from 0 whatever the start index is.
            For res = idx To upper
                If res = upper Then last = True
                dsTableZwSt(cnt) = createZwZtTable(dsTableZwSt(cnt), cnt)
                ' The returned grid is not used; the grid object passed in is configured and added
                ' to Controls directly.
                formTableZwZt(ZwStEz(cnt), cnt, colPla(cnt), _
                    colStN(cnt), colZt(cnt), colPkt(cnt), colBon(cnt), dsTableStyleZwSt(cnt), last)
                fillZwZt(dsTableZwSt(cnt), smSim, res, titel(cnt))
                ZwStEz(cnt).DataSource = dsTableZwSt(cnt)
                cnt += 1
            Next res
        Catch ex As Exception
            ' In delivery mode errors are swallowed and the form shows whatever was built so far.
            If smSim.Auslieferung = False Then
                MsgBox(ex.ToString, MsgBoxStyle.OkOnly, Nothing)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Sizes the form to the screen's working area and pre-creates all fifteen slots, so it must
    ''' run before Load.
    ''' </summary>
    Public Sub Init()
        Dim res As Integer
        Dim r As Rectangle = Screen.GetWorkingArea(Me)
        Me.Width = r.Width
        Me.Height = r.Height
        ' The Double result is rounded into the Integer; a width of 1024 gives (1024 - 24) / 5 =
        ' 200.
        spaltenBreite = (Me.Width - 24) / 5
        ' Splits the usable height into three rows; a height of 768 gives (668 * 5) / 15 = 222.67,
        ' stored as 223.
        zeilenHöhe = ((Me.Height - 100) * spalten) / felder
        btnOK.Location = New Point((Me.Width - btnOK.Width) / 2, Me.Height - 80)
        titel = Array.CreateInstance(GetType(Label), felder)
        ZwStEz = Array.CreateInstance(GetType(DataGrid), felder)
        dsTableZwSt = Array.CreateInstance(GetType(DataTable), felder)
        dsTableStyleZwSt = Array.CreateInstance(GetType(DataGridTableStyle), felder)
        colPla = Array.CreateInstance(GetType(DataGridTextBoxColumn), felder)
        colStN = Array.CreateInstance(GetType(DataGridTextBoxColumn), felder)
        colZt = Array.CreateInstance(GetType(DataGridTextBoxColumn), felder)
        colPkt = Array.CreateInstance(GetType(DataGridTextBoxColumn), felder)
        colBon = Array.CreateInstance(GetType(DataGridTextBoxColumn), felder)
        ' Split-time titles form a single row of five labels at y = 0, one above each grid; colZt
        ' is created only for these five slots.
        For res = 0 To spalten - 1
            If TabTyp = "ZwZt" Then
                initTitel(res)
            End If
            colZt(res) = New DataGridTextBoxColumn
        Next res
        For res = 0 To felder - 1
            If TabTyp <> "ZwZt" Then
                ' For point tables each slot gets its own title, wrapping to a new row after five
                ' so the titles line up with the grids placed later.
                If LocX = (spalten * spaltenBreite) Then
                    LocX = 0
                    LocY += zeilenHöhe
                End If
                initTitel(res)
            End If
            ZwStEz(res) = New DataGrid
            dsTableZwSt(res) = New DataTable
            dsTableStyleZwSt(res) = New DataGridTableStyle
            colPla(res) = New DataGridTextBoxColumn
            colStN(res) = New DataGridTextBoxColumn
            colPkt(res) = New DataGridTextBoxColumn
            colBon(res) = New DataGridTextBoxColumn

        Next res
    End Sub

    ''' <summary>
    ''' Creates title label i at the cursor and advances LocX by one column; the label is 200 by 16
    ''' pixels, whatever the column width is.
    ''' </summary>
    Public Sub initTitel(ByVal i As Integer)
        titel(i) = New Label
        Controls.Add(titel(i))
        titel(i).Location = New Point(LocX, LocY)
        LocX += spaltenBreite
        titel(i).Name = "titel" + i.ToString
        titel(i).Size = New Size(200, 16)
        titel(i).TextAlign = ContentAlignment.TopCenter

    End Sub
    ''' <summary>
    ''' The incoming table is discarded and a new one built, so each call starts with an empty
    ''' schema.
    ''' </summary>
    Public Function createZwZtTable(ByVal dsTableZwSt As DataTable, ByVal i As Integer) As DataTable

        ' This table name must match the MappingName that formTableZwZt gives the grid's table
        ' style, or the style is not applied when the grid binds.
        dsTableZwSt = New DataTable("ZwStEz" & i.ToString)
        dsTableZwSt.BeginInit()

        dsColumn = New DataColumn
        ' Rang and Pkt are Int16, so values written to them must fit that range.
        dsColumn.DataType = System.Type.GetType("System.Int16")
        dsColumn.ColumnName = "Rang"
        dsTableZwSt.Columns.Add(dsColumn)
        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "StNr"
        dsTableZwSt.Columns.Add(dsColumn)
        If TabTyp = "ZwZt" Then
            dsColumn = New DataColumn
            dsColumn.DataType = System.Type.GetType("System.String")
            dsColumn.ColumnName = "Zeit"
            dsTableZwSt.Columns.Add(dsColumn)
        ElseIf TabTyp = "SprPkt" Or TabTyp = "BrgPkt" Then
            dsColumn = New DataColumn
            dsColumn.DataType = System.Type.GetType("System.Int16")
            dsColumn.ColumnName = "Pkt"
            dsTableZwSt.Columns.Add(dsColumn)
        End If
        If TabTyp = "SprPkt" Then
            dsColumn = New DataColumn
            dsColumn.DataType = System.Type.GetType("System.String")
            dsColumn.ColumnName = "Bonus"
            dsTableZwSt.Columns.Add(dsColumn)
        End If
        ' The columns added depend on TabTyp: Zeit for split times, Pkt for both point types, and
        ' Bonus only for sprints; fillZwZt writes only the columns of its own type.
        dsTableZwSt.EndInit()

        Return dsTableZwSt

    End Function

    ''' <summary>
    ''' Places grid i at the cursor, wrapping after five columns, and builds its table style with
    ''' column styles whose MappingNames equal the column names from createZwZtTable.
    ''' </summary>
    Private Function formTableZwZt(ByVal ZwStEz As DataGrid, ByVal i As Integer, ByVal colPla As DataGridTextBoxColumn, _
            ByVal colStN As DataGridTextBoxColumn, ByVal colZt As DataGridTextBoxColumn, ByVal colPkt As DataGridTextBoxColumn, _
            ByVal colBonus As DataGridTextBoxColumn, ByVal dsTableStyleZwSt As DataGridTableStyle, _
            ByVal lastSpalte As Boolean) As DataGrid
        Try
            If LocX = (spalten * spaltenBreite) Then
                LocX = 0
                LocY += zeilenHöhe
            End If
            ZwStEz.CaptionVisible = False
            ZwStEz.DataMember = ""
            ZwStEz.HeaderForeColor = SystemColors.ControlText
            ZwStEz.Location = New Point(LocX, LocY)
            LocX += spaltenBreite
            ZwStEz.Name = "ZwStEz"
            ZwStEz.ReadOnly = True
            ZwStEz.RowHeadersVisible = False
            ZwStEz.RowHeaderWidth = 0
            ZwStEz.TabIndex = 24
            ' The table style's MappingName is set next to "ZwStEz" & i, the same name
            ' createZwZtTable gives table i.
            Controls.Add(ZwStEz)

            ' Datagrid-Table-Style
            dsTableStyleZwSt.MappingName = "ZwStEz" & i.ToString

            ' Platzierung
            colPla.MappingName = "Rang"
            colPla.HeaderText = "Pos."
            colPla.Alignment = HorizontalAlignment.Center
            colPla.Width = len3Zf
            dsTableStyleZwSt.GridColumnStyles.Add(colPla)

            ' Startnummer und Namen
            colStN.MappingName = "StNr"
            colStN.HeaderText = "StartNr / Name"
            colStN.Width = lenSnN
            dsTableStyleZwSt.GridColumnStyles.Add(colStN)

            If TabTyp = "ZwZt" Then
                ' Split-time grids are three row heights tall, so their single row fills almost
                ' the whole form.
                ZwStEz.Size = New Size(spaltenBreite, zeilenHöhe * 3)
                ' khm- Zeit
                colZt.MappingName = "Zeit"
                ' Only the rightmost grid of a last-stage display is headed EndZeit; all other
                ' grids say ZwZeit.
                If _lastEtAb And lastSpalte = True Then
                    colZt.HeaderText = "EndZeit"
                Else
                    colZt.HeaderText = "ZwZeit"
                End If
                colZt.Alignment = HorizontalAlignment.Center
                colZt.Width = lenH1MS
                dsTableStyleZwSt.GridColumnStyles.Add(colZt)
            ElseIf TabTyp = "SprPkt" Or TabTyp = "BrgPkt" Then

                ' Point grids are shortened by the title height so each fits beneath its label
                ' within one row.
                ZwStEz.Size = New Size(spaltenBreite, zeilenHöhe - titel(0).height)

                ' Punkte
                colPkt.MappingName = "Pkt"
                colPkt.HeaderText = "Punkte"
                colPkt.Alignment = HorizontalAlignment.Center
                colPkt.Width = lenPkt
                dsTableStyleZwSt.GridColumnStyles.Add(colPkt)

            End If

            If TabTyp = "SprPkt" Then
                colBonus.MappingName = "Bonus"
                colBonus.HeaderText = "Bonus"
                colBonus.Alignment = HorizontalAlignment.Center
                colBonus.Width = lenH1MS
                dsTableStyleZwSt.GridColumnStyles.Add(colBonus)
            End If
            dsTableStyleZwSt.RowHeadersVisible = False
            ' Adding the style before the DataSource is set lets it apply as soon as Load binds
            ' the table.
            ZwStEz.TableStyles.Add(dsTableStyleZwSt)

        Catch ex As Exception
            If smSim.Auslieferung = False Then
                MsgBox(ex.ToString, MsgBoxStyle.OkOnly, Nothing)
            End If
        End Try

        Return ZwStEz
    End Function

    ''' <summary>
    ''' The _idx parameter is the checkpoint index and hides the field; Me._idx is the checkpoint
    ''' count. Any early return leaves the table with its columns but no rows.
    ''' </summary>
    Private Sub fillZwZt(ByVal dsTableZwSt As DataTable, ByVal smSim As SimSimulation, _
        ByVal _idx As Integer, ByVal titel As Label)
        Try
            Dim _fdx, lenList As Integer
            Dim Zeit, t, tx As TimeSpan
            If TabTyp = "ZwZt" Then ' Zwischenzeiten bei den khm
                smEtAbZZ = smSim.EtAbZZObjIdxKm(_idx)
                If smEtAbZZ Is Nothing Then
                    Return
                End If
                ' The heading says final standings only for the last checkpoint shown once the
                ' finish has been reached.
                If smSim.ZielErreicht = True And _idx = Me._idx - 1 Then
                    ' KmStand is divided by 1000 for display, so a KmStand of 45000 shows as 45.
                    titel.Text = "Endstand bei km " & (smEtAbZZ.KmStand / 1000)
                Else
                    titel.Text = "Zwischenzeit bei km " & (smEtAbZZ.KmStand / 1000)
                End If
                ' Count - 1 is the loop's upper bound; an empty list gives -1, so no rows are
                ' added.
                lenList = smEtAbZZ.EtAbZZListeZt.Count - 1
            ElseIf TabTyp = "SprPkt" Then ' Sprintergebnisse bei den khm
                smEtAbSW = smSim.EtAbSWObjIdxKm(_idx)
                If smEtAbSW Is Nothing Then
                    Return
                End If
                ' Once the finish is reached, the last sprint is labelled as the finish result
                ' instead of showing a km mark.
                If smSim.ZielErreicht = True And _idx = Me._idx - 1 Then
                    titel.Text = "Sprintergebnis im Ziel"
                Else
                    titel.Text = "Sprintergebnis bei km " & (smEtAbSW.KmStand / 1000)
                End If
                lenList = smEtAbSW.EtAbSWListePkt.Count - 1
                ' With no point entries, the row count comes from the bonus list, and the loop
                ' then reads riders through EtAbSWObjIdxBon.
                If lenList = -1 Then
                    lenList = smEtAbSW.EtAbSWListeBonus.Count - 1
                End If
            ElseIf TabTyp = "BrgPkt" Then ' Bergankunft bei den khm
                ' Mountain results are bounds-checked by list count rather than by a Nothing
                ' check.
                If smSim.EtAbBWListObjByKm.Count > _idx Then
                    smEtAbBW = smSim.EtAbBWObjIdxKm(_idx)
                    titel.Text = "Bergankunft bei km " & (smEtAbBW.KmStand / 1000)
                    lenList = smEtAbBW.EtAbBWListePkt.Count - 1
                Else
                    Return
                End If
            End If

            For _fdx = 0 To lenList
                If _fdx = 0 Then
                    ' The table is cleared and put into load mode only when at least one row
                    ' follows.
                    dsTableZwSt.Clear()
                    dsTableZwSt.BeginLoadData()
                End If
                dsRow = dsTableZwSt.NewRow
                ' The position is the list order, so index 0 is shown as rank 1.
                dsRow("Rang") = (_fdx + 1)
                If TabTyp = "ZwZt" Then ' Zwischenzeiten bei den khm
                    smZZ = smEtAbZZ.EtAbZZIdxZt(_fdx)
                    dsRow("StNr") = smZZ.StartNrName
                    If _fdx = 0 Then
                        ' The first row holds the leader's time rounded through ZeitRunden; every
                        ' later row shows its gap to that rounded time, not to the raw leader
                        ' time.
                        t = smFunk.ZeitRunden(smZZ.GefZeit, 1000)
                    End If
                    If _fdx <> 0 Then
                        tx = smZZ.GefZeit.Subtract(t)
                    End If
                    If _fdx = 0 Then
                        ' The hour form is used only when TimeSpan.Hours is above 0; a leader at 1
                        ' h 2 min 3 s takes it, while a rider 45 s behind takes the minutes form
                        ' with gap 0:45. Days are not shown.
                        If t.Hours > 0 Then
                            dsRow("Zeit") = "  " & smFunk.FührNull(1, t.Hours) & ":" & _
                                smFunk.FührNull(2, t.Minutes) & ":" & smFunk.FührNull(2, t.Seconds) & ","
                        Else
                            dsRow("Zeit") = "  " & smFunk.FührNull(2, t.Minutes) & ":" & _
                                smFunk.FührNull(2, t.Seconds)
                        End If
                    Else
                        If tx.Hours > 0 Then
                            dsRow("Zeit") = "+ " & smFunk.FührNull(1, tx.Hours) & ":" & _
                                smFunk.FührNull(2, tx.Minutes) & ":" & smFunk.FührNull(2, tx.Seconds) & ","
                        Else
                            dsRow("Zeit") = "+ " & smFunk.FührNull(2, tx.Minutes) & ":" & _
                                smFunk.FührNull(2, tx.Seconds)
                        End If
                    End If
                ElseIf TabTyp = "SprPkt" Then ' Sprintergebnisse bei den khm
                    If smEtAbSW.EtAbSWListePkt.Count > 0 Then
                        smTT = smEtAbSW.EtAbSWObjIdxPl(_fdx)
                    Else
                        smTT = smEtAbSW.EtAbSWObjIdxBon(_fdx)
                    End If
                    dsRow("StNr") = smFunk.FührNull(3, smTT.StartNr) & " " & smTT.FhrName
                    ' The stored points value is negated for display, so a stored -8 shows as 8.
                    dsRow("Pkt") = -smEtAbSW.EtAbSWPktIdxPl(_fdx)
                    dsRow("Bonus") = smEtAbSW.EtAbSWBonIdxPl(_fdx)
                ElseIf TabTyp = "BrgPkt" Then ' Bergankunft bei den khm
                    smTT = smEtAbBW.EtAbBWObjIdxPl(_fdx)
                    dsRow("StNr") = smFunk.FührNull(3, smTT.StartNr) & " " & smTT.FhrName
                    dsRow("Pkt") = -smEtAbBW.EtAbBWPktIdxPl(_fdx)
                End If
                dsTableZwSt.Rows.Add(dsRow)
            Next _fdx
            ' Ends the bulk load started on the first row.
            dsTableZwSt.EndLoadData()

        Catch ex As Exception
            If smSim.Auslieferung = False Then
                MsgBox(ex.ToString, MsgBoxStyle.OkOnly, Nothing)
            End If
        End Try
    End Sub

    Private Sub btnOk_Clicked(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles btnOK.Click
        ' Setting DialogResult closes the form when it is shown with ShowDialog.
        DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' tab chooses the table type ("ZwZt", "SprPkt" or "BrgPkt"), idx is the number of checkpoints
    ''' to show, and last marks the last stage.
    ''' </summary>
    Public Sub New(ByVal sim As SimSimulation, ByVal tab As String, ByVal idx As Integer, _
        ByVal last As Boolean)
        MyBase.New()

        smSim = sim
        TabTyp = tab
        _idx = idx
        _lastEtAb = last
        InitializeComponent()
        ' Init needs TabTyp and the designer controls such as btnOK, so it runs after both are
        ' set.
        Init()
    End Sub
End Class
