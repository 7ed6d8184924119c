' Shows a simulation ranking as up to five read-only grids placed side by side, each holding 40
' places. The mode string TabTyp is set by the constructor and picks the source of the ranking.
' When it is unset, prologue or stage results are read from the database. Otherwise the ranking is
' the finish list of the current stage, or the overall time, sprint points, mountain points or
' team standings held by the simulation object. On load the form sets its caption, then for each
' grid i from 1 to 5 builds a table with createGesStTable, binds column styles with formTableGes
' and fills rows with fillEndZt, all keyed by the suffix i.
Option Strict Off
Option Explicit On

Imports FenvaLin.Server


Public Class StandingsForm

    '############# Deklarationen ##################
#Region " Deklarationen "

    ''' <summary>
    ''' One table, grid, table style and set of four text-box column styles per panel; the trailing
    ''' digit 1 to 5 is the panel index i passed to the helper methods.
    ''' </summary>
    Private dsTableGes1 As DataTable
    Private dsTableGes2 As DataTable
    Private dsTableGes3 As DataTable
    Private dsTableGes4 As DataTable
    Private dsTableGes5 As DataTable
    Private GesStEz1 As DataGrid = New DataGrid
    Private GesStEz2 As DataGrid = New DataGrid
    Private GesStEz3 As DataGrid = New DataGrid
    Private GesStEz4 As DataGrid = New DataGrid
    Private GesStEz5 As DataGrid = New DataGrid
    Private dsTableStyleGes1 As DataGridTableStyle = New DataGridTableStyle
    Private dsTableStyleGes2 As DataGridTableStyle = New DataGridTableStyle
    Private dsTableStyleGes3 As DataGridTableStyle = New DataGridTableStyle
    Private dsTableStyleGes4 As DataGridTableStyle = New DataGridTableStyle
    Private dsTableStyleGes5 As DataGridTableStyle = New DataGridTableStyle
    ''' <summary>
    ''' Scratch fields shared by createGesStTable and fillEndZt; each new column or row overwrites
    ''' them.
    ''' </summary>
    Private dsColumn As DataColumn
    Private dsRow As DataRow
    Private colPla1 As DataGridTextBoxColumn = New DataGridTextBoxColumn
    Private colPla2 As DataGridTextBoxColumn = New DataGridTextBoxColumn
    Private colPla3 As DataGridTextBoxColumn = New DataGridTextBoxColumn
    Private colPla4 As DataGridTextBoxColumn = New DataGridTextBoxColumn
    Private colPla5 As DataGridTextBoxColumn = New DataGridTextBoxColumn
    Private colStN1 As DataGridTextBoxColumn = New DataGridTextBoxColumn
    Private colStN2 As DataGridTextBoxColumn = New DataGridTextBoxColumn
    Private colStN3 As DataGridTextBoxColumn = New DataGridTextBoxColumn
    Private colStN4 As DataGridTextBoxColumn = New DataGridTextBoxColumn
    Private colStN5 As DataGridTextBoxColumn = New DataGridTextBoxColumn
    Private colZt1 As DataGridTextBoxColumn = New DataGridTextBoxColumn
    Private colZt2 As DataGridTextBoxColumn = New DataGridTextBoxColumn
    Private colZt3 As DataGridTextBoxColumn = New DataGridTextBoxColumn
    Private colZt4 As DataGridTextBoxColumn = New DataGridTextBoxColumn
    Private colZt5 As DataGridTextBoxColumn = New DataGridTextBoxColumn
    Private colPräm1 As DataGridTextBoxColumn = New DataGridTextBoxColumn
    Private colPräm2 As DataGridTextBoxColumn = New DataGridTextBoxColumn
    Private colPräm3 As DataGridTextBoxColumn = New DataGridTextBoxColumn
    Private colPräm4 As DataGridTextBoxColumn = New DataGridTextBoxColumn
    Private colPräm5 As DataGridTextBoxColumn = New DataGridTextBoxColumn

    ''' <summary>
    ''' Set by the first constructor; the database branch of fillEndZt replaces it with a fresh
    ''' ConnectToAccess result.
    ''' </summary>
    Private conn As OleDb.OleDbConnection
    Private dbAllgemein As New DB_Daten.Allgemein
    Private dbEtpErg As New DB_Daten.EtpErgebnis
    Private dbEtpFo As New DB_Daten.EtpFolge
    Private smFunk As New Simulator.SmFunktionen
    Private smSim As Simulator.SimSimulation
    Private smEtAbZZ As Simulator.SimEtAbZZ
    Private smZZ As Simulator.SimZwischenZeit
    Private smEtAbSW As Simulator.SimEtAbSW
    Private smTeam As Simulator.SimSimTeam
    Private smTT As Simulator.SimTT
    ''' <summary>
    ''' Leader's time in seconds, set only while writing the row at index 0, which falls in grid 1.
    ''' </summary>
    Private Zeit0 As Double
    ''' <summary>
    ''' Nothing when built with the connection constructor; otherwise the branches test for EtpZeit,
    ''' GesZeit, GesSpr, GesBrg or GesTm.
    ''' </summary>
    Private TabTyp As String
    ''' <summary>
    ''' Position of the stage in the stage sequence; the database queries use _EtpFoNr + 1.
    ''' </summary>
    Private _EtpFoNr As Integer

    ''' <summary>
    ''' Column widths in pixels written as a factor of 12 and rounded by CInt: 11.03 * 12 = 132.36
    ''' gives 132, and the others come to 48, 40, 44 and 24. A GesZeit grid thus uses 24 + 132 + 48
    ''' + 44 = 248 of its 252-pixel width.
    ''' </summary>
    Private lenSnN As Integer = CInt(11.03 * 12) '### 8.75 ### 7.00
    Private lenH1MS As Integer = CInt(4 * 12) '### 3.75 ### 3.00
    Private lenDis As Integer = CInt(3.33 * 12) '### 3.50 ### 3.20
    Private lenPräm As Integer = CInt(3.7 * 12)
    Private len3Zf As Integer = CInt(2 * 12) '### ohne Veränderung

#End Region

    ''' <summary>
    ''' Titles the window from TabTyp, then builds, styles and fills the five panels in that order.
    ''' Any exception, including a failed query or a duplicate sort key, is shown in a message box
    ''' and leaves the remaining panels unfilled.
    ''' </summary>
    Private Sub CpRGesZt_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            Select Case TabTyp
                ' Nothing compares as an empty string, which sorts below " ", so the connection
                ' constructor lands here.
                Case Is < " " 'Prolog und Etappen
                    ' Looks up the stage for the simulation year at sequence _EtpFoNr + 1 only to
                    ' read its EtappeNr; stage number 0 is titled as the prologue.
                    dbEtpFo.SelEtpIdTagByJahrLTag(DB_Daten.Allgemein.ConnectToAccess, smSim.SimJahr, _EtpFoNr + 1)
                    dbEtpFo.Abschließen(False)
                    If dbEtpFo.EtappeNr = 0 Then 'Prolog
                        Me.Text = "Ergebnis Prolog"
                    Else
                        Me.Text = "Ergebnis der " & dbEtpFo.EtappeNr & " .Etappe (ohne Zeitgutschriften)"
                    End If

                Case "EtpZeit" : Me.Text = "Ergebnis der Etappe"
                Case "GesZeit" : Me.Text = "Gesamtstand vor Etappe / nach Etappenabschluss (mit Zeitgutschriften)"
                Case "GesSpr" : Me.Text = "Sprintwertung vor Etappe / nach Etappenabschluss"
                Case "GesBrg" : Me.Text = "Bergwertung vor Etappe / nach Etappenabschluss"
                Case "GesTm" : Me.Text = "Teamwertung vor Etappe / nach Etappenabschluss"
            End Select

            ' The result replaces the field because createGesStTable ignores the table passed in
            ' and always creates a new one.
            dsTableGes1 = createGesStTable(dsTableGes1, 1)
            dsTableGes2 = createGesStTable(dsTableGes2, 2)
            dsTableGes3 = createGesStTable(dsTableGes3, 3)
            dsTableGes4 = createGesStTable(dsTableGes4, 4)
            dsTableGes5 = createGesStTable(dsTableGes5, 5)

            formTableGes(GesStEz1, 1, colPla1, colStN1, colZt1, colPräm1, dsTableStyleGes1)
            formTableGes(GesStEz2, 2, colPla2, colStN2, colZt2, colPräm2, dsTableStyleGes2)
            formTableGes(GesStEz3, 3, colPla3, colStN3, colZt3, colPräm3, dsTableStyleGes3)
            formTableGes(GesStEz4, 4, colPla4, colStN4, colZt4, colPräm4, dsTableStyleGes4)
            formTableGes(GesStEz5, 5, colPla5, colStN5, colZt5, colPräm5, dsTableStyleGes5)

            ' Grid 1 must be filled first: grids 2 to 5 never reach index 0 and compute their time
            ' gaps from the Zeit0 left by grid 1.
            fillEndZt(dsTableGes1, GesStEz1, smSim, 1)
            fillEndZt(dsTableGes2, GesStEz2, smSim, 2)
            fillEndZt(dsTableGes3, GesStEz3, smSim, 3)
            fillEndZt(dsTableGes4, GesStEz4, smSim, 4)
            fillEndZt(dsTableGes5, GesStEz5, smSim, 5)

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Builds an empty table named GesStEz plus i with Rang and StNr, then Zeit for the database
    ''' and time modes, then Bonus (text) for EtpZeit, Prämie (Single) for GesZeit and GesTm, or Pkt
    ''' (Int16) for the points modes. Example: i = 3 in GesSpr mode gives Rang3, StNr3 and Pkt3.
    ''' </summary>
    Public Function createGesStTable(ByVal dsTableGes As DataTable, ByVal i As Integer) As DataTable

        dsTableGes = New DataTable("GesStEz" & i.ToString)
        dsTableGes.BeginInit()      '### neu am 091022

        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.Int16")
        dsColumn.ColumnName = "Rang" & i.ToString
        dsTableGes.Columns.Add(dsColumn)

        dsColumn = New DataColumn
        dsColumn.DataType = System.Type.GetType("System.String")
        dsColumn.ColumnName = "StNr" & i.ToString
        dsTableGes.Columns.Add(dsColumn)

        If TabTyp < " " Or TabTyp = "EtpZeit" Or TabTyp = "GesZeit" Or _
                TabTyp = "GesTm" Then
            dsColumn = New DataColumn
            dsColumn.DataType = System.Type.GetType("System.String")
            dsColumn.ColumnName = "Zeit" & i.ToString
            dsTableGes.Columns.Add(dsColumn)
        End If

        If TabTyp = "EtpZeit" Then

            dsColumn = New DataColumn
            dsColumn.DataType = System.Type.GetType("System.String")
            dsColumn.ColumnName = "Bonus" & i.ToString
            dsTableGes.Columns.Add(dsColumn)

        ElseIf TabTyp = "GesZeit" Or TabTyp = "GesTm" Then

            dsColumn = New DataColumn
            dsColumn.DataType = System.Type.GetType("System.Single")
            dsColumn.ColumnName = "Prämie" & i.ToString
            dsTableGes.Columns.Add(dsColumn)

        ElseIf TabTyp = "GesSpr" Or TabTyp = "GesBrg" Then

            dsColumn = New DataColumn
            dsColumn.DataType = System.Type.GetType("System.Int16")
            dsColumn.ColumnName = "Pkt" & i.ToString
            dsTableGes.Columns.Add(dsColumn)

        End If

        dsTableGes.EndInit()      '### neu am 091022
        Return dsTableGes

    End Function

    ''' <summary>
    ''' Places grid i at x = (i - 1) * 252, so grid 4 starts at 756 and the five grids span 1260
    ''' pixels. Its column styles map to the names createGesStTable builds: the third shows EndZeit,
    ''' GesZeit or, in points modes, the Pkt column, and the fourth is added only where the table
    ''' has Bonus or Prämie, so mode tests changed here need matching changes there.
    ''' </summary>
    Private Function formTableGes(ByVal GesStEz As DataGrid, ByVal i As Integer, _
                                  ByVal colPla As DataGridTextBoxColumn, ByVal colStN As DataGridTextBoxColumn, _
                                  ByVal colZt As DataGridTextBoxColumn, ByVal colPräm As DataGridTextBoxColumn, _
                                  ByVal dsTableStyleGes As DataGridTableStyle) As DataGrid

        GesStEz.CaptionVisible = False
        GesStEz.DataMember = ""
        GesStEz.HeaderForeColor = System.Drawing.SystemColors.ControlText
        GesStEz.Location = New System.Drawing.Point(((i - 1) * 252), 0)

        GesStEz.Name = "GesStEz" & i.ToString
        GesStEz.ReadOnly = True
        GesStEz.RowHeadersVisible = False
        GesStEz.RowHeaderWidth = 0
        GesStEz.Size = New System.Drawing.Size(252, 704)
        GesStEz.TabIndex = 24

        Me.Controls.Add(GesStEz)

        ' Must equal the table name from createGesStTable for the grid to apply these column
        ' styles.
        dsTableStyleGes.MappingName = "GesStEz" & i.ToString

        colPla.MappingName = "Rang" & i.ToString
        colPla.HeaderText = "Pos."
        colPla.Alignment = HorizontalAlignment.Center
        colPla.Width = len3Zf
        dsTableStyleGes.GridColumnStyles.Add(colPla)

        colStN.MappingName = "StNr" & i.ToString
        colStN.HeaderText = "StartNr / Name"
        colStN.Width = lenSnN '### 85
        dsTableStyleGes.GridColumnStyles.Add(colStN)

        If TabTyp < " " Or TabTyp = "EtpZeit" Then
            colZt.MappingName = "Zeit" & i.ToString
            colZt.HeaderText = "EndZeit"
            colZt.Alignment = HorizontalAlignment.Center
            colZt.Width = lenH1MS
            dsTableStyleGes.GridColumnStyles.Add(colZt)
        ElseIf TabTyp = "GesZeit" Or TabTyp = "GesTm" Then
            colZt.MappingName = "Zeit" & i.ToString
            colZt.HeaderText = "GesZeit"
            colZt.Alignment = HorizontalAlignment.Center
            colZt.Width = lenH1MS
            dsTableStyleGes.GridColumnStyles.Add(colZt)
        Else
            colZt.MappingName = "Pkt" & i.ToString
            colZt.HeaderText = "Punkte"
            colZt.Alignment = HorizontalAlignment.Center
            colZt.Width = lenH1MS
            dsTableStyleGes.GridColumnStyles.Add(colZt)
        End If

        If TabTyp = "EtpZeit" Then
            colPräm.MappingName = "Bonus" & i.ToString
            colPräm.HeaderText = "Bonus"
            colPräm.Alignment = HorizontalAlignment.Right
            colPräm.Width = lenDis '### 30
            dsTableStyleGes.GridColumnStyles.Add(colPräm)
        ElseIf TabTyp = "GesZeit" Or TabTyp = "GesTm" Then
            colPräm.MappingName = "Prämie" & i.ToString
            colPräm.HeaderText = "Prämie"
            colPräm.Alignment = HorizontalAlignment.Right
            colPräm.Width = lenPräm '### 30
            dsTableStyleGes.GridColumnStyles.Add(colPräm)
        End If

        dsTableStyleGes.RowHeadersVisible = False
        GesStEz.TableStyles.Add(dsTableStyleGes)

        Return GesStEz

    End Function

    ''' <summary>
    ''' Binds the table to the grid, picks the sorted list for the mode, then writes only the slice
    ''' of places belonging to grid i. Keys of the list give times, and values give rider, team or
    ''' intermediate-time objects used to look up names, premiums and points in the simulation
    ''' object.
    ''' </summary>
    Private Sub fillEndZt(ByVal dsTableGes As DataTable, ByVal GesStEz As DataGrid, _
                          ByVal smSim As Simulator.SimSimulation, ByVal i As Integer)

        Dim sortSt As New System.Collections.SortedList
        Dim Dif As Double
        Dim Anz As Integer
        Dim Sekunden As Integer
        Dim Minuten As Integer
        Dim Stunden As Integer
        Dim Tage As Integer
        Dim NrSt As Integer
        Dim zhlV As Integer
        Dim Anf As Integer
        Dim Ende As Integer
        Dim isTm As Boolean

        dsTableGes.DefaultView.AllowNew = False ' else Mono's read-only DataGrid fails when it gets the focus while empty
        GesStEz.DataSource = dsTableGes

        Select Case TabTyp
            Case Is < " " 'Prolog und Etappen
                ' Results are re-keyed by GesZeitSek in a SortedList, whose Add throws on an equal
                ' key, so two entries with the same total seconds end the fill. A nonzero TeamId
                ' marks a team result, and isTm then makes the row loop read all entries as teams.
                conn = DB_Daten.Allgemein.ConnectToAccess
                dbEtpErg.SelAllBySimEtFoSortByZeit(conn, smSim.SimId, _EtpFoNr + 1)
                Do While dbEtpErg.ReadNextAll
                    If dbEtpErg.TeamId = 0 Then
                        smTT = smSim.TTListObjByStNr(dbEtpErg.StartNr)
                        sortSt.Add(dbEtpErg.GesZeitSek, smTT)
                    Else
                        isTm = True
                        smTeam = CType(smSim.TeamObjKeyId(dbEtpErg.TeamId), Simulator.SimSimTeam)
                        sortSt.Add(dbEtpErg.GesZeitSek, smTeam)
                    End If
                Loop
                dbEtpErg.Abschließen()
                Anz = sortSt.Count - 1
            Case "EtpZeit"
                ' Takes the last intermediate-time point by kilometre index as the stage result.
                ' The sprint point is taken the same way only if any exist; otherwise smEtAbSW
                ' stays Nothing and no bonus is written.
                smEtAbZZ = smSim.EtAbZZObjIdxKm(smSim.EtAbZZListObjByKm.Count - 1)
                If smSim.EtAbSWListObjByKm.Count > 0 Then
                    smEtAbSW = smSim.EtAbSWObjIdxKm(smSim.EtAbSWListObjByKm.Count - 1)
                End If
                ' Anz is the last valid index, so an empty list gives -1.
                Anz = smEtAbZZ.EtAbZZListeZt.Count - 1
                sortSt = smEtAbZZ.EtAbZZListeZt
            Case "GesZeit"
                Anz = smSim.GesStListObjByZt.Count - 1
                sortSt = smSim.GesStListObjByZt
            Case "GesSpr"
                Anz = smSim.GesStSprListObjByPkt.Count - 1
                sortSt = smSim.GesStSprListObjByPkt
            Case "GesBrg"
                Anz = smSim.GesStBrgListObjByPkt.Count - 1
                sortSt = smSim.GesStBrgListObjByPkt
            Case "GesTm"
                Anz = smSim.GesStTmListObjByZt.Count - 1
                sortSt = smSim.GesStTmListObjByZt

        End Select

        ' Clear prevents duplicate rows on a refill.
        dsTableGes.Clear()

        ' Grid i covers indices (i - 1) * 40 to i * 40 - 1, capped at Anz through MinWert. With 95
        ' entries (Anz = 94) grid 3 gets 80 to 94, 15 rows, while grid 4 starts at 120 and its
        ' loop runs zero times.
        Anf = (i - 1) * 40
        Ende = CInt(smFunk.MinWert(i * 40 - 1, Anz))

        For zhlV = Anf To Ende

            ' Under Option Strict Off, totalseconds on an EtpZeit key is resolved at run time;
            ' other time modes use the key itself as seconds, and points modes leave Zeit0
            ' unchanged.
            If zhlV = 0 Then
                If TabTyp = "EtpZeit" Then
                    Zeit0 = sortSt.GetKey(zhlV).totalseconds
                ElseIf TabTyp < " " Or TabTyp = "GesZeit" Or TabTyp = "GesTm" Then
                    Zeit0 = sortSt.GetKey(zhlV)
                End If
            End If

            If TabTyp = "EtpZeit" Then
                smZZ = sortSt.GetByIndex(zhlV)
                ' The start number is parsed from the first three characters of StartNrName, so
                ' that text must begin with three digits.
                smTT = smSim.TTObjKeyStNr(CInt(smZZ.StartNrName.Substring(0, 3)))
            ElseIf TabTyp = "GesTm" Then
                smTeam = sortSt.GetByIndex(zhlV)
            Else
                If isTm = True Then
                    smTeam = sortSt.GetByIndex(zhlV)
                Else
                    smTT = sortSt.GetByIndex(zhlV)
                End If
            End If

            dsRow = dsTableGes.NewRow
            ' Rank is list position plus one, so equal results still get distinct ranks.
            dsRow("Rang" & i.ToString) = zhlV + 1

            If TabTyp = "GesTm" Or isTm = True Then
                dsRow("StNr" & i.ToString) = smTeam.TeamAbk & " " & _
                        smFunk.VornameKürzen(smTeam.TeamName, 19)
            Else
                dsRow("StNr" & i.ToString) = smFunk.FührNull(3, smTT.StartNr) & _
                        " " & smFunk.VornameKürzen(smTT.FhrName, 19)
            End If
            If TabTyp < " " Or TabTyp = "EtpZeit" Or TabTyp = "GesZeit" Or _
                    TabTyp = "GesTm" Then

                ' Despite their names, Minuten, Stunden and Tage end up holding seconds, minutes
                ' and hours. For a leader at 13725 s: 13725 mod 60 = 45 seconds, 228 minutes, 228
                ' mod 60 = 48 minutes, (228 - 48) \ 60 = 3 hours, shown as 3, 48 and 45 joined by
                ' colons.
                If zhlV = 0 Then
                    Sekunden = CInt(Zeit0)
                    Minuten = Sekunden Mod 60
                    Sekunden = (Sekunden - Minuten) \ 60
                    Stunden = Sekunden Mod 60
                    Tage = (Sekunden - Stunden) \ 60
                    dsRow("Zeit" & i.ToString) = smFunk.FührNull(1, Tage) & _
                                    ":" & smFunk.FührNull(2, Stunden) & _
                                    ":" & smFunk.FührNull(2, Minuten)

                Else

                    '### neu 090723
                    If TabTyp = "EtpZeit" Then
                        ' Other rows show the gap to Zeit0, split the same way except that the
                        ' hour part is taken mod 60.
                        Dif = sortSt.GetKey(zhlV).totalseconds - Zeit0
                    Else
                        Dif = sortSt.GetKey(zhlV) - Zeit0
                    End If

                    Sekunden = CInt(Dif)
                    Minuten = Sekunden Mod 60
                    Sekunden = (Sekunden - Minuten) \ 60
                    Stunden = Sekunden Mod 60
                    Sekunden = (Sekunden - Stunden) \ 60
                    Tage = Sekunden Mod 60

                    dsRow("Zeit" & i.ToString) = smFunk.FührNull(1, Tage) & _
                                            ":" & smFunk.FührNull(2, Stunden) & _
                                            ":" & smFunk.FührNull(2, Minuten)

                    ' Gaps under an hour drop the hour part and get a "+ " prefix. A 95 s gap
                    ' gives 35 s, 1 min and 0 h, shown as "+ " then 1 and 35; from one hour on,
                    ' all three parts are shown.
                    If Tage > 0 Then
                        dsRow("Zeit" & i.ToString) = smFunk.FührNull(1, Tage) & _
                                            ":" & smFunk.FührNull(2, Stunden) & _
                                            ":" & smFunk.FührNull(2, Minuten)
                    Else
                        dsRow("Zeit" & i.ToString) = "+ " & smFunk.FührNull(2, Stunden) & _
                                            ":" & smFunk.FührNull(2, Minuten)
                    End If

                End If

            End If

            Select Case TabTyp

                Case "EtpZeit"

                    ' Bonus text is written only for places inside both the sprint's points list
                    ' and its bonus list; other places get a single space.
                    If Not (smEtAbSW Is Nothing) Then   'nur, wenn Sprintwertung
                        If zhlV < smEtAbSW.EtAbSWListePkt.Count Then
                            If zhlV < smEtAbSW.EtAbSWListeBonus.Count Then
                                dsRow("Bonus" & i.ToString) = _
                                    smEtAbSW.EtAbSWBonIdxPl(zhlV) & " sek"
                            Else
                                dsRow("Bonus" & i.ToString) = " "
                            End If
                        Else
                            dsRow("Bonus" & i.ToString) = " "
                        End If
                    End If

                Case "GesZeit"
                    ' GesZeit shows the rider's premium sum and GesTm the team's, both in the
                    ' Single Prämie column.
                    dsRow("Prämie" & i.ToString) = smTT.SummePraemie
                Case "GesSpr"
                    ' Stored points are negated for display, so a stored -25 shows as 25.
                    dsRow("Pkt" & i.ToString) = -smSim.GesStSprPktKeyId(smTT.TTId)
                Case "GesBrg"
                    dsRow("Pkt" & i.ToString) = -smSim.GesStBrgPktKeyId(smTT.TTId)
                Case "GesTm"
                    dsRow("Prämie" & i.ToString) = smTeam.SumPrämie
            End Select

            dsTableGes.Rows.Add(dsRow)

        Next

        ' Riders in DnaDnsListObjByZt are appended with rank 0 and their DnaDns value as time,
        ' once, under the last ranked place. Ende = Anz holds for the grid reaching the end of the
        ' list and every grid after it, and Anf <= Anz keeps only the first of these. With Anz =
        ' 94 that is grid 3; with an empty list (Anz = -1) only the i = 1 test lets grid 1 take
        ' them.
        If TabTyp = "GesZeit" And Ende = Anz And (Anf <= Anz Or i = 1) Then
            For zhlV = 0 To smSim.DnaDnsListObjByZt.Count - 1
                NrSt = smSim.DnaDnsObjIdxStNr(zhlV)
                smTT = smSim.TTObjKeyStNr(NrSt)
                dsRow = dsTableGes.NewRow
                dsRow("Rang" & i.ToString) = 0
                dsRow("StNr" & i.ToString) = smFunk.FührNull(3, NrSt) & _
                        " " & smTT.FhrName
                dsRow("Zeit" & i.ToString) = smTT.DnaDns
                dsTableGes.Rows.Add(dsRow)
            Next
        End If

        dsTableGes.EndLoadData()


    End Sub

    ''' <summary>
    ''' Setting DialogResult closes the form when it was opened with ShowDialog.
    ''' </summary>
    Private Sub btnOk_Clicked(ByVal sender As System.Object, ByVal e As EventArgs) Handles btnOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Constructor for the database mode: TabTyp stays Nothing, which every mode test treats as
    ''' below " ", and EtpFo selects the stage read on load.
    ''' </summary>
    Public Sub New(ByVal conDb As OleDb.OleDbConnection, ByVal sim As Simulator.SimSimulation, ByVal EtpFo As Integer)
        MyBase.New()

        conn = conDb
        smSim = sim
        _EtpFoNr = EtpFo

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Constructor for rankings held by the simulation object; tab is the mode string and _EtpFoNr
    ''' stays 0, which only the database mode reads.
    ''' </summary>
    Public Sub New(ByVal sim As Simulator.SimSimulation, _
            ByVal tab As String)
        MyBase.New()

        smSim = sim
        TabTyp = tab

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

End Class
