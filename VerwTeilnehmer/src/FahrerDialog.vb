' Windows Forms dialog that searches, creates, edits and deletes riders and their per-year tour
' history through the DB_Daten record classes over one shared OleDb connection. Typing in the name
' box filters the rider grid. Picking a row loads that rider into the edit fields and his history
' years into a list, and picking a year loads that year's placings. Each Leave handler checks its
' own field and copies it straight into dbFahrer, while the nation and the eight trait flags are
' copied only by checkFhr when a rider button is pressed. Every write runs in its own transaction,
' and _FhrSelected, _AnzFhr, _FhrId, _Nat and _Tourjahr carry state from one handler to the next.
Imports FenvaLin.Server.DB_Daten
Imports FenvaLin.Server.Simulator

'*******************************************************
' <summary>
'   Dialog zum Erfassen und Bearbeiten der Fahrer und ihrer Historie
' </summary>
Public Class FahrerDialog

''' <summary>
''' Working year, set only when AktJahr is left holding four digits. It is the upper bound for the
''' Debut and history-year checks and the default debut, so it stays 0 until that field has been
''' visited.
''' </summary>
Private _JahrAktuell As Integer
''' <summary>
''' Replaced in the Load handler by the connection from ConnectToAccess; every query and transaction
''' on the form goes through it.
''' </summary>
Private conn As New OleDb.OleDbConnection
''' <summary>
''' Reassigned by each write handler from conn.BeginTransaction and committed or rolled back there;
''' the select calls pass whatever it currently holds.
''' </summary>
Private trans As OleDb.OleDbTransaction
Private dbAllgemein As New FenvaLin.Server.DB_Daten.Allgemein
''' <summary>
''' Holds the rider being edited. The Leave handlers write single fields into it as they pass their
''' checks, so its properties build up until btnNew or btnUpd saves them; fillFahrer also uses it as
''' the read cursor.
''' </summary>
Private dbFahrer As New FenvaLin.Server.DB_Daten.Fahrer
Private dbFhrHist As New FenvaLin.Server.DB_Daten.FahrerHist
Private dbTTeiln As New FenvaLin.Server.DB_Daten.TourTeilnehmer
Private dbTyp As New FenvaLin.Server.DB_Daten.Typ
''' <summary>
''' Result of the last database call, shared by the write handlers and updateTT.
''' </summary>
Private dbOK As Boolean
''' <summary>
''' Supplies CheckStr_NumLim, which every Leave check below calls with a lower and an upper bound.
''' </summary>
Private smFunk As New FenvaLin.Server.Simulator.SmFunktionen
Private smHilfe As New FenvaLin.Server.Simulator.helpFenvaLin
Private _dsTableFhr As System.Data.DataTable
Private _dsTableNat As System.Data.DataTable
''' <summary>
''' Scratch column and row, reused while building and filling both grid tables.
''' </summary>
Private _dsColumn As System.Data.DataColumn
Private _dsRow As System.Data.DataRow
Private _dsTableFhrStyle As new DataGridTableStyle
Private _dsTableNatStyle As new DataGridTableStyle
''' <summary>
''' Last clicked or key-selected row index. The rider grid and the nation grid both use it, so a
''' click in one grid changes the reference row for the other grid's key handler.
''' </summary>
Private GridRowSelected As Integer
''' <summary>
''' Number of riders found by the last fillFahrer; 0 means the typed name is new and allows adding.
''' </summary>
Private _AnzFhr As Integer
''' <summary>
''' Id of the current rider; 0 when no rider or several riders match, which blocks history inserts.
''' </summary>
Private _FhrId As Long
''' <summary>
''' Short code of the chosen nation, set from the nation grid or from the loaded rider; checkFhr
''' refuses to save while it is empty.
''' </summary>
Private _Nat As String
''' <summary>
''' History year kept as text. AktJahr, Jahr or the history list set it; history writes use it as
''' their key, and updateTT converts it with CInt.
''' </summary>
Private _Tourjahr As String
''' <summary>
''' Raised while gridFhr_Select writes FhrName.Text, so the TextChanged handler this triggers does
''' not reload the rider and nation grids.
''' </summary>
Private _FhrSelected As Boolean
''' <summary>
''' Set by fillHist when the rider already has a history row for the year in AktJahr;
''' Jahr_TextChanged uses it to choose insert or update mode.
''' </summary>
Private _AktJahrHistVorh As Boolean
''' <summary>
''' Name filter for fillFahrer, copied from FhrName on every change.
''' </summary>
Private _FName As String

Public Sub New()
	MyBase.New()
	'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
	InitializeComponent()
	'Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu
	init()
End Sub
'*****************************************************
Public Sub init()

End Sub
'*****************************************************
Public sub Abschließen()
  Finalize()
End Sub
'*****************************************************
Private Sub FhrDlg_Loaded(sender As Object, e As System.EventArgs) _
	Handles MyBase.Load
' Lade Tabellen ins DataSet
createFhrTable()
formFhrTable()
createNatTable()
formNatTable()
' The grid tables and styles must already exist here, because fillFahrer writes into _dsTableFhr
' right after the connection opens.
conn = dbAllgemein.ConnectToAccess()
fillFahrer()
' The doping marker stays hidden until gridFhr_Select loads a rider whose Sperre flag is set.
Doping.Visible = False
End Sub
'*****************************************************
Private Sub FhrName_TextChanged(sender As Object, e As System.EventArgs) _
	Handles FhrName.TextChanged
If FhrName.Text.Length > 0 Then
  ' Prüfen ob letzter String ' ist
  If FhrName.Text.Substring(FhrName.Text.Length - 1, 1) = "'" Then
    ' An apostrophe typed at the end is swapped for a space, e.g. "D'" becomes "D ". The
    ' reassignment raises this handler again with the new text.
    FhrName.Text = FhrName.Text.Substring(0, FhrName.Text.Length - 1) & " "
  End If
End If
_FName = FhrName.Text
' Every change reloads the grid with the riders matching the text, then empties the edit and
' history areas and disables the buttons. While _FhrSelected is set, the reload is skipped but the
' clearing still runs, which is why gridFhr_Select writes the name before the other fields.
fillFahrer()
btnNew.Enabled = False
btnUpd.Enabled = False
btnDel.Enabled = False
clearAll()
HistJahr.Items.Clear()
' No match means a new rider. Adding is allowed only if a nation is already chosen, and _FhrId is
' reset so that history inserts stay blocked until the rider is saved.
If _AnzFhr = 0 Then
  If _Nat > "" Then btnNew.Enabled = True
  _FhrId = 0
End If
clearHist()
' Natinalitäten dem gewählten Fahrer entsprechend besetzen
fillNation()
End Sub
'*****************************************************
' Bei Verlassen des Textfeldes FhrName den Namen übertragen
' bzw. bis zum "," übertragen
' Bei Vorname ist gewoünschte Wirkung vorhanden, daher keine Übertragung
Private Sub FhrName_Leaved(sender As Object, e As System.EventArgs) _
	Handles FhrName.Leave
