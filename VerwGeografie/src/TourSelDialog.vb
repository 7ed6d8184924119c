Imports OleDb

Partial Public Class TourSelDialog
	Inherits Form

#Region "Allgemeine Felder"
	Private conn As New OleDbConnection
	Private trans As OleDbTransaction
#End Region

#Region "DB-Verbindungen"
	' Definition der notwendigen DB-Connections
	Dim dbAllgemein As New FenvaLin.Server.DB_Daten.Allgemein
	' Definition der notwendigen DB-Tabellen
	Dim dbTour As New FenvaLin.Server.DB_Daten.Tour
	Dim dbTeam As New FenvaLin.Server.DB_Daten.Team
	Dim dbEtpFo As New FenvaLin.Server.DB_Daten.EtpFolge
	Dim dbBen As New FenvaLin.Server.DB_Daten.Benutzer
	Dim dbSim As New FenvaLin.Server.DB_Daten.Simulation
	Dim dbTyp As New FenvaLin.Server.DB_Daten.Typ

	' Definition der Ergebnis-Variablen
	Dim dbOK As Boolean
	Dim dbFound As Boolean
#End Region

#Region "Klassenvariable"
	'binden an Klasse zur Hilfeanzeige
	Dim smHilfe As New FenvaLin.Server.Simulator.helpFenvaLin

'definitionen für Datagrid
Private _dsTable As DataTable
Private _dsColumn As DataColumn
Private _dsRow As DataRow
Private _dsTableStyle As New DataGridTableStyle()
Private GridRowSelected As Integer
#End Region

#Region "Formular-Variablen"
 ''' <summary>
 ''' User id passed in by the constructor and handed on to the new and edit dialogs.
 ''' </summary>
 Private _BenId As Long
 ''' <summary>
 ''' Selected tour year, or 0 when nothing is selected or the dialog was cancelled.
 ''' </summary>
 Private _TourJahr As Integer
 Private _Status As String
#End Region

#Region "Datenfelder für Auswahlliste"
 Private _arrTJahr As System.Array
 Private _arrStDat As System.Array
 Private _arrStatus As System.Array
#End Region

'neben dem Konstruktor muss hier in allen Methoden, die den Formular-Destruktor triggern
'oder im Form-Design noch der Destruktor eingebaut werden
Public Sub Abschließen()
	Finalize()
End Sub


