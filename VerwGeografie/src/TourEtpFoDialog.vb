''' <summary>
''' Dialog that builds the stage sequence for one tour year. It keeps the planned stages and the
''' free stages in parallel sorted lists next to their grids.
''' </summary>
Public Class TourEtpFoDialog

#Region "Deklarationen"
	Dim conn As New OleDb.OleDbConnection
	Dim trans As OleDb.OleDbTransaction				 ' OleDb-Transaktion
	Dim dbAllgemein As New FenvaLin.Server.DB_Daten.Allgemein  		' allgemeine Funktionen (Verbindung)
	Dim dbTour 		As New FenvaLin.Server.DB_Daten.Tour  			' Tour
	Dim dbEtpFo		As New FenvaLin.Server.DB_Daten.EtpFolge  		' Etappenfolge
	Dim dbEtappe	As New FenvaLin.Server.DB_Daten.Etappe 		    ' Etappe
	Dim dbEtAb		As New FenvaLin.Server.DB_Daten.EtpAbschnitt 	' Etappenabschnitt
	Dim dbOrt 		As New FenvaLin.Server.DB_Daten.Ort  			' Ort
	Dim dbTyp		As New FenvaLin.Server.DB_Daten.Typ 				' Typ
	Dim dbOK As Boolean 										' ok-Kennzeichen für Update-Transactions
	Dim dbFound As Boolean 										' Kennzeichen: Datensatz gefunden
	Dim fuEtappe 		As New SubGeografie.FunkEtappe      	' Etappen-Funktionen
	Dim smFunk			As New FenvaLin.Server.Simulator.SmFunktionen ' Standard-Funktionen
	Dim smHilfe			As New FenvaLin.Server.Simulator.helpFenvaLin 	 ' Hilfe-Funktion

	Dim _dsTableEtpMod As DataTable
	Dim _dsTableEtpFrei As DataTable
	Dim _dsColumn As DataColumn
	Dim _dsRow As DataRow
	Dim _dsTableStyleEtpMod As New DataGridTableStyle
	Dim _dsTableStyleEtpFrei As New DataGridTableStyle
	''' <summary>
	''' Shared by both grids. It holds the last row hit or moved to, and is negative when the click
	''' was outside the rows.
	''' </summary>
	Dim GridRowSelected As Integer
 
	''' <summary>
	''' The Id, Nr and StZeit lists are keyed by running day. The Typ, SOrtId, ZOrtId and Länge
	''' lists are keyed by position 0 to n-1.
	''' </summary>
	Dim _slEtpIdMod		As New SortedList	' etappenid vorhanden Etappen
	Dim _slEtpNrMod		As New SortedList	' etappennr vorhanden Etappen
	Dim _slStZeitMod	As New SortedList	' Startzeit vorhanden Etappen
	Dim _slTypMod		As New SortedList	' Typen vorhanden Etappen
	Dim _slSOrtIdMod	As New SortedList	' Ortid Startort vorhanden Etappen
	Dim _slZOrtIdMod	As New SortedList	' Ortid Zielort vorhanden Etappen
	Dim _slLängeMod	    As New SortedList	' Etappenlängen vorhanden Etappen

	''' <summary>
	''' After fillEtpFrei, all these lists are keyed by the display position in grid EtpFrei.
	''' </summary>
	Dim _slEtpIdFrei	As New SortedList	' etappenid freie Etappen
	Dim _slTypFrei		As New SortedList	' Typen freie Etappen
	Dim _slSOrtIdFrei	As New SortedList	' Ortid Startort freie Etappen
	Dim _slZOrtIdFrei	As New SortedList	' Ortid Zielort freie Etappen
	Dim _slAbstand0Frei	As New SortedList	' Abstand Punkt 0 freie Etappen
	Dim _slLängeFrei	As New SortedList	' Etappenlängen freie Etappen
	Dim _slDauerFrei	As New SortedList	' Etappendauern freie Etappen
	Dim _slStatusFrei	As New SortedList	' Etappenstatus freie Etappen

	Dim _TourJJJJ As Integer								    ' Jahr Tour
	Dim _DatTTMMJJ As Date								        ' Datum Start der Tour
	Dim _EtpIdModSel As Long									' EtappenId der Etappe aus bestehender Folge ausgewählt
	Dim _EtpIdFreiSel As Long									' EtappenId der Etappe aus freier Etappe ausgewählt
	Dim _EtpTypZf As Boolean									' Zeitfahrcharakter der Etappe
	Dim _EtpTypRuhTraMod As Boolean								' Typen aus Etappenfolge = Ruhe-,Transittag
	Dim _ZOPosLg As Long										' Longitude Ziel-Ort letzte Etappe
	Dim _ZOPosBr As Long										' Latitude Ziel-Ort letzte Etappe
	Dim _anzEtpMod As Integer									' Anzahl Etappen Etappenfolge	
	Dim _IdxFreiSel As Integer									' Index der freien Etappen = ausgewählte Zeile Gitter
	Dim _EtpNrHigh As Integer									' höchste Etappennummer Etappenfolge	
	Dim _LfdTagHigh As Integer									' höchster Tag Etappenfolge
	Dim _LfdTagSel As Integer									' ausgewählter Tag Etappenfolge
	Dim _AnkZtHH As Integer										' Standard Ankunftzeit - Stunden
	Dim _AnkZtMM As Integer										' Standard Ankunftzeit - Minuten
	Dim _StandardAnkZeit As TimeSpan 							' Standard Ankunftzeit
	Dim _StartZeit As TimeSpan 									' Startzeit der Etappe
#End Region

	Public Property StartZeit() As TimeSpan
		Get
			Return _StartZeit
		End Get
		Set(ByVal value As TimeSpan)
			_StartZeit = value
		End Set
	End Property

	Private Sub TourSelForm_Loaded(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		conn = dbAllgemein.ConnectToAccess()									 			  ' Datenbank - Verbindung einrichten
		dbTyp.selBWbyOKA(conn, trans, "etp", "tme", "ank") 
		_AnkZtHH = Int(dbTyp.Wert)											  				  ' hole Standard Ankunftzeit für Standard Etappe
		' The stored value is hours with a fraction. For example, 17.5 gives 17 hours and 30
		' minutes.
		_AnkZtMM = (dbTyp.Wert - _AnkZtHH) * 60
		' Each select is closed with Abschließen before the next query runs on conn.
		dbTyp.Abschließen(False)														  ' setzt "IsClosed" auf True
		_StandardAnkZeit = New TimeSpan(_AnkZtHH, _AnkZtMM, 0)							  ' setzt Standard Ankunftzeit für Standard Etappe
		TourJahr.Text = _TourJJJJ

		dbTour.selAllByJahr(conn, _TourJJJJ)											  ' Jahr ausgewählt
		If dbTour.ReadNextAll() Then
			_DatTTMMJJ = dbTour.StartDatum										 		  ' Startdatum
			StartDatum.Text = _DatTTMMJJ
			dbTour.Abschließen(False)													  ' setzt "IsClosed" auf True 
			dbTyp.selBWbyOKA(conn, trans, "tur", "sta", dbTour.Status)				      ' Status aus Klassentabelle		
			TourStatus.Text = dbTyp.Beschreibung										  ' Beschreibung
			dbTyp.Abschließen(False)													  ' setzt "IsClosed" auf True 
			' Status "ent" allows setting the tour to complete. Status "vll" allows going back to
			' draft and hides all editing buttons. For any other status neither button is enabled.
			Select Case dbTour.Status
				Case "ent"
					btnVoll.Enabled = True												  ' Button zum Ändern  auf 'vollständig'
				Case "vll"
					btnEntw.Enabled = True												  ' Button zum Ändern  auf 'Entwurf'
					btnDel.Visible = False									 	 		  ' kann Tour nicht mehr bearbeitet werden
					btnZeit.Visible = False
					btnAdd.Visible = False
					btnIns.Visible = False
			End Select
			Beschreibung.Text = dbTour.Beschreibung										  ' Beschreibung
		End If

		' Order matters here. The tables must exist before they are filled, and fillEtpMod sets
		' _anzEtpMod, _slEtpIdMod and the last finish position, which fillEtpFrei needs for
		' filtering and distances.
		createEtpModTable()																  ' legt Tabelle Etappenfolge im Speicher an
		formTableEtpMod()																  ' definiert Aussehen Datagrid Etappenfolge
		createEtpFreiTable()															  ' legt Tabelle freie Etappe im Speicher an
		formTableEtpFrei()																  ' definiert Aussehen Datagrid freie Etappen
		fillEtpMod()																      ' Etappenfolge einrichten
		fillEtpFrei()
	End Sub

	Private Sub gridEtpMod_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles EtpMod.MouseDown
		Dim hti As System.Windows.Forms.DataGrid.HitTestInfo = EtpMod.HitTest(e.X, e.Y)
		GridRowSelected = hti.Row
		If hti.Type = DataGrid.HitTestType.Cell Then
			' Column 0 is the hidden stage id.
			_EtpIdModSel = EtpMod(hti.Row, 0)
		Else
			_EtpIdModSel = 0
		End If
		gridMod_Select()
	End Sub

	Private Sub gridEtpMod_Key(ByVal sender As Object, ByVal e As EventArgs) Handles EtpMod.CurrentCellChanged
		' Only a move of exactly one row counts, as with the arrow keys. A mouse click has already
		' set GridRowSelected in the MouseDown handler, so the following cell change has a
		' difference of 0 and is ignored here.
		If Math.Abs(EtpMod.CurrentRowIndex - GridRowSelected) = 1 Then
			_EtpIdModSel = EtpMod(EtpMod.CurrentRowIndex, 0)
			GridRowSelected = EtpMod.CurrentRowIndex
			gridMod_Select()
		End If
	End Sub

	Private Sub gridMod_Select()			' Eingabedaten aus Gitter holen 
		If GridRowSelected >= 0 Then
			_LfdTagSel = GridRowSelected + 1
			' Grid row n matches list index n, because fillEtpMod builds the rows in the sorted
			' order of the day keys.
			_StartZeit = _slStZeitMod.GetByIndex(_LfdTagSel - 1)
			dbEtappe.SelAllEtpById(conn, trans, _EtpIdModSel)
			Dim x As String = dbEtappe.Typ
			If x = "ruh" Or x = "tra" Then
				_EtpTypRuhTraMod = True
			Else
				_EtpTypRuhTraMod = False
			End If
			dbEtappe.Abschließen(False)													  ' setzt "IsClosed" auf True 
			btnKarte.Enabled = True
			btnDel.Enabled = True
			btnZeit.Enabled = True
			btnIns.Enabled = False
			btnAdd.Enabled = False
			' Refilling the free list also disables Add and Insert, so a free stage must be chosen
			' again after a planned one.
			fillEtpFrei()
		End If
	End Sub

	Private Sub gridEtpFrei_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles EtpFrei.MouseDown
		Dim hti As System.Windows.Forms.DataGrid.HitTestInfo = EtpFrei.HitTest(e.X, e.Y)
		GridRowSelected = hti.Row
		If hti.Type = DataGrid.HitTestType.Cell Then
			_EtpIdFreiSel = EtpFrei(hti.Row, 0)
		Else
			_EtpIdFreiSel = 0
		End If
		gridFrei_Select()
	End Sub

	Private Sub gridEtpFrei_Key(ByVal sender As Object, ByVal e As EventArgs) Handles EtpFrei.CurrentCellChanged
		If Math.Abs(EtpFrei.CurrentRowIndex - GridRowSelected) = 1 Then
			_EtpIdFreiSel = EtpFrei(EtpFrei.CurrentRowIndex, 0)
			gridFrei_Select()
			GridRowSelected = EtpFrei.CurrentRowIndex
		End If
	End Sub

	Private Sub gridFrei_Select()			' Eingabedaten aus Gitter holen 
		If GridRowSelected >= 0 Then
			_IdxFreiSel = GridRowSelected
			dbEtappe.SelAllEtpById(conn, trans, _EtpIdFreiSel)
			If dbEtappe.Status = "frg" Then
				' Insert needs a chosen planned stage as its insertion point. Add works without
				' one.
				If _EtpIdModSel > 0 Then
					btnIns.Enabled = True
				End If
				btnAdd.Enabled = True
				Select Case dbEtappe.Typ
					' These types count as time trials, so Add and Insert ask for a start time
					' instead of computing one.
					Case "apr", "fze", "fzh", "fzt"									
						_EtpTypZf = True
					Case Else
						_EtpTypZf = False
				End Select
			Else
				btnIns.Enabled = False
				btnAdd.Enabled = False
				MsgBox("Etappe noch nicht freigegeben")
			End If
			dbEtappe.Abschließen(False)													  ' setzt "IsClosed" auf True 
			btnKarte.Enabled = True
			btnDel.Enabled = False
			btnZeit.Enabled = False
		End If
	End Sub

	Private Sub btnVoll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnVoll.Click
		trans = conn.BeginTransaction()
		dbOK = dbTour.updStatus(conn, trans, _TourJJJJ, "vll")
		If dbOK Then
			' OleDbTransaction.Connection is Nothing once the transaction has been committed or
			' rolled back, so Commit runs only on a transaction that is still open.
			If Not trans.Connection Is Nothing Then trans.Commit()
			dbTyp.selBWbyOKA(conn, trans, "tur", "sta", "vll")							  ' Status aus Klassentabelle		
			TourStatus.Text = dbTyp.Beschreibung										  ' Beschreibung
			dbTyp.Abschließen(False)													  ' setzt "IsClosed" auf True 
			btnVoll.Enabled = False
			btnEntw.Enabled = True
			btnDel.Visible = False									 	 		  ' kann Tour nicht mehr bearbeitet werden
			btnZeit.Visible = False
			btnAdd.Visible = False
			btnIns.Visible = False
		Else
			trans.Rollback()
			MsgBox("Änderung Status Tour nicht ausgeführt")
		End If
	End Sub

	Private Sub btnEntw_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEntw.Click
		trans = conn.BeginTransaction()
		dbOK = dbTour.updStatus(conn, trans, _TourJJJJ, "ent")
		If dbOK Then
			If Not trans.Connection Is Nothing Then trans.Commit()
			dbTyp.selBWbyOKA(conn, trans, "tur", "sta", "ent")
			TourStatus.Text = dbTyp.Beschreibung										  ' Beschreibung
			dbTyp.Abschließen(False)													  ' setzt "IsClosed" auf True 
			btnVoll.Enabled = True
			btnEntw.Enabled = False
			btnDel.Visible = True
			btnZeit.Visible = True
			btnAdd.Visible = True
			btnIns.Visible = True
		Else
			trans.Rollback()
			MsgBox("Änderung Status Tour nicht ausgeführt")
		End If
	End Sub

	Private Sub btnDel_Clicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDel.Click
		Try
			trans = conn.BeginTransaction()

			' Rest and transit days may occur several times (see chckDoppEtp), so the day and the
			' rest/transit flag are passed along with the id.
			dbOK = dbEtpFo.DelByJahrEtpId(conn, trans, _EtpIdModSel, _TourJJJJ, _EtpTypRuhTraMod, _LfdTagSel)
			dbEtpFo.Abschließen(False)													' setzt "IsClosed" auf True 
			If dbOK Then
				If Not trans.Connection Is Nothing Then trans.Commit()
				fillEtpMod()															' Etappenfolge einrichten
				fillEtpFrei()
			Else
				trans.Rollback()
				MsgBox("Entfernen Etappe nicht ausgeführt")
			End If
			btnDel.Enabled = False
			btnKarte.Enabled = False												
			btnZeit.Enabled = False

		Catch ex As Exception
			MsgBox(ex.ToString)
		End Try
	End Sub

	Private Sub btnKarte_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnKarte.Click
		Dim leafletDlg As SubGeografie.Karte
		leafletDlg = New SubGeografie.Karte("T")								  ' Tour
		leafletDlg.SetKarte(trans, 0, 0, 0, _TourJJJJ, 0, 0, False)
		leafletDlg.ShowDialog(Me) 
		leafletDlg.Dispose()
	End Sub

	Private Sub btnZeit_Clicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnZeit.Click
		' Dialog Startzeit einrichten
		Dim TourEtpFoStZeitDlg = New TourEtpFoStZeit(_EtpIdModSel, trans, Me)
		If TourEtpFoStZeitDlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
			trans = conn.BeginTransaction()

			' _StartZeit holds the last value stored. That is either the row's time from
			' gridMod_Select or a value written through the public StartZeit property.
			dbEtpFo.StartZeit = _StartZeit									  ' gewählte Startzeit aus DataGrid holen					
			dbOK = dbEtpFo.UpdStartZt(conn, trans, _EtpIdModSel, _TourJJJJ)
			If dbOK Then
				If Not trans.Connection Is Nothing Then trans.Commit()
				fillEtpMod()															' Etappenfolge einrichten
			Else
				trans.Rollback()
				MsgBox("Ändern der Startzeit nicht ausgeführt")
			End If
		End If
		TourEtpFoStZeitDlg.Dispose()
		' fillEtpMod moves the current cell to the last row, so the previously selected row is
		' restored here.
		EtpMod.CurrentRowIndex = GridRowSelected
	End Sub

	Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd.Click
		' Rückgabe Funktion: Etappe doppelt enthalten false, Etappe neu in Etappenfolge true
		If chckDoppEtp(_EtpIdFreiSel) Then													
			trans = conn.BeginTransaction()

			Dim TourEtpFoStZeitDlg As New TourEtpFoStZeit(_EtpIdFreiSel, trans, Me)
			If _slEtpIdMod.Count > 0 Then
				_EtpIdModSel = _slEtpIdMod.GetByIndex(_slEtpIdMod.Count - 1)		  ' Anfügen an bestehende Folge: Letzte Etappe	
			Else
				_EtpIdModSel = 0
			End If

			dbEtpFo.TourJahr = _TourJJJJ
			dbEtpFo.EtappeId = _EtpIdFreiSel								 	

			' Appending assumes the days run from 1 to _anzEtpMod without gaps.
			dbEtpFo.LfdTag = _anzEtpMod + 1										  ' neue Etappe als letzte Etappe einfügen			

			If _EtpTypZf Then													  ' bei Zeitfahren: neue Startzeit	
				If TourEtpFoStZeitDlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
					TourEtpFoStZeitDlg.Dispose()
					dbEtpFo.StartZeit = _StartZeit									  ' gewählte Startzeit aus DataGrid holen
					dbOK = dbEtpFo.UpdStartZt(conn, trans, _EtpIdFreiSel, _TourJJJJ)			
				Else
					trans.Rollback()												  ' ohne Startzeit nicht anfügen
					TourEtpFoStZeitDlg.Dispose()
					Exit Sub
				End If
			Else
				' A stage that is not a time trial starts so that it finishes at the standard
				' arrival time. For example, 17:30 minus a riding time of 4:45 gives 12:45.
				' _IdxFreiSel is a display position, which matches the keys of _slDauerFrei.
				dbEtpFo.StartZeit = _StandardAnkZeit.Subtract(_slDauerFrei.GetByIndex(_IdxFreiSel))
			End If

			' Rest and transit days carry -1 and "apr" carries 0. Every other type gets the number
			' after the last numbered stage.
			If _slTypFrei.GetByIndex(_IdxFreiSel) = "ruh" Or _slTypFrei.GetByIndex(_IdxFreiSel) = "tra" Then
				dbEtpFo.EtappeNr = -1												  ' Ruhe- oder Transittag
			ElseIf _slTypFrei.GetByIndex(_IdxFreiSel) = "apr" Then
				dbEtpFo.EtappeNr = 0												  ' Paris Anreise
			Else
				dbEtpFo.EtappeNr = _EtpNrHigh + 1									  ' neue Etappennummer							 
			End If

			dbOK = dbEtpFo.InsEtpFo(conn, trans)
			If dbOK Then
				If Not trans.Connection Is Nothing Then trans.Commit()
				fillEtpMod()															' Etappenfolge(en) einrichten
				fillEtpFrei()
			Else
				trans.Rollback()
				MsgBox("Anfügen Etappe nicht ausgeführt")
			End If
		End If
	End Sub

	Private Sub btnIns_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnIns.Click
		If _EtpIdModSel > 0 Then												  ' Einfügen:  Etappe ausgewählt
			' Rückgabe Funktion: Etappe doppelt enthalten false, Etappe neu in Etappenfolge true
			If chckDoppEtp(_EtpIdFreiSel) Then													  
				' IndexOfValue finds the first day that has this id. For a rest or transit day
				' used more than once, the insertion point is therefore its first occurrence.
				Dim iTag As Byte = _slEtpIdMod.IndexOfValue(_EtpIdModSel) + 1		  ' Tag, an dem eingefügt werden soll
				Dim iNr As Integer													  ' Etappennummer	

				trans = conn.BeginTransaction()

				Dim TourEtpFoStZeitDlg As New TourEtpFoStZeit(_EtpIdFreiSel, trans, Me)
				If (_slTypFrei.GetByIndex(_IdxFreiSel) = "ruh" Or _slTypFrei.GetByIndex(_IdxFreiSel) = "tra") Then
					iNr = -1														  ' Ruhe- oder Transittag
				ElseIf _slTypFrei.GetByIndex(_IdxFreiSel) = "apr" Then
					iNr = 0															  ' Paris Anreise
				Else
					' The new stage takes the number of the stage now on that day. The update
					' below moves that stage and all later ones on.
					iNr = _slEtpNrMod.GetByIndex(_slEtpNrMod.IndexOfKey(iTag))		  ' Nummer der Etappe an dieser Stelle	
				End If

				' In both calls the days from iTag on move up by one. Stage numbers move as well
				' only when the new stage takes over a number above 0.
				If iNr > 0 Then														
					dbOK = dbEtpFo.UpdEtpNrLfdTg(conn, trans, _TourJJJJ, iTag, 1, 1)	  ' ändert Etappennummer Etappen alle Tage ab diesem für später anfügen eine
				Else
					dbOK = dbEtpFo.UpdEtpNrLfdTg(conn, trans, _TourJJJJ, iTag, 0, 1)	  ' ändert Etappennummer Etappen alle Tage ab diesem für später anfügen eine
				End If
				If dbOK Then
					dbEtpFo.TourJahr = _TourJJJJ												
					dbEtpFo.EtappeId = _EtpIdFreiSel								 	
					dbEtpFo.LfdTag = iTag

					dbEtpFo.EtappeNr = iNr											  ' neue Etappennummer

					If _EtpTypZf Then												  ' bei Zeitfahren: neue Startzeit	
						If TourEtpFoStZeitDlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
							TourEtpFoStZeitDlg.Dispose()
							dbEtpFo.StartZeit = _StartZeit							  ' gewählte Startzeit aus DataGrid holen
							dbOK = dbEtpFo.UpdStartZt(conn, trans, _EtpIdFreiSel, _TourJJJJ)		
						Else
							trans.Rollback()											  ' ohne Startzeit nicht einfügen
							TourEtpFoStZeitDlg.Dispose()
							Exit Sub
						End If
					Else
						dbEtpFo.StartZeit = _StandardAnkZeit.Subtract(_slDauerFrei.GetByIndex(_IdxFreiSel))
					End If
				End If

				' Shifting and inserting run in one transaction, so a failed insert also rolls
				' back the shift.
				If dbOK Then
					dbOK = dbEtpFo.InsEtpFo(conn, trans)
				End If
			
				If dbOK Then
					If Not trans.Connection Is Nothing Then trans.Commit()
					fillEtpMod()														' Etappenfolge(en) einrichten
					fillEtpFrei()
				Else
					trans.Rollback()
					MsgBox("Einfügen Etappe nicht ausgeführt")
				End If
			End If
		End If
	End Sub

	''' <summary>
	''' The button's DialogResult is Cancel, which closes the dialog without any code here.
	''' </summary>
	Private Sub btnESC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnESC.Click
	End Sub

	Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.Click
		smHilfe.DisplayHelp("Etappenfolge einrichten")
	End Sub

	Private Sub createEtpModTable()														' legt Tabelle Etappenfolge im Speicher an
		_dsTableEtpMod = New DataTable("EtpMod")										' Name Tabelle
		_dsTableEtpMod.BeginInit()

		_dsColumn = New DataColumn() 													' Spalte Id
		_dsColumn.DataType = System.Type.GetType("System.Int32")
		_dsColumn.ColumnName = "EtpId"
		_dsTableEtpMod.Columns.Add(_dsColumn)

		_dsColumn = New DataColumn() 													' Spalte lfd Tag
		_dsColumn.DataType = System.Type.GetType("System.Int32")
		_dsColumn.ColumnName = "lfdTag"
		_dsTableEtpMod.Columns.Add(_dsColumn)

		_dsColumn = New DataColumn() 													' Spalte Datum
		_dsColumn.DataType = System.Type.GetType("System.String")
		_dsColumn.ColumnName = "Datum"
		_dsTableEtpMod.Columns.Add(_dsColumn)

		_dsColumn = New DataColumn() 													' Spalte Startzeit
		_dsColumn.DataType = System.Type.GetType("System.String")
		_dsColumn.ColumnName = "StZeit"
		_dsTableEtpMod.Columns.Add(_dsColumn)

		_dsColumn = New DataColumn() 													' Spalte EtpNr
		_dsColumn.DataType = System.Type.GetType("System.String")
		_dsColumn.ColumnName = "EtpNr"
		_dsTableEtpMod.Columns.Add(_dsColumn)

		_dsColumn = New DataColumn() 													' Spalte Typ
		_dsColumn.DataType = System.Type.GetType("System.String")
		_dsColumn.ColumnName = "Typ"
		_dsTableEtpMod.Columns.Add(_dsColumn)

		_dsColumn = New DataColumn() 													' Spalte SOrt
		_dsColumn.DataType = System.Type.GetType("System.String")
		_dsColumn.ColumnName = "SOrt"
		_dsTableEtpMod.Columns.Add(_dsColumn)

		_dsColumn = New DataColumn() 													' Spalte ZOrt
		_dsColumn.DataType = System.Type.GetType("System.String")
		_dsColumn.ColumnName = "ZOrt"
		_dsTableEtpMod.Columns.Add(_dsColumn)

		_dsColumn = New DataColumn() 													' Spalte Länge
		_dsColumn.DataType = System.Type.GetType("System.Single")
		_dsColumn.ColumnName = "Länge"
		_dsTableEtpMod.Columns.Add(_dsColumn)

		_dsTableEtpMod.EndInit()

		_dsTableEtpMod.DefaultView.AllowNew = False ' else Mono's read-only DataGrid fails when it gets the focus while empty
		EtpMod.DataSource = _dsTableEtpMod
	End Sub

	Private Sub formTableEtpMod()														' definiert Aussehen Datagrid Etappenfolge

		Dim TstyleEtpIdMod As New DataGridTextBoxColumn()
		Dim TstyleLaufTagMod As New DataGridTextBoxColumn()
		Dim TstyleDatumMod As New DataGridTextBoxColumn()
		Dim TstyleStartZtMod As New DataGridTextBoxColumn()
		Dim TstyleEtpNrMod As New DataGridTextBoxColumn()
		Dim TstyleEtpTypMod As New DataGridTextBoxColumn()
		Dim TstyleSOrtMod As New DataGridTextBoxColumn()
		Dim TstyleZOrtMod As New DataGridTextBoxColumn()
		Dim TstyleEtpLngMod As New DataGridTextBoxColumn()
		Dim OrtWidthMod As Integer = 160

		_dsTableStyleEtpMod.MappingName = "EtpMod"										 ' Name Datatable

		TstyleEtpIdMod.MappingName = "EtpId"											 ' Spalte EtappenId
		TstyleEtpIdMod.HeaderText = "EtpId"
		' Width 0 hides the id while keeping it as column 0, which the click handlers read.
		TstyleEtpIdMod.Width = 0
		_dsTableStyleEtpMod.GridColumnStyles.Add(TstyleEtpIdMod)

		TstyleLaufTagMod.MappingName = "lfdTag"											 ' Spalte laufende Tag
		TstyleLaufTagMod.HeaderText = "lfd Tag"
		TstyleLaufTagMod.Width = 44
		TstyleLaufTagMod.Alignment = System.Windows.Forms.HorizontalAlignment.Center
		_dsTableStyleEtpMod.GridColumnStyles.Add(TstyleLaufTagMod)

		TstyleDatumMod.MappingName = "Datum"												 ' Spalte Datum
		TstyleDatumMod.HeaderText = "Datum"
		TstyleDatumMod.Width = 44
		TstyleDatumMod.Alignment = System.Windows.Forms.HorizontalAlignment.Center
		_dsTableStyleEtpMod.GridColumnStyles.Add(TstyleDatumMod)

		TstyleStartZtMod.MappingName = "StZeit"											 ' Spalte Startzeit
		TstyleStartZtMod.HeaderText = "Start"
		TstyleStartZtMod.Width = 40
		_dsTableStyleEtpMod.GridColumnStyles.Add(TstyleStartZtMod)

		TstyleEtpNrMod.MappingName = "EtpNr"											 	 ' Spalte Etappen-Nr
		TstyleEtpNrMod.HeaderText = "EtpNr"
		TstyleEtpNrMod.Width = 44
		TstyleEtpNrMod.Alignment = System.Windows.Forms.HorizontalAlignment.Center
		_dsTableStyleEtpMod.GridColumnStyles.Add(TstyleEtpNrMod)

		TstyleEtpTypMod.MappingName = "Typ"												 ' Spalte Etappentyp
		TstyleEtpTypMod.HeaderText = "Etappentyp"
		TstyleEtpTypMod.Width = 96
		_dsTableStyleEtpMod.GridColumnStyles.Add(TstyleEtpTypMod)

		TstyleSOrtMod.MappingName = "SOrt"												 ' Spalte Startort
		TstyleSOrtMod.HeaderText = "Start-Ort"
		TstyleSOrtMod.Width = OrtWidthMod
		_dsTableStyleEtpMod.GridColumnStyles.Add(TstyleSOrtMod)

		TstyleZOrtMod.MappingName = "ZOrt"												 ' Spalte Zielort
		TstyleZOrtMod.HeaderText = "Ziel-Ort"
		TstyleZOrtMod.Width = OrtWidthMod
		_dsTableStyleEtpMod.GridColumnStyles.Add(TstyleZOrtMod)

		TstyleEtpLngMod.MappingName = "Länge"											 ' Spalte Länge
		TstyleEtpLngMod.HeaderText = "Länge(km) ."
		TstyleEtpLngMod.Alignment = System.Windows.Forms.HorizontalAlignment.Right
		TstyleEtpLngMod.Width = 64
		_dsTableStyleEtpMod.GridColumnStyles.Add(TstyleEtpLngMod)

		_dsTableStyleEtpMod.RowHeadersVisible = False									  ' keine Kopfspalte sichtbar

		_dsTableStyleEtpMod.BackColor = Color.LightYellow
		_dsTableStyleEtpMod.AlternatingBackColor = Color.LightYellow

		Me.EtpMod.TableStyles.Add(_dsTableStyleEtpMod)
	End Sub

	Private Sub fillEtpMod()															' Etappenfolge einlesen
		Dim i As Integer, SummeKmMod As Integer											' Schleifenvariable																			
		Dim TDatum As Date																' Laufvariable: Startdatum der Etappen
		Dim aTag As New TimeSpan(1, 0, 0, 0)
		_anzEtpMod = 0
		_ZOPosLg = 0																	' longitude Ziel-Ort letzte Etappe
		_ZOPosBr = 0																	' latitude Ziel-Ort letzte Etappe

		_dsTableEtpMod.Clear()															' Tabelle löschen und füllen
		EtpMod.DataSource = Nothing

		dbEtpFo.SelAllByJahrSortLfdTag(conn, trans, _TourJJJJ)							' Etappenfolge sortiert lesen										
		_slEtpIdMod.Clear()																' sortierte Liste der Daten löschen
		_slEtpNrMod.Clear()	
		_slStZeitMod.Clear()
		_slTypMod.Clear()
		_slSOrtIdMod.Clear()
		_slZOrtIdMod.Clear()
		_slLängeMod.Clear()
		_EtpNrHigh = 0

		While dbEtpFo.ReadNextAll()
			_slEtpIdMod.Add(dbEtpFo.LfdTag, dbEtpFo.EtappeId)							' Liste laufender Tag -> Etappenid
			_slEtpNrMod.Add(dbEtpFo.LfdTag, dbEtpFo.EtappeNr)							' Liste laufender Tag -> Etappennummer
			_slStZeitMod.Add(dbEtpFo.LfdTag, dbEtpFo.StartZeit)							' Liste laufender Tag -> Startzeit
			If dbEtpFo.EtappeNr > -1 Then												
				' Rows arrive in day order and each one overwrites this value. The result is the
				' number of the last day not marked -1, and a 0 counts as well.
				_EtpNrHigh = dbEtpFo.EtappeNr								            ' höchste Etappennummer (letzte Etappe) "richtige" Etappe
			End If
			_anzEtpMod += 1
		End While
		dbEtpFo.Abschließen(False)														' setzt "IsClosed" auf True 
		
		For i = 0 To _anzEtpMod - 1														' Tabelle für  vorhandene  Etappen lesen
			dbEtappe.SelAllEtpById(conn, trans, _slEtpIdMod.GetByIndex(i))				' Etappenfolge sortiert einrichten
			_slTypMod.Add(i, dbEtappe.Typ)												' Liste laufender Index -> Etappentyp
			_slSOrtIdMod.Add(i, dbEtappe.StartOrtId)									' Liste laufender Index -> StartOrtId
			_slZOrtIdMod.Add(i, dbEtappe.ZielOrtId)										' Liste laufender Index -> ZielOrtId
			' Stages under 10000 keep one decimal and longer ones become whole numbers. For
			' example, 8765 gives CInt(87.65)/10 = 8.8, and 152340 gives 152.
			If dbEtappe.IstLg < 10000 Then
				_slLängeMod.Add(i, CInt(dbEtappe.IstLg / 100) / 10)						' Liste laufender Index -> Etappenlänge
			Else
				_slLängeMod.Add(i, CInt(dbEtappe.IstLg / 1000))
			End If
			dbEtappe.Abschließen(False)													' setzt "IsClosed" auf True 
		Next i

		TDatum = _DatTTMMJJ

		For i = 0 To _anzEtpMod - 1														' Daten der vorhanden Etappen in Tabelle einrichten 
			_dsRow = _dsTableEtpMod.NewRow()											' Zeile einrichten
			_dsRow("EtpId") = _slEtpIdMod.GetByIndex(i)									' Etappenid aus laufender Index -> EtappenId

			_dsRow("lfdTag") = _slEtpIdMod.GetKey(i)									' laufender Tag = Index der Zeilen + 1
			' The date is the tour start plus the row index, one day per row, regardless of the
			' stored day number.
			_dsRow("Datum") = smFunk.FührNull(2, TDatum.Day) + "." + smFunk.FührNull(2, TDatum.Month)+ "."
																						' Datum einrichten
			TDatum = TDatum.Add(aTag)													' Datum des nächsten Tages einrichten

			' Rows with number -1 (rest or transit days) show neither a start time nor a number.
			If _slEtpNrMod.GetByIndex(i) = -1 Then										
				_dsRow("StZeit") = " "													' Startzeit für Ruhetag entfällt
				_dsRow("EtpNr") = " "													' Nummer entfällt bei Etappentyp A oder R
			Else
				' Hours are not padded but minutes are, so 9 hours 5 minutes shows as 9:05.
				_dsRow("StZeit") = _slStZeitMod.GetByIndex(i).Hours.ToString + ":" + smFunk.FührNull(2, _slStZeitMod.GetByIndex(i).Minutes)
																						' Startzeit einrichten	
				_dsRow("EtpNr") = _slEtpNrMod.GetByIndex(i)								' Etappennummer  aus laufender Index -> Etappennummer
			End If
																	
			dbTyp.selBWbyOKA(conn, trans, "etp", "typ", _slTypMod(i))					' Typ Beschreibung  
			_dsRow("Typ") = dbTyp.Beschreibung											' Etappentyp
			dbTyp.Abschließen(False)													' setzt "IsClosed" auf True 

			dbOrt.SelAllById(conn, trans, _slSOrtIdMod(i))								' Startort Name 
			_dsRow("SOrt") = dbOrt.Name
			dbOrt.Abschließen(False)													' setzt "IsClosed" auf True 
			dbOrt.SelAllById(conn, trans, _slZOrtIdMod(i))								' Zielort Name
			' Only a finish town with a non-zero position replaces the reference, so the last
			' positioned finish in the sequence is kept. If the reference stays 0, fillEtpFrei
			' sets every distance to 0.
			If dbOrt.AbstandLgGr0 <> 0 Then												
				_ZOPosLg = dbOrt.AbstandLgGr0											' longitude Ziel-Ort letzte Etappe
				_ZOPosBr = dbOrt.AbstandBrGr50											' latitude Ziel-Ort letzte Etappe
			End If
			_dsRow("ZOrt") = dbOrt.Name
			dbOrt.Abschließen(False)													' setzt "IsClosed" auf True 

			_dsRow("Länge") = _slLängeMod(i)											' Etappenlänge 
			' SummeKmMod is an Integer, so each addition rounds. For example, 0 plus 8.8 becomes
			' 9, so the total is a sum of rounded stage lengths.
			SummeKmMod += _slLängeMod(i)												' Summe der Kilometer

			_dsTableEtpMod.Rows.Add(_dsRow)												' Zeile in Tabelle eintragen
		Next i

		SummeKm.Text = SummeKmMod

		EtpMod.DataSource = _dsTableEtpMod

		If _anzEtpMod > 0 Then EtpMod.CurrentCell = New DataGridCell(_anzEtpMod -1, 0)							' letzte Etappe der Folge sichtbar 
		' The selection is cleared because rows may have moved. Delete, Map and Time stay disabled
		' until a row is chosen again.
		_EtpIdModSel = 0
		btnKarte.Enabled = False
		btnDel.Enabled = False
		btnZeit.Enabled = False
	End Sub

	Private Sub createEtpFreiTable()													' legt Tabelle verfügbare Etappen im Speicher an
		_dsTableEtpFrei = New DataTable("EtpFrei")										' Name Tabelle
		_dsTableEtpFrei.BeginInit()

		_dsColumn = New DataColumn() 													' Spalte Id
		_dsColumn.DataType = System.Type.GetType("System.Int32")
		_dsColumn.ColumnName = "EtpId"
		_dsTableEtpFrei.Columns.Add(_dsColumn)

		_dsColumn = New DataColumn() 													' Spalte Abstand zwischen dem Zielort 
		_dsColumn.DataType = System.Type.GetType("System.Int32")						' der letzten Etappe der Folge und Startpunkt der
		_dsColumn.ColumnName = "Abstand"												' auszuwählnden Etappe
		_dsTableEtpFrei.Columns.Add(_dsColumn)

		_dsColumn = New DataColumn() 													' Spalte Status
		_dsColumn.DataType = System.Type.GetType("System.String")
		_dsColumn.ColumnName = "Status"
		_dsTableEtpFrei.Columns.Add(_dsColumn)

		_dsColumn = New DataColumn() 													' Spalte SOrt
		_dsColumn.DataType = System.Type.GetType("System.String")
		_dsColumn.ColumnName = "SOrt"
		_dsTableEtpFrei.Columns.Add(_dsColumn)

		_dsColumn = New DataColumn() 													' Spalte ZOrt
		_dsColumn.DataType = System.Type.GetType("System.String")
		_dsColumn.ColumnName = "ZOrt"
		_dsTableEtpFrei.Columns.Add(_dsColumn)

		_dsColumn = New DataColumn() 													' Spalte Typ
		_dsColumn.DataType = System.Type.GetType("System.String")
		_dsColumn.ColumnName = "Typ"
		_dsTableEtpFrei.Columns.Add(_dsColumn)

		_dsColumn = New DataColumn() 													' Spalte Länge
		_dsColumn.DataType = System.Type.GetType("System.Single")
		_dsColumn.ColumnName = "Länge"
		_dsTableEtpFrei.Columns.Add(_dsColumn)

		_dsColumn = New DataColumn() 													' Spalte Dauer
		_dsColumn.DataType = System.Type.GetType("System.String")
		_dsColumn.ColumnName = "Dauer"
		_dsTableEtpFrei.Columns.Add(_dsColumn)

		_dsTableEtpFrei.EndInit()

		_dsTableEtpFrei.DefaultView.AllowNew = False ' else Mono's read-only DataGrid fails when it gets the focus while empty
		EtpFrei.DataSource = _dsTableEtpFrei
	End Sub

	Private Sub formTableEtpFrei()														' definiert Aussehen Datagrid verfügbare Etappen

		Dim TstyleEtpId As New DataGridTextBoxColumn()
		Dim TstyleAbstand As New DataGridTextBoxColumn()
		Dim TstyleStatus As New DataGridTextBoxColumn()
		Dim TstyleSOrt As New DataGridTextBoxColumn()
		Dim TstyleZOrt As New DataGridTextBoxColumn()
		Dim TstyleEtpTyp As New DataGridTextBoxColumn()
		Dim TstyleEtpLng As New DataGridTextBoxColumn()
		Dim TstyleEtpDau As New DataGridTextBoxColumn()
		Dim OrtWidthFrei As Integer = 160

		_dsTableStyleEtpFrei.MappingName = "EtpFrei"									' Name Datatable

		TstyleEtpId.MappingName = "EtpId"												' Spalte Id
		TstyleEtpId.HeaderText = "EtpId"
		TstyleEtpId.Width = 0
		_dsTableStyleEtpFrei.GridColumnStyles.Add(TstyleEtpId)

		TstyleAbstand.MappingName = "Abstand"											' Spalte Abstand letzer Zielort - neuer Startort
		TstyleAbstand.HeaderText = "Abstand ."
		TstyleAbstand.Alignment = System.Windows.Forms.HorizontalAlignment.Right
		TstyleAbstand.Width = 56
		_dsTableStyleEtpFrei.GridColumnStyles.Add(TstyleAbstand)

		TstyleStatus.MappingName = "Status"												' Spalte Etappenstatus
		TstyleStatus.HeaderText = "Status"
		TstyleStatus.Width = 72
		_dsTableStyleEtpFrei.GridColumnStyles.Add(TstyleStatus)

		TstyleSOrt.MappingName = "SOrt"											        ' Spalte Startort
		TstyleSOrt.HeaderText = "Start-Ort"
		TstyleSOrt.Width = OrtWidthFrei
		_dsTableStyleEtpFrei.GridColumnStyles.Add(TstyleSOrt)

		TstyleZOrt.MappingName = "ZOrt"											        ' Spalte Zielort
		TstyleZOrt.HeaderText = "Ziel-Ort"
		TstyleZOrt.Width = OrtWidthFrei
		_dsTableStyleEtpFrei.GridColumnStyles.Add(TstyleZOrt)

		TstyleEtpTyp.MappingName = "Typ"												' Spalte Etappentyp
		TstyleEtpTyp.HeaderText = "Etappentyp"
		TstyleEtpTyp.Width = 96
		_dsTableStyleEtpFrei.GridColumnStyles.Add(TstyleEtpTyp)

		TstyleEtpLng.MappingName = "Länge"												' Spalte Länge
		TstyleEtpLng.HeaderText = "Länge(km) ."
		TstyleEtpLng.Alignment = System.Windows.Forms.HorizontalAlignment.Right
		TstyleEtpLng.Width = 64
		_dsTableStyleEtpFrei.GridColumnStyles.Add(TstyleEtpLng)

		TstyleEtpDau.MappingName = "Dauer"												' Spalte Fahrzeit
		TstyleEtpDau.HeaderText = "Dauer"
		TstyleEtpDau.Width = 48
		TstyleEtpDau.Alignment = System.Windows.Forms.HorizontalAlignment.Center
		_dsTableStyleEtpFrei.GridColumnStyles.Add(TstyleEtpDau)

		_dsTableStyleEtpFrei.RowHeadersVisible = False									' ausgeblendete Kopfspalte

		_dsTableStyleEtpFrei.BackColor = Color.LightYellow
		_dsTableStyleEtpFrei.AlternatingBackColor = Color.LightYellow

		Me.EtpFrei.TableStyles.Add(_dsTableStyleEtpFrei)
	End Sub

	Private Sub fillEtpFrei()															' fülle Grid für verfügbare Etappen aus
		Dim EtpId As Long
		Dim etpVorh As Boolean
		Dim i, j As Integer
		Dim abstand As Long
		Dim summeFrei As Integer
		Dim slSummeFreiIdx As New SortedList

		_dsTableEtpFrei.Clear()															' Tabelle löschen und füllen
		EtpFrei.DataSource = Nothing

		_slEtpIdFrei.Clear()		
		_slSOrtIdFrei.Clear()
		_slAbstand0Frei.Clear()
		_slEtpIdFrei.Clear()

		dbEtappe.SelAllSortNordSüd(conn)												' Tabelle sortieren
		Do While dbEtappe.ReadNextEtpAll()
			EtpId = dbEtappe.EtappeId
			etpVorh = False
			For j = 0 To _anzEtpMod - 1										            ' freie Etappe in Folge vorhanden ?
				' A stage already in the sequence is left out, except rest and transit days, which
				' may be used more than once.
				If EtpId = _slEtpIdMod.GetByIndex(j) And dbEtappe.Typ <> "ruh" And dbEtappe.Typ <> "tra" Then 
					etpVorh = True													    ' ja: nicht übernehmen
					Exit For
				End If
			Next
			If etpVorh = False Then													    ' nicht übernehmen ?
				' In this first pass the keys are stage ids. The lists are cleared and re-keyed by
				' sorted position further down.
				_slEtpIdFrei.Add(EtpId, EtpId)										    ' Liste laufender Index -> EtappenId
				_slSOrtIdFrei.Add(EtpId, dbEtappe.StartOrtId)						    ' Liste laufender Index -> StartOrtId
				_slAbstand0Frei.Add(EtpId, dbEtappe.KarteAbstandLgGr0)			        ' Liste laufender Index -> Abstand Pkt 0
				summeFrei += 1
			End If		
		Loop
		dbEtappe.Abschließen(False)														

		For i = 0 To summeFrei - 1														' zum Sortieren notwendige Liste anlegen		
			EtpId = _slEtpIdFrei.GetKey(i)												' wenn Etappe auf Punkt 0 liegt
			' With distance 0, a stage sorts purely by id among the other zero-distance entries.
			If _slAbstand0Frei(EtpId) = 0 Or _ZOPosLg = 0 Then							' bzw. letzte Etappe noch nicht enthält
				abstand = 0
			Else	
				dbOrt.SelAllById(conn, trans, _slSOrtIdFrei.GetByIndex(i))				' hole Startort
				abstand = smFunk.PythAbstand(_ZOPosLg, dbOrt.AbstandLgGr0, _ZOPosBr, dbOrt.AbstandBrGr50)
																						' Abstand zwischen Zielort letzte Etp. und Startort freie Etp.
				dbOrt.Abschließen(False)													
			End If
			' The key is distance plus id/10000, so equal distances do not collide in the
			' SortedList and ties sort by id. A distance of 1234 with id 57 gives the key
			' 1234.0057. The fraction stays below 1 only while ids are under 10000.
			slSummeFreiIdx.Add(abstand + _slEtpIdFrei.GetKey(i) / 10000, EtpId)			' Key, Value: Schlüssel Abstand+laufender Etp.-Index, Etappenid 
		Next	

		_slEtpIdFrei.Clear()															' sortierte Liste der Daten löschen
		_slTypFrei.Clear()		
		_slSOrtIdFrei.Clear()
		_slZOrtIdFrei.Clear()
		_slLängeFrei.Clear()		
		_slDauerFrei.Clear()																 
		_slStatusFrei.Clear()										

		' From here on every free-stage list is keyed by display position 0, 1, 2 … instead of by
		' id. A row number of grid EtpFrei can therefore be used directly with GetByIndex until
		' the next refill.
		For i = 0 To slSummeFreiIdx.Count - 1											' Etappendaten lesen
			EtpId = slSummeFreiIdx.GetByIndex(i)										' Etappenid der freien Etappen 			
			_slEtpIdFrei.Add(i, EtpId)									     			' Liste laufender Index -> EtappenId
			dbEtappe.SelAllEtpById(conn, trans, EtpId)
			_slTypFrei.Add(i, dbEtappe.Typ)												' Liste laufender Index -> Etappentyp
			_slSOrtIdFrei.Add(i, dbEtappe.StartOrtId)									' Liste laufender Index -> StartOrtId
			_slZOrtIdFrei.Add(i, dbEtappe.ZielOrtId)									' Liste laufender Index -> ZielOrtId
			If dbEtappe.IstLg < 10000 Then
				_slLängeFrei.Add(i, CInt(dbEtappe.IstLg / 100) / 10)					    ' Liste laufender Index -> Etappenlänge
			Else
				_slLängeFrei.Add(i, CInt(dbEtappe.IstLg / 1000))
			End If
			_slDauerFrei.Add(i, dbEtappe.Fahrzeit)										 ' Liste laufender Index ->Fahrzeit
			_slStatusFrei.Add(i, dbEtappe.Status)										 ' Liste laufender Index -> Etappenstatus
			dbEtappe.Abschließen(False)													 ' setzt "IsClosed" auf True 
		Next i

		For i = 0 To slSummeFreiIdx.Count - 1											' Daten der freien Etappen in Tabelle einrichten 
			_dsRow = _dsTableEtpFrei.NewRow()											' Zeile einrichten
			_dsRow("EtpId") = slSummeFreiIdx.GetByIndex(i)								' Etappenid aus laufender Index -> EtappenId
			dbOrt.SelNamHöhById(conn, trans, _slSOrtIdFrei.GetByIndex(i))				' Startort Name 
			_dsRow("SOrt") = dbOrt.Name
			dbOrt.Abschließen(False)													' setzt "IsClosed" auf True 
			dbOrt.SelNamHöhById(conn, trans, _slZOrtIdFrei.GetByIndex(i))				' Zielort Name 
			_dsRow("ZOrt") = dbOrt.Name
			dbOrt.Abschließen(False)													' setzt "IsClosed" auf True 
			' The key is turned back into a distance with one decimal, and the id fraction is lost
			' in the rounding. For example, key 12345.0057 gives CInt(123.450057) = 123, shown as
			' 12.3.
			_dsRow("Abstand") = CSng(CInt(slSummeFreiIdx.GetKey(i) / 100) / 10)		    ' Abstand zwischen Zielort letzte Etp. und Startort freie Etp.						
			dbTyp.selBWbyOKA(conn, trans, "etp", "typ", _slTypFrei.GetByIndex(i))		' Typ Beschreibung  
			_dsRow("Typ") = dbTyp.Beschreibung											' Etappentyp
			dbTyp.Abschließen(False)													' setzt "IsClosed" auf True 
			_dsRow("Länge") = _slLängeFrei.GetByIndex(i)								' Etappenlänge 
			_dsRow("Dauer") = _slDauerFrei.GetByIndex(i).hours & ":" & smFunk.FührNull(2, _slDauerFrei.GetByIndex(i).minutes)
																						' Etappendauer Fahrzeit
			dbTyp.selBWbyOKA(conn, trans, "etp", "sta", _slStatusFrei(i))				' Etappenstatus Beschreibung  
			_dsRow("Status") = dbTyp.Beschreibung										' Etappenstatus
			dbTyp.Abschließen(False)													' setzt "IsClosed" auf True 
			_dsTableEtpFrei.Rows.Add(_dsRow)											' Zeile in Tabelle eintragen
		Next i
		EtpFrei.DataSource = _dsTableEtpFrei
		btnAdd.Enabled = False
		btnIns.Enabled = False
	End Sub

	''' <summary>
	''' Returns False and shows a message when the id is already in the sequence and is not a rest
	''' or transit day. Otherwise it returns True, including for an empty sequence. The type lookup
	''' uses _EtpIdFreiSel, which both callers pass as etpid.
	''' </summary>
	Private Function chckDoppEtp(ByVal etpid As Long) As Boolean						' Etappe doppelt = false, sonst true
		chckDoppEtp = True
		For i As Integer = 0 To _anzEtpMod - 1											 
			If _slEtpIdMod.GetByIndex(i) = etpid Then									 ' Id identisch ?
				dbEtappe.SelAllEtpById(conn, trans, _EtpIdFreiSel)
				If dbEtappe.Typ = "ruh" Or dbEtappe.Typ = "tra" Then
					' RuhetagTransittag doppelt erlaubt
				Else
					MessageBox.Show("Etappe bereits in Etappenfolge enthalten." + vbCrLf + vbCrLf + "Andere Etappe wählen", _
						"Tour zusammenstellen", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
					chckDoppEtp = False
				End If
				dbEtappe.Abschließen(False)												
			End If
		Next
	End Function

    ''' <summary>
    ''' The year is stored before the form loads, because TourSelForm_Loaded reads it.
    ''' </summary>
    Public Sub New(ByVal jahr As Integer)
        ' Call the parent
        MyBase.New()
        _TourJJJJ = jahr
        InitializeComponent()
    End Sub

End Class