' Prüfen, ob kein Satz gefunden wurde
If _AnzFhr = 0 Then
  ' Name und Vorname an Klasse Fahrer übertragen
  dbFahrer.clearAll()
  Dim Length As Integer
  ' Only the part before the first comma becomes the surname: "Abc, Def" gives IndexOf 3 and
  ' FhrName "Abc". A comma at position 0 gives 0, so the whole text is kept.
  Length = FhrName.Text.IndexOf(",")
  If Length > 0 Then
    dbFahrer.FhrName = FhrName.Text.Substring(0, FhrName.Text.IndexOf(",")) 
  Else
    dbFahrer.FhrName = FhrName.Text
  End If
End If
End Sub
'*****************************************************
Private Sub gridFhr_Click(sender As Object, e As MouseEventArgs) _
	Handles Fahrer.MouseDown
Dim hti As DataGrid.HitTestInfo
' HitTest gives row -1 outside the data rows, which gridFhr_Select treats as no selection.
hti = Fahrer.HitTest(e.X, e.Y)
GridRowSelected = hti.Row
If hti.Type = DataGrid.HitTestType.Cell Then
  ' Column 0 is the hidden FhrId column, so this reads the rider id of the clicked row; clicks on
  ' headers or empty space reset the id to 0.
  _FhrId = Fahrer.Item(hti.Row, 0)
Else
  _FhrId = 0
End If
gridFhr_Select()
End Sub
'*****************************************************
Private Sub gridFhr_Key(sender As Object, e As EventArgs) _
  Handles Fahrer.CurrentCellChanged  
' Reacts only to moves of exactly one row from the last recorded row, as arrow keys make. Going
' from row 3 to row 4 loads row 4, while a change to the row a click just recorded gives a
' difference of 0 and no second load.
If Math.Abs(Fahrer.CurrentRowIndex - GridRowSelected) = 1 Then
  _FhrId = Fahrer.Item(Fahrer.CurrentRowIndex, 0)
  gridFhr_Select()
  GridRowSelected = Fahrer.CurrentRowIndex
End If
End Sub
'*****************************************************
Private Sub gridFhr_Select()
If GridRowSelected >= 0 Then
  ' Loads all columns of the rider with this id into dbFahrer.
  dbFahrer.SelAllById(conn, trans, _FhrId)
  _FhrSelected = True
  ' The raised guard stops the TextChanged handler from refiltering the grid. That handler still
  ' clears the other fields, so they are filled only after this assignment.
  FhrName.Text = dbFahrer.FhrName
  _FhrSelected = False
  Vorname.Text =  dbFahrer.Vorname
  ' Geburtsdatum
  If dbFahrer.GebDatumTT > 0 Then GebTT.Text = dbFahrer.GebDatumTT Else GebTT.Text = ""
  If dbFahrer.GebDatumMM > 0 Then GebMM.Text = dbFahrer.GebDatumMM Else GebMM.Text = ""
  If dbFahrer.GebDatumJJ > 0 Then GebJJJJ.Text = dbFahrer.GebDatumJJ Else GebJJJJ.Text = ""
  If dbFahrer.Groesse > 0 Then Größe.Text = dbFahrer.Groesse Else Größe.Text = ""
  If dbFahrer.Gewicht > 0 Then Gewicht.Text = dbFahrer.Gewicht Else Gewicht.Text = ""
  EigBerg.Checked = dbFahrer.Kletterer 
  EigSpr.Checked = dbFahrer.Sprinter 
  EigSprH.Checked = dbFahrer.SprHelfer 
  EigAusr.Checked = dbFahrer.Ausreisser 
  EigVerf.Checked = dbFahrer.Verfolger 
  EigTmp.Checked = dbFahrer.Tempo 
  EigZf.Checked = dbFahrer.Zeitfahrer 
  EigClas.Checked = dbFahrer.Classement 
  If dbFahrer.Sperre Then Doping.Visible = True Else Doping.Visible = False 
  btnDel.Enabled = True 
  btnUpd.Enabled = True
  dbFahrer.Abschließen(false)
  clearHist()
  fillHist()
  ' When the rider has history, the first listed year replaces the stored debut; otherwise the
  ' stored debut is shown, with 0 shown as blank.
  If HistJahr.Items.Count > 0 Then
    Debut.Text = HistJahr.Items(0)
    dbFahrer.Debut = Debut.Text
  Else
     If dbFahrer.Debut > 0 Then Debut.Text = dbFahrer.Debut Else Debut.Text = ""
  End If  
End If
' Runs with the guard lowered, so the nation grid is reloaded and fillNation marks the row
' matching dbFahrer.Nation and sets _Nat.
fillNation()
' Prefills the history year with the working year.
Jahr.Text = AktJahr.Text
End Sub
'*****************************************************
Private Sub AktJahr_Leaved(sender As Object, e As System.EventArgs) _
	Handles AktJahr.Leave
' Only four numeric characters are accepted. Anything else is selected and focus is held, so e.g.
' "202" cannot be left behind.
If AktJahr.Text.Length = 4 And IsNumeric(AktJahr.Text) Then
  _JahrAktuell = AktJahr.Text
  _Tourjahr = AktJahr.text
  Else  
  AktJahr.SelectAll()
  AktJahr.Focus() 
End If
End Sub
'*****************************************************
Private Sub Vorname_Leaved(sender As Object, e As System.EventArgs) _
	Handles Vorname.Leave
' Name und Vorname an Klasse Fahrer übertragen
dbFahrer.Vorname = Vorname.Text
End Sub
'*****************************************************
Private Sub Debut_Entered(sender As Object, e As System.EventArgs) _
	Handles Debut.Enter
Debut.SelectAll()
End Sub
'*****************************************************
Private Sub Debut_TextChanged(sender As Object, e As System.EventArgs) _
	Handles Debut.TextChanged
' A four-digit debut moves focus on to the birth day.
If Debut.Text.Length = 4 Then GebTT.Focus()
End Sub
'*****************************************************
Private Sub Debut_Leaved(sender As Object, e As System.EventArgs) _
	Handles Debut.Leave
If Debut.Text.Length = 0 Then
  ' An empty debut falls back to the working year, or to 0 while no working year is set. A filled
  ' one must pass the check with bounds 1999 and _JahrAktuell, else focus returns.
  If _JahrAktuell > 0 Then dbFahrer.Debut = _JahrAktuell Else dbFahrer.Debut = 0
ElseIf smFunk.CheckStr_NumLim(Debut.Text, 1999, _JahrAktuell) Then
  dbFahrer.Debut = Debut.Text
Else
  Debut.Focus()  
End If
Debut.SelectionLength = 0
End Sub
'*****************************************************
Private Sub GebTT_Entered(sender As Object, e As System.EventArgs) _
	Handles GebTT.Enter