#Region "Form-Switches"

	Private Sub TourSelForm_Loaded(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

		'set DB - Connectors
		'DB-Conectors sind außerhalb von Form zu initialisieren

		' benötigte Arrays
		_arrTJahr = Array.CreateInstance(GetType(Long), 256)
		_arrStDat = Array.CreateInstance(GetType(DateTime), 256)
		_arrStatus = Array.CreateInstance(GetType(String), 256)

		'Connection öffnen
		conn = FenvaLin.Server.DB_Daten.Allgemein.ConnectToAccess

		'Datagrid bereitstellen
		createTourTable()
		formTable()
		'mit Werten füllen
		fillJahre()
	End Sub

	Private Sub btnESC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnESC.Click
		' A year of 0 tells the caller that no tour was chosen. btnESC carries DialogResult
		' Cancel, which closes a modal form.
		_TourJahr = 0
		FenvaLin.Server.DB_Daten.Allgemein.conn.Close()
	End Sub

	Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.Click
		Me.smHilfe.DisplayHelp("Tour bearbeiten")
	End Sub

	Private Sub btnNeu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNeu.Click
		' The designer sets DialogResult Ignore on btnNeu. When this form is shown modally, it
		' closes once this handler returns.
		Dim dialogNeu As New TourNeuDialog(False, _BenId, _TourJahr)
		dialogNeu.ShowDialog(Me)
		dialogNeu.Dispose()
		'mit Werten füllen
		fillJahre()
	FenvaLin.Server.DB_Daten.Allgemein.conn.Close()

End Sub

	Private Sub btnUpd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpd.Click
		' The designer sets DialogResult OK on btnUpd. When this form is shown modally, it
		' closes once this handler returns.
		Dim dialogUpd As New TourNeuDialog(True, _BenId, _TourJahr)
		dialogUpd.ShowDialog(Me)
		dialogUpd.Dispose()
		'mit Werten füllen
		fillJahre()
	FenvaLin.Server.DB_Daten.Allgemein.conn.Close()

End Sub

#End Region

#Region "Sofortfunktionen"

	Private Sub btnKarte_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnKarte.Click

		Dim EtpKarte As New SubGeografie.Karte("T")
		EtpKarte.SetKarte(trans, 0, 0, 0, _TourJahr, 0, 0, False)
		EtpKarte.ShowDialog(Me)
		EtpKarte.Dispose()

	End Sub

	Private Sub btnFrei_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFrei.Click

		'Transaktion starten
		trans = conn.BeginTransaction()
		'Aufruf im Trans-Kontext
		dbOK = dbTour.updStatus(conn, trans, _TourJahr, "frg")

		If dbOK Then
			'wenn fehlerfrei beendet:
			If trans.Connection IsNot Nothing Then
				trans.Commit()  'dann Transaktionssatz ausführen
			End If
		Else
			'wenn Fehler aufgetreten ist: 
			trans.Rollback()  'dann Transaktionssatz verwerfen, 
			MsgBox("Freigabe Tour nicht ausgeführt")
		End If

		'und Formular neu inhalieren

		fillJahre()

	End Sub

	Private Sub btnSperr_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSperr.Click

		'Transaktion starten
		trans = conn.BeginTransaction()
		'Aufrufe im Trans-Kontext

		dbOK = dbTour.updStatus(conn, trans, _TourJahr, "gsp")

		If dbOK Then
			' Same check as in btnFrei_Click.
			If trans.Connection IsNot Nothing Then
				trans.Commit()  'dann Transaktionssatz ausführen
			End If
		Else
			trans.Rollback()  'sonst Transaktionssatz verwerfen
			MsgBox("Sperre Tour nicht ausgeführt")
		End If

		'und Formular neu inhalieren

		fillJahre()

	End Sub

	Private Sub btnDel_Clicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDel.Click

		'Variablen definieren
		Dim MsgText As String
		Dim hDialogResult As DialogResult

		Try

			dbTeam.SelAllByJahr(conn, trans, CShort(_TourJahr))
			' Deleting is refused while teams of this year are assigned. The stage-order check
			' runs only after that, and only after the team reader is closed.
			If dbTeam.ReadNextTmId Then
				'wenn Eintrag gefunden, 
				MsgText = "Für dieses Jahr sind bereits Teams in einer Simulation zugeordnet." + _
					ControlChars.CrLf + ControlChars.CrLf + _
					"Die Zuordnung der Teams muss zunächst aufgelöst werden"

				MessageBox.Show(MsgText, "Tour löschen", _
					MessageBoxButtons.OK, _
					MessageBoxIcon.Information)

				'close reader
				dbTeam.Abschließen(True)
			Else

				'ReadOperation beendet    'close reader
				dbTeam.Abschließen(True)

				dbEtpFo.SelAllByJahrSortLfdTag(conn, trans, _TourJahr)
				' Existing stage orders also block the delete, so the delete runs only for a
				' year with neither teams nor stage order.
				If dbEtpFo.ReadNextAll Then

					'wenn Eintrag gefunden, 
					MsgText = "Für dieses Jahr sind bereits Etappenfolgen angelegt." + _
						ControlChars.CrLf + ControlChars.CrLf + _
						"Die Zuordnung der Etappen muss zunächst aufgelöst werden"

					MessageBox.Show(MsgText, "Tour löschen", _
						MessageBoxButtons.OK, _
						MessageBoxIcon.Information)

					'close reader
					dbEtpFo.Abschließen(True)
				Else

					'ReadOperation beendet    close reader
					dbEtpFo.Abschließen(True)

					MsgText = "Beim Löschen der Tour wird die Festlegung der Etappenfolge ebenfalls gelöscht." + _
						ControlChars.CrLf + ControlChars.CrLf + _
						"Die zugeordneten Etappen bleiben erhalten.   Löschen?"
					hDialogResult = _
						MessageBox.Show(MsgText, "Tour löschen", _
						MessageBoxButtons.YesNo, _
						MessageBoxIcon.Information)
					' The transaction starts only after the user confirms, so No leaves
					' nothing open.
					If hDialogResult = DialogResult.Yes Then

						'Transaktion starten
						trans = conn.BeginTransaction()

						'delete Tour
						If dbTour.delByJahr(conn, trans, _TourJahr) Then
							'wenn fehlerfrei beendet:
							If trans.Connection IsNot Nothing Then
								trans.Commit()  'dann Transaktionssatz ausführen
							End If
						Else
							'wenn Fehler aufgetreten ist: 
							trans.Rollback()  'dann Transaktionssatz verwerfen, 
							MsgBox("Löschen Tour nicht ausgeführt")
						End If

						'und Formular neu inhalieren

						fillJahre()
					End If
				End If
			End If

		Catch ex As Exception
			If trans IsNot Nothing AndAlso trans.Connection IsNot Nothing Then
				trans.Rollback()
			End If
			MsgBox(ex.ToString)
		End Try

	End Sub

	Private Sub btnEtpFo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEtpFo.Click
		' The dialog is hidden while the stage-order dialog is open. It is shown again and
		' refilled afterwards, because the order may have changed.
		Me.Hide()
		Dim dialogUpd As New TourEtpFoDialog(_TourJahr)
		dialogUpd.ShowDialog(Me)
		dialogUpd.Dispose()

		'mit Werten füllen
		MyBase.Show()
		fillJahre()
	FenvaLin.Server.DB_Daten.Allgemein.conn.Close()
	End Sub

#End Region

'Definition der Datagrid im Form
Public Sub createTourTable()
	' Erstellen einer neuen DataColumn.
	_dsTable = New DataTable("TJahre")
	' The table name TJahre and the column names must match the MappingName values in
	' formTable. Without that, the DataGrid ignores the custom style and shows default
	' columns.
	_dsTable.BeginInit()
	' Create an IDColumn, and set the properties.
	_dsColumn = New DataColumn()
	_dsColumn.DataType = System.Type.GetType("System.Int16")
	_dsColumn.ColumnName = "TJahr"
	_dsTable.Columns.Add(_dsColumn)
	' Create ItemColumn, and set the properties.
	_dsColumn = New DataColumn()
	_dsColumn.DataType = System.Type.GetType("System.DateTime")
	_dsColumn.ColumnName = "StartDat"
	_dsTable.Columns.Add(_dsColumn)
	' Create Texts, and add to Columns collection.
	_dsColumn = New DataColumn()
	_dsColumn.DataType = System.Type.GetType("System.String")
	_dsColumn.ColumnName = "Status"
	_dsTable.Columns.Add(_dsColumn)
	_dsTable.EndInit()
	' Without new rows Mono's DataGrid does not try to edit the empty list when it gets the focus.
	_dsTable.DefaultView.AllowNew = False
	TJahre.DataSource = _dsTable

End Sub

Private Sub formTable()
	'define custom table
	Dim tsTJahr As _
		New DataGridTextBoxColumn()
	Dim tsStart As _
		New DataGridTextBoxColumn()
	Dim tsStatus As _
		New DataGridTextBoxColumn()

	'Create First Table
	_dsTableStyle.MappingName = "TJahre"

	'define column 1
	tsTJahr.MappingName = "TJahr"
	tsTJahr.HeaderText = "TourJahr"
	tsTJahr.Width = 52
	tsTJahr.Alignment = HorizontalAlignment.Center
	_dsTableStyle.GridColumnStyles.Add(tsTJahr)

	'define column 2
	tsStart.MappingName = "StartDat"
	tsStart.HeaderText = "StartDatum"
	tsStart.Width = 64
	tsStart.Alignment = HorizontalAlignment.Center
	_dsTableStyle.GridColumnStyles.Add(tsStart)

	'define column 3
	tsStatus.MappingName = "Status"
	tsStatus.HeaderText = "Status"
	tsStatus.Width = 72
	_dsTableStyle.GridColumnStyles.Add(tsStatus)

	'  Set grid customizations
	_dsTableStyle.RowHeadersVisible = False     'turn off row headers
	_dsTableStyle.BackColor = Color.LightYellow
	_dsTableStyle.AlternatingBackColor = Color.LightYellow

	'add table style to data grid
	TJahre.TableStyles.Add(_dsTableStyle)

End Sub

	Private Sub gridTJ_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TJahre.MouseDown
		Dim i As DataGrid.HitTestInfo = TJahre.HitTest(e.X, e.Y)
		' HitTest gives Row -1 for a point outside the rows, and gridTJ_Select then leaves the
		' detail fields and buttons as they are.
		Me.GridRowSelected = i.Row
		If (i.Type = DataGrid.HitTestType.Cell) Then
			' Column 0 is the Int16 TJahr column from createTourTable.
			Me._TourJahr = CInt(TJahre.Item(i.Row, 0))
		Else
			Me._TourJahr = 0
		End If
		gridTJ_Select(_TourJahr)
	End Sub

	Private Sub gridTJ_Key(ByVal sender As Object, ByVal e As System.EventArgs) Handles TJahre.CurrentCellChanged
		' Only a move of exactly one row counts as a key step. A mouse click has already set
		' GridRowSelected in the MouseDown handler, so the CurrentCellChanged that follows
		' sees a difference of 0 and the tour is not loaded twice.
		If Math.Abs(TJahre.CurrentRowIndex - Me.GridRowSelected) = 1 Then
			Me._TourJahr = CInt(TJahre.Item(TJahre.CurrentRowIndex, 0))
			gridTJ_Select(_TourJahr)
			Me.GridRowSelected = TJahre.CurrentRowIndex
		End If
	End Sub

	'ohne is Click-, is Key-Event
	Private Sub gridTJ_Select(ByVal tj As Integer)
		If Me.GridRowSelected >= 0 Then

			btnKarte.Enabled = True

			'nach TourJahr suchen
			dbTour.selAllByJahr(conn, _TourJahr)
			dbFound = dbTour.ReadNextAll
			If dbFound Then
				'wenn Eintrag gefunden, 
				'dann Variablen setzen

				Beschr.Text = dbTour.Beschreibung
				Temp.Text = CStr(dbTour.Temperatur)
				Wolken.Text = CStr(dbTour.Wolken)
				RegenSt.Text = CStr(dbTour.Regen)
				ReQuot.Text = CStr(dbTour.Regenquote)
				WindSt.Text = CStr(dbTour.Wind)
				WiRicht.Text = CStr(dbTour.WindRichtung)
				_Status = dbTour.Status

				' The tour reader is closed before the user lookup runs on the same
				' connection.
				dbTour.Abschließen(False)

				dbFound = dbBen.SelNamRolById(conn, dbTour.AutorBenId)
				If dbFound Then
					Autor.Text = dbBen.Name
				End If

				dbBen.Abschließen(True)
			End If

			' These are status codes as stored in the tour table. The grid shows only their
			' descriptions, so this comparison needs dbTour.Status, not the grid text.
			If _Status = "ent" Then
				btnFrei.Enabled = False
				btnSperr.Enabled = False
				btnDel.Enabled = True
				btnUpd.Enabled = True
				btnEtpFo.Enabled = True

			ElseIf _Status = "frg" Then
				btnFrei.Enabled = False
				btnSperr.Enabled = True
				btnDel.Enabled = False
				btnUpd.Enabled = False
				btnEtpFo.Enabled = False

			ElseIf _Status = "gsp" Then
				btnFrei.Enabled = True
				btnSperr.Enabled = False
				btnDel.Enabled = True
				btnUpd.Enabled = True

				'Test, ob für dieses Jahr Simulationen durchgeführt worden sind
				If Not dbSim.SelTestByJahr(conn, _TourJahr) Then
					btnEtpFo.Enabled = True
				Else
					MessageBox.Show("Mindestens eine Simulation zu diesem Tourjahr noch aktiviert." & _
						ControlChars.CrLf & ControlChars.CrLf & _
						"Keine Veränderung der Etappenfolge möglich.", _
						"Tour auswählen", _
						MessageBoxButtons.OK, _
						MessageBoxIcon.Information)
					btnEtpFo.Enabled = False
				End If
				' The simulation reader is closed on both branches.
				dbSim.Abschließen(True)

			ElseIf _Status = "vll" Then
				btnFrei.Enabled = True
				btnSperr.Enabled = False
				btnDel.Enabled = True
				btnUpd.Enabled = True
				btnEtpFo.Enabled = True

			End If

			btnKarte.Enabled = True
		End If 'end of Me.GridRowSelected >= 0

	End Sub

#Region "Sub-Routinen"

	Private Sub fillJahre()
		'gibt die akzeptierten TourJahre mit Startdatum und Status aus

		'empty data grid for fill
		_dsTable.Clear()

		'load data for datagrid
		'load intern arrays
		'Build SQL-Operation, Fill grid with elements of join result
		TJahre.DataSource = Nothing

		' Rows are first buffered in the arrays and the reader is closed. Only then does each
		' row get its status description from a separate dbTyp query on the same connection.
		dbTour.selJaDatStaByAll(conn)

		' belegen der internen Arrays
		Dim ii As Integer
		Dim numRows As Integer = 0
		While dbTour.ReadNextJaDatSta = True
			' The arrays were sized 256 at load, so at most 256 tour years can be listed.
			_arrTJahr(numRows) = dbTour.TourJahr
			_arrStDat(numRows) = dbTour.StartDatum
			_arrStatus(numRows) = dbTour.Status
			numRows = numRows + 1
		End While

		'ReadOperation beendet   close reader
		dbTour.Abschließen(False)

		'datagrid füllen
		For ii = 0 To numRows - 1
			_dsRow = Me._dsTable.NewRow
			_dsRow.Item("TJahr") = _arrTJahr(ii)
			_dsRow.Item("StartDat") = _arrStDat(ii)

			' Turns the stored status code into the text shown in the Status column.
			dbTyp.selBWbyOKA(conn, trans, "tur", "sta", _arrStatus(ii))
			_dsRow.Item("Status") = dbTyp.Beschreibung
			dbTyp.Abschließen(False)

			_dsTable.Rows.Add(_dsRow)
		Next
		'anzeigen
		TJahre.DataSource = _dsTable

		' After a refill no row is selected, so of the row actions only New is enabled until a
		' row is picked again.
		btnFrei.Enabled = False
		btnSperr.Enabled = False
		btnDel.Enabled = False
		btnNeu.Enabled = True
		btnUpd.Enabled = False
		btnEtpFo.Enabled = False
		btnKarte.Enabled = False


	End Sub

#End Region

	Public Sub New(ByVal benId As Long)
		MyBase.New()

		_BenId = benId

		'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
		InitializeComponent()

		'Fügen Sie alle Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

	End Sub

 End Class
