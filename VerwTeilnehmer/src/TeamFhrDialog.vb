' Windows Forms dialog that assigns riders to a team for its tour year in an Access database
' through OleDb. It shows four read-only DataGrids: all teams, the riders already assigned to the
' edited team, the riders of a template team, and all riders. btnBearb loads the team to edit and
' btnVorl a different template team, and checkTeamId rejects equal ids. Assigning a rider needs an
' edited team, because only then do _Tourjahr, _TeamStNr, _StNrFrei and the lookup lists hold
' values. Grid events store the chosen row and id in form fields that the buttons read later.
' Writes commit or roll back as a whole, after which fillTT, fillTeams or fillFhr reread the
' affected grid.
Imports OleDb
Imports FenvaLin.Server.DB_Daten
Imports FenvaLin.Server.Simulator
Imports System.Collections


Public Class TeamFhrDialog
   Inherits System.Windows.Forms.Form

   ' Datenbankverbindung
   Private conn As New OleDbConnection
   ''' <summary>
   ''' Each write that begins a transaction reassigns this field. Read-only helpers pass whatever it
   ''' currently holds, which is Nothing before the first write.
   ''' </summary>
   Private trans As OleDbTransaction

   ''' <summary>
   ''' These data-access objects are reused across calls. Each select is paired with Abschließen,
   ''' and their properties are still read after that call, as in gridFhr_Select and fillUpdDBTT.
   ''' </summary>
   Private dbAllgemein As New FenvaLin.Server.DB_Daten.Allgemein
   Private dbTeam As New FenvaLin.Server.DB_Daten.Team
   Private dbFahrer As New FenvaLin.Server.DB_Daten.Fahrer
   Private dbFhrHist As New FenvaLin.Server.DB_Daten.FahrerHist
   Private dbTT As New FenvaLin.Server.DB_Daten.TourTeilnehmer
   Private dbTyp As New FenvaLin.Server.DB_Daten.Typ

   ''' <summary>
   ''' Holds the result of the latest database call. Several methods chain on it, so a False from
   ''' one step skips the later steps and leads to a rollback.
   ''' </summary>
   Private dbOK As Boolean

   ''' <summary>
   ''' smFunk supplies MinWert for positioning the rider grid, and smHilfe shows the help topic.
   ''' </summary>
   Private smFunk As New FenvaLin.Server.Simulator.SmFunktionen
   Private smHilfe As New FenvaLin.Server.Simulator.helpFenvaLin

   ''' <summary>
   ''' calcJForm on this object gives the value stored as FormJahr and shown as Leist.
   ''' </summary>
   Private FunkTT As New FunkTourTeilnehmer

   ''' <summary>
   ''' These are the backing tables of the grids Teams, FahrerZu, FahrerBisher and FahrerAlle. Their
   ''' names must match the style MappingNames.
   ''' </summary>
   Private _dsTableTm As DataTable
   Private _dsTableTT As DataTable
   Private _dsTableTTV As DataTable
   Private _dsTableFhr As DataTable
   ''' <summary>
   ''' Scratch column and row, reused by every table builder and fill method.
   ''' </summary>
   Private _dsColumn As DataColumn
   Private _dsRow As DataRow

   Private _dsTableTmStyle As New DataGridTableStyle
   Private _dsTableTTStyle As New DataGridTableStyle
   Private _dsTableTTVStyle As New DataGridTableStyle
   Private _dsTableFhrStyle As New DataGridTableStyle

   ''' <summary>
   ''' Last selected row in Teams, FahrerZu or FahrerBisher. The three grids share it, so a
   ''' selection in one changes the row the others compare against in their CurrentCellChanged
   ''' handlers. It is -1 when the click was not on a row.
   ''' </summary>
   Private GridRowSelected As Integer
   ''' <summary>
   ''' Own selected-row field for FahrerAlle, also used by fillFhr to place the current row after a
   ''' reload.
   ''' </summary>
   Private GridRowSelectedFhr As Integer

   ''' <summary>
   ''' Riders of the edited team, with the start number as key and the rider id as value, ordered by
   ''' ascending start number. Since fillTT fills FahrerZu in the same order, grid row indexes
   ''' double as list indexes.
   ''' </summary>
   Private _slTTzu As New SortedList
   ''' <summary>
   ''' Riders of the template team, keyed by row number followed by start number as text.
   ''' </summary>
   Private _slTTvorl As New SortedList

   ' Kontrolle: sind Fahrer bereits aktiv?    key: FhrIdd   value: Jahr des CL
   Private _slFhrAktiv As New SortedList
   ''' <summary>
   ''' Maps rider id to the value calcJForm returns for the edited tour year. fillFhr shows it in
   ''' column Leist.
   ''' </summary>
   Private _slJForm As New SortedList

   ''' <summary>
   ''' Team under the last selection in Teams. btnBearb copies it to _TeamIdB (the edited team) and
   ''' btnVorl copies it to _TeamIdV (the template).
   ''' </summary>
   Private _TeamId As Long
   Private _TeamIdB As Long
   Private _TeamIdV As Long
   ''' <summary>
   ''' _Tourjahr and _TeamStNr come from the edited team's record in btnBearb_Click. _TeamStNr is
   ''' the base of the start numbers: base 3 yields 31, 32 and so on.
   ''' </summary>
   Private _Tourjahr As Integer
   Private _TeamStNr As Integer
   ''' <summary>
   ''' Lowest unused start number of the edited team, counting upward from base*10+1. fillTT sets it
   ''' and fillUpdDBTT uses it for the next insert.
   ''' </summary>
   Private _StNrFrei As Integer
   Private _TTId As Long
   ''' <summary>
   ''' Rider under the last click in any rider grid, also overwritten by fillTT. The buttons use the
   ''' per-grid ids _FhrIdVorl, _FhrIdZu and _FhrIdAlle instead.
   ''' </summary>
   Private _FhrId As Long
   Private _FhrIdVorl As Long
   Private _FhrIdZu As Long
   Private _FhrIdAlle As Long
   ''' <summary>
   ''' Row last clicked in FahrerZu, which btnFhrUp and btnFhrDn move. Keyboard moves leave it
   ''' unchanged.
   ''' </summary>
   Private _hitRowZu As Integer

#Region " Vom Windows Form Designer generierter Code "

   Public Sub New()
      MyBase.New()

      'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
      InitializeComponent()

      'Hinzufügen von Initialisierungen nach dem Aufruf von InitializeComponent()
      init()

   End Sub