GebTT.SelectAll()
End Sub
'*****************************************************
Private Sub GebTT_TextChanged(sender As Object, e As System.EventArgs) _
	Handles GebTT.TextChanged
If GebTT.Text.Length = 2 Then GebMM.Focus()
End Sub
'*****************************************************
Private Sub GebTT_Leaved(sender As Object, e As System.EventArgs) _
	Handles GebTT.Leave
' Empty means unknown and is stored as 0. Otherwise the day must pass the check with bounds 1 and
' 31 before it is copied; on failure focus returns and dbFahrer keeps its previous value.
If GebTT.Text.Length = 0 Then
  dbFahrer.GebDatumTT = 0
ElseIf smFunk.CheckStr_NumLim(GebTT.Text, 1, 31) Then
  dbFahrer.GebDatumTT = GebTT.Text
Else
  GebTT.Focus()  
End If
End Sub
'*****************************************************
Private Sub GebMM_Entered(sender As Object, e As System.EventArgs) _
	Handles GebMM.Enter
GebMM.SelectAll()
End Sub
'*****************************************************
Private Sub GebMM_TextChanged(sender As Object, e As System.EventArgs) _
	Handles GebMM.TextChanged
If GebMM.Text.Length = 2 Then
  ' Geburtsjahr zur Erleichterung bei der Eingabe mit 19 vorbesetzen
  GebJJJJ.Text = 19
  GebJJJJ.SelectionStart = 2 
  GebJJJJ.SelectionLength = 0
  GebJJJJ.Focus() 
End If
End Sub
'*****************************************************
Private Sub GebMM_Leaved(sender As Object, e As System.EventArgs) _
	Handles GebMM.Leave
' Same rule as the day, with bounds 1 and 12.
If GebMM.Text.Length = 0 Then
  dbFahrer.GebDatumMM = 0
ElseIf smFunk.CheckStr_NumLim(GebMM.Text, 1, 12) Then
  dbFahrer.GebDatumMM = GebMM.Text
Else
  GebMM.Focus()  
End If
End Sub
'*****************************************************
Private Sub GebJJ_TextChanged(sender As Object, e As System.EventArgs) _
	Handles GebJJJJ.TextChanged
If GebJJJJ.Text.Length = 4 Then Größe.Focus()
End Sub
'*****************************************************
Private Sub GebJJ_Leaved(sender As Object, e As System.EventArgs) _
	Handles GebJJJJ.Leave
' Prüfung als Integer um führende 0-en zu beseitigen
If GebJJJJ.Text.Length = 0 Then
  ' Same rule, with years accepted between 1950 and 1999.
  dbFahrer.GebDatumJJ = 0
ElseIf smFunk.CheckStr_NumLim(GebJJJJ.Text, 1950, 1999) Then
  dbFahrer.GebDatumJJ = GebJJJJ.Text
Else
  GebJJJJ.Focus()  
End If
End Sub
'*****************************************************
Private Sub Größe_Entered(sender As Object, e As System.EventArgs) _
	Handles Größe.Enter
Größe.SelectAll()
End Sub
'*****************************************************
Private Sub Größe_TextChanged(sender As Object, e As System.EventArgs) _
  Handles Größe.TextChanged
' Height has three digits, so the third one moves focus to weight.
If Größe.Text.Length = 3 Then Gewicht.Focus()
End Sub
'*****************************************************
Private Sub Größe_Leaved(sender As Object, e As System.EventArgs) _
  Handles Größe.Leave
' Height must lie between 150 and 200, and weight, below, between 53 and 92; an empty box stores
' 0.
If Größe.Text.Length = 0 Then
  dbFahrer.Groesse = 0
ElseIf smFunk.CheckStr_NumLim(Größe.Text, 150, 200) Then
  dbFahrer.Groesse = Größe.Text
Else
  Größe.Focus()  
End If
End Sub
'*****************************************************
Private Sub Gewicht_Entered(sender As Object, e As System.EventArgs) _
  Handles Gewicht.Enter
Gewicht.SelectAll()
End Sub
'*****************************************************
Private Sub Gewicht_Leaved(sender As Object, e As System.EventArgs) _
  Handles Gewicht.Leave
If Gewicht.Text.Length = 0 Then
  dbFahrer.Gewicht = 0
ElseIf smFunk.CheckStr_NumLim(Gewicht.Text, 53, 92) Then
  dbFahrer.Gewicht = Gewicht.Text
Else
  Gewicht.Focus()  
End If
End Sub
'*****************************************************
Private Sub gridNat_Click(sender As Object, e As MouseEventArgs) _
	Handles Nation.MouseDown
Dim hti As DataGrid.HitTestInfo
hti = Nation.HitTest(e.X, e.Y)
GridRowSelected = hti.Row
' Nationalität nur auswählen, wenn Fahrer hinzugefügt werden soll;
' bei bestehenden Datensätzen werden Nationalitäten einzeln aus der Historie 
' übernommen
If hti.Type = DataGrid.HitTestType.Cell Then
  ' Column 0 of the nation grid is the short code. A click on a cell enables adding only when the
  ' typed name matched no rider.
  _Nat = Nation.Item(hti.Row, 0)
  If _AnzFhr = 0 Then btnNew.Enabled = True
Else
  ' Clicking outside a cell clears the nation, which checkFhr then refuses.
  _Nat = vbNullString
End If
gridNat_Select()
End Sub
'*****************************************************
Private Sub gridNat_Key(sender As Object, e As EventArgs) _
  Handles Nation.CurrentCellChanged
' Same one-row-step rule as the rider grid, using the shared GridRowSelected.
If Math.Abs(Nation.CurrentRowIndex - GridRowSelected) = 1 Then
  _Nat = Nation.Item(Nation.CurrentRowIndex, 0)
  gridNat_Select()
  GridRowSelected = Nation.CurrentRowIndex
End If
End Sub
'*****************************************************
Private Sub gridNat_Select()
If GridRowSelected >= 0 Then
  ' The chosen code goes into dbFahrer at once; checkFhr copies _Nat again before saving.
  dbFahrer.Nation = _Nat
End If
End Sub
'*****************************************************
Private Sub clearAll()
' Datenbereich Fahrer leeren
Vorname.Text = ""
GebTT.Text = ""
GebMM.Text = ""
GebJJJJ.Text = ""
Größe.Text = ""
Gewicht.Text = ""
If _dsTableNat.Rows.Count > 0 Then Nation.UnSelect(Nation.CurrentRowIndex) ' Mono's CurrentRowIndex is 0, not -1, on an empty grid
' The trait boxes are reset too. Because only checkFhr copies them into dbFahrer, flags that were
' changed but not saved are lost when the name changes.
EigBerg.Checked = False
EigSpr.Checked = False 
EigSprH.Checked = False 
EigAusr.Checked = False 
EigVerf.Checked = False 
EigTmp.Checked = False 
EigZf.Checked = False 
EigClas.Checked = False
End Sub
'*****************************************************
Private Sub HistJahr_Selected(sender As Object, e As System.EventArgs) _
	Handles HistJahr.SelectedValueChanged
