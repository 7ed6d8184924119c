' Windows Forms dialog that lists the Etappenabschnitte of one Etappe, whose id comes through the
' constructor, shows the details of the selected one and runs editing, splitting, re-modelling,
' copying and deletion against the database. SelForm_Loaded reads the Etappe header, builds both
' grids and calls fillEtAb, which walks the sections by their tree-numbered sequence numbers into
' parallel arrays and the grid and ends in fillEtAbDetail. The grid's mouse and keyboard handlers
' set _EAId and call gridEA_Select, which reloads the detail boxes and their backing fields. The
' Leave handlers validate edits into those backing fields and enable btnUpd, whose handler writes
' the differences in one transaction. All database helpers share the connection conn and the trans
' field; each write action puts a new transaction into trans and commits or rolls it back
' according to DbOK.
Imports OleDb
Imports FenvaLin.Server.DB_Daten
Imports SubGeografie
Imports FenvaLin.Client.VerwCockpit
Imports FenvaLin.Server.Simulator

Public Class EASelDialog

    ''' <summary>
    ''' Replaced in SelForm_Loaded by Allgemein.ConnectToAccess; every helper call in the dialog
    ''' passes this one connection.
    ''' </summary>
    Private conn As New OleDbConnection
    ''' <summary>
    ''' Holds the transaction last started by btnUpd, btnDiv, btnRkop or btnDel and keeps it
    ''' afterwards; every helper call, reads included, receives whatever it currently holds.
    ''' </summary>
    Private trans As OleDbTransaction

    Private DbAllgemein As New Allgemein
    Private DbEtappe As New Etappe
    ''' <summary>
    ''' Besides reading and writing, this object keeps the values of the section last loaded by
    ''' fillEtAbDetail; btnUpd_Click compares the edited backing fields against them and
    ''' btnMod_Click reads its KmStand.
    ''' </summary>
    Private DbEtAb As New EtpAbschnitt
    Private DbOrt As New Ort
    Private DbStrAb As New StrAbschnitt
    Private DbTyp As New Typ
    ''' <summary>
    ''' Result flag chained through the steps of each action: once a step returns False the later
    ''' steps are skipped and the transaction is rolled back instead of committed.
    ''' </summary>
    Private DbOK As Boolean
    Private FuEtp As New FunkEtappe
    Private FuEtAb As New FunkEtAb
    Private FuOrt As New FunkOrt
    ''' <summary>
    ''' Progress window, shown only by btnMod_Click while it clears the data of the following
    ''' sections.
    ''' </summary>
    Private FrmFortschritt As New Zeitstrahl(4, 48)
    Private smFunk As New SmFunktionen
    Private smHilfe As New helpFenvaLin

    ''' <summary>
    ''' Rows of the section grid, one per entry in the _arr arrays; cleared and refilled by
    ''' fillEtAb.
    ''' </summary>
    Private _dsTableEA As DataTable
    Private _dsTableUmg As DataTable
    Private _dsColumn As DataColumn 'used to create datacolumn
    Private _dsRow As DataRow 'used to create datarow
    Private _dsTableEAStyle As New DataGridTableStyle
    Private _dsTableUmgStyle As New DataGridTableStyle
    ''' <summary>
    ''' Grid row of the last selection, taken from the hit test or the current row; it can be
    ''' negative when the click lands outside the rows, and gridEA_Select checks for that before
    ''' using it to index the _arr arrays.
    ''' </summary>
    Private GridRowSelectedEA As Integer
    Private GridRowSelectedUmg As Integer
    ''' <summary>
    ''' Vertical offset added to the form's Location.Y whenever the mouse pointer is moved onto a
    ''' control.
    ''' </summary>
    Private _HöheTitel As Integer = 28
    ''' <summary>
    ''' Number of entries fillEtAb stored in the _arr arrays; gridEA_Select compares it with the
    ''' selected row to find the last section.
    ''' </summary>
    Private _anzEA As Integer
    Private _EtpId As Long
    Private _EtpPlLg As Single
    Private _EAId As Long
    ''' <summary>
    ''' True when the selected row is the last grid row; handed to EAModDialog by btnMod_Click.
    ''' </summary>
    Private _lastEA As Boolean
    ''' <summary>
    ''' Backing values of the detail boxes: set from the database in fillEtAbDetail, replaced by the
    ''' Leave handlers after validation and compared with the stored values in btnUpd_Click.
    ''' </summary>
    Private _EAPlLg, _EAKaLg, _EANeLg As Single
    Private _EAKurv, _EAHöWe, _EABr, _EABelag As Integer
    ''' <summary>
    ''' Results of the last validation of each detail field; the Leave handlers set them.
    ''' </summary>
    Private _PlLgOK As Boolean = True
    Private _NeLgOK As Boolean = True
    Private _KurvOK As Boolean = True
    Private _HöWeOK As Boolean = True
    Private _BreitOK As Boolean = True
    Private _BelagOK As Boolean = True
    ''' <summary>
    ''' Load sets _SOId and _ZOId to the Etappe's start and destination places, but fillEtAbDetail
    ''' overwrites them with the selected section's places, which btnDiv_Click then uses. _MiId
    ''' holds the intermediate place chosen for a split.
    ''' </summary>
    Private _SOId, _ZOId, _MiId As Long
    Private _EAStatus, _EtpStatus, _Umgeb As String
    ''' <summary>
    ''' Positions of the section's start and destination places from DbOrt.AbstandLgGr0 and
    ''' AbstandBrGr50; their midpoints centre the place search and the map.
    ''' </summary>
    Private _PosSOLg, _PosSOBr, _PosZOLg, _PosZOBr As Long
    ''' <summary>
    ''' Computed by smFunk.PythAbstand from the four positions in fillEtAbDetail and passed as the
    ''' search and map extent.
    ''' </summary>
    Private _Abstand As Single
    ''' <summary>
    ''' Parallel arrays indexed by grid row, filled by fillEtAb; _arrPlanLg and _arrkmSt are string
    ''' arrays, so numeric tests on them rely on implicit conversion.
    ''' </summary>
    Private _arrEAId, _arrSOrtId, _arrZOrtId, _arrkmSt, _arrStatus, _arrPlanLg As Array

    Private _Antwort As DialogResult

    ' Parameter in SelForm_Loaded beschreiben
    Public Sub init(ByVal etpid As Long)
        ' Load reads _EtpId, so this must run before the form is shown; the constructor calls it
        ' right after InitializeComponent.
        _EtpId = etpid
    End Sub

    Public Sub Abschließen()
        MyBase.Finalize()
    End Sub

    ''' <summary>
    ''' Order matters: the arrays and the connection must exist before fillEtAb, and the table
    ''' creators must run before anything writes rows. createUmgTable may follow fillEtAb only
    ''' because _EAId is still 0 at load, so fillEtAbDetail skips fillUmg.
    ''' </summary>
    Private Sub SelForm_Loaded(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim etappenTyp As String = ""

        'Initialisierungen
        _arrEAId = System.Array.CreateInstance(GetType(Long), 384)
        _arrSOrtId = System.Array.CreateInstance(GetType(Long), 384)
        _arrZOrtId = System.Array.CreateInstance(GetType(Long), 384)
        _arrkmSt = System.Array.CreateInstance(GetType(String), 384)
        _arrStatus = System.Array.CreateInstance(GetType(String), 384)
        _arrPlanLg = System.Array.CreateInstance(GetType(String), 384)

        conn = Allgemein.ConnectToAccess

        ' Daten lesen und Formular entsprechend füllen
        If DbEtappe.SelAllEtpById(conn, trans, _EtpId) Then
            _SOId = DbEtappe.StartOrtId
            _ZOId = DbEtappe.ZielOrtId
            etappenTyp = DbEtappe.Typ
            _EtpPlLg = DbEtappe.PlanLg
            PlanRundkurs.Checked = DbEtappe.Rundkurs
            EtpHDiff.Text = DbEtappe.HoehenDiff
            _EtpStatus = DbEtappe.Status
            EtpBeschr.Text = DbEtappe.Beschreibung
        End If
        DbEtappe.Abschließen(True)

        DbOrt.SelNamHöhById(conn, trans, _SOId)
        EtpStartOrt.Text = DbOrt.Name
        DbOrt.Abschließen(False)
        DbOrt.SelNamHöhById(conn, trans, _ZOId)
        EtpZielOrt.Text = DbOrt.Name
        DbOrt.Abschließen(False)
        ' Looks up the description of a coded value by the key pair given; the same call with
        ' "sta" resolves the status code below.
        DbTyp.selBWbyOKA(conn, trans, "etp", "typ", etappenTyp)
        EtpTyp.Text = DbTyp.Beschreibung
        DbTyp.Abschließen(False)
        DbTyp.selBWbyOKA(conn, trans, "etp", "sta", _EtpStatus)
        EtpStat.Text = DbTyp.Beschreibung
        DbTyp.Abschließen(False)

        createEATable()
        formEATable()
        fillEtAb()
        createUmgTable()
        formUmgTable()

    End Sub

    ''' <summary>
    ''' Uses MouseDown so that GridRowSelectedEA is updated before CurrentCellChanged fires;
    ''' gridEA_Key then sees a difference of 0 and does not select a second time. Column 0 is the
    ''' hidden EAId column; clicks outside a cell reset _EAId to 0.
    ''' </summary>
    Private Sub gridEtAb_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Abschnitte.MouseDown
        Dim hti As System.Windows.Forms.DataGrid.HitTestInfo

        hti = Abschnitte.HitTest(e.X, e.Y)
        GridRowSelectedEA = hti.Row
        If hti.Type = DataGrid.HitTestType.Cell Then
            _EAId = Abschnitte.Item(hti.Row, 0)
        Else
            _EAId = 0
        End If
        gridEA_Select(_EAId)

    End Sub

    ''' <summary>
    ''' CurrentCellChanged fires for mouse and keyboard alike; only a move of exactly one row from
    ''' the recorded row counts as arrow-key navigation. Example: recorded row 3, Down pressed,
    ''' current row 4, difference 1, so row 4 is selected; a click jumping from 3 to 7 was already
    ''' recorded as 7 by MouseDown.
    ''' </summary>
    Private Sub gridEA_Key(ByVal sender As Object, ByVal e As System.EventArgs) Handles Abschnitte.CurrentCellChanged
        Dim dif As Integer

        dif = Abschnitte.CurrentRowIndex - GridRowSelectedEA
        If Math.Abs(dif) = 1 Then
            _EAId = Abschnitte.Item(Abschnitte.CurrentRowIndex, 0)
            GridRowSelectedEA = Abschnitte.CurrentRowIndex
            gridEA_Select(_EAId)
        End If

    End Sub

    ''' <summary>
    ''' The details come from fillEtAbDetail, which reads the field _EAId set by the callers; the
    ''' eaId parameter itself is not read here.
    ''' </summary>
    Private Sub gridEA_Select(ByVal eaId As Long)

        If GridRowSelectedEA >= 0 Then
            btnKarte.Enabled = True
            btnCheck.Enabled = True
            fillEtAbDetail()
            ' Deletion is offered only while the Etappe has more than one section.
            If _anzEA > 1 Then btnDel.Enabled = True
            ' Example: with _anzEA 5, row 4 is the last one, so _lastEA becomes True.
            If GridRowSelectedEA + 1 = _anzEA Then
                _lastEA = True
            Else
                _lastEA = False
            End If
            btnDiv.Enabled = True
            btnMod.Enabled = True
            ' The copy button is enabled only for an Etappe marked as Rundkurs.
            If PlanRundkurs.Checked Then btnRkop.Enabled = True
            btnKarte.Enabled = True
            'Buttons Modifizieren und Teilen ja / nein
            If _arrStatus(GridRowSelectedEA) = "neu" Then
                If _arrPlanLg(GridRowSelectedEA) > 10000 Then
                    ' Screen position is the form location plus the button location plus half the
                    ' button size, with _HöheTitel added vertically.
                    System.Windows.Forms.Cursor.Position = New System.Drawing.Point( _
              CInt(Location.X + btnDiv.Location.X + btnDiv.Width / 2), _
              CInt(Location.Y + btnDiv.Location.Y + btnDiv.Height / 2 + _HöheTitel))
                Else
                    System.Windows.Forms.Cursor.Position = New System.Drawing.Point( _
                CInt(Location.X + btnMod.Location.X + btnMod.Width / 2), _
                CInt(Location.Y + btnMod.Location.Y + btnMod.Height / 2 + _HöheTitel))
                End If
            End If
        End If
    End Sub

    Private Sub EAPlanLg_Entered(ByVal sender As Object, ByVal e As System.EventArgs) Handles EAPlanLg.Enter
        EAPlanLg.SelectAll()
    End Sub

    ''' <summary>
    ''' updatecheck is decided before validation by comparing the old backing value with the text;
    ''' Val turns empty or non-numeric text into 0. Example: _EAPlLg 5000 and text "5000" leave
    ''' btnUpd untouched.
    ''' </summary>
    Private Sub EAPlanLg_TextLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles EAPlanLg.Leave
        Dim updatecheck As Boolean

        If _EAPlLg = 0 And EAPlanLg.Text = "" Then
            updatecheck = False
        Else
            If CInt(_EAPlLg) = Val(EAPlanLg.Text) Then
                updatecheck = False
            Else
                updatecheck = True
            End If
        End If

        If (EAPlanLg.Text.Length > 0) Then
            ' Accepts only values from 100 to 260000; outside that range nothing below runs and
            ' _EAPlLg keeps its old value.
            If smFunk.CheckStr_NumLim(EAPlanLg.Text, 100, 260000) Then
                'kalk Länge prüfen
                If EAPlanLg.Text >= (_EAKaLg * 0.9 - _EANeLg) Or _EAKaLg = 0 Then
                    _PlLgOK = True
                Else
                    _PlLgOK = False
                End If
                'Ausgabe Meldung und Nachricht bei unzulässigem Wert
                If Not _PlLgOK Then
                    MessageBox.Show("Planlänge zu gering gegenüber Kalkulierter Länge", "Prüfung Etappe", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ElseIf (EAPlanLg.Text.Length > 0) Then
                    ' A section may not be planned longer than its Etappe; the box is reset to the
                    ' Etappe length and focus returns so that the user corrects it.
                    If EAPlanLg.Text > _EtpPlLg Then
                        MessageBox.Show("Planlänge Abschnitt größer als Etappenlänge", "Prüfung Etappe", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        EAPlanLg.Text = (_EtpPlLg)
                        _PlLgOK = False
                        EAPlanLg.Focus()
                    Else
                        _EAPlLg = CSng(EAPlanLg.Text)
                        EAPlanLg.SelectionLength = 0
                        'Button Ändern als Default
                        AcceptButton = btnUpd
                    End If
                End If
                ' The neutral length is checked again against the new plan length.
                If _EANeLg > _EAPlLg Then
                    _NeLgOK = False
                Else
                    _NeLgOK = True
                End If
            End If
        End If
        If updatecheck Then
            checkUpd()
        End If
    End Sub

    Private Sub EANeutrLg_Entered(ByVal sender As Object, ByVal e As System.EventArgs) Handles EANeutrLg.Enter
        EANeutrLg.SelectAll()
    End Sub

    Private Sub EANeutrLg_TextLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles EANeutrLg.Leave
        Dim updatecheck As Boolean = False

        ' An empty box is turned into "0" so that the comparison and Val below both work with 0.
        If EANeutrLg.Text = "" Then
            EANeutrLg.Text = "0"
        End If

        If CInt(_EANeLg) = Val(EANeutrLg.Text) Then
            updatecheck = False
        Else
            updatecheck = True
        End If
        If (EANeutrLg.Text.Length > 0) Then
            _NeLgOK = True
            ' The value is stored before the range check, so a value outside 0 to 30000 still
            ' becomes the backing value; only _NeLgOK and the selection mark it.
            _EANeLg = Val(EANeutrLg.Text)
            If Not smFunk.CheckStr_NumLim(EANeutrLg.Text, 0, 30000) Then
                _NeLgOK = False
                EANeutrLg.SelectAll()
            Else
                EANeutrLg.SelectionLength = 0
            End If
        Else
            _EANeLg = 0
        End If
        If updatecheck Then
            checkUpd()
        End If
    End Sub

    Private Sub PlanKurv_Entered(ByVal sender As Object, ByVal e As System.EventArgs) Handles PlanKurv.Enter
        PlanKurv.SelectAll()
    End Sub
    ''' <summary>
    ''' After one character, focus jumps to PlanHWechsel, matching the single-digit range 0 to 9
    ''' checked on Leave.
    ''' </summary>
    Private Sub PlanKurv_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PlanKurv.TextChanged
        If PlanKurv.Text.Length > 0 Then PlanHWechsel.Focus()
    End Sub
    ''' <summary>
    ''' Same scheme as the other plan fields: validate the range, compare with the backing value,
    ''' store it; an invalid entry is replaced by the backing value and focus returns. The empty
    ''' test keeps CInt away from an empty text when the stored value is 0.
    ''' </summary>
    Private Sub PlanKurv_TextLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PlanKurv.Leave
        Dim updatecheck As Boolean
        _KurvOK = smFunk.CheckStr_NumLim(PlanKurv.Text, 0, 9)
        If _KurvOK Then
            If _EAKurv = 0 And PlanKurv.Text = "" Then
                updatecheck = False
            Else
                If _EAKurv = CInt(PlanKurv.Text) Then
                    updatecheck = False
                Else
                    updatecheck = True
                End If
            End If
            _EAKurv = PlanKurv.Text
            PlanKurv.SelectionLength = 0
        Else
            ' Setting the text fires PlanKurv_TextChanged, which moves focus to PlanHWechsel; the
            ' Focus call afterwards brings it back.
            PlanKurv.Text = _EAKurv
            PlanKurv.Focus()
        End If
        If updatecheck Then
            checkUpd()
        End If
    End Sub

    Private Sub PlanHWechsel_Entered(ByVal sender As Object, ByVal e As System.EventArgs) Handles PlanHWechsel.Enter
        PlanHWechsel.SelectAll()
    End Sub
    Private Sub PlanHWechsel_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PlanHWechsel.TextChanged
        If PlanHWechsel.Text.Length > 1 Then PlanHWechsel.Focus()
    End Sub
    ''' <summary>
    ''' Allowed range is 0 to 25; otherwise the box is reset to _EAHöWe and keeps focus.
    ''' </summary>
    Private Sub PlanHW_TextLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PlanHWechsel.Leave
        Dim updatecheck As Boolean
        _HöWeOK = smFunk.CheckStr_NumLim(PlanHWechsel.Text, 0, 25)
        If _HöWeOK Then
            If _EAHöWe = 0 And PlanHWechsel.Text = "" Then
                updatecheck = False
            Else
                If _EAHöWe = CInt(PlanHWechsel.Text) Then
                    updatecheck = False
                Else
                    updatecheck = True
                End If
            End If
            _EAHöWe = PlanHWechsel.Text()
            PlanHWechsel.SelectionLength = 0
        Else
            PlanHWechsel.Text = _EAHöWe
            PlanHWechsel.Focus()
        End If
        If updatecheck Then
            checkUpd()
        End If
    End Sub

    Private Sub PlanStrBr_Entered(ByVal sender As Object, ByVal e As System.EventArgs) Handles PlanStrBr.Enter
        PlanStrBr.SelectAll()
    End Sub
    Private Sub PlanStrBr_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PlanStrBr.TextChanged
        If PlanStrBr.Text.Length > 1 Then PlanStrBr.Focus()
    End Sub
    ''' <summary>
    ''' Allowed range is 3 to 15; otherwise the box is reset to _EABr and keeps focus.
    ''' </summary>
    Private Sub PlanStrBr_TextLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PlanStrBr.Leave
        Dim updatecheck As Boolean
        _BreitOK = smFunk.CheckStr_NumLim(PlanStrBr.Text, 3, 15)
        If _BreitOK Then
            If _EABr = 0 And PlanStrBr.Text = "" Then
                updatecheck = False
            Else
                If _EABr = CInt(PlanStrBr.Text) Then
                    updatecheck = False
                Else
                    updatecheck = True
                End If
            End If
            _EABr = PlanStrBr.Text
            PlanStrBr.SelectionLength = 0
        Else
            PlanStrBr.Text = _EABr
            PlanStrBr.Focus()
        End If
        If updatecheck Then
            checkUpd()
        End If
    End Sub

    Private Sub PlanStrBel_Entered(ByVal sender As Object, ByVal e As System.EventArgs) Handles PlanStrBel.Enter
        PlanStrBel.SelectAll()
    End Sub
    Private Sub PlanStrBel_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PlanStrBel.TextChanged
        If PlanStrBel.Text.Length > 0 Then PlanStrBel.Focus()
    End Sub
    ''' <summary>
    ''' Allowed range is 1 to 9; otherwise the box is reset to _EABelag and keeps focus.
    ''' </summary>
    Private Sub PlanBelag_TextLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PlanStrBel.Leave
        Dim updatecheck As Boolean
        _BelagOK = smFunk.CheckStr_NumLim(PlanStrBel.Text, 1, 9)
        If _BelagOK Then
            If _EABelag = 0 And PlanStrBel.Text = "" Then
                updatecheck = False
            Else
                If _EABelag = CInt(PlanStrBel.Text) Then
                    updatecheck = False
                Else
                    updatecheck = True
                End If
            End If
            _EABelag = PlanStrBel.Text
            PlanStrBel.SelectionLength = 0
        Else
            PlanStrBel.Text = _EABelag
            PlanStrBel.Focus()
        End If
        If updatecheck Then
            checkUpd()
        End If
    End Sub

    ''' <summary>
    ''' Same hit-test scheme as the section grid; column 0 is the hidden code column, and a click
    ''' outside a cell sets _Umgeb to Nothing.
    ''' </summary>
    Private Sub gridUmg_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Umgebung.MouseDown
        Dim hti As System.Windows.Forms.DataGrid.HitTestInfo

        hti = Umgebung.HitTest(e.X, e.Y)
        GridRowSelectedUmg = hti.Row
        If hti.Type = DataGrid.HitTestType.Cell Then
            _Umgeb = Umgebung.Item(hti.Row, 0)
        Else
            _Umgeb = Nothing
        End If
        gridUmg_Select(_Umgeb)

    End Sub

    ''' <summary>
    ''' Like gridEA_Key, only a move of exactly one row counts as keyboard navigation.
    ''' </summary>
    Private Sub gridUmg_Key(ByVal sender As Object, ByVal e As System.EventArgs) Handles Umgebung.CurrentCellChanged
        Dim dif As Integer

        dif = Umgebung.CurrentRowIndex - GridRowSelectedUmg
        If Math.Abs(dif) = 1 Then
            _Umgeb = Umgebung.Item(Umgebung.CurrentRowIndex, 0)
            GridRowSelectedUmg = Umgebung.CurrentRowIndex
            gridUmg_Select(_Umgeb)
        End If

    End Sub

    ''' <summary>
    ''' updatecheck becomes True when the chosen code differs from the text currently in
    ''' UmgebungIst; both empty keeps it False. The box then shows the description looked up for the
    ''' code.
    ''' </summary>
    Private Sub gridUmg_Select(ByVal umgeb As String)
        Dim updatecheck As Boolean

        'Vergleich ob Werte gesetzt
        If umgeb = "" And UmgebungIst.Text = "" Then
            updatecheck = False
        ElseIf umgeb <> UmgebungIst.Text Then
            updatecheck = True
        End If
        DbTyp.selBWbyOKA(conn, trans, "eta", "umg", umgeb)
        UmgebungIst.Text = DbTyp.Beschreibung
        DbTyp.Abschließen(False)
        If updatecheck Then
            checkUpd()
        End If
    End Sub

    ''' <summary>
    ''' Only enables btnUpd; nothing is written until btnUpd_Click runs.
    ''' </summary>
    Private Sub checkUpd()
        btnUpd.Enabled = True
    End Sub

    ''' <summary>
    ''' Writes the edited values of the selected section in one transaction. Only fields that differ
    ''' from the values DbEtAb holds since the last fillEtAbDetail are changed, and UpdEAsel runs
    ''' only if at least one did.
    ''' </summary>
    Private Sub btnUpd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpd.Click
        Dim istUpd As Boolean

        trans = conn.BeginTransaction

        'Länge des Abschnitts synchronisieren
        DbOK = FuEtAb.synchroPlanLg(conn, trans, _EAId, _EAPlLg)
        If DbOK Then

            ' neue Werte übernehmen
            If DbEtAb.PlanLg <> _EAPlLg Then
                If FuEtAb.UpdateEA1 Then
                    DbEtAb.KmStand = DbEtAb.KmStand + FuEtAb.DiffLng 'km-Stand anpassen
                    If DbEtAb.NeutrLg > 0 Then
                        DbEtAb.NeutrLg = DbEtAb.NeutrLg + FuEtAb.DiffLng  'Neutral-Länge anpassen
                    End If
                End If
                DbEtAb.PlanLg = _EAPlLg
                istUpd = True
            End If
            If DbEtAb.NeutrLg <> _EANeLg Then
                ' When a section gets a neutral length for the first time, its km stand is lowered
                ' by that length. Example: KmStand 120, new neutral length 5, result 115.
                If DbEtAb.NeutrLg = 0 Then 'km-Stand anpassen
                    DbEtAb.KmStand = DbEtAb.KmStand - _EANeLg
                End If
                DbEtAb.NeutrLg = _EANeLg
                istUpd = True
            End If
            If DbEtAb.PlanKurven <> _EAKurv Then
                DbEtAb.PlanKurven = _EAKurv
                istUpd = True
            End If
            If DbEtAb.PlanHoehenW <> _EAHöWe Then
                DbEtAb.PlanHoehenW = _EAHöWe
                istUpd = True
            End If
            If DbEtAb.PlanBreite <> _EABr Then
                DbEtAb.PlanBreite = _EABr
                istUpd = True
            End If
            If DbEtAb.PlanBelag <> _EABelag Then
                DbEtAb.PlanBelag = _EABelag
                istUpd = True
            End If
            ' A Nothing _Umgeb compares equal to an empty string here under VB string comparison.
            If DbEtAb.PlanUmgebung <> _Umgeb Then
                DbEtAb.PlanUmgebung = _Umgeb
                istUpd = True
            End If
            If istUpd Then
                DbOK = DbEtAb.UpdEAsel(conn, trans, _EAId)
            End If
            'Physischer Commit oder Rollback
            If DbOK Then
                trans.Commit()
            End If
        End If
        ' Covers both a failed synchroPlanLg and a failed UpdEAsel, so neither leaves partial
        ' writes.
        If Not DbOK Then
            trans.Rollback()
        End If
        DbEtAb.Abschließen(True)
        btnUpd.Enabled = False
        'DataGrid refresh, wenn kmSt ändern
        If istUpd Then
            fillEtAb()
        End If
        fillEtAbDetail()

    End Sub

    ''' <summary>
    ''' Splits the selected section at an intermediate place, all inside one transaction that also
    ''' sets the Etappe status to "ent". A section not in status "neu" must first be confirmed, then
    ''' its Strecken-Abschnitte are deleted and it is reset to "neu"; answering No makes DbOK False
    ''' and rolls everything back.
    ''' </summary>
    Private Sub btnDiv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDiv.Click
        Dim Karte As New Karte("A")
        Dim MögOrte As New SortedList
        Dim MögOrte2 As New SortedList
        Dim LgStand, BrStand As Long
        Dim doitMod As Boolean

        ' Prüfen, ob gesetzt werden kann, Ort setzen
        Try
            Me.Cursor = Cursors.WaitCursor
            DbOK = True

            trans = conn.BeginTransaction
            DbOK = DbEtappe.updStatus(conn, trans, _EtpId, "ent")
            If DbOK Then
                If _EAStatus <> "neu" Then 'neuen Abschnitt anlegen
                    _Antwort = MessageBox.Show("Abschnitt bereits modelliert" + vbCrLf + vbCrLf + "erneut modellieren?", "Etappenabschnitt modellieren", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    If _Antwort = DialogResult.No Then
                        DbOK = False
                    End If
                    If DbOK Then
                        DbOK = DbStrAb.ctrlDelByEAId(conn, trans, _EAId)
                        If DbOK Then DbOK = DbEtAb.UpdStatus(conn, trans, _EAId, "neu")
                    Else
                        DbOK = False
                    End If
                End If
                If DbOK Then 'Start- und Zielort in MittelOrt überprüfen
                    ' MögOrte2 collects places that must not be proposed: the section's start when
                    ' it is not the Etappe start, its destination, and for non-Rundkurs Etappen
                    ' every destination of its sections. SortedList.Add throws on a duplicate key,
                    ' hence the _SOId <> _ZOId test and the ContainsKey check.
                    If DbEtappe.StartOrtId <> _SOId Then 'Gültigkeit des letzten EtappenStartOrtes
                        'vorerst immer gültig anstatt: Rechtsnachfolger von StartOrt suchen
                        'allerdings: ZielOrt als StartOrt zugelassen
                        DbOK = DbOrt.SelAllById(conn, trans, _SOId)
                        'jedenfalls wird der StartOrt in die Liste als spl nicht setzbar eingetragen
                        If DbOK Then MögOrte2.Add(DbOrt.OrtId, DbOrt.OrtId)
                        DbOrt.Abschließen(False)
                    End If
                    DbOK = DbOrt.SelAllById(conn, trans, _ZOId)
                    If DbOK Then
                        'EtappenZielOrt keine Alternative für Ort1 und Ort2
                        If _SOId <> _ZOId Then MögOrte2.Add(DbOrt.OrtId, DbOrt.OrtId)
                    End If
                    DbOrt.Abschließen(False)
                    If DbOK Then
                        If Not PlanRundkurs.Checked Then
                            DbEtAb.SelAllByEtpIdModNeuSortKm(conn, trans, _EtpId)  'Orte dieser Etappe auch ausschließen, 
                            While DbEtAb.ReadNextAll
                                If Not MögOrte2.ContainsKey(DbEtAb.ZielOrtId) Then 'Ort wurde noch nicht eingetragen
                                    MögOrte2.Add(DbEtAb.ZielOrtId, DbEtAb.ZielOrtId)
                                End If
                            End While
                        End If
                        DbEtAb.Abschließen(False)
                        'Ort 1 (selektieren)
                        LgStand = ((_PosSOLg + _PosZOLg) / 2)
                        BrStand = ((_PosSOBr + _PosZOBr) / 2)
                        MögOrte = FuOrt.SelectOrte(conn, trans, LgStand, BrStand, _Abstand, _Abstand)
                        ' mittleren Ort suchen
                        _MiId = FuOrt.MittlererOrt(conn, trans, MögOrte, MögOrte2, LgStand, BrStand)
                        'Ort vorschlagen
                        If _MiId = 0 Then
                            _Antwort = MessageBox.Show("kein geeigneter Ort vorhanden" + vbCrLf + vbCrLf + "evtl. Ort auf Karte auswählen", "Etappenabschnitt teilen", MessageBoxButtons.OKCancel, MessageBoxIcon.Information)
                            If _Antwort = DialogResult.OK Then
                                doitMod = True
                            Else
                                doitMod = False
                            End If
                        Else
                            ' If the name lookup fails, neither an insert nor the map follows, and
                            ' DbOK stays True, so only the status changes are committed.
                            If DbOrt.SelNamHöhById(conn, trans, _MiId) Then
                                DbOrt.Abschließen(False)
                                _Antwort = MessageBox.Show(DbOrt.Name & " als ZwischenOrt einfügen ?" + vbCrLf + vbCrLf + "Bei Abbrechen: " + vbCrLf + "Mit Doppelklick ZwischenOrt auf Karte Markieren" + vbCrLf + "und Karte Schliessen", "Vorschlag: geeigneter ZwischenOrt", MessageBoxButtons.OKCancel, MessageBoxIcon.Question)

                                If _Antwort = DialogResult.OK Then
                                    'Ort einfügen
                                    DbOK = FuEtAb.EtAb2Einfügen(conn, trans, _EAId, _MiId)
                                Else
                                    doitMod = True
                                End If
                            Else
                                DbOrt.Abschließen(False)
                            End If
                        End If
                        If DbOK Then
                            If doitMod Then
                                Karte.SetKarte(trans, LgStand, BrStand, _Abstand, 0, 0, _EAId, False)
                                Karte.ShowDialog(Me)
                                _MiId = Karte.OrtId
                                Karte.Dispose()
                                ' Choosing the start place, the destination place or nothing on
                                ' the map inserts no place.
                                If _MiId = _SOId Or _MiId = _ZOId Or _MiId = 0 Then
                                Else
                                    'Ort einfügen
                                    DbOK = FuEtAb.EtAb2Einfügen(conn, trans, _EAId, _MiId)
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            'Physischer Commit oder Rollback
            If DbOK Then
                trans.Commit()
            Else
                trans.Rollback()
            End If
            ' _EAId is cleared before fillEtAb, so the detail boxes end up empty and the action
            ' buttons are disabled until a new selection.
            _EAId = 0
            fillEtAb()
            Me.Cursor = Cursors.Default
            btnDiv.Enabled = False
            btnMod.Enabled = False
            btnDel.Enabled = False
            btnKarte.Enabled = False
        Catch ex As Exception
            MsgBox(ex.ToString)
            ' A transaction's Connection becomes Nothing once it has been committed or rolled
            ' back, so the rollback runs only when the transaction is still open.
            If Not trans Is Nothing AndAlso Not trans.Connection Is Nothing Then trans.Rollback()
            Exit Sub
        End Try

    End Sub

    ' Abschnitte nach unten modifizieren
    Private Sub btnMod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMod.Click
        ' The dialog is built with the current _EAId and _lastEA before the selection check below.
        Dim EAMod As New EAModDialog(_EtpId, _EAId, _lastEA)
        Dim EtAbMitLg As New EtpAbschnitt
        Dim FolgeEAId As SortedList = New SortedList

        If _EAId = 0 Then 'kein Abschnitt ausgewählt 
            MessageBox.Show("kein Etappenabschnitt ausgewählt", "Modellierung Etappenabschnitte", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            fillEtAb()
        Else
            ' Any section with a later km stand means their modelling must be redone; answering No
            ' leaves without touching the database or the buttons.
            EtAbMitLg.SelAllByEtpIdKmModSortKm(conn, trans, _EtpId, DbEtAb.KmStand)
            If EtAbMitLg.ReadNextAll Then
                _Antwort = MessageBox.Show("Die Modellierung der nachfolgenden Abschnitte muss dabei wiederholt werden," + vbCrLf + vbCrLf + "Modellierung trotzdem durchführen?", "Modellierung Etappenabschnitte", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
                EtAbMitLg.Abschließen(True)
                If _Antwort = DialogResult.No Then Exit Sub
            Else
                EtAbMitLg.Abschließen(True)
            End If
            DbOK = DbEtappe.updStatus(conn, trans, _EtpId, "ent")
            If DbOK Then
                'Status und NeutrLg bei folgenden Abschnitten prüfen
                'Löschen der Strecken_Abschnitte der folgenden Etappenabschnitte inkl. Detail-Daten
                EtAbMitLg.SelAllByEtpIdKmModSortKm(conn, trans, _EtpId, DbEtAb.KmStand)
                While EtAbMitLg.ReadNextAll
                    FolgeEAId.Add(EtAbMitLg.EtAbId, EtAbMitLg.Status)
                End While
                EtAbMitLg.Abschließen(True)
                Dim i As Integer
                For i = 0 To FolgeEAId.Count - 1 'alle nachfolgenden Etappenabschnitte
                    If i = 0 Then
                        FrmFortschritt.Show()
                        FrmFortschritt.setTitel("Löschen der Streckendaten zu nachfolgenden Abschnitten")
                        FrmFortschritt.Refresh()
                    End If
                    ' Bar position from 1 to about 100. Example with 4 sections: i 0 gives 1, i 1
                    ' gives 26, i 2 gives 50 (50.5 rounds to even) and i 3 gives 75.
                    FrmFortschritt.setBalken(CInt(i / FolgeEAId.Count * 99 + 1))
                    If FolgeEAId.GetByIndex(i) <> "neu" Then
                        EtAbMitLg.UpdStatus(conn, trans, FolgeEAId.GetKey(i), "neu")
                    End If
                    DbStrAb.ctrlDelByEAId(conn, trans, FolgeEAId.GetKey(i))  'nachfolgende SrAbsch mit Geodaten löschen
                Next
                FrmFortschritt.Hide()
                EAMod.ShowDialog(Me)
                EAMod.Dispose()
                fillEtAb()
                DbTyp.selBWbyOKA(conn, trans, "etp", "sta", _EtpStatus)
                EtpStat.Text = DbTyp.Beschreibung
                DbTyp.Abschließen(False)
            Else
                MessageBox.Show("Statuswechsel Etappe unvollständig", "Modifikation Etappenabschnitte", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End If
        _EAId = 0
        btnDiv.Enabled = False
        btnMod.Enabled = False
        btnRkop.Enabled = False
        btnDel.Enabled = False
        btnKarte.Enabled = False
        Me.Cursor = Cursors.Default

    End Sub

    ' modifizierte Abschnitte als runde Kopie darstellen
    Private Sub btnRkop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRkop.Click
        ' Copies the modelling of earlier sections onto the following "neu" sections of a Rundkurs
        ' by repeatedly splitting them at the destination places of those sections. RundkursLg
        ' holds the selected section's ZielOrtId despite its name.
        Dim EtAbMitLg As New EtpAbschnitt
        Dim EtAbRkId, AbschnEAId, FolgeEAId, StrtOrtId As Long
        Dim AbschnKmStand As Integer
        Dim i As Integer

        Dim WechselLgStand As SortedList = New SortedList
        Dim RundkursLg As Integer = DbEtAb.ZielOrtId
        Dim SumLg, HKmSt As Integer

        HKmSt = DbEtAb.KmStand

        ' Reads sections downwards from the selected km stand until one starts at RundkursLg.
        ' WechselLgStand is keyed by km stand, so its entries come out in ascending order;
        ' StrtOrtId later receives EtAbId values from it. SumLg totals their IstLg.
        DbEtAb.SelAllByEtpIdKmModSortKmDESC(conn, trans, _EtpId, DbEtAb.KmStand)

        While DbEtAb.ReadNextAll
            WechselLgStand.Add(DbEtAb.KmStand, DbEtAb.EtAbId)
            SumLg += DbEtAb.IstLg
            If DbEtAb.StartOrtId = RundkursLg Then Exit While
        End While
        DbEtAb.Abschließen(False)
        trans = conn.BeginTransaction

        ' The section following HKmSt must still be "neu"; otherwise no split is made.
        DbEtAb.SelAllByEtpIdKmNoErsSortKm(conn, trans, _EtpId, HKmSt)
        DbEtAb.ReadNextAll()
        If DbEtAb.Status <> "neu" Then
            MsgBox("kein nachfolgender Etappenabschnitt für Teilung gefunden")
        Else
            AbschnEAId = DbEtAb.EtAbId
            ' The entry with the highest km stand comes first: the "neu" section is split at its
            ' destination, and the section after the split gets SumLg as plan length.
            StrtOrtId = WechselLgStand.GetByIndex(WechselLgStand.Count - 1)
            EtAbRkId = StrtOrtId
            EtAbMitLg.SelAllByEtAbId(conn, trans, EtAbRkId)
            _MiId = EtAbMitLg.ZielOrtId
            EtAbMitLg.Abschließen(False)
            DbOK = FuEtAb.EtAb2Einfügen(conn, trans, AbschnEAId, _MiId)
            If DbOK Then
                EtAbMitLg.SelAllByEtpIdKmNoErsSortKm(conn, trans, _EtpId, HKmSt)
                EtAbMitLg.ReadNextAll()
                If EtAbMitLg.Status <> "neu" Then
                    MsgBox("kein passender Etappenabschnitt für Teilung gefunden")
                Else
                    FolgeEAId = EtAbMitLg.EtAbId
                    DbOK = FuEtAb.synchroPlanLg(conn, trans, FolgeEAId, SumLg)
                    EtAbMitLg.Abschließen(False)
                End If
            End If
        End If

        ' Works through the remaining entries in ascending km order and stops at the first
        ' failure. Each pass splits the next "neu" section at the entry's destination, sets the
        ' following section's plan length to the entry's IstLg, copies the entry's modelling into
        ' it with copyEtAb_Mod, marks it "mod" and advances HKmSt to FuEtAb.KmStand.
        For i = 0 To WechselLgStand.Count - 2
            If Not DbOK Then Exit For
            DbEtAb.SelAllByEtpIdKmNoErsSortKm(conn, trans, _EtpId, HKmSt)
            DbEtAb.ReadNextAll()

            If i = WechselLgStand.Count - 1 Then MsgBox("trst")
            If DbEtAb.Status <> "neu" Then
                MsgBox("kein passender Etappenabschnitt für Teilung gefunden")
            Else
                AbschnEAId = DbEtAb.EtAbId
                StrtOrtId = WechselLgStand.GetByIndex(i)
                EtAbRkId = StrtOrtId
                EtAbMitLg.SelAllByEtAbId(conn, trans, EtAbRkId)
                _MiId = EtAbMitLg.ZielOrtId
                AbschnKmStand = EtAbMitLg.IstLg
                EtAbMitLg.Abschließen(False)
                DbOK = FuEtAb.EtAb2Einfügen(conn, trans, AbschnEAId, _MiId)
                If DbOK Then
                    EtAbMitLg.SelAllByEtpIdKmNoErsSortKm(conn, trans, _EtpId, HKmSt)
                    EtAbMitLg.ReadNextAll()
                    If EtAbMitLg.Status <> "neu" Then
                        MsgBox("kein passender Etappenabschnitt für Teilung gefunden")
                    Else
                        FolgeEAId = EtAbMitLg.EtAbId
                        DbOK = FuEtAb.synchroPlanLg(conn, trans, FolgeEAId, AbschnKmStand)
                        EtAbMitLg.Abschließen(False)
                        If DbOK Then DbOK = FuEtAb.copyEtAb_Mod(conn, trans, DbEtAb, FolgeEAId, EtAbRkId, HKmSt, False)
                        If DbOK Then
                            EtAbMitLg.UpdStatus(conn, trans, FolgeEAId, "mod")
                            HKmSt = FuEtAb.KmStand
                            EtAbMitLg.Abschließen(False)
                        End If
                    End If
                End If
            End If
            DbEtAb.Abschließen(False)
        Next


        If DbOK Then
            trans.Commit()
        Else
            trans.Rollback()
            MsgBox("Teilen Etappenabschnitt nicht ausgeführt")
        End If
        fillEtAb()

    End Sub

    ''' <summary>
    ''' Deletes the selected section after confirmation, inside a transaction that first sets the
    ''' Etappe status to "ent"; FuEtAb.EtAb2Löschen gets DbEtAb with the section's loaded values.
    ''' </summary>
    Private Sub btnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDel.Click
        Dim Antwort As DialogResult
        'Löschen mit konkreter Nachfrage
        If _EAId = 0 Then
            MessageBox.Show("kein Etappenabschnitt ausgewählt", "Zusammenführen Etappenabschnitte", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            Antwort = MessageBox.Show("Löschen des Etappenabschnitts ausführen?", "Zusammenführen Etappenabschnitte", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If Antwort = DialogResult.Yes Then
                Me.Cursor = Cursors.WaitCursor
                'Start tranaction phase
                trans = conn.BeginTransaction
                If DbEtappe.updStatus(conn, trans, _EtpId, "ent") Then
                    FuEtAb.EtAb2Löschen(conn, trans, DbEtAb, _EAId)
                    'Physischer Commit oder Rollback
                    If Not trans.Connection Is Nothing Then
                        trans.Commit()
                    Else
                        trans.Rollback()
                        MsgBox("Löschen Etappenabschnitt nicht ausgeführt")
                    End If
                End If
            End If
        End If
        _EAId = 0
        fillEtAb()
        Me.Cursor = Cursors.Default
        btnDiv.Enabled = False
        btnMod.Enabled = False
        btnRkop.Enabled = False
        btnDel.Enabled = False

    End Sub

    Private Sub btnCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheck.Click
        ' Opens the check dialog for the selected section; the dialog is modal and disposed right
        ' after.
        Dim prüf As New EAPrüfDialog(_EAId, 90)
        prüf.ShowDialog(Me)
        prüf.Dispose()
    End Sub

    ' Karte für Abschnitt aufrufen
    Private Sub btnKarte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKarte.Click
        Dim Karte As New Karte("A")

        ' Centres the map on the midpoint of the section's places; unlike btnDiv_Click, the place
        ' picked in the dialog is not read back.
        Karte.SetKarte(trans, (_PosSOLg + _PosZOLg) / 2, (_PosSOBr + _PosZOBr) / 2, _Abstand, 0, 0, _EAId, True)
        Karte.ShowDialog(Me)
        Karte.Dispose()
    End Sub

    ' Ort neu eingeben
    Private Sub btnOrtNeu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOrtNeu.Click
        ' Opens the place dialog modally; its result is stored but not evaluated.
        Dim UmgFrm As New OrtModDialog
        Dim Antwort As DialogResult

        Antwort = UmgFrm.ShowDialog(Me)
        UmgFrm.Dispose()

    End Sub

    ' Help-Buttons aufrufen
    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        smHilfe.DisplayHelp("Etappenabschnitte verwalten")
    End Sub

    ''' <summary>
    ''' Column order matters: the grid handlers read the id from column 0. The column is named
    ''' "KmSt", while fillEtAb writes "kmSt"; DataColumnCollection falls back to a case-insensitive
    ''' match when no exact one exists.
    ''' </summary>
    Public Sub createEATable()
        _dsTableEA = New DataTable("Abschnitte")
        _dsTableEA.BeginInit()
        '-------------------
        'Spalte EAId
        _dsColumn = New DataColumn
        _dsColumn.DataType = Type.GetType("System.Int32")
        _dsColumn.ColumnName = "EAId"
        _dsTableEA.Columns.Add(_dsColumn)
        'Spalte Start-Ort
        _dsColumn = New DataColumn
        _dsColumn.DataType = Type.GetType("System.String")
        _dsColumn.ColumnName = "SOrt"
        _dsTableEA.Columns.Add(_dsColumn)
        'Spalte Ziel-Ort
        _dsColumn = New DataColumn
        _dsColumn.DataType = Type.GetType("System.String")
        _dsColumn.ColumnName = "ZOrt"
        _dsTableEA.Columns.Add(_dsColumn)
        'Spalte KmStand
        _dsColumn = New DataColumn
        _dsColumn.DataType = Type.GetType("System.Int32")
        _dsColumn.ColumnName = "KmSt"
        _dsTableEA.Columns.Add(_dsColumn)
        'Spalte Status
        _dsColumn = New DataColumn
        _dsColumn.DataType = Type.GetType("System.String")
        _dsColumn.ColumnName = "Status"
        _dsTableEA.Columns.Add(_dsColumn)
        _dsTableEA.EndInit()
        _dsTableEA.DefaultView.AllowNew = False ' else Mono's read-only DataGrid fails when it gets the focus while empty
        ' fillEtAb later unbinds and rebinds this same table when refilling it.
        Abschnitte.DataSource = _dsTableEA

    End Sub

    Private Sub formEATable()
        Dim StrtOrtColumn As New System.Windows.Forms.DataGridTextBoxColumn
        Dim ZielOrtColumn As New System.Windows.Forms.DataGridTextBoxColumn
        Dim EAIdColumn As New System.Windows.Forms.DataGridTextBoxColumn
        Dim KmStColumn As New System.Windows.Forms.DataGridTextBoxColumn
        Dim StatusColumn As New System.Windows.Forms.DataGridTextBoxColumn
        Dim ColuWidth As Integer = 236
        'Einstellung des Datagrid
        _dsTableEAStyle.MappingName = "Abschnitte"
        'Spalte EAId
        EAIdColumn.MappingName = "EAId"
        EAIdColumn.HeaderText = "EAId"
        ' Width 0 hides the id while keeping it at column 0 for Item(row, 0).
        EAIdColumn.Width = 0
        _dsTableEAStyle.GridColumnStyles.Add(EAIdColumn)
        'Spalte Start-Ort
        StrtOrtColumn.MappingName = "SOrt"
        StrtOrtColumn.HeaderText = "Start-Ort"
        StrtOrtColumn.Width = ColuWidth
        _dsTableEAStyle.GridColumnStyles.Add(StrtOrtColumn)
        'Spalte Ziel-Ort
        ZielOrtColumn.MappingName = "ZOrt"
        ZielOrtColumn.HeaderText = "Ziel-Ort"
        ZielOrtColumn.Width = ColuWidth
        ZielOrtColumn.Alignment = HorizontalAlignment.Center
        _dsTableEAStyle.GridColumnStyles.Add(ZielOrtColumn)
        'Spalte KmStand
        KmStColumn.MappingName = "kmSt"
        KmStColumn.HeaderText = "kmSt"
        KmStColumn.Alignment = HorizontalAlignment.Center
        KmStColumn.Width = 40 + 12
        _dsTableEAStyle.GridColumnStyles.Add(KmStColumn)
        'Spalte Status
        StatusColumn.MappingName = "Status"
        StatusColumn.HeaderText = "Status"
        StatusColumn.Width = 52 + 12
        _dsTableEAStyle.GridColumnStyles.Add(StatusColumn)
        _dsTableEAStyle.RowHeadersVisible = False
        _dsTableEAStyle.BackColor = Color.LightYellow
        _dsTableEAStyle.AlternatingBackColor = Color.LightYellow
        'apply the style to the grid
        Abschnitte.TableStyles.Add(_dsTableEAStyle)

    End Sub

    ''' <summary>
    ''' Walks the sections in order by sequence number: 1 is the root, and a section with status
    ''' "ers" is replaced by its children 2n and 2n+1. PosÜbergeordnet stacks the "ers" sections
    ''' being descended into, and EAOk False means the walk is climbing back up. The arrays and the
    ''' grid are then rebuilt from the leaves found.
    ''' </summary>
    Private Sub fillEtAb()
        Dim intI, prevKmSt As Integer
        Dim i As Long = 1
        Dim EAOk As Boolean = True
        Dim PosÜbergeordnet As New SortedList

        'read table of EAs to fill grid
        _anzEA = 0
        While i <> 0
            DbOK = DbEtAb.SelAllByEtpIDFoNr(conn, trans, _EtpId, i)
            If DbOK Then

                'Prüfung Sub-Ebene
                If DbEtAb.Status = "ers" Then
                    If EAOk Then
                        PosÜbergeordnet.Add(i, i)
                        i = i * 2
                    End If
                Else
                    ' For sections with status "mod", the distance from the previous km stand must
                    ' equal IstLg. Example: previous 40, current 55 and IstLg 15 pass; IstLg 12
                    ' raises the message.
                    If DbEtAb.IstLg > 0 And prevKmSt > 0 Then
                        If DbEtAb.Status = "mod" Then
                            If DbEtAb.KmStand - prevKmSt <> DbEtAb.IstLg Then
                                MsgBox("km-Stand oder Ist-Länge falsch bei " & DbEtAb.KmStand & ", Modellierung wiederholen")
                            End If
                        End If
                    End If
                    _arrEAId(_anzEA) = DbEtAb.EtAbId
                    _arrSOrtId(_anzEA) = DbEtAb.StartOrtId
                    _arrZOrtId(_anzEA) = DbEtAb.ZielOrtId
                    _arrkmSt(_anzEA) = DbEtAb.KmStand
                    prevKmSt = DbEtAb.KmStand
                    _arrStatus(_anzEA) = DbEtAb.Status
                    _arrPlanLg(_anzEA) = DbEtAb.PlanLg
                    _anzEA += 1
                    ' A root that is not "ers" is the only section, so the walk ends here.
                    If i = 1 Then
                        DbEtAb.Abschließen(False)
                        Exit While
                    End If
                    ' After a first child the walk continues with its sibling; after a second
                    ' child it has to climb up.
                    If i Mod 2 = 0 Then
                        i = i + 1
                        EAOk = True
                    Else
                        EAOk = False
                    End If
                End If

                'Prüfung Ebene über dem Gerade
                If Not EAOk Then
                    ' Climbs to the parent: an odd child n gives (n - 1) / 2, and reaching the
                    ' root ends the walk with i = 0. Example for root 1 "ers" with children 2 and
                    ' 3, and 3 "ers" with children 6 and 7: the leaves 2, 6 and 7 are visited, and
                    ' 7 leads back to 3 and then to 0.
                    If i Mod 2 = 0 Or i = 1 Then
                        i = i / 2
                    Else
                        i = (i - 1) / 2
                        If i = 1 Then i = 0
                    End If
                    ' A parent that was a first child continues with its sibling; a parent that
                    ' was a second child keeps EAOk False, so the next pass re-reads it and climbs
                    ' further.
                    If PosÜbergeordnet.ContainsKey(i) Then
                        PosÜbergeordnet.Remove(i)
                        If i Mod 2 = 0 Then
                            i = i + 1
                            EAOk = True
                        End If
                    Else
                        EAOk = True
                    End If
                End If

            Else 'Keine Folgeabschnitte
                i = 0
            End If
            DbEtAb.Abschließen(False)
        End While
        ' The grid is unbound while rows are added and bound again afterwards.
        _dsTableEA.Clear()
        Abschnitte.DataSource = Nothing
        For intI = 0 To _anzEA - 1
            _dsRow = _dsTableEA.NewRow
            _dsRow.Item("EAId") = _arrEAId(intI)
            DbOrt.SelNamHöhById(conn, trans, _arrSOrtId(intI))
            _dsRow.Item("SOrt") = DbOrt.Name
            DbOrt.Abschließen(False)
            DbOrt.SelNamHöhById(conn, trans, _arrZOrtId(intI))
            _dsRow.Item("ZOrt") = DbOrt.Name
            DbOrt.Abschließen(False)
            _dsRow.Item("kmSt") = _arrkmSt(intI)
            ' While the selection is still 0, a row with status "neu" takes it, so the first such
            ' row after row 0 ends up selected; once non-zero, the selection stays.
            If GridRowSelectedEA = 0 And _arrStatus(intI) = "neu" Then
                GridRowSelectedEA = intI
            End If
            DbTyp.selBWbyOKA(conn, trans, "eta", "sta", _arrStatus(intI))
            _dsRow.Item("Status") = DbTyp.Beschreibung
            DbTyp.Abschließen(False)
            _dsTableEA.Rows.Add(_dsRow)
        Next
        Abschnitte.DataSource = _dsTableEA
        If _anzEA > 0 Then Abschnitte.CurrentCell = New DataGridCell(GridRowSelectedEA, 0)
        ' Puts the pointer over the selected row, using 19 pixels per row and an offset from
        ' smFunk.MinWert(15, GridRowSelectedEA).
        System.Windows.Forms.Cursor.Position = New System.Drawing.Point( _
        CInt(Location.X + Abschnitte.Location.X + 32), _
        CInt(Location.Y + _HöheTitel + Abschnitte.Location.Y + 24 + smFunk.MinWert(15, GridRowSelectedEA) * 19 + 10))
        Me.Cursor = Cursors.Default
        ' With _EAId set to 0 by the callers this clears the detail boxes; after btnUpd_Click it
        ' reloads the same section.
        fillEtAbDetail()
    End Sub

    Private Sub createUmgTable()
        _dsTableUmg = New DataTable("Umgebung")
        _dsTableUmg.BeginInit()
        '-------------------
        'Spalte Umg-Kurzbezeichnung
        _dsColumn = New DataColumn
        _dsColumn.DataType = Type.GetType("System.String")
        _dsColumn.ColumnName = "UmgKurz"
        _dsTableUmg.Columns.Add(_dsColumn)
        'Spalte Umgebung
        _dsColumn = New DataColumn
        _dsColumn.DataType = Type.GetType("System.String")
        _dsColumn.ColumnName = "UmgLang"
        _dsTableUmg.Columns.Add(_dsColumn)
        _dsTableUmg.EndInit()
        ' The grid is bound here once; fillUmg later unbinds and rebinds it while refilling.
        _dsTableUmg.DefaultView.AllowNew = False ' else Mono's read-only DataGrid fails when it gets the focus while empty
        Umgebung.DataSource = _dsTableUmg

    End Sub

    Private Sub formUmgTable()
        Dim UmgKurzColumn As New System.Windows.Forms.DataGridTextBoxColumn
        Dim UmgLangColumn As New System.Windows.Forms.DataGridTextBoxColumn
        'Einstellung des Datagrid
        _dsTableUmgStyle.MappingName = "Umgebung"
        'Spalte UmgKurz
        UmgKurzColumn.MappingName = "UmgKurz"
        UmgKurzColumn.HeaderText = "Kürzel"
        ' Width 0 hides the code while keeping it at column 0, where gridUmg_Click and gridUmg_Key
        ' read it.
        UmgKurzColumn.Width = 0
        _dsTableUmgStyle.GridColumnStyles.Add(UmgKurzColumn)
        'Spalte Umg
        UmgLangColumn.MappingName = "UmgLang"
        UmgLangColumn.HeaderText = "Umgebung"
        UmgLangColumn.Width = 140 + 36
        _dsTableUmgStyle.GridColumnStyles.Add(UmgLangColumn)
        _dsTableUmgStyle.RowHeadersVisible = False
        _dsTableUmgStyle.ColumnHeadersVisible = False
        _dsTableUmgStyle.BackColor = Color.LightYellow
        _dsTableUmgStyle.AlternatingBackColor = Color.LightYellow
        'apply the style to the grid
        Umgebung.TableStyles.Add(_dsTableUmgStyle)
    End Sub

    ''' <summary>
    ''' Lists every value of the "eta"/"umg" key pair and shows the description of the current
    ''' _Umgeb in UmgebungIst.
    ''' </summary>
    Private Sub fillUmg()
        Dim i As Integer
        _dsTableUmg.Clear()
        Umgebung.DataSource = Nothing
        Umgebung.ColumnHeadersVisible = False

        DbTyp.selABWbyOK(conn, trans, "eta", "umg")
        While DbTyp.ReadNextABW()
            _dsRow = _dsTableUmg.NewRow
            _dsRow.Item("UmgKurz") = DbTyp.Auspraegung
            If DbTyp.Auspraegung = _Umgeb Then
                UmgebungIst.Text = DbTyp.Beschreibung
                i = i 'Positionsmarke, Prozedur in gridSelect übernehmen
            Else
                i += 1
            End If
            _dsRow.Item("UmgLang") = DbTyp.Beschreibung
            _dsTableUmg.Rows.Add(_dsRow)
        End While
        Umgebung.DataSource = _dsTableUmg
        DbTyp.Abschließen(False)
    End Sub

    ''' <summary>
    ''' Loads the section _EAId into the detail boxes and the backing fields that the Leave handlers
    ''' and btnUpd_Click compare against; it also sets _SOId, _ZOId, the positions and _Abstand used
    ''' by btnDiv_Click and btnKarte_Click.
    ''' </summary>
    Private Sub fillEtAbDetail()

        Dim updOK As Boolean

        'Vergleichswerte lesen
        If _EAId > 0 Then
            updOK = DbEtAb.SelAllByEtAbId(conn, trans, _EAId)
            If updOK Then
                _EAPlLg = DbEtAb.PlanLg
                EAPlanLg.Text = _EAPlLg
                _EANeLg = DbEtAb.NeutrLg
                EANeutrLg.Text = _EANeLg
                _EAKaLg = DbEtAb.KalkLg
                EAKalkLg.Text = _EAKaLg
                EAIstLg.Text = DbEtAb.IstLg
                EAPlanDauer.Text = DbEtAb.Fahrzeit
                EAkmStand.Text = DbEtAb.KmStand
                EAHDiff.Text = DbEtAb.HoehenDiff
                _EAKurv = (DbEtAb.PlanKurven)
                ' Assigning this text runs PlanKurv_TextChanged, which can move focus to
                ' PlanHWechsel.
                PlanKurv.Text = _EAKurv
                _EAHöWe = (DbEtAb.PlanHoehenW)
                PlanHWechsel.Text = _EAHöWe
                _EABr = (DbEtAb.PlanBreite)
                PlanStrBr.Text = _EABr
                _EABelag = (DbEtAb.PlanBelag)
                PlanStrBel.Text = _EABelag
                _Umgeb = DbEtAb.PlanUmgebung
                _SOId = DbEtAb.StartOrtId
                _ZOId = DbEtAb.ZielOrtId
                _EAStatus = DbEtAb.Status
                DbEtAb.Abschließen(False)

                DbOrt.SelAllById(conn, trans, _SOId)
                EAStartOrt.Text = DbOrt.Name
                _PosSOLg = DbOrt.AbstandLgGr0
                _PosSOBr = DbOrt.AbstandBrGr50
                DbOrt.Abschließen(False)
                DbOrt.SelAllById(conn, trans, _ZOId)
                EAZielOrt.Text = DbOrt.Name
                _PosZOLg = DbOrt.AbstandLgGr0
                _PosZOBr = DbOrt.AbstandBrGr50
                DbOrt.Abschließen(False)

                fillUmg()
                _Abstand = smFunk.PythAbstand(_PosSOLg, _PosZOLg, _PosSOBr, _PosZOBr)
            End If
            DbEtAb.Abschließen(False)

        End If

        ' Covers both "no section selected" and a failed read; only the boxes are cleared, while
        ' the backing fields keep their previous values.
        If Not updOK Then
            EAStartOrt.Text = ""
            EAZielOrt.Text = ""
            EAPlanLg.Text = ""
            EANeutrLg.Text = ""
            EAKalkLg.Text = ""
            EAIstLg.Text = ""
            EAPlanDauer.Text = ""
            EAkmStand.Text = ""
            EAHDiff.Text = ""
            PlanKurv.Text = ""
            PlanHWechsel.Text = ""
            PlanStrBr.Text = ""
            PlanStrBel.Text = ""
            UmgebungIst.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' InitializeComponent must run before init, and both before the Load event that reads _EtpId.
    ''' </summary>
    Public Sub New(ByVal etpId As Long)
        MyBase.New()
        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()
        'Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        init(etpId)
    End Sub

End Class