#End Region

   Sub init()

   End Sub

   ' Selbstlöschung
   Sub Abschließen()
      Finalize()
   End Sub

   ' Beginn einer Bearbeitung:
   Private Sub TeamFhrDlg_Loaded(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

      Me.Cursor = Cursors.WaitCursor

      ' The tables and styles must exist before fillTeams and fillFhr write into them. No team is
      ' being edited yet, so _Tourjahr is 0 and fillFhr puts 0 in every Leist cell.
      createTmTable()
      formTmTable()
      createTTTable()
      formTTTable()
      createTTVTable()
      formTTVTable()
      createFhrTable()
      formFhrTable()

      ' Every later query and transaction in this form runs on this connection.
      conn = FenvaLin.Server.DB_Daten.Allgemein.ConnectToAccess

      fillTeams()
      fillFhr()

      Me.Cursor = Cursors.Default

   End Sub

   '--------------------------------------------------------------------------' 
   '      Daten   Team 
   '--------------------------------------------------------------------------' 
#Region "Teams"
   Private Sub gridTm_Click(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Teams.MouseDown
      ' HitTest returns the row under the mouse. A click away from any cell sets _TeamId to 0,
      ' which checkTeamId then compares like any other id.
      Dim ht As DataGrid.HitTestInfo = Teams.HitTest(e.X, e.Y)
      GridRowSelected = ht.Row
      If ht.Type = DataGrid.HitTestType.Cell Then
         _TeamId = CLng(Teams.Item(ht.Row, 0))
      Else
         _TeamId = 0
      End If
      gridTm_Select()
   End Sub

   Private Sub gridTm_Key(ByVal sender As Object, ByVal e As EventArgs) Handles Teams.CurrentCellChanged
      ' 2. Aufruf verhindern: nur auf Änderungen überprüfen und nur weitermachen, wenn eine Zeile gewechselt wurde
      If Math.Abs(Teams.CurrentRowIndex - GridRowSelected) = 1 Then   ' Benutzer hat eine Zeile weitergescrollt
         _TeamId = CLng(Teams.Item(Teams.CurrentRowIndex, 0))
         gridTm_Select()
         GridRowSelected = Teams.CurrentRowIndex
      End If
      gridTm_Select()
   End Sub

   Private Sub gridTm_Select()
      ' This only enables buttons. Nothing is read from the database until btnBearb or btnVorl is
      ' pressed.
      If GridRowSelected >= 0 Then
         btnBearb.Enabled = True
         Me.AcceptButton = btnBearb
         btnVorl.Enabled = True
      End If
   End Sub
#End Region

   '--------------------------------------------------------------------------' 
   '      Daten   FahrerZu 
   '--------------------------------------------------------------------------' 
#Region "Tourteilnehmer, die bereits zugeordnet sind"
   Private Sub gridTTZ_Click(ByVal sender As Object, ByVal e As MouseEventArgs) Handles FahrerZu.MouseDown
      Dim ht As DataGrid.HitTestInfo = FahrerZu.HitTest(e.X, e.Y)
      GridRowSelected = ht.Row
      If ht.Type = DataGrid.HitTestType.Cell Then
         ' Outside a cell, _hitRowZu falls back to row 0: btnFhrUp then refuses to move, and
         ' btnFhrDn treats it as the first rider.
         _FhrId = CLng(FahrerZu.Item(ht.Row, 0))
         _hitRowZu = ht.Row
      Else
         _FhrId = 0
         _hitRowZu = 0
      End If
      gridTTZ_Select()
   End Sub

   Private Sub gridTTZ_Key(ByVal sender As Object, ByVal e As EventArgs) Handles FahrerZu.CurrentCellChanged
      ' 2. Aufruf verhindern: nur auf Änderungen überprüfen und nur weitermachen, wenn eine Zeile gewechselt wurde
      If Math.Abs(FahrerZu.CurrentRowIndex - GridRowSelected) = 1 Then   ' Benutzer hat eine Zeile weitergescrollt
         gridTTZ_Select()
         GridRowSelected = FahrerZu.CurrentRowIndex
      End If
   End Sub

   Private Sub gridTTZ_Select()
      If GridRowSelected >= 0 Then
         ' The id is read from the hidden column 0, whose width formTTTable sets to 0.
         _FhrIdZu = CLng(FahrerZu.Item(GridRowSelected, 0))
         btnDel.Enabled = True
         Me.AcceptButton = btnDel
      End If
      btnFhrDn.Enabled = False
      btnFhrUp.Enabled = False
      ' Up and down are enabled according to the row position. With three riders, row 0 allows
      ' only down, row 1 allows both, and row 2 allows only up.
      If _slTTzu.Count > 1 Then
         ' es ist noch jemand unterhalb 
         If GridRowSelected < _slTTzu.Count - 1 Then
            btnFhrDn.Enabled = True
         End If

         ' es ist noch jemand oberhalb 
         If GridRowSelected >= 1 Then
            btnFhrUp.Enabled = True
         End If

      End If


   End Sub
#End Region

   '--------------------------------------------------------------------------' 
   '      Daten   FahrerBisher 
   '--------------------------------------------------------------------------' 
#Region "Tourteilnehmer der Vorjahres"
   Private Sub gridTTV_Click(ByVal sender As Object, ByVal e As MouseEventArgs) Handles FahrerBisher.MouseDown
      Dim ht As DataGrid.HitTestInfo = FahrerBisher.HitTest(e.X, e.Y)
      GridRowSelected = ht.Row
      If ht.Type = DataGrid.HitTestType.Cell Then
         _FhrId = CLng(FahrerBisher.Item(ht.Row, 0))
      Else
         _FhrId = 0
      End If
      gridTTV_Select()
   End Sub

   Private Sub gridTTV_Key(ByVal sender As Object, ByVal e As EventArgs) Handles FahrerBisher.CurrentCellChanged
      ' 2. Aufruf verhindern: nur auf Änderungen überprüfen und nur weitermachen, wenn eine Zeile gewechselt wurde
      If Math.Abs(FahrerBisher.CurrentRowIndex - GridRowSelected) = 1 Then   ' Benutzer hat eine Zeile weitergescrollt
         gridTTV_Select()
         GridRowSelected = FahrerBisher.CurrentRowIndex
      End If
   End Sub

   Private Sub gridTTV_Select()
      If GridRowSelected >= 0 Then
         ' A locked rider (Sperre) gets only a message. The assign button then keeps its previous
         ' state.
         _FhrIdVorl = CLng(FahrerBisher.Item(GridRowSelected, 0))
         dbOK = dbFahrer.SelAllById(conn, trans, _FhrIdVorl)
         If dbFahrer.Sperre = False Then
            btnZuordVj.Enabled = True
            Me.AcceptButton = btnZuordVj
         Else
            MsgBox("Fahrer wegen Doping-Vergehen gesperrt")
         End If
         dbFahrer.Abschließen()
      End If
   End Sub
#End Region

   '--------------------------------------------------------------------------' 
   '      Daten   Fahrer Aktuell 
   '--------------------------------------------------------------------------' 
#Region "Aktuelle Fahrer"

   Private Sub gridFhr_Click(ByVal sender As Object, ByVal e As MouseEventArgs) Handles FahrerAlle.MouseDown
      Dim ht As DataGrid.HitTestInfo = FahrerAlle.HitTest(e.X, e.Y)
      GridRowSelectedFhr = ht.Row
      If ht.Type = DataGrid.HitTestType.Cell Then
         _FhrId = CLng(FahrerAlle.Item(ht.Row, 0))
      Else
         _FhrId = 0
      End If
      gridFhr_Select()
   End Sub

   Private Sub gridFhr_Key(ByVal sender As Object, ByVal e As EventArgs) Handles FahrerAlle.CurrentCellChanged
      ' 2. Aufruf verhindern: nur auf Änderungen überprüfen und nur weitermachen, wenn eine Zeile gewechselt wurde
      If Math.Abs(FahrerAlle.CurrentRowIndex - GridRowSelectedFhr) = 1 Then   ' Benutzer hat eine Zeile weitergescrollt
         gridFhr_Select()
         GridRowSelectedFhr = FahrerAlle.CurrentRowIndex
      End If
   End Sub

   Private Sub gridFhr_Select()
      If GridRowSelectedFhr >= 0 Then
         _FhrIdAlle = CLng(FahrerAlle.Item(GridRowSelectedFhr, 0))
         ' Riders from the full list can be assigned only once an edited team is loaded. The
         ' detail fields are filled whenever the read succeeded, even for a locked rider.
         If _TeamIdB > 0 Then
            dbOK = dbFahrer.SelAllById(conn, trans, _FhrIdAlle)
            If dbFahrer.Sperre = False Then
               btnZuordAll.Enabled = True
               Me.AcceptButton = btnZuordAll
            Else
               MsgBox("Fahrer wegen Doping-Vergehen gesperrt")
            End If
            dbFahrer.Abschließen()
            If dbOK Then
               JJJJ.Text = CStr(dbFahrer.GebDatumJJ)
               Debut.Text = CStr(dbFahrer.Debut)
               Größe.Text = CStr(dbFahrer.Groesse)
               Gewicht.Text = CStr(dbFahrer.Gewicht)
               If btnZuordAll.Enabled = True Then
                  btnZuordAll.Focus()
               End If
            End If
         End If
      End If
   End Sub

#End Region
   '--------------------------------------------------------------------------' 
   '      Buttons  
   '--------------------------------------------------------------------------' 
#Region "Button bearbeiten"

   ' Bearbeitung eines Teams einleiten:
   Private Sub btnBearb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBearb.Click

      Me.Cursor = Cursors.WaitCursor

      ' _TeamIdB is set before the check, so it keeps the new id even when checkTeamId rejects it.
      ' _slJForm is cleared next because buildListJForm adds every rider again, and SortedList.Add
      ' throws on an existing key.
      _TeamIdB = _TeamId

      ' es beginnt eine neue Bearbeitung:
      _slJForm.Clear()

      ' die Auswahl des bearbeiteten Teams MUSS abweichend von dem Vorlage-Team sein
      If checkTeamId() Then

         ' Status "use" keeps the team locked. The other statuses written by this form, "neu" and
         ' "kpl", may still be edited.
         dbTeam.SelAllByTmId(conn, _TeamIdB)
         dbTeam.Abschließen()

         'Ausgabe FahrerZugeordnet bei _Status ="neu" bzw. FahrerDabei bei _ Status ="use"
         If dbTeam.Status = "use" Then
            MessageBox.Show("Team ist bereits einer Simulation zugeordnet," & ControlChars.CrLf & "kann nicht mehr verändert werden", "Fehler Team-Auswahl", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
         Else
            ' Name and year come from the team read above: Mono's DataGrid no longer moves
            ' CurrentRowIndex to the clicked row once it has been refilled.
            TeamNameB.Text = dbTeam.TeamName
            ' This year is used by every later insert, delete, renumbering and swap, and it
            ' decides whether buildListFhrAktiv runs.
            _Tourjahr = dbTeam.TourJahr
            TourjahrB.Text = CStr(_Tourjahr)
            _TeamStNr = dbTeam.TStartNr

            'Tabelle von TourTeilnehmer
            Dim AnzTT As Integer = fillTT(_dsTableTT, _TeamIdB, _slTTzu, True)    'Startnummer wird aus _TeamStNr + 1 aufwärts vergeben
            ' Besides returning the count, fillTT has already set _StNrFrei and the state of the
            ' btnNumm and btnTmVll buttons.
            If AnzTT = 0 Then
               btnDel.Enabled = False
            End If

            'Liste der Fahrer, die bereits aktiv sind
            buildListFhrAktiv()

            'Liste mit Jahren, seit dem Fahrer Profis sind
            buildListJForm()

            ' Fahrer aktualisieren
            fillFhr()

            Me.AcceptButton = btnVorl

         End If

      End If

      Me.Cursor = Cursors.Default
      btnDel.Enabled = False
   End Sub

   ' Bearbeitung eines Team-Templates einleiten:
   Private Sub btnVorl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVorl.Click

      ' Like _TeamIdB in btnBearb_Click, this is stored before the check.
      _TeamIdV = _TeamId

      ' die Auswahl des Templates MUSS abweichend von dem bearbeiteten Team sein
      If checkTeamId() Then

         'Spaltenüberschrift für die anderen Tabellen einrichten
         dbTeam.SelAllByTmId(conn, _TeamIdV)
         dbTeam.Abschließen()
         ' These fields only label the template grid. The team's status is not checked for a
         ' template.
         TeamNameV.Text = dbTeam.TeamName
         TourjahrV.Text = CStr(dbTeam.TourJahr)

         'Liste der Fahrer dieses Teams im Vorjahr erstellen
         Dim AnzTT As Integer = fillTT(_dsTableTTV, _TeamId, _slTTvorl, False)
         ' With mStNr False, fillTT fills no StNr column and leaves _StNrFrei and the edited
         ' team's buttons untouched. _TeamId equals _TeamIdV here because it was just copied.
         If AnzTT = 0 Then
            MsgBox("Team ohne Fahrer ausgewählt")
            Me.AcceptButton = btnVorl
         End If

      End If

   End Sub
#End Region
#Region "Buttons Zuordnung"

   ' Bestimmten Fahrer vom gewählten Vorjahres-Team junktimhaft zuordnen
   Private Sub btnZuordVj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZuordVj.Click
      Me.Cursor = Cursors.WaitCursor

      ' Both assign buttons go through fillUpdDBTT. The button is disabled afterwards whether or
      ' not the assignment happened, until the next selection enables it again.
      fillUpdDBTT(_FhrIdVorl)
      btnZuordVj.Enabled = False

      Me.Cursor = Cursors.Default
   End Sub

   ' irgend einen Fahrer zuordnen
   Private Sub btnZuordAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZuordAll.Click
      Me.Cursor = Cursors.WaitCursor

      fillUpdDBTT(_FhrIdAlle)
      btnZuordAll.Enabled = False

      Me.Cursor = Cursors.Default
   End Sub

   ' Fahrer in der Startnummern-Reihenfolge verschieben
   Private Sub btnFhrDn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFhrDn.Click
      ' _hitRowZu indexes _slTTzu, which is ordered by ascending start number. Down therefore
      ' swaps with the rider holding the next higher number.
      If (_hitRowZu < _slTTzu.Count - 1) Then
         swapStartNr(_hitRowZu, _hitRowZu + 1)
      Else
         MsgBox("Tausch in dieser Richtung nicht möglich")
      End If
   End Sub
   Private Sub btnFhrUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFhrUp.Click
      If (_hitRowZu > 0) Then
         swapStartNr(_hitRowZu, _hitRowZu - 1)
      Else
         MsgBox("Tausch in dieser Richtung nicht möglich")
      End If
   End Sub

#End Region
#Region "Buttons Sonderfunktionen "
   Private Sub btnTmVll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTmVll.Click
      ' Sets the status to "kpl" and redistributes roles for the current riders. fillTT enables
      ' this button from seven riders on. This handler starts no transaction of its own and passes
      ' trans as it stands.
      updTeamVoll()
   End Sub

   Private Sub btnNumm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNumm.Click
      ' Renumbers the riders consecutively in their current order. With base 3 and riders at 31,
      ' 34 and 36, they become 31, 32 and 33.
      trans = conn.BeginTransaction()

      Dim slCnt = _slTTzu.Count
      Dim i As Integer
      Dim tmpFhrId As Integer
      For i = 1 To slCnt
         ' GetByIndex(i - 1) walks the list from the lowest start number. The first failed lookup
         ' leaves the loop with dbOK False, and the whole renumbering is rolled back.
         tmpFhrId = _slTTzu.GetByIndex(i - 1)
         dbOK = dbTT.SelTTIdFormByFhrIdJahr(conn, trans, tmpFhrId, _Tourjahr)
         _TTId = dbTT.TTId
         If dbOK Then
            dbTT.updStNrByTTId(conn, trans, _TTId, (_TeamStNr * 10) + i)
         End If
         dbTT.Abschließen()
         If dbOK = False Then
            Exit For
         End If
      Next

      If dbOK Then
         ' fillTT below recomputes _StNrFrei from the new numbers. After a rollback the old
         ' numbers stand, and so does the free number found for them.
         _StNrFrei = (_TeamStNr * 10) + i + 1
         trans.Commit()
         fillTT(_dsTableTT, _TeamIdB, _slTTzu, True)    'reread fahrerzu
      Else
         trans.Rollback()
         MsgBox("Neu-Nummerierung nicht ausgeführt")
      End If

      dbTT.Abschließen()
   End Sub

   Private Sub btnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDel.Click
      trans = conn.BeginTransaction()
      ' The year comes from the TourjahrB label, which btnBearb_Click set from _Tourjahr.
      dbOK = dbTT.SelTTIdFormByFhrIdJahr(conn, trans, _FhrIdZu, CInt(TourjahrB.Text))
      If dbOK Then
         dbOK = dbTT.delTT(conn, trans)
         If dbOK Then
            Me.Cursor = Cursors.WaitCursor
            ' The count is taken before fillTT rereads the list, so 9 means the team was full
            ' before this removal. Its status then goes back to "neu" in the same transaction.
            If _slTTzu.Count = 9 Then
               dbOK = updTeamUnVoll()
            End If
         End If
      End If

      If dbOK Then
         trans.Commit()
         fillTT(_dsTableTT, _TeamIdB, _slTTzu, True)    'reread fahrerzu
      Else
         trans.Rollback()
         MsgBox("Entfernen nicht ausgeführt")
      End If

      Me.Cursor = Cursors.Default
      ' This is set after fillTT, so the button stays enabled whatever number of riders remains.
      btnTmVll.Enabled = True
      btnDel.Enabled = False
   End Sub

   Private Sub btnFhrNeu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFhrNeu.Click
      ' The dialog is hidden while FahrerDialog runs modally. The rider list is reread afterwards
      ' so that riders created there appear. The dialog result is not used.
      Me.Hide()
      Dim result As System.Windows.Forms.DialogResult
      Dim FhrDlg As New FahrerDialog
      result = FhrDlg.ShowDialog(Me)
      FhrDlg.Dispose()
      Me.Show()
      fillFhr()
   End Sub

   Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
      ' This only closes the connection held by Allgemein.conn.
      Allgemein.conn.Close()
   End Sub

   Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
      smHilfe.DisplayHelp("TeamFahrer zuordnen")
   End Sub


#End Region

#Region "Helper  Teams"
   ''' <summary>
   ''' The column names here must match the MappingNames in formTmTable and the keys fillTeams
   ''' writes.
   ''' </summary>
   Private Sub createTmTable()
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
      _dsColumn.DataType = Type.GetType("System.Int16")
      _dsColumn.ColumnName = "Jahr"
      _dsTableTm.Columns.Add(_dsColumn)

      _dsColumn = New DataColumn
      _dsColumn.DataType = Type.GetType("System.String")
      _dsColumn.ColumnName = "Stat"
      _dsTableTm.Columns.Add(_dsColumn)

      _dsTableTm.EndInit()
      _dsTableTm.DefaultView.AllowNew = False ' else Mono's read-only DataGrid fails when it gets the focus while empty
      Teams.DataSource = _dsTableTm

   End Sub

   Private Sub formTmTable()

      Dim clTmId As New System.Windows.Forms.DataGridTextBoxColumn
      Dim clTmName As New System.Windows.Forms.DataGridTextBoxColumn
      Dim clJahr As New System.Windows.Forms.DataGridTextBoxColumn
      Dim clStat As New System.Windows.Forms.DataGridTextBoxColumn

      ' The DataGrid applies this style only because its MappingName equals the DataTable name
      ' "Teams".
      _dsTableTmStyle.MappingName = "Teams"

      ' hidden TeamId
      clTmId.MappingName = "TmId"
      clTmId.HeaderText = "TmId"
      ' Width 0 hides the id column. The click handlers still read it as column 0.
      clTmId.Width = 0
      _dsTableTmStyle.GridColumnStyles.Add(clTmId)

      ' Team-Name
      clTmName.MappingName = "TmName"
      clTmName.HeaderText = "Name"
      clTmName.Width = 114
      _dsTableTmStyle.GridColumnStyles.Add(clTmName)

      ' Jahr
      clJahr.MappingName = "Jahr"
      clJahr.HeaderText = "Jahr"
      clJahr.Width = 32
      _dsTableTmStyle.GridColumnStyles.Add(clJahr)

      ' Status
      clStat.MappingName = "Stat"
      clStat.HeaderText = "Status"
      clStat.Width = 80
      _dsTableTmStyle.GridColumnStyles.Add(clStat)

      ' Style
      _dsTableTmStyle.RowHeadersVisible = False
      _dsTableTmStyle.BackColor = Color.LightYellow
      _dsTableTmStyle.AlternatingBackColor = Color.LightYellow

      Teams.TableStyles.Add(_dsTableTmStyle)

   End Sub

   Private Sub fillTeams()
      '  Typ-Lookup-Tabelle In lokale SortedList stellen
      Dim slSta As New SortedList
      _dsTableTm.Clear()
      ' slSta maps each status code (Auspraegung) to its text (Beschreibung) for the keys "tem"
      ' and "sta". Add would throw if the lookup returned the same code twice.
      dbTyp.selABWbyOK(conn, trans, "tem", "sta")
      Do While dbTyp.ReadNextABW
         slSta.Add(dbTyp.Auspraegung, dbTyp.Beschreibung)
      Loop
      dbTyp.Abschließen()

      ' aktuelle Daten von Teams
      dbTeam.SelNamenByNamSortNam(conn, trans, "")
      ' Teams arrive sorted by name, and each team's status is shown through slSta as text rather
      ' than as a code.
      _dsTableTm.BeginLoadData()
      Do While dbTeam.ReadNextNamen
         ' _TeamId stays at the team last clicked in Teams.
         _dsRow = _dsTableTm.NewRow()
         _dsRow("TmId") = dbTeam.TeamId
         _dsRow("TmName") = dbTeam.TeamName
         _dsRow("Jahr") = dbTeam.TourJahr
         _dsRow("Stat") = slSta.Item(dbTeam.Status)
         _dsTableTm.Rows.Add(_dsRow)
      Loop
      _dsTableTm.EndLoadData()
      _dsTableTm.AcceptChanges() ' Mono's DataGrid shows rows loaded this way only after AcceptChanges

      dbTeam.Abschließen()
   End Sub
#End Region
#Region "Helper TTzu"
   ''' <summary>
   ''' Only this rider table has a StNr column. fillTT fills it only when mStNr is True.
   ''' </summary>
   Private Sub createTTTable()
      _dsTableTT = New DataTable("FahrerZu")
      _dsTableTT.BeginInit()

      _dsColumn = New DataColumn
      _dsColumn.DataType = Type.GetType("System.Int32")
      _dsColumn.ColumnName = "FhrId"
      _dsTableTT.Columns.Add(_dsColumn)

      _dsColumn = New DataColumn
      _dsColumn.DataType = Type.GetType("System.String")
      _dsColumn.ColumnName = "FName"
      _dsTableTT.Columns.Add(_dsColumn)

      _dsColumn = New DataColumn
      _dsColumn.DataType = Type.GetType("System.String")
      _dsColumn.ColumnName = "VName"
      _dsTableTT.Columns.Add(_dsColumn)

      _dsColumn = New DataColumn
      _dsColumn.DataType = Type.GetType("System.Int16")
      _dsColumn.ColumnName = "StNr"
      _dsTableTT.Columns.Add(_dsColumn)

      _dsTableTT.EndInit()

      _dsTableTT.DefaultView.AllowNew = False ' else Mono's read-only DataGrid fails when it gets the focus while empty
      FahrerZu.DataSource = _dsTableTT
   End Sub

   Private Sub formTTTable()

      Dim clFhrId As New System.Windows.Forms.DataGridTextBoxColumn
      Dim clFName As New System.Windows.Forms.DataGridTextBoxColumn
      Dim clVName As New System.Windows.Forms.DataGridTextBoxColumn
      Dim clStNr As New System.Windows.Forms.DataGridTextBoxColumn

      ' The style matches the table name "FahrerZu". Column 0 is again a hidden rider id.
      _dsTableTTStyle.MappingName = "FahrerZu"

      ' FahrerId
      clFhrId.MappingName = "FhrId"
      clFhrId.HeaderText = "FhrId"
      clFhrId.Width = 0
      _dsTableTTStyle.GridColumnStyles.Add(clFhrId)

      ' Fahrer-Name
      clFName.MappingName = "FName"
      clFName.HeaderText = "Name"
      clFName.Width = 116
      _dsTableTTStyle.GridColumnStyles.Add(clFName)

      ' Vor-Name
      clVName.MappingName = "VName"
      clVName.HeaderText = "Vorname"
      clVName.Width = 96
      _dsTableTTStyle.GridColumnStyles.Add(clVName)

      ' Start-Nr
      clStNr.MappingName = "StNr"
      clStNr.HeaderText = "StNr"
      clStNr.Width = 32
      clStNr.Alignment = HorizontalAlignment.Center
      _dsTableTTStyle.GridColumnStyles.Add(clStNr)

      ' Style
      _dsTableTTStyle.RowHeadersVisible = False
      _dsTableTTStyle.BackColor = Color.LightYellow
      _dsTableTTStyle.AlternatingBackColor = Color.LightYellow

      FahrerZu.TableStyles.Add(_dsTableTTStyle)

   End Sub
#End Region
#Region "Helper TTV"
   ''' <summary>
   ''' This table has no start number column, matching fillTT's template mode.
   ''' </summary>
   Private Sub createTTVTable()
      _dsTableTTV = New DataTable("FahrerBisher")
      _dsTableTTV.BeginInit()

      _dsColumn = New DataColumn
      _dsColumn.DataType = Type.GetType("System.Int32")
      _dsColumn.ColumnName = "FhrId"
      _dsTableTTV.Columns.Add(_dsColumn)

      _dsColumn = New DataColumn
      _dsColumn.DataType = Type.GetType("System.String")
      _dsColumn.ColumnName = "FName"
      _dsTableTTV.Columns.Add(_dsColumn)

      _dsColumn = New DataColumn
      _dsColumn.DataType = Type.GetType("System.String")
      _dsColumn.ColumnName = "VName"
      _dsTableTTV.Columns.Add(_dsColumn)

      _dsTableTTV.EndInit()

      _dsTableTTV.DefaultView.AllowNew = False ' else Mono's read-only DataGrid fails when it gets the focus while empty
      FahrerBisher.DataSource = _dsTableTTV
   End Sub

   Private Sub formTTVTable()

      Dim clFhrId As New System.Windows.Forms.DataGridTextBoxColumn
      Dim clFName As New System.Windows.Forms.DataGridTextBoxColumn
      Dim clVName As New System.Windows.Forms.DataGridTextBoxColumn

      ' The style matches the table name "FahrerBisher", with the hidden id column first.
      _dsTableTTVStyle.MappingName = "FahrerBisher"

      ' FahrerId
      clFhrId.MappingName = "FhrId"
      clFhrId.HeaderText = "FhrId"
      clFhrId.Width = 0
      _dsTableTTVStyle.GridColumnStyles.Add(clFhrId)

      ' Fahrer-Name
      clFName.MappingName = "FName"
      clFName.HeaderText = "Name"
      clFName.Width = 100
      _dsTableTTVStyle.GridColumnStyles.Add(clFName)

      ' Vor-Name
      clVName.MappingName = "VName"
      clVName.HeaderText = "Vorname"
      clVName.Width = 96
      _dsTableTTVStyle.GridColumnStyles.Add(clVName)

      ' Style
      _dsTableTTVStyle.RowHeadersVisible = False
      _dsTableTTVStyle.BackColor = Color.LightYellow
      _dsTableTTVStyle.AlternatingBackColor = Color.LightYellow

      FahrerBisher.TableStyles.Add(_dsTableTTVStyle)

   End Sub
#End Region
#Region "Helper Fahrer"
   ''' <summary>
   ''' The role columns hold "X" or a blank as text. Leist is a Single filled from _slJForm.
   ''' </summary>
   Private Sub createFhrTable()
      _dsTableFhr = New DataTable("FahrerAlle")
      _dsTableFhr.BeginInit()

      _dsColumn = New DataColumn
      _dsColumn.DataType = Type.GetType("System.Int32")
      _dsColumn.ColumnName = "FhrId"
      _dsTableFhr.Columns.Add(_dsColumn)

      _dsColumn = New DataColumn
      _dsColumn.DataType = Type.GetType("System.String")
      _dsColumn.ColumnName = "FName"
      _dsTableFhr.Columns.Add(_dsColumn)

      _dsColumn = New DataColumn
      _dsColumn.DataType = Type.GetType("System.String")
      _dsColumn.ColumnName = "VName"
      _dsTableFhr.Columns.Add(_dsColumn)

      _dsColumn = New DataColumn
      _dsColumn.DataType = Type.GetType("System.String")
      _dsColumn.ColumnName = "Nat"
      _dsTableFhr.Columns.Add(_dsColumn)

      _dsColumn = New DataColumn
      _dsColumn.DataType = Type.GetType("System.String")
      _dsColumn.ColumnName = "Cla"
      _dsTableFhr.Columns.Add(_dsColumn)

      _dsColumn = New DataColumn
      _dsColumn.DataType = Type.GetType("System.String")
      _dsColumn.ColumnName = "Spr"
      _dsTableFhr.Columns.Add(_dsColumn)

      _dsColumn = New DataColumn
      _dsColumn.DataType = Type.GetType("System.String")
      _dsColumn.ColumnName = "SpH"
      _dsTableFhr.Columns.Add(_dsColumn)

      _dsColumn = New DataColumn
      _dsColumn.DataType = Type.GetType("System.String")
      _dsColumn.ColumnName = "Brg"
      _dsTableFhr.Columns.Add(_dsColumn)

      _dsColumn = New DataColumn
      _dsColumn.DataType = Type.GetType("System.String")
      _dsColumn.ColumnName = "Zfr"
      _dsTableFhr.Columns.Add(_dsColumn)

      _dsColumn = New DataColumn
      _dsColumn.DataType = Type.GetType("System.String")
      _dsColumn.ColumnName = "Asr"
      _dsTableFhr.Columns.Add(_dsColumn)

      _dsColumn = New DataColumn
      _dsColumn.DataType = Type.GetType("System.String")
      _dsColumn.ColumnName = "Vfg"
      _dsTableFhr.Columns.Add(_dsColumn)

      _dsColumn = New DataColumn
      _dsColumn.DataType = Type.GetType("System.String")
      _dsColumn.ColumnName = "Tmp"
      _dsTableFhr.Columns.Add(_dsColumn)

      _dsColumn = New DataColumn
      _dsColumn.DataType = Type.GetType("System.Single")
      _dsColumn.ColumnName = "Leist"
      _dsTableFhr.Columns.Add(_dsColumn)

      _dsTableFhr.EndInit()

      _dsTableFhr.DefaultView.AllowNew = False ' else Mono's read-only DataGrid fails when it gets the focus while empty
      FahrerAlle.DataSource = _dsTableFhr
   End Sub

   Private Sub formFhrTable()

      Dim clFhrId As New System.Windows.Forms.DataGridTextBoxColumn
      Dim clFName As New System.Windows.Forms.DataGridTextBoxColumn
      Dim clVName As New System.Windows.Forms.DataGridTextBoxColumn
      Dim clNat As New System.Windows.Forms.DataGridTextBoxColumn
      Dim clCls As New System.Windows.Forms.DataGridTextBoxColumn
      Dim clSpr As New System.Windows.Forms.DataGridTextBoxColumn
      Dim clSpH As New System.Windows.Forms.DataGridTextBoxColumn
      Dim clBrg As New System.Windows.Forms.DataGridTextBoxColumn
      Dim clZfr As New System.Windows.Forms.DataGridTextBoxColumn
      Dim clAsr As New System.Windows.Forms.DataGridTextBoxColumn
      Dim clVfg As New System.Windows.Forms.DataGridTextBoxColumn
      Dim clTmp As New System.Windows.Forms.DataGridTextBoxColumn
      Dim clLei As New System.Windows.Forms.DataGridTextBoxColumn

      ' The style matches the table name "FahrerAlle". The role headers are single letters, with
      ' Tmp for tempo.
      _dsTableFhrStyle.MappingName = "FahrerAlle"

      ' FahrerId
      clFhrId.MappingName = "FhrId"
      clFhrId.HeaderText = "FhrId"
      clFhrId.Width = 0
      _dsTableFhrStyle.GridColumnStyles.Add(clFhrId)

      ' Fahrer-Name
      clFName.MappingName = "FName"
      clFName.HeaderText = "Name"
      clFName.Width = 100
      _dsTableFhrStyle.GridColumnStyles.Add(clFName)

      ' Vor-Name
      clVName.MappingName = "VName"
      clVName.HeaderText = "Vorname"
      clVName.Width = 64
      _dsTableFhrStyle.GridColumnStyles.Add(clVName)

      ' Nationen-Kennzeichen
      clNat.MappingName = "Nat"
      clNat.HeaderText = "Nat."
      clNat.Width = 32
      _dsTableFhrStyle.GridColumnStyles.Add(clNat)

      ' Rolle Chef
      clCls.MappingName = "Cla"
      clCls.HeaderText = "C"
      clCls.Width = 16
      _dsTableFhrStyle.GridColumnStyles.Add(clCls)

      ' Rolle Sprinter
      clSpr.MappingName = "Spr"
      clSpr.HeaderText = "S"
      clSpr.Width = 16
      _dsTableFhrStyle.GridColumnStyles.Add(clSpr)

      ' Rolle Sprinterhelfer
      clSpH.MappingName = "SpH"
      clSpH.HeaderText = "H"
      clSpH.Width = 16
      _dsTableFhrStyle.GridColumnStyles.Add(clSpH)

      ' Rolle Bergfahrer
      clBrg.MappingName = "Brg"
      clBrg.HeaderText = "B"
      clBrg.Width = 16
      _dsTableFhrStyle.GridColumnStyles.Add(clBrg)

      ' Rolle Zeitfahrer
      clZfr.MappingName = "Zfr"
      clZfr.HeaderText = "Z"
      clZfr.Width = 16
      _dsTableFhrStyle.GridColumnStyles.Add(clZfr)

      ' Rolle Ausreisser
      clAsr.MappingName = "Asr"
      clAsr.HeaderText = "A"
      clAsr.Width = 16
      _dsTableFhrStyle.GridColumnStyles.Add(clAsr)

      ' Rolle Verfolger
      clVfg.MappingName = "Vfg"
      clVfg.HeaderText = "V"
      clVfg.Width = 16
      _dsTableFhrStyle.GridColumnStyles.Add(clVfg)

      ' Rolle Tempo
      clTmp.MappingName = "Tmp"
      clTmp.HeaderText = "Tmp"
      clTmp.Width = 16
      _dsTableFhrStyle.GridColumnStyles.Add(clTmp)

      ' letzte Leistung
      clLei.MappingName = "Leist"
      clLei.HeaderText = "Leist"
      clLei.Width = 32
      _dsTableFhrStyle.GridColumnStyles.Add(clLei)

      ' Style
      _dsTableFhrStyle.RowHeadersVisible = False
      _dsTableFhrStyle.BackColor = Color.LightYellow
      _dsTableFhrStyle.AlternatingBackColor = Color.LightYellow

      FahrerAlle.TableStyles.Add(_dsTableFhrStyle)

   End Sub
#End Region
#Region "Helper alle"
   ' Lesen der TourTeilnehmer : slTT[StNr bzw. Zeile & StNr] = FahrerId ; return Anzahl der Zeilen im Datagrid
   Private Function fillTT(ByVal dsTable As DataTable, ByVal teamId As Long, ByVal slTT As SortedList, ByVal mStNr As Boolean) As Integer
      ' Counts the records read, then serves as the loop variable and finally as the return value.
      Dim row As Integer

      ' neu Aufbereiten der TT-Liste mit FahrerId und StNr
      slTT.Clear()
      ' The list and the table are both emptied first, so each call fully replaces their previous
      ' content. Records arrive sorted by start number.
      dsTable.Clear()
      dbTT.SelAllByTmIdSortStNr(conn, trans, teamId)
      dsTable.BeginLoadData()
      Do While dbTT.readNextAll
         row += 1
         If mStNr Then
            ' Keyed by start number, so two riders of this team with the same number would make
            ' Add throw.
            slTT.Add(dbTT.StartNr, dbTT.FahrerId)
         Else
            ' The key is the row number followed by the start number as text: row 2 with number 45
            ' gives "245". The row prefix keeps keys unique, and for up to nine rows the text
            ' order equals read order.
            slTT.Add(row & dbTT.StartNr, dbTT.FahrerId)
         End If
      Loop
      dbTT.Abschließen()

      If mStNr Then
         ' This is string concatenation, not addition: _TeamStNr 3 gives "31", so the first
         ' candidate is 31.
         _StNrFrei = CInt(_TeamStNr & 1)
      End If

      ' The upper bound row - 1 is evaluated before row is reset to 0. The loop therefore runs
      ' once per record and leaves row equal to the count, which is 0 when nothing was read.
      For row = 0 To row - 1
         _dsRow = dsTable.NewRow

         ' Rows are taken in list order, which is what lets grid row indexes serve as indexes into
         ' slTT.
         _FhrId = slTT.GetByIndex(row)

         ' read database-values of fahrer and format into the collums
         _dsRow("FhrId") = _FhrId
         dbFahrer.SelAllById(conn, trans, _FhrId)
         _dsRow("FName") = dbFahrer.FhrName
         _dsRow("VName") = dbFahrer.Vorname
         If mStNr Then
            ' Because keys ascend, the candidate steps past each taken number in turn. With 31, 32
            ' and 34 it moves from 31 to 32 to 33, then stays at 33. With 32 and 33 it stays at
            ' 31.
            If _StNrFrei = slTT.GetKey(row) Then
               _StNrFrei += 1
            End If
            _dsRow("StNr") = slTT.GetKey(row)
         End If

         ' !! add-method must be placed at the end of the loop !!
         dsTable.Rows.Add(_dsRow)
         dbFahrer.Abschließen()
      Next

      dsTable.EndLoadData()
      dsTable.AcceptChanges() ' Mono's DataGrid shows rows loaded this way only after AcceptChanges

      ' Only for the edited team: renumbering needs at least one rider, and closing the team needs
      ' at least seven.
      If mStNr Then
         If row > 0 Then
            btnNumm.Enabled = True
         Else
            btnNumm.Enabled = False
         End If
         If row >= 7 Then
            btnTmVll.Enabled = True
         Else
            btnTmVll.Enabled = False
         End If
      End If
      Return row

   End Function

   'Liste der Fahrer, der bereits aktiv ist
   Private Sub buildListFhrAktiv()
      ' Without a known year the list is left as it was. It also holds the edited team's own
      ' riders, which fillUpdDBTT excludes by checking _slTTzu first.
      If _Tourjahr > 0 Then
         _slFhrAktiv.Clear()
         dbTT.SelAllByJahrSortStNr(conn, _Tourjahr)
         Do While dbTT.readNextFhrIdLst()
            ' Keyed by rider id, so a rider listed twice for the year would make Add throw.
            _slFhrAktiv.Add(dbTT.FahrerId, dbTT.FormJahr)
         Loop
         dbTT.Abschließen()
      End If
   End Sub
   'Liste mit Jahren, seit dem Fahrer Profis sind
   Private Sub buildListJForm()
      'Liste der Fahrer vorbereiten
      dbFahrer.SelAllByNameSortName(conn, "")
      ' The first pass stores each rider's Debut as a placeholder, keyed by rider id.
      Do While dbFahrer.readNextAll
         _slJForm.Add(dbFahrer.FahrerId, dbFahrer.Debut)
      Loop
      dbFahrer.Abschließen()

      ' die Profijahre eintragen
      Dim i As Integer
      For i = 0 To _slJForm.Count - 1
         ' The second pass replaces the placeholder with calcJForm's result for the edited tour
         ' year. SetByIndex keeps the key order, so each rider is visited once.
         _slJForm.SetByIndex(i, FunkTT.calcJForm(conn, trans, _slJForm.GetKey(i), _Tourjahr, _slJForm.GetByIndex(i)))
      Next

   End Sub
#End Region

#Region "Helper   FahrerAlle"
   ' lesen alle Fahrer
   Private Sub fillFhr()
      ' Rebuilds the whole list. It is called at load, after a team is taken for editing, after
      ' the rider dialog, and after each assignment.
      _dsTableFhr.Clear()
      dbFahrer.SelAllByNameSortName(conn, "")
      _dsTableFhr.BeginLoadData()
      Dim row As Integer
      Do While dbFahrer.readNextAll
         _dsRow = _dsTableFhr.NewRow
         _dsRow("FhrId") = dbFahrer.FahrerId
         _dsRow("FName") = dbFahrer.FhrName
         _dsRow("VName") = dbFahrer.Vorname
         _dsRow("Nat") = dbFahrer.Nation
         ' Each role flag becomes "X" or a blank, so the narrow columns read like check marks.
         If dbFahrer.Classement Then
            _dsRow("Cla") = "X"
         Else
            _dsRow("Cla") = " "
         End If
         If dbFahrer.Sprinter Then
            _dsRow("Spr") = "X"
         Else
            _dsRow("Spr") = " "
         End If
         If dbFahrer.SprHelfer Then
            _dsRow("SpH") = "X"
         Else
            _dsRow("SpH") = " "
         End If
         If dbFahrer.Kletterer Then
            _dsRow("Brg") = "X"
         Else
            _dsRow("Brg") = " "
         End If
         If dbFahrer.Zeitfahrer Then
            _dsRow("Zfr") = "X"
         Else
            _dsRow("Zfr") = " "
         End If
         If dbFahrer.Ausreisser Then
            _dsRow("Asr") = "X"
         Else
            _dsRow("Asr") = " "
         End If
         If dbFahrer.Verfolger Then
            _dsRow("Vfg") = "X"
         Else
            _dsRow("Vfg") = " "
         End If
         If dbFahrer.Tempo Then
            _dsRow("Tmp") = "X"
         Else
            _dsRow("Tmp") = " "
         End If

         ' Before a team is edited, every Leist is 0. Afterwards, riders missing from _slJForm
         ' also get 0.
         If _Tourjahr = 0 Then
            _dsRow("Leist") = 0
         Else
            If _slJForm(dbFahrer.FahrerId) Is Nothing Then
               _dsRow("Leist") = 0
            Else
               _dsRow("Leist") = _slJForm(dbFahrer.FahrerId)
            End If
         End If

         _dsTableFhr.Rows.Add(_dsRow)
         row += 1
      Loop
      ' After loading, the current row moves to the smaller of the last row and previous selection
      ' + visible rows - 2. With 100 riders, selection 40 and 20 visible rows, it moves to 58. The
      ' move fires gridFhr_Key, which acts only for a one-row step.
      dbFahrer.Abschließen()
      _dsTableFhr.EndLoadData()
      _dsTableFhr.AcceptChanges() ' Mono's DataGrid shows rows loaded this way only after AcceptChanges

      ' Mono's DataGrid throws when CurrentRowIndex is set while it has no rows.
      If row > 0 Then FahrerAlle.CurrentRowIndex = smFunk.MinWert(row - 1, GridRowSelectedFhr + FahrerAlle.VisibleRowCount - 2)

   End Sub
#End Region
#Region "Prüfungen"
   ' Fehler-Situation: es muss unterschiedliche Teams geben
   Private Function checkTeamId() As Boolean
      ' When the ids are equal, the Function returns its default False. Both ids start at 0, so a
      ' first choice made while _TeamId is 0 is rejected.
      If _TeamIdB = _TeamIdV Then
         MsgBox("Bitte abweichendes Team als Vorlage wählen")
      Else
         Return True
      End If
   End Function

#End Region
#Region "Datenbanken zuordnen"


   ' Zuordnung des Fahrers in Tourteilnehmer, FahrerHistorie schreiben und alle dementsprechend hinzuordnenden Tabellen anfügen
   Private Sub fillUpdDBTT(ByVal fhrId As Long)

      ' fhrAbbr cancels the assignment. ttDelBsr means the rider's existing entry for the year is
      ' deleted first.
      Dim fhrAbbr As Boolean
      Dim dlgRes As DialogResult
      Dim ttDelBsr As Boolean

      ' The other-team check, roles, weight and debut below read dbFahrer, so it must hold this rider.
      dbOK = dbFahrer.SelAllById(conn, trans, fhrId)
      dbFahrer.Abschließen()

      ' The checks run in this order: rider already in this team, team full, rider in the year
      ' list from buildListFhrAktiv. That list also contains this team's riders, so the first
      ' check must come earlier; otherwise they would be offered for removal.
      If _slTTzu.ContainsValue(fhrId) Then
         MsgBox("Fahrer bereits zugeordnet")
         fhrAbbr = True
      ElseIf _slTTzu.Count = 9 Then
         MsgBox("Team bereits vollständig (9 Fahrer)")
         fhrAbbr = True
      ElseIf _slFhrAktiv.ContainsKey(dbFahrer.FahrerId) Then
         dlgRes = MessageBox.Show("Fahrer bereits einem anderen Team zugeordnet," & ControlChars.CrLf & "aus anderem Team entfernen?", "Zuordnung ändern", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
         If dlgRes = DialogResult.No Then
            fhrAbbr = True
         Else
            ttDelBsr = True
         End If
      End If

      If fhrAbbr = False Then

         ' Anlegen des TourTeilnehmers und der Teilstrecken-Tabellen
         trans = conn.BeginTransaction()

         ' The old entry is found by rider and year and deleted in the same transaction as the new
         ' insert, so either both happen or neither does.
         If ttDelBsr Then
            dbOK = dbTT.SelTTIdFormByFhrIdJahr(conn, trans, fhrId, CInt(TourjahrB.Text))
            If dbOK Then
               dbOK = dbTT.delTT(conn, trans)
            End If
         End If

         ' Without a removal, dbOK still holds the result of reading the rider, so an unknown
         ' rider id also ends in a rollback.
         If dbOK Then
            dbTT.FahrerId = fhrId
            dbTT.TeamId = _TeamIdB
            dbTT.TourJahr = CShort(_Tourjahr)
            dbTT.StartNr = CShort(_StNrFrei)       ' die zu belegende StartNummer ist an die erste freie StNr geknüpft
            ' Roles and weight are copied from the rider's master record. updTeamVoll adjusts the
            ' roles once the team is full.
            dbTT.RolleChef = dbFahrer.Classement
            dbTT.RoSprinter = dbFahrer.Sprinter
            dbTT.RoSprHelfer = dbFahrer.SprHelfer
            dbTT.RoKletterer = dbFahrer.Kletterer
            dbTT.RoAusreisser = dbFahrer.Ausreisser
            dbTT.RoTempo = dbFahrer.Tempo
            dbTT.RoVerfolger = dbFahrer.Verfolger
            dbTT.RoZeitfahrer = dbFahrer.Zeitfahrer
            dbTT.Gewicht = CSng(dbFahrer.Gewicht)
            dbTT.FormJahr = FunkTT.calcJForm(conn, trans, fhrId, _Tourjahr, dbFahrer.Debut)

            dbOK = dbTT.insAll(conn, trans)
            If dbOK Then
               ' Rereading inside the transaction updates _slTTzu and _StNrFrei. It also gives the
               ' count that decides whether the team has just reached nine.
               fillTT(_dsTableTT, _TeamIdB, _slTTzu, True)    'reread fahrerzu
               If _slTTzu.Count = 9 Then
                  dbOK = updTeamVoll()
                  btnTmVll.Enabled = False
               End If
            End If
         End If

         ' Reached also when the old assignment could not be found or removed.
         If dbOK Then
            trans.Commit()
            ' The full rider list is reread only after a commit. A rolled-back attempt leaves it
            ' as it was.
            fillFhr()
         Else
            trans.Rollback()
            MsgBox("Zuordnung nicht ausgeführt")
         End If
      End If

   End Sub

   ' Setzen des Status in Tabelle Teams von "neu" nach "kpl", wenn Team 9 Fahrer hat
   Private Function updTeamVoll() As Boolean
      ' Writes status "kpl" for the edited team, then walks the riders in start-number order
      ' within the caller's transaction.
      dbTeam.TeamId = _TeamIdB
      dbTeam.Status = "kpl" ' kpl = Team voll
      dbOK = dbTeam.updStatus(conn, trans)

      Dim i As Integer
      Dim doppKlet As Boolean
      If dbOK Then

         ' Verwaltung der Rollen der Neuzugeordneten, Wahl des Chef damit er Klassement-Forer wird
         For i = 0 To _slTTzu.Count - 1
            dbOK = dbTT.SelAllByFhrIdJahr(conn, trans, _slTTzu.GetByIndex(i), _Tourjahr)
            _TTId = dbTT.TTId
            If dbOK Then
               ' Worked example with riders 31, 32 and 33, each a climber and none marked chief:
               ' 31 gets (True, False), 32 gets (False, True), and 33 gets (False, False), because
               ' doppKlet is already set.
               If i = 0 Then
                  dbTT.updRoChfAdjByTTId(conn, trans, _TTId, True, False)
               ElseIf dbTT.RolleChef = False And dbTT.RoKletterer = True And doppKlet = False Then
                  ' der 1. Kletterer bleibt auch in normalen Rolle Kletterer,
                  ' sollten weitere Kletterer vorhanden sein, werden diese zu Verfolger, somit
                  ' kann der Kletterer eine gute Passzeit erreichen, wenn er in der Ausreisser-Gruppe bleibt.
                  doppKlet = True
                  dbTT.updRoChfAdjByTTId(conn, trans, _TTId, False, True)
               Else
                  dbTT.updRoChfAdjByTTId(conn, trans, _TTId, False, False)
               End If
            End If
            dbTT.Abschließen()
            ' The first failed lookup stops the loop. dbOK is returned so that the caller can roll
            ' back.
            If dbOK = False Then
               Exit For
            End If
         Next

      End If

      ' fillTeams runs before the caller commits or rolls back, passing the same trans.
      fillTeams()    'reread team

      Return dbOK
   End Function

   ' Setzen des Status in Tabelle Teams von "kpl" nach "neu", wenn Team NICHT mehr 9 Fahrer hat
   Private Function updTeamUnVoll() As Boolean
      ' Only btnDel_Click calls this, inside its transaction, when the team had nine riders. The
      ' roles set by updTeamVoll are left unchanged.
      dbTeam.TeamId = _TeamIdB
      dbTeam.Status = "neu" ' neu = Team mit unvollständigen Fahrern angelegt
      dbOK = dbTeam.updStatus(conn, trans)
      fillTeams()    'reread team
      Return dbOK
   End Function

   ' Austausch der Start-Nrn zweier Fahrer
   Private Sub swapStartNr(ByVal row1 As Integer, ByVal row2 As Integer)
      ' Keys of _slTTzu are start numbers and values are rider ids. fh1 and fh2 are therefore the
      ' start numbers, and TId1 and TId2 the rider ids, of the two rows.
      Dim fh1 As Integer = CInt(_slTTzu.GetKey(row1))
      Dim TId1 As Integer = CInt(_slTTzu.GetByIndex(row1))
      Dim fh2 As Integer = CInt(_slTTzu.GetKey(row2))
      Dim TId2 As Integer = CInt(_slTTzu.GetByIndex(row2))

      trans = conn.BeginTransaction()
      ' Each rider's entry receives the other's number. The second update runs only after the
      ' first lookup succeeded, and both sit in one transaction.
      dbOK = dbTT.SelTTIdFormByFhrIdJahr(conn, trans, TId1, _Tourjahr)
      _TTId = dbTT.TTId
      If dbOK Then
         dbTT.updStNrByTTId(conn, trans, _TTId, fh2)
      End If
      dbTT.Abschließen()

      If dbOK Then
         dbOK = dbTT.SelTTIdFormByFhrIdJahr(conn, trans, TId2, _Tourjahr)
         _TTId = dbTT.TTId
         If dbOK Then
            dbTT.updStNrByTTId(conn, trans, _TTId, fh1)
         End If
      End If
      dbTT.Abschließen()

      If dbOK Then
         trans.Commit()
         fillTT(_dsTableTT, _TeamIdB, _slTTzu, True)    'reread fahrerzu
         ' After the reread, the moved rider sits at row2, and the current cell is put there.
         FahrerZu.CurrentCell = New DataGridCell(row2, 0)
      Else
         trans.Rollback()
         MsgBox("Tausch Start-Nummer nicht ausgeführt")
      End If

   End Sub
#End Region
End Class