' Loads the history row for the rider and the selected year; the list holds strings, so CShort
' turns the item back into a number.
dbFhrHist.SelAllByFaIdJahr(conn, Nothing, _FhrId, CShort(HistJahr.SelectedItem))
_Tourjahr = dbFhrHist.TourJahr
Jahr.Text = _Tourjahr
PlatzGes.Text = dbFhrHist.PlatzGesamt
PlatzSpr.Text = dbFhrHist.PlatzSprint
PlatzBrg.Text = dbFhrHist.PlatzBerg
PlatzAggr.Text = dbFhrHist.PlatzAggr
EtpSiege.Text = dbFhrHist.EtpSiege
BestPlatz.Text = dbFhrHist.BestPlatz
TageGe.Text = dbFhrHist.TageGelb
TageGr.Text = dbFhrHist.TageGruen
TageRo.Text = dbFhrHist.TageRot
' Switches the history area to update mode and makes Enter press btnHistUpd.
btnHistIns.Enabled = False
btnHistUpd.Enabled = True
Me.AcceptButton = btnHistUpd
btnHistDel.Enabled = True
PlatzGes.Select()
End Sub

'*****************************************************
Private Sub Jahr_TextEntered(sender As Object, e As System.EventArgs) _
	Handles Jahr.Enter
Jahr.SelectAll()
End Sub
'*****************************************************
Private Sub Jahr_TextChanged(sender As Object, e As System.EventArgs) _
	Handles Jahr.TextChanged
' At four characters the mode depends only on whether the working year already has a history row,
' not on the year typed; Jahr_TextLeaved refines this when the field is left.
If Jahr.Text.Length = 4 Then
  ' Prüfen, ob Auswahljahr akt.Jahr entspricht 
  ' Damit wird vermieden, daß EINFÜGEN und UPDATEN gleichzeitig aktiv sind
  If _AktJahrHistVorh Then
    btnHistIns.Enabled = False 
    btnHistUpd.Enabled = True
    btnHistDel.Enabled = True
    Me.AcceptButton = btnHistUpd
  Else
    btnHistIns.Enabled = True 
    btnHistUpd.Enabled = False
    btnHistDel.Enabled = False
    Me.AcceptButton = btnHistIns
  End If  
  PlatzGes.Focus()  
End If
End Sub
'*****************************************************
Private Sub Jahr_TextLeaved(sender As Object, e As System.EventArgs) _
	Handles Jahr.Leave
Jahr.SelectionLength = 0
' An empty year disables insert. A filled one must pass the check with bounds 1990 and
' _JahrAktuell, else focus is held.
If Jahr.Text.Length = 0 Then
  btnHistIns.Enabled = False
ElseIf smFunk.CheckStr_NumLim(Jahr.Text, 1990, _JahrAktuell) Then
  ' Prüfen, ob in Listbox VOrhanden 
	If HistJahr.Items.Contains(Jahr.Text) Then
    ' A year already in the list means update mode, and it becomes the key for the update.
    btnHistIns.Enabled = False
    btnHistUpd.Enabled = True
    Me.AcceptButton = btnHistUpd
    _Tourjahr = Jahr.Text
	' Kontrolle, ob bereits ein Update eingestellt ist
	ElseIf Not (HistJahr.SelectedItem = Jahr.Text) Then
    ' A year not in the list, and not the one already loaded from it, means insert mode; the
    ' statistics boxes are cleared so the new row starts empty.
    btnHistIns.Enabled = True
    Me.AcceptButton = btnHistIns
    btnHistUpd.Enabled = False
    btnHistDel.Enabled = False
    _Tourjahr = Jahr.Text
    PlatzGes.Text = ""
    PlatzSpr.Text = ""
    PlatzBrg.Text = ""
    PlatzAggr.Text = ""
    EtpSiege.Text = ""
    BestPlatz.Text = ""
    TageGe.Text = ""
    TageGr.Text = ""
    TageRo.Text = ""
  End If
Else
  Jahr.Focus()
End If
End Sub
'*****************************************************
Private Sub PlatzGes_TextEntered(sender As Object, e As System.EventArgs) _
	Handles PlatzGes.Enter
PlatzGes.SelectAll()
End Sub
'*****************************************************
Private Sub PlatzGes_TextChanged(sender As Object, e As System.EventArgs) _
	Handles PlatzGes.TextChanged
' Placings have up to three digits, so the third digit moves focus to the next box; the Leave
' handlers accept 0 to 198.
If PlatzGes.Text.Length = 3 Then PlatzSpr.Focus()
End Sub
'*****************************************************
Private Sub PlatzGes_TextLeaved(sender As Object, e As System.EventArgs) _
  Handles PlatzGes.Leave
PlatzGes.SelectionLength = 0
If PlatzGes.Text.Length > 0 Then
  ' An empty box is accepted and stored as 0 by fillDBHist; a failed range check holds focus.
  If Not smFunk.CheckStr_NumLim(PlatzGes.Text, 0, 198) Then PlatzGes.Focus()
End If
End Sub
'*****************************************************
Private Sub PlatzSpr_TextEntered(sender As Object, e As System.EventArgs) _
	Handles PlatzSpr.Enter
PlatzSpr.SelectAll()
End Sub
'*****************************************************
Private Sub PlatzSpr_TextChanged(sender As Object, e As System.EventArgs) _
	Handles PlatzSpr.TextChanged
If PlatzSpr.Text.Length = 3 Then PlatzBrg.Focus()
End Sub
'*****************************************************
Private Sub PlatzSpr_TextLeaved(sender As Object, e As System.EventArgs) _
  Handles PlatzSpr.Leave
PlatzSpr.SelectionLength = 0
If PlatzSpr.Text.Length > 0 Then
  If Not smFunk.CheckStr_NumLim(PlatzSpr.Text, 0, 198) Then PlatzSpr.Focus()
End If
End Sub
'*****************************************************
Private Sub PlatzBrg_TextEntered(sender As Object, e As System.EventArgs) _
	Handles PlatzBrg.Enter
PlatzBrg.SelectAll()
End Sub
'*****************************************************
Private Sub PlatzBrg_TextChanged(sender As Object, e As System.EventArgs) _
	Handles PlatzBrg.TextChanged
If PlatzBrg.Text.Length = 3 Then PlatzAggr.Focus()
End Sub
'*****************************************************
Private Sub PlatzBrg_TextLeaved(sender As Object, e As System.EventArgs) _
  Handles PlatzBrg.Leave
PlatzBrg.SelectionLength = 0
If PlatzBrg.Text.Length > 0 Then
  If Not smFunk.CheckStr_NumLim(PlatzBrg.Text, 0, 198) Then PlatzBrg.Focus()
