' Dialog code for listing, editing, copying, deleting and creating team records through the
' DB_Daten.Team, Typ and Allgemein helpers over one OleDb connection opened on load. The grid
' shows teams filtered by the TeamAusw text. Picking a row, by mouse or by a one-row arrow move,
' stores its id, blanks the details and enables the edit, copy and delete buttons. Edit or copy
' loads the record into private fields and controls while _FirstFill is set, which keeps the
' change handlers silent. After that, each handler copies its control's value into a field and
' calls CheckVollst, which looks for a year and start-number clash and enables the matching save
' button. Saving copies the fields into dbTeam through fillDBteam and runs insAll or updAll inside
' a transaction, committed on success and rolled back otherwise.
Imports FenvaLin.Server

Partial Public Class TeamDialog

    Public Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        'Initialisierungen nach dem Aufruf InitializeComponent() hinzufügen
        init()
    End Sub

    Public Sub init()
        'Alle Funktionen, die nur ein Mal ausgeführt werden sollen
    End Sub

    Public Sub Abschließen()
        MyBase.Finalize()
    End Sub

    'Definition von objekt-lokalen Variablen
    Dim conn As New OleDb.OleDbConnection
    ''' <summary>
    ''' Set by delete, insert and update, each of which begins a new transaction on conn; fillTeams
    ''' and CheckVollst pass whatever transaction this last held.
    ''' </summary>
    Dim trans As OleDb.OleDbTransaction
    Dim dbAllgemein As New DB_Daten.Allgemein
    Dim dbTeam As New DB_Daten.Team
    Dim dbTyp As New DB_Daten.Typ
    ''' <summary>
    ''' Result of the last save and of the start-number lookup in CheckVollst.
    ''' </summary>
    Dim dbOK, dbFound As Boolean
    Dim smFunk As New Simulator.SmFunktionen
    Dim smHilfe As New Simulator.helpFenvaLin
    Dim _dsTableTm As DataTable
    Dim _dsColumn As DataColumn
    Dim _dsRow As DataRow
    Dim _dsTableTmStyle As New DataGridTableStyle
    ''' <summary>
    ''' Grid row of the last mouse selection or one-step key move; gridTm_Key compares the current
    ''' row against it.
    ''' </summary>
    Dim GridRowSelected As Integer

    Dim _TmAusw As String
    ''' <summary>
    ''' Id of the chosen team, read from the hidden TmId grid column (0 when a click is not on a
    ''' cell) and used by edit, copy, delete, update and the clash check.
    ''' </summary>
    Dim _TeamId As Long
    Dim _TmName As String
    Dim _TmKurz As String
    Dim _DateiName As String
    Dim _UCIKlasse As String
    Dim _Nation As String
    Dim _Jahr As Integer
    ''' <summary>
    ''' First character of a 'ver'/'fhr' type description, chosen in Tourjahr_TextChanged; it
    ''' becomes the last digit of the end start number.
    ''' </summary>
    Dim _AnzFhr As Integer
    ''' <summary>
    ''' Start number without its trailing '1'; _TmStartNrAlt keeps the loaded value so a rejected
    ''' entry can be put back.
    ''' </summary>
    Dim _TmStartNr As Integer
    Dim _TmStartNrAlt As Integer
    ''' <summary>
    ''' Colour codes (Auspraegung) for the shirt and trouser slots and the two sponsor names; only
    ''' indexes 0 to 3 and 0 to 1 are used.
    ''' </summary>
    Dim _Trikot(4) As String
    Dim _Hose(2) As String
    Dim _Sponsor(2) As String
    ''' <summary>
    ''' True in copy mode: a save inserts a new team, and any existing team with the same year and
    ''' start number counts as a clash.
    ''' </summary>
    Dim _Copy As Boolean
    ''' <summary>
    ''' While True, the change handlers and CheckVollst do nothing, so filling or blanking controls
    ''' in code neither overwrites the fields nor enables saving.
    ''' </summary>
    Dim _FirstFill As Boolean

#Region "Steuerfunktionen"

    ''' <summary>
    ''' The table and its style must exist before fillTeams adds rows, and the connection must be
    ''' open before it queries.
    ''' </summary>
    Private Sub TeamDlg_Loaded(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Anzeigen Team-Dialog
        createTmTable()
        formTmTable()
        conn = DB_Daten.Allgemein.ConnectToAccess()
        fillTeams()
    End Sub

    ''' <summary>
    ''' Any change of the filter text drops the current selection, so the row buttons stay disabled
    ''' until a row is picked again.
    ''' </summary>
    Private Sub TeamAusw_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TeamAusw.TextChanged
        'Team-Auswahl eingegeben
        _TmAusw = TeamAusw.Text
        btnArb.Enabled = False
        btnKop.Enabled = False
        btnDel.Enabled = False
        fillTeams()
    End Sub

    ''' <summary>
    ''' Runs on MouseDown; storing the hit row here makes the CurrentCellChanged that follows a
    ''' click see a difference of 0, so gridTm_Key does not select the row a second time.
    ''' </summary>
    Private Sub gridTm_Click(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Teams.MouseDown
        'Team auswählen
        Dim hti As DataGrid.HitTestInfo
        hti = Teams.HitTest(e.X, e.Y)
        GridRowSelected = hti.Row
        If hti.Type = DataGrid.HitTestType.Cell Then
            ' Column 0 is the TmId column, hidden by its width of 0 in formTmTable.
            _TeamId = Teams.Item(hti.Row, 0)
        Else
            _TeamId = 0
        End If
        gridTm_Select()
    End Sub

    ''' <summary>
    ''' Reacts only when the current row moved by exactly one, as with an arrow key; e.g.
    ''' GridRowSelected 3 and current row 4 selects row 4's team and stores 4.
    ''' </summary>
    Private Sub gridTm_Key(ByVal sender As Object, ByVal e As System.EventArgs) Handles Teams.CurrentCellChanged
        'Team auswählen
        If Math.Abs(Teams.CurrentRowIndex - GridRowSelected) = 1 Then
            _TeamId = Teams.Item(Teams.CurrentRowIndex, 0)
            gridTm_Select()
            GridRowSelected = Teams.CurrentRowIndex
        End If
    End Sub

    ''' <summary>
    ''' Only blanks the details and enables the row buttons; the record itself is loaded when edit
    ''' or copy is pressed.
    ''' </summary>
    Private Sub gridTm_Select()
        'Teamauswahl übernehmen
        _FirstFill = True
        clearTeamDetail()
        _FirstFill = False
        btnArb.Enabled = True
        btnKop.Enabled = True
        btnDel.Enabled = True
    End Sub

    ''' <summary>
    ''' _TmName follows every keystroke, but the clash check runs only once the name is longer than
    ''' three characters.
    ''' </summary>
    Private Sub TeamName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TeamName.TextChanged
        'Name eingegeben
        If Not _FirstFill Then
            _TmName = TeamName.Text
            If _TmName.Length > 3 Then
                CheckVollst()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The check runs only when the short form has exactly three characters.
    ''' </summary>
    Private Sub Kurzform_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Kurzform.TextChanged
        'Kurzform eingegeben
        If Not _FirstFill Then
            _TmKurz = Kurzform.Text
            If _TmKurz.Length = 3 Then
                CheckVollst()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Accepts the year only at four characters and when CheckStr_NumLim passes it with limits 1990
    ''' and 2050.
    ''' </summary>
    Private Sub Tourjahr_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tourjahr.TextChanged
        'Tourjahr eingegeben
        If Not _FirstFill Then
            If Tourjahr.Text.Length = 4 Then
                If smFunk.CheckStr_NumLim(Tourjahr.Text, 1990, 2050) Then
                    _Jahr = Tourjahr.Text
                    ' CheckVollst runs before _AnzFhr is updated below.
                    CheckVollst()
                    dbTyp.selABWbyOK(conn, "ver", "fhr")
                    ' Keeps the first character of the last row whose Wert is not above the year
                    ' and stops at the first larger Wert, so rows are expected in ascending Wert
                    ' order; e.g. Wert 1990 then 2010 with year 2005 keeps the 1990 row's
                    ' character.
                    While dbTyp.ReadNextABW()
                        If dbTyp.Wert <= _Jahr Then
                            _AnzFhr = dbTyp.Beschreibung.Substring(0, 1)
                        Else
                            Exit While
                        End If
                    End While
                    dbTyp.Abschließen(False)
                    StNrVon.Focus()
                End If
            End If
        End If
    End Sub

    Private Sub StNrVon_Entered(ByVal sender As Object, ByVal e As System.EventArgs) Handles StNrVon.Enter
        'Start-Nummer Anfang markieren
        StNrVon.SelectAll()
    End Sub

    ''' <summary>
    ''' The number must pass CheckStr_NumLim with limits 1 and 221 and end in '1'; the digits before
    ''' that '1' become _TmStartNr, e.g. '121' gives 12 and '1' gives 0, and StNrBis shows it
    ''' followed by _AnzFhr, e.g. 12 and 9 give '129'.
    ''' </summary>
    Private Sub StNrVon_Leaved(ByVal sender As Object, ByVal e As System.EventArgs) Handles StNrVon.Leave
        'Start-Nummer beim Verlassen übernehmen
        If Not _FirstFill Then
            If StNrVon.Text.Length > 0 Then
                If smFunk.CheckStr_NumLim(StNrVon.Text, 1, 221) Then
                    If StNrVon.Text.Substring(StNrVon.Text.Length - 1, 1) = "1" Then
                        If StNrVon.Text.Length = 1 Then
                            _TmStartNr = 0
                        Else
                            _TmStartNr = StNrVon.Text.Substring(0, StNrVon.Text.Length - 1)
                        End If
                        StNrBis.Text = _TmStartNr & _AnzFhr
                        CheckVollst()
                    Else
                        MessageBox.Show("Letzte Ziffer muss '1' sein", "Eingabefehler", _
                        MessageBoxButtons.OK, MessageBoxIcon.Error)
                        TrikotBild.SelectionLength = 0
                        StNrVon.Text = _TmStartNrAlt & "1"
                        StNrVon.Focus()
                        StNrVon.SelectAll()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' A file name longer than three characters resets all colour and sponsor fields and empties
    ''' the six colour lists, so colours must be picked again; only fillTrikot refills the lists.
    ''' </summary>
    Private Sub TrikotBild_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrikotBild.TextChanged
        'Dateiname eingegeben
        If Not _FirstFill Then
            Dim j As Integer
            _DateiName = TrikotBild.Text
            If _DateiName.Length > 3 Then
                For j = 0 To 3
                    _Trikot(j) = ""
                    If j < 2 Then
                        _Hose(j) = ""
                        _Sponsor(j) = ""
                    End If
                Next j
                If Trikot1.Items.Count > 0 Then
                    Trikot1.Items.Clear()
                    Trikot2.Items.Clear()
                    Trikot3.Items.Clear()
                    Trikot4.Items.Clear()
                    Hose1.Items.Clear()
                    Hose2.Items.Clear()
                End If
                CheckVollst()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Maps the selected description back to its colour code; the field keeps its old value when
    ''' the lookup finds nothing, and the query is closed either way. The other list handlers follow
    ''' the same pattern.
    ''' </summary>
    Private Sub Trikot1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Trikot1.SelectedIndexChanged
        If Not _FirstFill Then
            If dbTyp.getAbyOKB(conn, "tem", "far", Trikot1.SelectedItem) Then
                _Trikot(0) = dbTyp.Auspraegung
            End If
            dbTyp.Abschließen(False)
            CheckVollst()
        End If
    End Sub

    Private Sub Trikot2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Trikot2.SelectedIndexChanged
        If Not _FirstFill Then
            If dbTyp.getAbyOKB(conn, "tem", "far", Trikot2.SelectedItem) Then
                _Trikot(1) = dbTyp.Auspraegung
            End If
            dbTyp.Abschließen(False)
            CheckVollst()
        End If
    End Sub

    Private Sub Trikot3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Trikot3.SelectedIndexChanged
        If Not _FirstFill Then
            If dbTyp.getAbyOKB(conn, "tem", "far", Trikot3.SelectedItem) Then
                _Trikot(2) = dbTyp.Auspraegung
            End If
            dbTyp.Abschließen(False)
            CheckVollst()
        End If
    End Sub

    Private Sub Trikot4_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Trikot4.SelectedIndexChanged
        If Not _FirstFill Then
            If dbTyp.getAbyOKB(conn, "tem", "far", Trikot4.SelectedItem) Then
                _Trikot(3) = dbTyp.Auspraegung
            End If
            dbTyp.Abschließen(False)
            CheckVollst()
        End If
    End Sub

    Private Sub Hose1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Hose1.SelectedIndexChanged
        If Not _FirstFill Then
            If dbTyp.getAbyOKB(conn, "tem", "far", Hose1.SelectedItem) Then
                _Hose(0) = dbTyp.Auspraegung
            End If
            dbTyp.Abschließen(False)
            CheckVollst()
        End If
    End Sub

    Private Sub Hose2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Hose2.SelectedIndexChanged
        If Not _FirstFill Then
            If dbTyp.getAbyOKB(conn, "tem", "far", Hose2.SelectedItem) Then
                _Hose(1) = dbTyp.Auspraegung
            End If
            dbTyp.Abschließen(False)
            CheckVollst()
        End If
    End Sub

    Private Sub UCI_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UCI.TextChanged
        'UCI-Klasse eingegeben
        If Not _FirstFill Then
            _UCIKlasse = UCI.Text
            CheckVollst()
        End If
    End Sub

    Private Sub Sponsor1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sponsor1.TextChanged
        'Name eingegeben
        If Not _FirstFill Then
            _Sponsor(0) = Sponsor1.Text
            CheckVollst()
        End If
    End Sub

    Private Sub Sponsor2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sponsor2.TextChanged
        'Name eingegeben
        If Not _FirstFill Then
            _Sponsor(1) = Sponsor2.Text
            CheckVollst()
        End If
    End Sub

    ''' <summary>
    ''' Same lookup as the colour lists but under the 'her' group, giving the nation code.
    ''' </summary>
    Private Sub Herkunft_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Herkunft.SelectedIndexChanged
        If Not _FirstFill Then
            If dbTyp.getAbyOKB(conn, "tem", "her", Herkunft.SelectedItem) Then
                _Nation = dbTyp.Auspraegung
            End If
            dbTyp.Abschließen(False)
            CheckVollst()
        End If
    End Sub

    ''' <summary>
    ''' Edit mode locks the year, so only the start number can change within it. Because
    ''' Tourjahr_TextChanged is muted while loading, _AnzFhr keeps the value from the last year
    ''' entered, 0 if none.
    ''' </summary>
    Private Sub btnArb_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnArb.Click
        'Team bearbeiten
        _Copy = False
        btnArb.Enabled = False
        btnKop.Enabled = False
        btnDel.Enabled = False
        btnUpd.Enabled = False
        btnNew.Enabled = False
        Tourjahr.Enabled = False
        _FirstFill = True
        dbTeam.SelAllByTmId(conn, _TeamId)
        _Jahr = dbTeam.TourJahr
        _TmStartNr = dbTeam.TStartNr
        _TmStartNrAlt = _TmStartNr
        fillTeamDetail()
        Tourjahr.Text = _Jahr
        StNrVon.Text = smFunk.FührNull(2, _TmStartNr) & "1"
        StNrBis.Text = smFunk.FührNull(2, _TmStartNr) & _AnzFhr
        dbTeam.Abschließen(False)
        ' fillTrikot matches against the colour fields just set by fillTeamDetail, fillNation
        ' against dbTeam.Nation.
        fillTrikot()
        fillNation()
        _FirstFill = False
    End Sub

    ''' <summary>
    ''' Copy mode loads the details but blanks year and start number, so both must be entered anew
    ''' before CheckVollst can enable the New button.
    ''' </summary>
    Private Sub btnKop_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnKop.Click
        'Team kopieren
        _Copy = True
        btnArb.Enabled = False
        btnKop.Enabled = False
        btnDel.Enabled = False
        btnUpd.Enabled = False
        btnNew.Enabled = False
        Tourjahr.Enabled = True
        _FirstFill = True
        dbTeam.SelAllByTmId(conn, _TeamId)
        fillTeamDetail()
        Tourjahr.Text = ""
        StNrVon.Text = ""
        dbTeam.Abschließen(False)
        fillTrikot()
        fillNation()
        _FirstFill = False
    End Sub

    ''' <summary>
    ''' Commits only when delTeam reports success. Afterwards the filter field is emptied and the
    ''' list reloaded, while the TeamAusw text box keeps its text.
    ''' </summary>
    Private Sub btnDel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDel.Click
        'Team löschen
        Dim ans As DialogResult
        ans = MessageBox.Show("Wollen Sie das Team mit allen zugeordneten Fahrern löschen?", _
                "Team löschen", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If ans = DialogResult.Yes Then
            trans = conn.BeginTransaction
            dbTeam.TeamId = _TeamId
            dbOK = dbTeam.delTeam(conn, trans)
            If dbOK Then
                trans.Commit()
            Else
                trans.Rollback()
                MsgBox("Löschen nicht ausgeführt")
            End If
            _TmAusw = ""
            fillTeams()
            btnArb.Enabled = False
            btnKop.Enabled = False
            btnDel.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Clearing TeamAusw.Text also fires TeamAusw_TextChanged when it was not already empty, which
    ''' reloads the list too; copy mode ends afterwards.
    ''' </summary>
    Private Sub btnNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNew.Click
        'Team anlegen
        fillDBteam()
        trans = conn.BeginTransaction
        dbOK = dbTeam.insAll(conn, trans)
        If dbOK Then
            trans.Commit()
        Else
            trans.Rollback()
            MsgBox("Neuaufnahme nicht ausgeführt")
        End If
        btnNew.Enabled = False
        _TmAusw = ""
        TeamAusw.Text = ""
        fillTeams()
        _Copy = False
    End Sub

    Private Sub btnUpd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpd.Click
        'Team ändern
        fillDBteam()
        ' Set explicitly because fillDBteam does not set it and reads such as fillTeams or the
        ' lookup in CheckVollst may have changed dbTeam.TeamId.
        dbTeam.TeamId = _TeamId
        trans = conn.BeginTransaction
        dbOK = dbTeam.updAll(conn, trans)
        If dbOK Then
            trans.Commit()
        Else
            trans.Rollback()
            MsgBox("Änderung nicht ausgeführt")
        End If
        btnUpd.Enabled = False
    End Sub

    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        'Hilfe
        smHilfe.DisplayHelp("Team verwalten")
    End Sub

#End Region

#Region "Hilfsfunktionen"

    ''' <summary>
    ''' Column order matters: gridTm_Click and gridTm_Key read the id from column 0.
    ''' </summary>
    Private Sub createTmTable()
        'erzeugt die Tabelle für die Anzeige des Teams
        _dsTableTm = New DataTable("Teams")
        _dsTableTm.BeginInit()
        _dsColumn = New DataColumn
        _dsColumn.DataType = Type.GetType("System.Int32")
        _dsColumn.ColumnName = "TmId"
        _dsTableTm.Columns.Add(_dsColumn)
        _dsColumn = New DataColumn
        _dsColumn.DataType = Type.GetType("System.String")
        _dsColumn.ColumnName = "TmName"
        _dsTableTm.Columns.Add(_dsColumn)
        _dsColumn = New DataColumn
        _dsColumn.DataType = Type.GetType("System.String")
        _dsColumn.ColumnName = "TmKurz"
        _dsTableTm.Columns.Add(_dsColumn)
        _dsColumn = New DataColumn
        _dsColumn.DataType = Type.GetType("System.Int16")
        _dsColumn.ColumnName = "Jahr"
        _dsTableTm.Columns.Add(_dsColumn)
        _dsTableTm.EndInit()
        _dsTableTm.DefaultView.AllowNew = False ' else Mono's read-only DataGrid fails when it gets the focus while empty
        Teams.DataSource = _dsTableTm
    End Sub

    ''' <summary>
    ''' The style's MappingName must equal the DataTable name 'Teams' for the grid to use it; the id
    ''' column stays at width 0, hidden yet readable by index.
    ''' </summary>
    Private Sub formTmTable()
        'formatiert die Anzeige des Teams
        Dim _TmIdColumn As New DataGridTextBoxColumn
        Dim _TmNameColumn As New DataGridTextBoxColumn
        Dim _TmKurzColumn As New DataGridTextBoxColumn
        Dim _JahrColumn As New DataGridTextBoxColumn
        _dsTableTmStyle.MappingName = "Teams"
        _TmIdColumn.MappingName = "TmId"
        _TmIdColumn.HeaderText = "TmId"
        _TmIdColumn.Width = 0
        _dsTableTmStyle.GridColumnStyles.Add(_TmIdColumn)
        _TmNameColumn.MappingName = "TmName"
        _TmNameColumn.HeaderText = "Name"
        _TmNameColumn.Width = 138
        _dsTableTmStyle.GridColumnStyles.Add(_TmNameColumn)
        _TmKurzColumn.MappingName = "TmKurz"
        _TmKurzColumn.HeaderText = "Kurz"
        _TmKurzColumn.Width = 32
        _dsTableTmStyle.GridColumnStyles.Add(_TmKurzColumn)
        _JahrColumn.MappingName = "Jahr"
        _JahrColumn.HeaderText = "Jahr"
        _JahrColumn.Width = 32
        _dsTableTmStyle.GridColumnStyles.Add(_JahrColumn)
        _dsTableTmStyle.RowHeadersVisible = False
        _dsTableTmStyle.BackColor = Color.LightYellow
        _dsTableTmStyle.AlternatingBackColor = Color.LightYellow
        Teams.TableStyles.Add(_dsTableTmStyle)
    End Sub

    ''' <summary>
    ''' Reloads rows matching _TmAusw, sorted by name, then blanks the details. _TeamId is
    ''' overwritten for each row read, so it holds the last listed id until a row is picked.
    ''' </summary>
    Private Sub fillTeams()
        'Teams anzeigen entsprechend Auswahl bzw. Aktion
        _dsTableTm.Clear()
        dbTeam.SelNamenByNamSortNam(conn, trans, _TmAusw)
        _dsTableTm.BeginLoadData()
        While dbTeam.ReadNextNamen()
            _dsRow = _dsTableTm.NewRow
            _TeamId = dbTeam.TeamId
            _dsRow.Item("TmId") = _TeamId
            _dsRow.Item("TmName") = dbTeam.TeamName
            _dsRow.Item("TmKurz") = dbTeam.TeamAbk
            _dsRow.Item("Jahr") = dbTeam.TourJahr
            _dsTableTm.Rows.Add(_dsRow)
        End While
        _dsTableTm.EndLoadData()
        _dsTableTm.AcceptChanges() ' Mono's DataGrid shows rows loaded this way only after AcceptChanges
        dbTeam.Abschließen(False)
        clearTeamDetail()
    End Sub

    ''' <summary>
    ''' Mutes the handlers while blanking; _FirstFill is always False on return, whatever the caller
    ''' had set.
    ''' </summary>
    Private Sub clearTeamDetail()
        'alle Teamdetails löschen
        _FirstFill = True
        TeamName.Text = ""
        Kurzform.Text = ""
        Tourjahr.Text = ""
        StNrVon.Text = ""
        StNrBis.Text = ""
        Trikot1.Items.Clear()
        Trikot2.Items.Clear()
        Trikot3.Items.Clear()
        Trikot4.Items.Clear()
        Hose1.Items.Clear()
        Hose2.Items.Clear()
        Herkunft.Items.Clear()
        TrikotBild.Text = ""
        UCI.Text = ""
        Sponsor1.Text = ""
        Sponsor2.Text = ""
        _FirstFill = False
    End Sub

    ''' <summary>
    ''' Expects dbTeam to hold a record from SelAllByTmId. Colour and nation codes go only into
    ''' fields; their lists are filled afterwards by fillTrikot and fillNation.
    ''' </summary>
    Private Sub fillTeamDetail()
        'Teamdetails anzeigen
        Dim j As Integer
        _TmName = dbTeam.TeamName
        TeamName.Text = _TmName
        _TmKurz = dbTeam.TeamAbk
        Kurzform.Text = _TmKurz
        For j = 0 To 3
            _Trikot(j) = dbTeam.Trikot(j)
        Next j
        For j = 0 To 1
            _Hose(j) = dbTeam.Hose(j)
            _Sponsor(j) = dbTeam.Sponsor(j)
        Next j
        _Nation = dbTeam.Nation
        _DateiName = dbTeam.TrikotBild
        TrikotBild.Text = _DateiName
        _UCIKlasse = dbTeam.UCI
        UCI.Text = _UCIKlasse
        Sponsor1.Text = _Sponsor(0)
        Sponsor2.Text = _Sponsor(1)
    End Sub

    ''' <summary>
    ''' Each colour row is added to all six lists in the same order, so row k (AbwCount, from 1) is
    ''' index k-1 in each. TrikInd and HoseInd keep the row matching each slot's code, 0 meaning
    ''' none; e.g. if the third row matches _Trikot(1), Trikot2 gets index 2. Lists are not cleared
    ''' here; callers rely on an earlier clearTeamDetail.
    ''' </summary>
    Private Sub fillTrikot()
        'Liste der Farben (nur Auswahl)
        Dim j As Integer, AbwCount As Integer
        Dim TrikInd(4) As Integer, HoseInd(2) As Integer
        dbTyp.selABWbyOK(conn, "tem", "far")
        While dbTyp.ReadNextABW()
            AbwCount += 1
            For j = 0 To 5
                Select Case j
                    Case 0
                        Trikot1.Items.Add(dbTyp.Beschreibung)
                    Case 1
                        Trikot2.Items.Add(dbTyp.Beschreibung)
                    Case 2
                        Trikot3.Items.Add(dbTyp.Beschreibung)
                    Case 3
                        Trikot4.Items.Add(dbTyp.Beschreibung)
                    Case 4
                        Hose1.Items.Add(dbTyp.Beschreibung)
                    Case 5
                        Hose2.Items.Add(dbTyp.Beschreibung)
                End Select
                Select Case j
                    Case 0 To 3
                        If dbTyp.Auspraegung = _Trikot(j) Then
                            TrikInd(j) = AbwCount
                        End If
                    Case 4 To 5
                        If dbTyp.Auspraegung = _Hose(j - 4) Then
                            HoseInd(j - 4) = AbwCount
                        End If
                End Select
            Next j
        End While
        dbTyp.Abschließen(False)
        If TrikInd(0) > 0 Then
            Trikot1.SetSelected(TrikInd(0) - 1, True)
        End If
        If TrikInd(1) > 0 Then
            Trikot2.SetSelected(TrikInd(1) - 1, True)
        End If
        If TrikInd(2) > 0 Then
            Trikot3.SetSelected(TrikInd(2) - 1, True)
        End If
        If TrikInd(3) > 0 Then
            Trikot4.SetSelected(TrikInd(3) - 1, True)
        End If
        If HoseInd(0) > 0 Then
            Hose1.SetSelected(HoseInd(0) - 1, True)
        End If
        If HoseInd(1) > 0 Then
            Hose2.SetSelected(HoseInd(1) - 1, True)
        End If
    End Sub

    Private Sub fillNation()
        'Liste der Nationen (nur Auswahl)
        Dim i, nationIndex As Integer
        nationIndex = -1
        Dim nations As New SortedList
        Herkunft.Items.Clear()
        dbTyp.selABWbyOK(conn, "tem", "her")
        While dbTyp.ReadNextABW()
            ' SortedList orders the nations by description; a duplicate description makes Add
            ' throw an ArgumentException.
            nations.Add(dbTyp.Beschreibung, dbTyp.Auspraegung)
        End While
        dbTyp.Abschließen(False)
        For i = 0 To nations.Count - 1
            Herkunft.Items.Add(nations.GetKey(i))
            ' nationIndex stays -1 when no value equals the stored code, and then nothing is
            ' selected.
            If dbTeam.Nation = nations.GetByIndex(i) Then
                nationIndex = i
            End If
        Next i
        If nationIndex > -1 Then
            Herkunft.SetSelected(nationIndex, True)
        End If
    End Sub

    ''' <summary>
    ''' Needs a year above 0 and a start-number text comparing greater than a single space. A team
    ''' found for that year and start number is a clash in copy mode, or in edit mode when it is not
    ''' _TeamId; a clash restores the old start number and disables both save buttons. Otherwise New
    ''' (copy) or Update (edit) is enabled and made the AcceptButton, so Enter saves.
    ''' </summary>
    Private Sub CheckVollst()
        'prüfen auf notwendige Eingaben
        If Not _FirstFill Then
            If _Jahr > 0 And StNrVon.Text > " " Then
                ' Uses _TmStartNr, which changes only when StNrVon is left.
                dbFound = dbTeam.SelTmIdByJahrStNr(conn, trans, CShort(_Jahr), _TmStartNr)
                If dbFound And (_Copy Or Not (_TeamId = dbTeam.TeamId)) Then
                    MessageBox.Show("Team-Startnummer existiert bereits", "Eingabefehler", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                    StNrVon.Text = _TmStartNrAlt & "1"
                    StNrVon.Focus()
                    StNrVon.SelectAll()
                    btnNew.Enabled = False
                    btnUpd.Enabled = False
                Else
                    If _Copy Then
                        btnNew.Enabled = True
                        Me.AcceptButton = btnNew
                    Else
                        btnUpd.Enabled = True
                        Me.AcceptButton = btnUpd
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies the edited fields into dbTeam before insAll or updAll; TeamId is not set here.
    ''' </summary>
    Private Sub fillDBteam()
        'DB-Klasse mit bearbeiteten Werten ausfüllen
        Dim j As Integer
        dbTeam.TeamName = _TmName
        dbTeam.TeamAbk = _TmKurz
        dbTeam.TrikotBild = _DateiName
        dbTeam.UCI = _UCIKlasse
        dbTeam.Nation = _Nation
        dbTeam.TourJahr = _Jahr
        dbTeam.TStartNr = _TmStartNr
        For j = 0 To 3
            dbTeam.Trikot(j) = _Trikot(j)
            If j < 2 Then
                dbTeam.Hose(j) = _Hose(j)
                dbTeam.Sponsor(j) = _Sponsor(j)
            End If
        Next j
    End Sub

#End Region

End Class
