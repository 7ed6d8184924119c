' A dialog that lists all etappen in the DataGrid Etappen and lets the user act on one of them.
' Load allocates the row buffers, opens the connection, builds the DataTable and its grid style,
' and then fills it, and this order is needed because fillEtappen writes into both the buffers and
' the table. A mouse click or a one-row cursor move sets _EtpId and GridRowSelected, and
' gridEtp_Select then shows the etappe's details and enables buttons to match its status. The
' status, delete and sub-dialog buttons all act on that shared _EtpId, and afterwards they call
' fillEtappen to reload the grid, which disables the buttons again.
Imports OleDb
Imports FenvaLin.Server
Imports SubGeografie

Public Class EtpSelectDialog : Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region " Ressourcen Allgemein "

    'Ressourcen aus Datenbank
    Private conn As OleDbConnection = New OleDbConnection
    ''' <summary>
    ''' Shared by all handlers: each status or delete action opens a new transaction here, while the
    ''' detail and map reads pass whatever transaction the field holds at that moment.
    ''' </summary>
    Private trans As OleDb.OleDbTransaction
    Private dbAllgemein As New FenvaLin.Server.DB_Daten.Allgemein
    Private dbEtpFo As New FenvaLin.Server.DB_Daten.EtpFolge
    Private dbEtappe As New FenvaLin.Server.DB_Daten.Etappe
    Private dbEtAb As New FenvaLin.Server.DB_Daten.EtpAbschnitt
    Private dbOrt As New FenvaLin.Server.DB_Daten.Ort
    Private dbTyp As New FenvaLin.Server.DB_Daten.Typ
    Private dbOK, dbFound As Boolean

    Private fuEtappe As New SubGeografie.FunkEtappe
    Private smFunk As New FenvaLin.Server.Simulator.SmFunktionen
    Private smHilfe As New FenvaLin.Server.Simulator.helpFenvaLin

#End Region

#Region " Ressourcen Form "

    Dim _dsTable As DataTable
    Dim _dsColumn As DataColumn
    Dim _dsRow As DataRow
    Dim _dsTableStyle As New DataGridTableStyle
    Dim GridRowSelected As Integer
    ''' <summary>
    ''' Pixel offset added to screen Y coordinates so that a cursor position computed from client
    ''' coordinates lands below the form's title bar.
    ''' </summary>
    Dim _HöheTitel As Integer = 28
    ''' <summary>
    ''' These three values are copied from the selected etappe in gridEtp_Select and are only read
    ''' by btnKarte_Click to centre and size the map.
    ''' </summary>
    Dim _EtpPosLgMitte As Integer
    Dim _EtpPosBrMitte As Integer
    Dim _EtpAbstandLg As Integer
    ''' <summary>
    ''' Parallel buffers indexed by read position in fillEtappen, each sized to 512 in Load, so one
    ''' fill can buffer at most 512 etappen.
    ''' </summary>
    Private _arrEtpId, _arrSOrtId, _arrZOrtId As Array
    Private _arrStatus, _arrTyp As Array
    Private _arrLänge As Array
    Private _arrDauer As Array
    Private _SOName As String
    Private _ZOName As String

#End Region