End If
End Sub
'*****************************************************
Private Sub PlatzAggr_TextEntered(sender As Object, e As System.EventArgs) _
	Handles PlatzAggr.Enter
PlatzAggr.SelectAll()
End Sub
'*****************************************************
Private Sub PlatzAggr_TextChanged(sender As Object, e As System.EventArgs) _
	Handles PlatzAggr.TextChanged
If PlatzAggr.Text.Length = 3 Then EtpSiege.Focus()
End Sub
'*****************************************************
Private Sub PlatzAggr_TextLeaved(sender As Object, e As System.EventArgs) _
  Handles PlatzAggr.Leave
PlatzAggr.SelectionLength = 0
If PlatzAggr.Text.Length > 0 Then
  If Not smFunk.CheckStr_NumLim(PlatzAggr.Text, 0, 198) Then PlatzAggr.Focus()
End If
End Sub
'*****************************************************
Private Sub EtpSiege_TextEntered(sender As Object, e As System.EventArgs) _
	Handles EtpSiege.Enter
EtpSiege.SelectAll()
End Sub
'*****************************************************
Private Sub EtpSiege_TextChanged(sender As Object, e As System.EventArgs) _
	Handles EtpSiege.TextChanged
If EtpSiege.Text.Length > 0 Then
  ' A single digit moves on only when it is 2 or more, since a 1 may start 10 to 19. So "1" waits,
  ' while "10" or "3" move on; the day counts below follow the same rule.
  If EtpSiege.Text.Length = 2 Or Val(EtpSiege.Text) > 1 Then BestPlatz.Focus()
End If
End Sub
'*****************************************************
Private Sub EtpSiege_TextLeaved(sender As Object, e As System.EventArgs) _
  Handles EtpSiege.Leave
EtpSiege.SelectionLength = 0
If EtpSiege.Text.Length > 0 Then
  ' Stage wins and the day counts below must lie between 0 and 20.
  If Not smFunk.CheckStr_NumLim(EtpSiege.Text, 0, 20) Then EtpSiege.Focus()
End If
End Sub
'*****************************************************
Private Sub BestPlatz_TextEntered(sender As Object, e As System.EventArgs) _
	Handles BestPlatz.Enter
BestPlatz.SelectAll()
End Sub
'*****************************************************
Private Sub BestPlatz_TextChanged(sender As Object, e As System.EventArgs) _
	Handles BestPlatz.TextChanged
If BestPlatz.Text.Length > 0 Then
  ' Best placing moves on after three digits, like the other placings.
  If BestPlatz.Text.Length = 3 Then TageGe.Focus()
End If
End Sub
'*****************************************************
Private Sub BestPlatz_TextLeaved(sender As Object, e As System.EventArgs) _
  Handles BestPlatz.Leave
BestPlatz.SelectionLength = 0
If BestPlatz.Text.Length > 0 Then
  If Not smFunk.CheckStr_NumLim(BestPlatz.Text, 0, 198) Then BestPlatz.Focus()
End If
End Sub
'*****************************************************
Private Sub TageGe_TextEntered(sender As Object, e As System.EventArgs) _
	Handles TageGe.Enter
TageGe.SelectAll()
End Sub
'*****************************************************
Private Sub TageGe_TextChanged(sender As Object, e As System.EventArgs) _
	Handles TageGe.TextChanged
If TageGe.Text.Length > 0 Then
  If TageGe.Text.Length = 2 Or Val(TageGe.Text) > 1 Then TageGr.Focus()
End If
End Sub
'*****************************************************
Private Sub TageGe_TextLeaved(sender As Object, e As System.EventArgs) _
  Handles TageGe.Leave
TageGe.SelectionLength = 0
If TageGe.Text.Length > 0 Then
  If Not smFunk.CheckStr_NumLim(TageGe.Text, 0, 20) Then TageGe.Focus()
End If
End Sub
'*****************************************************
Private Sub TageGr_TextEntered(sender As Object, e As System.EventArgs) _
	Handles TageGr.Enter
TageGr.SelectAll()
End Sub
'*****************************************************
Private Sub TageGr_TextChanged(sender As Object, e As System.EventArgs) _
	Handles TageGr.TextChanged
If TageGr.Text.Length > 0 Then
  If TageGr.Text.Length = 2 Or Val(TageGr.Text) > 1 Then TageRo.Focus()
End If
End Sub
'*****************************************************
Private Sub TageGr_TextLeaved(sender As Object, e As System.EventArgs) _
  Handles TageGr.Leave
TageGr.SelectionLength = 0
If TageGr.Text.Length > 0 Then
  If Not smFunk.CheckStr_NumLim(TageGr.Text, 0, 20) Then TageGr.Focus()
End If
End Sub
'*****************************************************
Private Sub TageRo_TextEntered(sender As Object, e As System.EventArgs) _
	Handles TageRo.Enter
TageRo.SelectAll()
End Sub
'*****************************************************
Private Sub TageRo_TextChanged(sender As Object, e As System.EventArgs) _
	Handles TageRo.TextChanged
If TageRo.Text.Length > 0 Then
  If TageRo.Text.Length = 2 Or Val(TageRo.Text) > 1 Then 
    ' After the last count, focus goes to whichever rider button is enabled.
    If btnUpd.Enabled Then btnUpd.Focus() Else btnNew.Focus()
  End If  
End If
End Sub
'*****************************************************
Private Sub TageRo_TextLeaved(sender As Object, e As System.EventArgs) _
  Handles TageRo.Leave
TageRo.SelectionLength = 0
If TageRo.Text.Length > 0 Then
  If Not smFunk.CheckStr_NumLim(TageRo.Text, 0, 20) Then TageRo.Focus()
End If
End Sub
'*****************************************************
Private Sub clearHist()
' clear Datenbereich Hist
Jahr.Text = ""
PlatzGes.Text = ""
PlatzSpr.Text = ""
PlatzBrg.Text = ""
PlatzAggr.Text = ""
EtpSiege.Text = ""
BestPlatz.Text = ""
TageGe.Text = ""
TageGr.Text = ""
TageRo.Text = ""
' Also disables the history update, so a year must be picked again before the next update.
btnHistUpd.Enabled = False
End Sub
'*****************************************************
Private Sub btnNew_Click(sender As Object, e As System.EventArgs) _
	Handles btnNew.Click
' Felder, die bei der Erfassung nicht angehoben sind, werden analog 
' der bei der Initialisierung der DataTables vorbesetzten Indikatoren
' vorbesetzt:
' Für int, long, ... : 0
' Für String: ""
' Logical: false
' Systemprüfungen durchführen
If checkFhr() Then
' Let's go: Hinzufügen
  dbFahrer.Debut = _JahrAktuell
  ' The debut is set to the working year, overriding any typed value. The insert runs in its own
  ' transaction and is rolled back on failure.
  trans = conn.BeginTransaction()
  dbOK = dbFahrer.insAll(conn, trans)
  If dbOK Then
    trans.Commit()
    HistJahr.Items.Clear()
    clearHist()
  Else
    trans.Rollback()
    MsgBox("Neuaufnahme nicht ausgeführt")
  End If
  btnNew.Enabled = False
  ' Reloading with the unchanged name filter now finds the new rider. If he is the only match,
  ' fillFahrer leaves his id in _FhrId, which lets btnHistIns add history right away.
  fillFahrer()
  dbFhrHist.clearAll()
End If
End Sub
'*****************************************************
Private Sub btnUpd_Click(sender As Object, e As System.EventArgs) _
	Handles btnUpd.Click
If checkFhr() Then
  ' The id comes from the grid selection; the other fields reached dbFahrer through the Leave
  ' handlers and checkFhr.
  dbFahrer.FahrerId = _FhrId
  trans = conn.BeginTransaction()
  dbOK = dbFahrer.updFhrAll(conn, trans)
  If dbOK  Then
    trans.Commit()
    clearHist()
    ' After the commit, the eight trait flags are also copied to the rider's tour participant row
    ' for _Tourjahr.
    dbOK = updateTT()
  Else
    trans.Rollback()
    MsgBox("Ändern nicht ausgeführt")
  End If
  dbFhrHist.clearAll() 
' Button Update auf disabled 
  btnHistUpd.Enabled = False
End If
End Sub
'*****************************************************
Private function updateTT() As Boolean
' Alle eingestellte Fahrereigenschaften aktuell auf Tourteilnehmer übertragen
dbOK = dbTTeiln.SelTTIdFormByFhrIdJahr(conn, trans, _FhrId, CInt(_Tourjahr))
' Looks up the participant row for the rider and _Tourjahr, which must hold a numeric year for
' CInt. A TTId of 0 means no such row: nothing is changed and the lookup result is returned.
if dbOK then 
  If dbTTeiln.TTId > 0 Then
    dbTTeiln.RolleChef = dbFahrer.Classement
    dbTTeiln.RoAusreisser = dbFahrer.Ausreisser
    dbTTeiln.RoKletterer = dbFahrer.Kletterer
    dbTTeiln.RoSprHelfer = dbFahrer.SprHelfer
    dbTTeiln.RoSprinter = dbFahrer.Sprinter
    dbTTeiln.RoTempo = dbFahrer.Tempo
    dbTTeiln.RoVerfolger = dbFahrer.Verfolger
    dbTTeiln.RoZeitfahrer = dbFahrer.Zeitfahrer
    dbOK = dbTTeiln.updRoAllByTTId(conn, trans)
    If Not dbOK Then
      MsgBox("Anpassen TourTeilnehmer nicht ausgeführt")
    End If   
  End If
End If
Return dbOK
End Function 
'*****************************************************
Private Sub btnDel_Click(sender As Object, e As System.EventArgs) _
	Handles btnDel.Click
trans = conn.BeginTransaction()
' Deletes the rider with the current grid id.
dbOK = dbFahrer.delFahrer(conn, trans, _FhrId)
If dbOK Then
  trans.Commit()
  ' Namenselement beliebig kürzen, damit Liste neu aufgebaut wird 
  _FName = _FName.Substring(0, 1)
  FhrName.Text = _FName
  fillFahrer()
Else
  trans.Rollback()
  MsgBox("Löschen nicht ausgeführt")
End If
dbFhrHist.clearAll() 
End Sub
'*****************************************************
Private Sub btnHistIns_Click(sender As Object , e As System.EventArgs) _
	Handles btnHistIns.Click
' The rider must be saved and uniquely selected first, because the history row is keyed by _FhrId.
If _FhrId = 0 Then
  MsgBox("Fahrer noch nicht angelegt")
Else
  fillDBHist()
  trans = conn.BeginTransaction()
  dbOK = dbFhrHist.insAll(conn, trans)
  If dbOK Then
    trans.Commit()
    ' Reloads the year list so the new year appears and can be picked for update.
    fillHist()
    clearHist()
    Jahr.Focus()
  Else
    trans.Rollback()
    MsgBox("Einfügen nicht ausgeführt")
  End If
  btnHistIns.Enabled = False
  btnHistUpd.Enabled = False
End If
End Sub
'*****************************************************
Private Sub btnHistUpd_Click(sender As Object, e As System.EventArgs) _
	Handles btnHistUpd.Click
' Copies the boxes under the key _FhrId and _Tourjahr, so the row changed is the one for the last
' chosen year.
fillDBHist()
trans = conn.BeginTransaction()
dbOK = dbFhrHist.updFhrAll(conn, trans)
If dbOK  Then
  trans.Commit()
' Datenbereich Hist leeren
  clearHist()
  Jahr.Focus()
Else
  trans.Rollback()
  MsgBox("Ändern nicht ausgeführt")
End If
End Sub
'*****************************************************
Private Sub btnHistDel_Click(sender As Object, e As System.EventArgs) _
	Handles btnHistDel.Click
' The history row to delete is identified by rider id and _Tourjahr; afterwards the year list is
' rebuilt.
dbFhrHist.FahrerId = _FhrId
dbFhrHist.TourJahr = _Tourjahr
trans = conn.BeginTransaction()
dbOK = dbFhrHist.delFahrer(conn, trans)
If dbOK Then
  trans.Commit()
' Datenbereich Hist leeren
  clearHist()
  fillHist()
Else
  trans.Rollback()
  MsgBox("Ändern nicht ausgeführt")
End If
End Sub
'*****************************************************
Private Sub btnHelp_Click(sender As Object, e As System.EventArgs) _
	Handles btnHelp.Click
smHilfe.DisplayHelp("Fahrer verwalten")
End Sub
'*****************************************************
Private Function checkFhr() As Boolean
' Fahrer dbFahrer nur ändern, wenn gültige Werte hinterlegt
' Methoden, bei denen die Ergebnisse sofort auf dbFahrer übertragen werden 
' im Click-Event füllen. Vollausbau: Zwischenpuffer erstellen, Durchführen 
' der Prüfungen (wie bei Client) und ok beide buffer übereinstimmen.
if _Nat = vbNullString Then
  ' Both an unset and an empty nation are refused. Only after this are the nation and the eight
  ' trait boxes copied into dbFahrer; the personal fields were copied earlier by their Leave
  ' handlers.
  MsgBox("Nationalität nicht ausgewählt")
Else
  If _Nat.Length = 0 Then
    MsgBox("Nationalität nicht ausgewählt")
  Else  
    dbFahrer.Nation = _Nat
    dbFahrer.Kletterer = EigBerg.Checked 
    dbFahrer.Sprinter = EigSpr.Checked 
    dbFahrer.SprHelfer = EigSprH.Checked 
    dbFahrer.Ausreisser = EigAusr.Checked 
    dbFahrer.Verfolger = EigVerf.Checked 
    dbFahrer.Tempo = EigTmp.Checked 
    dbFahrer.Zeitfahrer = EigZf.Checked 
    dbFahrer.Classement = EigClas.Checked 
    Return True
  End If