#Region " Ergebnisse "

    Private _SimId As Long
    Private _EtpId As Long

    Public ReadOnly Property SimId()
        Get
            Return _SimId
        End Get
    End Property

    ''' <summary>
    ''' The etappe chosen last by click, key or reload, and 0 after a click outside a cell.
    ''' </summary>
    Public ReadOnly Property EtpId()
        Get
            Return _EtpId
        End Get
    End Property

#End Region


    Public Sub Abschließen()
        MyBase.Finalize()
    End Sub

#Region "Form-Methoden"

    Private Sub EtpSelForm_Loaded(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Buffers must exist before fillEtappen runs further down.
        _arrEtpId = Array.CreateInstance(GetType(Long), 512)
        _arrSOrtId = Array.CreateInstance(GetType(Long), 512)
        _arrZOrtId = Array.CreateInstance(GetType(Long), 512)
        _arrStatus = Array.CreateInstance(GetType(String), 512)
        _arrTyp = Array.CreateInstance(GetType(String), 512)
        _arrLänge = Array.CreateInstance(GetType(Integer), 512)
        _arrDauer = Array.CreateInstance(GetType(TimeSpan), 512)

        conn = FenvaLin.Server.DB_Daten.Allgemein.ConnectToAccess
        createEtpTable()
        formTable()
        fillEtappen()

        ' Parks the mouse near the grid's right edge, two-thirds down. Example: form at (100,50),
        ' grid at (10,40) with size 600x300 gives X = 100+10+600-8 = 702 and Y = 50+40+200+28 =
        ' 318.
        System.Windows.Forms.Cursor.Position = New Point(Me.Location.X + Etappen.Location.X + Etappen.Width - 8, _
                                              Me.Location.Y + Etappen.Location.Y + Etappen.Height / 3 * 2 + _HöheTitel)

    End Sub

    Private Sub gridEtp_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Etappen.MouseDown

        Dim _dsGridTableGrid As DataGrid.HitTestInfo
        ' HitTest reports Row as -1 when the point is not on a data row, and gridEtp_Select then
        ' does nothing because GridRowSelected is negative.
        _dsGridTableGrid = Etappen.HitTest(e.X, e.Y)
        GridRowSelected = _dsGridTableGrid.Row
        If _dsGridTableGrid.Type = DataGrid.HitTestType.Cell Then
            ' Column 0 is the hidden, zero-width EtpId column, so the etappe id comes from there
            ' and not from a visible cell.
            _EtpId = Etappen.Item(_dsGridTableGrid.Row, 0)
        Else
            _EtpId = 0
        End If
        gridEtp_Select(_EtpId)

    End Sub

    Private Sub gridEtp_Key(ByVal sender As Object, ByVal e As System.EventArgs) Handles Etappen.CurrentCellChanged

        ' Only a step of exactly one row counts, as from an arrow key. A mouse click has already
        ' set GridRowSelected in MouseDown, so its difference is 0 and it is not handled twice.
        ' Example: GridRowSelected 3 and current row 4 selects etappe 4, while a jump to row 7 is
        ' ignored.
        If Math.Abs(Etappen.CurrentRowIndex - GridRowSelected) = 1 Then
            _EtpId = Etappen.Item(Etappen.CurrentRowIndex, 0)
            gridEtp_Select(_EtpId)
            GridRowSelected = Etappen.CurrentRowIndex
        End If

    End Sub

    ''' <summary>
    ''' The parameter shadows the _EtpId field. All reads use the parameter, but both callers pass
    ''' the field's current value.
    ''' </summary>
    Private Sub gridEtp_Select(ByVal _EtpId As Long)

        Dim _StartOrtHöhe As Integer
        Dim _StartOrtId As Long
        Dim _ZielOrtId As Long
        Dim _EtpStatus As String = ""

        If GridRowSelected >= 0 Then
            btnKarte.Enabled = True
            'dbEtapp lesen
            If dbEtappe.SelAllEtpById(conn, trans, _EtpId) = True Then
                EtpBeschr.Text = dbEtappe.Beschreibung
                _StartOrtId = dbEtappe.StartOrtId
                _ZielOrtId = dbEtappe.ZielOrtId
                Me.PlanLg.Text = dbEtappe.PlanLg
                Me.KalkLg.Text = dbEtappe.KalkLg
                Me.IstLg.Text = dbEtappe.IstLg
                Me.Rundkurs.Checked = dbEtappe.Rundkurs
                _EtpStatus = dbEtappe.Status
                _EtpPosLgMitte = dbEtappe.KarteAbstandLgGr0
                _EtpPosBrMitte = dbEtappe.KarteAbstandBrGr50
                _EtpAbstandLg = dbEtappe.Abstand
            End If
            dbEtappe.Abschließen(False)

            'Startort lesen
            dbOrt.SelNamHöhById(conn, trans, _StartOrtId)
            SOrtHöhe.Text = dbOrt.Höhe
            _StartOrtHöhe = dbOrt.Höhe
            dbOrt.Abschließen(False)
            'Zielort lesen
            dbOrt.SelNamHöhById(conn, trans, _ZielOrtId)
            ZOrtHöhe.Text = dbOrt.Höhe
            ' Target height minus start height. For example, a start height of 400 and a target
            ' height of 850 show 450.
            HöhenDiff.Text = dbOrt.Höhe - _StartOrtHöhe
            dbOrt.Abschließen(False)

            ' Each known status enables only the actions that fit it and moves the cursor to the
            ' centre of the most likely next button. Any other status leaves the buttons as they
            ' were. Example: form at (100,50) and btnEA at (20,300) with size 80x24 gives
            ' (100+20+40, 50+28+300+12) = (160, 390).
            Select Case _EtpStatus
                Case "ent"
                    btnEA.Enabled = True
                    btnFrei.Enabled = False
                    btnSperr.Enabled = False
                    btnDel.Enabled = True
                    System.Windows.Forms.Cursor.Position = New Point(Me.Location.X + btnEA.Location.X + btnEA.Width / 2, Me.Location.Y + _HöheTitel + btnEA.Location.Y + btnEA.Height / 2)
                Case "frg"
                    btnEA.Enabled = False
                    btnFrei.Enabled = False
                    btnSperr.Enabled = True
                    btnDel.Enabled = False
                    System.Windows.Forms.Cursor.Position = New Point(Me.Location.X + btnSperr.Location.X + btnSperr.Width / 2, Me.Location.Y + _HöheTitel + btnSperr.Location.Y + btnSperr.Height / 2)
                Case "gsp"
                    btnEA.Enabled = True
                    btnFrei.Enabled = True
                    btnSperr.Enabled = False
                    btnDel.Enabled = True
                    System.Windows.Forms.Cursor.Position = New Point(Me.Location.X + btnFrei.Location.X + btnFrei.Width / 2, Me.Location.Y + _HöheTitel + btnFrei.Location.Y + btnFrei.Height / 2)
                Case "vll"
                    btnEA.Enabled = True
                    btnFrei.Enabled = True
                    btnSperr.Enabled = False
                    btnDel.Enabled = True
                    System.Windows.Forms.Cursor.Position = New Point(Me.Location.X + btnFrei.Location.X + btnFrei.Width / 2, Me.Location.Y + _HöheTitel + btnFrei.Location.Y + btnFrei.Height / 2)
            End Select
        End If
    End Sub

    Private Sub btnEA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEA.Click
        ' The list is hidden while the EASelDialog runs modally, then shown again and reloaded so
        ' that any changes made there appear.
        Me.Hide()

        Dim form1 As New EASelDialog(_EtpId)
        Dim reply As DialogResult
        reply = form1.ShowDialog(Me)
        form1.Dispose()

        Me.Show()
        fillEtappen()

    End Sub

    Private Sub btnFrei_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFrei.Click
        ' Status change runs in its own transaction. A transaction whose Connection is Nothing is
        ' already finished, so Commit is only called while it is still open.
        trans = conn.BeginTransaction
        dbOK = dbEtappe.updStatus(conn, trans, _EtpId, "frg")
        If dbOK = True Then
            If Not trans.Connection Is Nothing Then
                trans.Commit()
            End If
        Else
            trans.Rollback()
            MsgBox("Freigabe Etappe nicht ausgeführt")
        End If
        ' Reload runs after both commit and rollback, so the grid shows the stored status and the
        ' action buttons are disabled until a new selection.
        fillEtappen()
    End Sub

    Private Sub btnSperr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSperr.Click
        trans = conn.BeginTransaction
        dbOK = dbEtappe.updStatus(conn, trans, _EtpId, "gsp")
        If dbOK = True Then
            If Not trans.Connection Is Nothing Then
                trans.Commit()
            End If
        Else
            trans.Rollback()
            MsgBox("Sperre Etappe nicht ausgeführt")
        End If
        fillEtappen()
    End Sub

    Private Sub btnKarte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKarte.Click

        'Neue Kartenansicht zu „Etappe“ 
        Dim visKarteEtappe As Karte

        visKarteEtappe = New Karte("E")
        ' Uses the centre and distance stored by the last gridEtp_Select, with twice the stored
        ' distance as the span, and the etappe id for the map content.
        visKarteEtappe.SetKarte(trans, _EtpPosLgMitte, _EtpPosBrMitte, _EtpAbstandLg * 2, 0, _EtpId, 0, True)

        visKarteEtappe.ShowDialog(Me)
        visKarteEtappe.Dispose()

    End Sub

    Private Sub btnNeu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNeu.Click

        ' Opened modally with this form as owner; the list is not reloaded afterwards.
        Dim form1 As New EtpNeuDialog
        form1.ShowDialog(Me)
        form1.Dispose()
        Me.Show()

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Closes the shared connection held by Allgemein, not this form's conn field.
        FenvaLin.Server.DB_Daten.Allgemein.conn.Close()
    End Sub

    Private Sub btnDel_Clicked(ByVal sender As Object, ByVal e As EventArgs) Handles btnDel.Click
        Dim klickMB As DialogResult

        ' Nothing is deleted unless the user answers Yes.
        klickMB = MessageBox.Show("Wollen Sie die Etappe mit allen Abschnitten wirklich löschen?", _
            "Etappe löschen", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        Try
            If klickMB = DialogResult.Yes Then
                trans = conn.BeginTransaction
                ' The etappe and its abschnitte are removed inside one transaction, so a failure
                ' rolls back both together.
                If fuEtappe.LöschEtp_EtAb(conn, trans, _EtpId) = True Then
                    If Not trans.Connection Is Nothing Then
                        trans.Commit()
                    End If
                Else
                    trans.Rollback()
                    MsgBox("Löschen Etappe nicht ausgeführt")
                End If
                fillEtappen()
            End If
        Catch ex As Exception
            ' An exception may occur before BeginTransaction or after the transaction has
            ' finished, so rollback is attempted only when a transaction exists and is still open.
            If Not trans Is Nothing AndAlso Not trans.Connection Is Nothing Then trans.Rollback()
            MsgBox(ex.ToString)
        End Try
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        smHilfe.DisplayHelp("Etappe verwalten")
    End Sub

#End Region

#Region "Table und Fill "

    Public Sub createEtpTable()

        'Create new DataTable instance.
        _dsTable = New DataTable("Etappen")
        _dsTable.BeginInit()

        'Create EtpId column.
        _dsColumn = New DataColumn
        ' Column order matters: EtpId must stay at index 0 because the click and key handlers read
        ' the id with Item(row, 0).
        _dsColumn.DataType = System.Type.GetType("System.Int32")
        _dsColumn.ColumnName = "EtpId"
        _dsTable.Columns.Add(_dsColumn)

        'Create SOrt column.
        _dsColumn = New DataColumn
        _dsColumn.DataType = System.Type.GetType("System.String")
        _dsColumn.ColumnName = "SOrt"
        _dsTable.Columns.Add(_dsColumn)

        'Create ZOrt column.
        _dsColumn = New DataColumn
        _dsColumn.DataType = System.Type.GetType("System.String")
        _dsColumn.ColumnName = "ZOrt"
        _dsTable.Columns.Add(_dsColumn)

        'Create Typ column.
        _dsColumn = New DataColumn
        _dsColumn.DataType = System.Type.GetType("System.String")
        _dsColumn.ColumnName = "Typ"
        _dsTable.Columns.Add(_dsColumn)

        'Create Länge column.
        _dsColumn = New DataColumn
        _dsColumn.DataType = System.Type.GetType("System.Int32")
        _dsColumn.ColumnName = "Länge"
        _dsTable.Columns.Add(_dsColumn)

        'Create Dauer column.
        _dsColumn = New DataColumn
        ' Dauer is stored as text already formatted by fillEtappen, not as a TimeSpan.
        _dsColumn.DataType = System.Type.GetType("System.String")
        _dsColumn.ColumnName = "Dauer"
        _dsTable.Columns.Add(_dsColumn)

        'Create Status column.
        _dsColumn = New DataColumn
        _dsColumn.DataType = System.Type.GetType("System.String")
        _dsColumn.ColumnName = "Status"
        _dsTable.Columns.Add(_dsColumn)

        _dsTable.EndInit()
        _dsTable.DefaultView.AllowNew = False ' else Mono's read-only DataGrid fails when it gets the focus while empty
        Etappen.DataSource = _dsTable
    End Sub

    Private Sub formTable()

        Dim _dsTextBoxColumnEtpId As New DataGridTextBoxColumn()
        Dim _dsTextBoxColumnBeschr As New DataGridTextBoxColumn()
        Dim _dsTextBoxColumnStOrt As New DataGridTextBoxColumn()
        Dim _dsTextBoxColumnZiOrt As New DataGridTextBoxColumn()
        Dim _dsTextBoxColumnLänge As New DataGridTextBoxColumn()
        Dim _dsTextBoxColumnAnzPl As New DataGridTextBoxColumn()
        Dim _dsTextBoxColumnStatus As New DataGridTextBoxColumn()

        Dim _SpTiefe As Integer = 160

        ' Must equal the DataTable name "Etappen" for the grid to apply this style.
        _dsTableStyle.MappingName = "Etappen"

        ' ****************** Bestimmung der Spalten-Tabelle *******************************
        'Einstellen der Spaltenansicht für EtpId ohne Spaltenüberschrift
        _dsTextBoxColumnEtpId.MappingName = "EtpId"
        _dsTextBoxColumnEtpId.HeaderText = "EtpId"
        ' Width 0 hides the id from view while it stays readable as column 0.
        _dsTextBoxColumnEtpId.Width = 0
        _dsTableStyle.GridColumnStyles.Add(_dsTextBoxColumnEtpId)
        'Einstellen der Spaltenansicht für Start-Ort
        _dsTextBoxColumnBeschr.MappingName = "SOrt"
        _dsTextBoxColumnBeschr.HeaderText = "Start-Ort"
        _dsTextBoxColumnBeschr.Width = _SpTiefe
        _dsTableStyle.GridColumnStyles.Add(_dsTextBoxColumnBeschr)
        'Einstellen der Spaltenansicht für Ziel-Ort
        _dsTextBoxColumnStOrt.MappingName = "ZOrt"
        _dsTextBoxColumnStOrt.HeaderText = "Ziel-Ort"
        _dsTextBoxColumnStOrt.Width = _SpTiefe
        _dsTableStyle.GridColumnStyles.Add(_dsTextBoxColumnStOrt)
        'Einstellen der Spaltenansicht für Typ
        _dsTextBoxColumnZiOrt.MappingName = "Typ"
        _dsTextBoxColumnZiOrt.HeaderText = "Etappentyp"
        _dsTextBoxColumnZiOrt.Width = 96
        _dsTableStyle.GridColumnStyles.Add(_dsTextBoxColumnZiOrt)
        'Einstellen der Spaltenansicht für Länge
        _dsTextBoxColumnLänge.MappingName = "Länge"
        _dsTextBoxColumnLänge.HeaderText = "Länge (m) ."
        _dsTextBoxColumnLänge.Alignment = HorizontalAlignment.Right
        _dsTextBoxColumnLänge.Width = 56
        ' "d" formats the integer length with no separators or decimals.
        _dsTextBoxColumnLänge.Format = "d"
        _dsTableStyle.GridColumnStyles.Add(_dsTextBoxColumnLänge)
        'Einstellen der Spaltenansicht für Dauer
        _dsTextBoxColumnAnzPl.MappingName = "Dauer"
        _dsTextBoxColumnAnzPl.HeaderText = "Dauer"
        _dsTextBoxColumnAnzPl.Width = 56
        _dsTextBoxColumnAnzPl.Alignment = HorizontalAlignment.Center
        _dsTableStyle.GridColumnStyles.Add(_dsTextBoxColumnAnzPl)
        'Einstellen der Spaltenansicht für Status
        _dsTextBoxColumnStatus.MappingName = "Status"
        _dsTextBoxColumnStatus.HeaderText = "Status"
        _dsTextBoxColumnStatus.Width = 72
        _dsTableStyle.GridColumnStyles.Add(_dsTextBoxColumnStatus)
        _dsTableStyle.RowHeadersVisible = False

        ' ******************** Einstellen der Farben ******************************
        _dsTableStyle.BackColor = Color.LightYellow
        _dsTableStyle.AlternatingBackColor = Color.LightYellow
        ' Must run only once: Load calls this once, and adding the same style twice would conflict
        ' on its MappingName.
        Etappen.TableStyles.Add(_dsTableStyle)

    End Sub

    Private Sub fillEtappen()

        ' Rows are cleared and reloaded in read order, which is north to south. The grid is unbound
        ' during the bulk add, as Mono's DataGrid shows no rows added while bound.
        _dsTable.Clear()
        ' Unbinding also means the grid rows are gone until the rebind at the end, so
        ' GridRowSelected can refer to a row that no longer exists.
        Etappen.DataSource = Nothing

        dbEtappe.SelAllSortNordSüd(conn)
        Dim a, i As Integer
        ' All etappen are first buffered and the list query is closed with Abschließen, and only
        ' then are the per-row place and type lookups run on the same connection.
        Do While dbEtappe.ReadNextEtpAll
            _arrEtpId(i) = dbEtappe.EtappeId
            _arrSOrtId(i) = dbEtappe.StartOrtId
            _arrZOrtId(i) = dbEtappe.ZielOrtId
            _arrLänge(i) = dbEtappe.IstLg
            _arrDauer(i) = dbEtappe.Fahrzeit
            _arrStatus(i) = dbEtappe.Status
            _arrTyp(i) = dbEtappe.Typ
            i += 1
        Loop
        dbEtappe.Abschließen(False)

        For a = 0 To i - 1
            _dsRow = _dsTable.NewRow
            _dsRow.Item("EtpId") = _arrEtpId(a)
            dbOrt.SelNamHöhById(conn, trans, _arrSOrtId(a))
            _SOName = dbOrt.Name
            dbOrt.Abschließen(False)
            _dsRow.Item("SOrt") = _SOName
            dbOrt.SelNamHöhById(conn, trans, _arrZOrtId(a))
            _ZOName = dbOrt.Name
            dbOrt.Abschließen(False)
            _dsRow.Item("ZOrt") = _ZOName
            ' Converts the stored type code to its display text through the "etp"/"typ" entry of
            ' the type table. The same is done for the status below under "sta", so the grid shows
            ' descriptions rather than codes.
            dbTyp.selBWbyOKA(conn, trans, "etp", "typ", _arrTyp(a))
            _dsRow.Item("Typ") = dbTyp.Beschreibung
            dbTyp.Abschließen(False)
            _dsRow.Item("Länge") = _arrLänge(a)
            ' Builds hours and minutes joined by a colon, with the minutes passed through FührNull
            ' with width 2. Example: 1 h 5 min gives "1:" followed by FührNull(2, 5).
            _dsRow.Item("Dauer") = _arrDauer(a).hours & ":" & smFunk.FührNull(2, _arrDauer(a).minutes)
            dbTyp.selBWbyOKA(conn, trans, "etp", "sta", _arrStatus(a))
            _dsRow.Item("Status") = dbTyp.Beschreibung
            dbTyp.Abschließen(False)
            _dsTable.Rows.Add(_dsRow)
        Next a

        Etappen.DataSource = _dsTable

        ' After a reload no etappe counts as selected, so every action button waits for a new
        ' click or key step.
        btnEA.Enabled = False
        btnFrei.Enabled = False
        btnSperr.Enabled = False
        btnDel.Enabled = False

    End Sub

#End Region

End Class