End If
Return False
End Function
'*****************************************************
' DataTable für die Tabelle Fahrer erstellen
Private sub createFhrTable()
' Die Tabelle Fahrer generieren
_dsTableFhr = new system.Data.DataTable("Fahrer")
'Schema mit verzögerter Anzeige
  _dsTableFhr.BeginInit()
' Spalte FhrId
  _dsColumn = New DataColumn()
  ' FhrId must stay the first column, because both rider grid handlers read the id with Item(row,
  ' 0).
  _dsColumn.DataType = System.Type.GetType("System.Int32")
  _dsColumn.ColumnName = "FhrId"
  _dsTableFhr.Columns.Add(_dsColumn)
' Spalte FName
  _dsColumn = New DataColumn()
  _dsColumn.DataType = System.Type.GetType("System.String")
  _dsColumn.ColumnName = "FName"
  _dsTableFhr.Columns.Add(_dsColumn)
' Spalte VName
  _dsColumn = New DataColumn()
  _dsColumn.DataType = System.Type.GetType("System.String")
  _dsColumn.ColumnName = "VName"
  _dsTableFhr.Columns.Add(_dsColumn)
' Spalte GebDat
  _dsColumn = New DataColumn()
  _dsColumn.DataType = System.Type.GetType("System.String")
  _dsColumn.ColumnName = "GebDat"
  _dsTableFhr.Columns.Add(_dsColumn)
' Schema-Definition abschließen
_dsTableFhr.EndInit()
_dsTableFhr.DefaultView.AllowNew = False ' else Mono's read-only DataGrid fails when it gets the focus while empty
Fahrer.DataSource = _dsTableFhr
End sub
'*****************************************************
' Spalten des Grids Fahrer aufziehen
Private Sub formFhrTable()
' Schnittstelle MappingName zu Name der Tabelle koppelt das Grid-Element 
' mit den Daten 
Dim dsColumnFhrId As New DataGridTextBoxColumn
Dim dsColumnFName As New DataGridTextBoxColumn
Dim dsColumnVName As New DataGridTextBoxColumn
Dim dsColumnGebDa As New DataGridTextBoxColumn

' The style name must equal the DataTable name "Fahrer" for the grid to apply these column
' settings.
_dsTableFhrStyle.MappingName = "Fahrer"
' Kopf und Breite der Spalten 
  dsColumnFhrId.MappingName = "FhrId"
  dsColumnFhrId.HeaderText = "FhrId"
  ' Width 0 hides the id column while it stays column 0 for the click handlers.
  dsColumnFhrId.Width = 0
_dsTableFhrStyle.GridColumnStyles.Add(dsColumnFhrId)
  dsColumnFName.MappingName = "FName"
  dsColumnFName.HeaderText = "Name"
  dsColumnFName.Width = 100
' Hinzufügen der Spalte der DataGridTableStyle
_dsTableFhrStyle.GridColumnStyles.Add(dsColumnFName)
  dsColumnVName.MappingName = "VName"
  dsColumnVName.HeaderText = "Vorname"
  dsColumnVName.Width = 96
_dsTableFhrStyle.GridColumnStyles.Add(dsColumnVName)
  dsColumnGebDa.MappingName = "GebDat"
  dsColumnGebDa.HeaderText = "GebDat"
  dsColumnGebDa.Width = 62
  dsColumnGebDa.Alignment = HorizontalAlignment.Right
_dsTableFhrStyle.GridColumnStyles.Add(dsColumnGebDa)
' Headerzeile unsichtbar
_dsTableFhrStyle.RowHeadersVisible = False
' Hintergrundfarbe
_dsTableFhrStyle.BackColor = Color.LightYellow
_dsTableFhrStyle.AlternatingBackColor = Color.LightYellow
' Grid dem TableStyle zuweisen
Fahrer.TableStyles.Add(_dsTableFhrStyle)
End Sub
'*****************************************************
  ' Tabelle Fahrer porwiegend aus Fhr, FhrHist
  ' Vorhandene Tabelle löschen, freigeben
Private Sub fillFahrer()
' Abhörpunkt FhrId = _FhrId, _FName, GridRowSelected
'************************************************************
If Not _FhrSelected Then
  clearAll()
  _dsTableFhr.Clear()
  ' Selects the riders whose name fits _FName, sorted by name, and reads them row by row.
  dbFahrer.SelAllByNameSortName(conn, _FName)
  _AnzFhr = 0
' Schema VERZÖGERT mit Daten laden
  _dsTableFhr.BeginLoadData()
' Daten einlesen
  While dbFahrer.readNextAll()
    _dsRow = _dsTableFhr.NewRow()
    _dsRow("FhrId") = dbFahrer.FahrerId
    ' _FhrId is overwritten for each row, so after the loop it holds the last rider read.
    _FhrId = dbFahrer.FahrerId
    _dsRow("FName") = dbFahrer.FhrName
    _dsRow("VName") = dbFahrer.Vorname
    ' Builds day.month.year from the three integers, e.g. 5 and 3 give "5.3." followed by the
    ' year; unknown parts show as 0.
    _dsRow("GebDat") = dbFahrer.GebDatumTT & "." & dbFahrer.GebDatumMM _
      & "." & dbFahrer.GebDatumJJ
    _dsTableFhr.Rows.Add(_dsRow)
    _AnzFhr = _AnzFhr + 1
  End While
' Prüfen, ob Mehrfacheinträge gefunden wurden 
  _dsTableFhr.EndLoadData()
  _dsTableFhr.AcceptChanges() ' Mono's DataGrid shows rows loaded this way only after AcceptChanges
  ' The id is kept only when exactly one rider matches. Zero or several matches reset it to 0, so
  ' three matches leave _FhrId at 0 until a row is picked.
  If _AnzFhr <> 1 Then
    _FhrId = 0
  ElseIf _AnzFhr = 0 Then
    Nation.Select(-1) ' clear Auswahl
  End If 
  dbFahrer.Abschließen(false)
End If
'************************************************************
End Sub
'*****************************************************
Private Sub createNatTable()
' Die Tabelle generieren
_dsTableNat = new system.Data.DataTable("Nation")
'Schema mit verzögerter Anzeige
  _dsTableNat.BeginInit()
' Spalte Kurz
  _dsColumn = New DataColumn()
  _dsColumn.DataType = System.Type.GetType("System.String")
  ' Kurz must stay the first column, since the nation grid handlers read the code with Item(row,
  ' 0).
  _dsColumn.ColumnName = "Kurz"
  _dsTableNat.Columns.Add(_dsColumn)
' Spalte Lang vom Typ String
  _dsColumn = New DataColumn()
  _dsColumn.DataType = System.Type.GetType("System.String")
  _dsColumn.ColumnName = "Lang"
  _dsTableNat.Columns.Add(_dsColumn)
' Schema-Definition abschließen
_dsTableNat.EndInit()
_dsTableNat.DefaultView.AllowNew = False ' else Mono's read-only DataGrid fails when it gets the focus while empty
Nation.DataSource = _dsTableNat
End sub
'*****************************************************
Private Sub formNatTable()
' Schnittstelle MappingName zu Name der Tabelle koppelt das Grid-Element 
' mit den Daten 
Dim dsColumnKurz As New DataGridTextBoxColumn
Dim dsColumnLang As New DataGridTextBoxColumn
' As with the rider grid, this name must match the DataTable name "Nation".
_dsTableNatStyle.MappingName = "Nation"
' Kopf und Breite der Spalten 
  dsColumnKurz.MappingName = "Kurz"
  dsColumnKurz.HeaderText = "Nat."
  dsColumnKurz.Width = 32
' Hinzufügen der Spalte der DataGridTableStyle
_dsTableNatStyle.GridColumnStyles.Add(dsColumnKurz)
  dsColumnLang.MappingName = "Lang"
  dsColumnLang.HeaderText = "Nationalität"
  dsColumnLang.Width = 90
' Hinzufügen der Spalte der DataGridTableStyle
_dsTableNatStyle.GridColumnStyles.Add(dsColumnLang)
' Headerzeile unsichtbar
_dsTableNatStyle.RowHeadersVisible = False
' Hintergrundfarbe
_dsTableNatStyle.BackColor = Color.LightYellow
_dsTableNatStyle.AlternatingBackColor = Color.LightYellow
' Grid dem TableStyle zuweisen
Nation.TableStyles.Add(_dsTableNatStyle)
End Sub
'*****************************************************
Private Sub fillNation()
' Zugriff auf die Tabelle Typ
Dim _rowfound As Integer
Dim rowSelected As Integer
Dim NationInput As New SortedList()

If Not _FhrSelected Then
  _dsTableNat.Clear()
  ' Reads the type entries for two fixed codes into a SortedList keyed by description, so the grid
  ' lists nations alphabetically by long name. A duplicate description would make Add throw.
  dbTyp.selABWbyOK(conn, "tem", "her")
  While dbTyp.ReadNextABW()
    _rowfound += 1 
    NationInput.Add(dbTyp.Beschreibung, dbTyp.Auspraegung)
    ' _Nat takes the loaded rider's nation when that code occurs among the entries.
    If dbTyp.Auspraegung = dbFahrer.Nation then _Nat = dbFahrer.Nation
  End While
  dbTyp.Abschließen(false)
' Nationen aus der Sortedlist übernehmen
  Dim i As Integer
  _dsTableNat.BeginLoadData()
  ' _rowfound equals the number of list entries. Each sorted entry becomes one row, with the code
  ' in Kurz and the description in Lang.
  For i = 0 to _rowfound - 1
    _dsRow = _dsTableNat.NewRow()
    _dsRow("Kurz") = NationInput.GetByIndex(i)
    _dsRow("Lang") = NationInput.GetKey(i)
    _dsTableNat.Rows.Add(_dsRow)
    ' rowSelected records the sorted position of _Nat. It starts at 0, so without a match the
    ' first row is marked.
    If _Nat = NationInput.GetByIndex(i) Then
      rowSelected = i
    End If
  Next
  _dsTableNat.EndLoadData()
  _dsTableNat.AcceptChanges() ' Mono's DataGrid shows rows loaded this way only after AcceptChanges
' Zeile markieren
  If rowSelected > -1 Then 
    ' Marks the row and moves the current cell onto it, so the grid shows the rider's nation.
    Nation.Select(rowSelected)
    Nation.CurrentCell = New DataGridCell(0, rowSelected)
  End If
End If

End Sub
'*****************************************************
Private Sub fillHist()
' Abhörpunkt _FhrId
'*************************************
' Listbox Histjahr
dbFhrHist.SelJahrByFaId(conn, _FhrId)
HistJahr.Items.Clear()
' Prüfen, ob akt. Jahr bereits in Datenbank vorhanden
_AktJahrHistVorh = False
  ' BeginUpdate and EndUpdate hold back repainting while the list is filled.
  HistJahr.BeginUpdate()
' Daten einlesen
  While dbFhrHist.readNextJahr()
    ' The comparison with the working year runs only when AktJahr is filled, since CInt of empty
    ' text would fail; a match sets _AktJahrHistVorh.
    If AktJahr.Text > "" Then
      If dbFhrHist.TourJahr = CInt(AktJahr.Text) Then _AktJahrHistVorh = True 
    End If  
    HistJahr.Items.Add(dbFhrHist.TourJahr.ToString())
  End While
'Historysaetze geben
  HistJahr.EndUpdate()
' Tabellen schließen
  dbFhrHist.Abschließen(false)
End Sub
'*****************************************************
Private Sub fillDBHist()
' Übertragung aller Daten von den Anzeigefeldern auf dbFhrHist
dbFhrHist.FahrerId = _FhrId
' _Tourjahr is the key of the row and comes from the history list or the Jahr box.
dbFhrHist.TourJahr = _Tourjahr
' Empty boxes are stored as 0; filled ones are converted from their text, which the Leave handlers
' have range-checked.
if PlatzGes.Text.length = 0 Then dbFhrHist.PlatzGesamt = 0 Else dbFhrHist.PlatzGesamt = PlatzGes.text
if PlatzSpr.Text.length = 0 Then dbFhrHist.PlatzSprint = 0 Else dbFhrHist.PlatzSprint = PlatzSpr.text
if PlatzBrg.Text.length = 0 Then dbFhrHist.PlatzBerg = 0 Else dbFhrHist.PlatzBerg = PlatzBrg.text
if PlatzAggr.Text.length = 0 Then dbFhrHist.PlatzAggr = 0 Else dbFhrHist.PlatzAggr = PlatzAggr.text
if EtpSiege.Text.length = 0 Then dbFhrHist.EtpSiege = 0 Else dbFhrHist.EtpSiege = EtpSiege.text
if BestPlatz.Text.length = 0 Then dbFhrHist.BestPlatz = 0 Else dbFhrHist.BestPlatz = BestPlatz.text
if TageGe.Text.length = 0 Then dbFhrHist.TageGelb = 0 Else dbFhrHist.TageGelb = TageGe.text
if TageGr.Text.length = 0 Then dbFhrHist.TageGruen = 0 Else dbFhrHist.TageGruen = TageGr.text
if TageRo.Text.length = 0 Then dbFhrHist.TageRot = 0 Else dbFhrHist.TageRot = TageRo.text
End Sub
'*****************************************************

End Class
