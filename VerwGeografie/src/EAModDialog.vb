' Loads one stage and one of its sections from the database and shows the section's planned
' values. It lets the user edit and check those values, then write them back in a transaction.
' btnMod builds the route: it either copies an equal section or creates road points at both places
' and calls fuStrAb.buildStrecke while a map is shown. btnCheck opens a check dialog, and btnFix
' computes the planned driving time from the climb and a speed value. The form load opens conn,
' and every later step uses it; each write step starts its own transaction in trans. dbEtAb holds
' the loaded section row from load until the update and modelling steps write it back. The buttons
' are meant to be used in order: modelling enables checking, and a successful check or an accepted
' copy enables fixing.
Imports OleDb
Imports FenvaLin.Server.DB_Daten
Imports FenvaLin.Server.Simulator

Public Class EAModDialog

    ''' <summary>
    ''' Assigned again in the form load from Allgemein.ConnectToAccess; every database call in the
    ''' form uses this connection.
    ''' </summary>
    Private conn As New OleDbConnection
    ''' <summary>
    ''' Stays Nothing until the first BeginTransaction, so reads made before any write pass Nothing.
    ''' After a commit or rollback it keeps the finished transaction until the next
    ''' BeginTransaction.
    ''' </summary>
    Private trans As OleDbTransaction
    Private dbAllgemein As New Allgemein
    Private dbEtappe As New Etappe
    ''' <summary>
    ''' Holds the section row read during load. btnUpd compares its PlanLg with _EAPlLg to decide
    ''' whether the plan length must be synchronised before the row is written back.
    ''' </summary>
    Private dbEtAb As New EtpAbschnitt
    ''' <summary>
    ''' Used for queries over other sections of the same stage, so the loaded row in dbEtAb is not
    ''' overwritten.
    ''' </summary>
    Private dbEtAbTemp As New EtpAbschnitt
    Private dbOrt As New Ort
    Private dbStrAb As New StrAbschnitt
    Private dbStrPu As New StrPunkt
    Private dbTyp As New Typ
    Private dbOK As Boolean
    Private dbFound As Boolean
    Private fuEtAb As New SubGeografie.FunkEtAb
    Private fuStrAb As New SubGeografie.FunkStrAb
    Private smFunk As New SmFunktionen
    Private smHilfe As New helpFenvaLin
    Private _dsTableUmg As DataTable
    Private _dsColumn As DataColumn
    Private _dsRow As DataRow
    Private _dsTableUmgStyle As New System.Windows.Forms.DataGridTableStyle
    ''' <summary>
    ''' Grid row of the last click or keyboard step; gridUmg_Key uses it to accept only one-row
    ''' moves.
    ''' </summary>
    Private GridRowSelected As Integer
    ''' <summary>
    ''' Added to the Y position when the mouse pointer is placed on btnMod, as an allowance for the
    ''' window title bar.
    ''' </summary>
    Private _HöheTitel As Integer = 28
    Private _EtpId As Long
    Private _EtpTyp As String
    Private _EtpCoef As String
    Private _EtpStatus As String
    Private _EtpPlanLg As Integer
    Private _EtpNeutrLg As Integer
    Private _EAId As Long
    Private _EAIdRef As Long
    Private _EAStatus As String
    Private _lastEA As Boolean
    Private _Umgeb As String
    Private _EAPlLg As Integer
    Private _EAKaLg As Integer
    Private _EAIsLg As Integer
    Private _EANeLg As Integer
    Private _EAHöhDiff As Integer
    Private _PlanDauer As Integer
    Private _EAKurv As Integer
    Private _EAHöWe As Integer
    Private _EABr As Integer
    Private _EABelag As Integer
    ''' <summary>
    ''' Counts of the stage's other sections that already carry each kind of category. A new
    ''' intermediate-time or catering number is the count plus one.
    ''' </summary>
    Private cntBW, cntSW, cntPW, cntZZ, cntVV, cntTmp As Integer
    ''' <summary>
    ''' Category codes built by the check routines from the controls and written to the section by
    ''' btnUpd. A single space stands for "no category".
    ''' </summary>
    Private _KatBW, _KatPW, _KatSW, _Bonus, _KatVV, _KatZZ As String
    Private _mKuppe, _mSenke, _mLiBog, _mReBog, _BogRW, _mKuppe2, _mSenke2, _mLiBog2, _mReBog2 As Boolean
    ''' <summary>
    ''' The five flags start True, so fields the user never leaves do not block the update button;
    ''' checkUpd requires all five.
    ''' </summary>
    Private _PlLgOK As Boolean = True
    Private _KurvOK As Boolean = True
    Private _HöWeOK As Boolean = True
    Private _BreitOK As Boolean = True
    Private _BelagOK As Boolean = True
    ''' <summary>
    ''' Start and finish place ids, for the whole stage (_Etp…) and for this section.
    ''' </summary>
    Private _EtpSOId, _EtpZOId, _SOId, _ZOId As Long
    ''' <summary>
    ''' Place coordinates on two axes, read from the place records; they are used for the map
    ''' centre, the road-point lookup and the initial direction.
    ''' </summary>
    Private _PosSOLg, _PosSOBr, _PosZOLg, _PosZOBr As Long
    Private _HöhSO, _HöhZO, _GrößeSO, _GrößeZO As Integer
    Private _Abstand As Single
    Private _StrPuIdSO, _StrPuIdZO As Long
    ''' <summary>
    ''' _kmSt is the running distance at the end of this section. _kmStVor is the distance at its
    ''' start, set in btnMod.
    ''' </summary>
    Private _kmSt, _kmStVor As Long
    ''' <summary>
    ''' Direction handed to the route builder and to the check dialog; it is computed in btnMod.
    ''' </summary>
    Private _RichtungAlt As Integer
    Private _Antwort As System.Windows.Forms.DialogResult

    ' Funktion für Form-Initialisierung
    ' ======
    Sub init(ByVal etpId As Long, ByVal eaId As Long, ByVal lastEA As Boolean)

        ' Load reads these keys, so they must be stored before the form is shown; the constructor
        ' calls init right after InitializeComponent.
        _EtpId = etpId
        _EAId = eaId
        _lastEA = lastEA

    End Sub
    ' Funktion für Abschluss-Bestätigung
    ' =======
    Sub Abschließen()

        MyBase.Finalize()

    End Sub
    ' Laden Form:
    ' ==========
    Private Sub ModForm_Loaded(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Bestimmung Ziel und Start der Etappe
        conn = Allgemein.ConnectToAccess
        ' No transaction exists yet, so the stage is read with trans still Nothing.
        If dbEtappe.SelAllEtpById(conn, trans, _EtpId) Then
            _EtpSOId = dbEtappe.StartOrtId
            _EtpZOId = dbEtappe.ZielOrtId
            _EtpTyp = dbEtappe.Typ
            _EtpCoef = dbEtappe.Coeff
            ' Intermediate times are only offered for these four stage types. checkZZKat and
            ' btnMod test the same set.
            If _EtpTyp = "apr" Or _EtpTyp = "fze" Or _EtpTyp = "fzh" Or _EtpTyp = "fzt" Then
                Me.ZwZeit.Enabled = True
            Else
                Me.ZwZeit.Enabled = False
            End If
            _EtpStatus = dbEtappe.Status()
            _EtpPlanLg = dbEtappe.PlanLg
            Me.Rundkurs.Checked = dbEtappe.Rundkurs()
        End If
        dbEtappe.Abschließen(True)
        dbOrt.SelNamHöhById(conn, trans, _EtpSOId)
        Me.EtpStartOrt.Text = dbOrt.Name
        dbOrt.Abschließen(False)
        dbOrt.SelNamHöhById(conn, trans, _EtpZOId)
        Me.EtpZielOrt.Text = dbOrt.Name
        dbOrt.Abschließen(False)
        ' Type lookups take a table group, an attribute and a code, and return a description or
        ' value. The same pattern is used for the surroundings and for the speed base value in
        ' btnFix.
        dbTyp.selBWbyOKA(conn, trans, "etp", "typ", _EtpTyp)
        Me.EtappeTyp.Text = dbTyp.Beschreibung
        dbTyp.Abschließen(False)

        ' Detail-Bildschirm bestücken (Abschnitt)
        '----------------------------------------
        If dbEtAb.SelAllByEtAbId(conn, trans, _EAId) Then
            ' Each value is kept both in a field and in its text box. The fields are the last
            ' accepted values, and the Leave handlers fall back to them when the input is
            ' rejected.
            _EAStatus = dbEtAb.Status
            _EAPlLg = dbEtAb.PlanLg
            Me.EAPlanLg.Text = _EAPlLg
            _EANeLg = dbEtAb.NeutrLg
            Me.EANeutrLg.Text = _EANeLg
            _EAKaLg = dbEtAb.KalkLg
            Me.EAKalkLg.Text = _EAKaLg
            _EAIsLg = dbEtAb.IstLg
            Me.EAIstLg.Text = _EAIsLg
            _PlanDauer = dbEtAb.Fahrzeit
            Me.EAPlanDauer.Text = _PlanDauer
            _kmSt = dbEtAb.KmStand
            Me.EAkmStand.Text = _kmSt
            _EAHöhDiff = dbEtAb.HoehenDiff
            Me.EAHDiff.Text = _EAHöhDiff
            _EAKurv = dbEtAb.PlanKurven
            Me.PlanKurv.Text = _EAKurv
            _EAHöWe = dbEtAb.PlanHoehenW
            Me.PlanHWechsel.Text = _EAHöWe
            _EABr = dbEtAb.PlanBreite
            Me.PlanStrBr.Text = _EABr
            _EABelag = dbEtAb.PlanBelag
            Me.PlanStrBel.Text = _EABelag
            _Umgeb = dbEtAb.PlanUmgebung
            _SOId = dbEtAb.StartOrtId
            _ZOId = dbEtAb.ZielOrtId
            ' A three-character climb code is "b", then "l" for double or another letter, then the
            ' category. For example "bk2" shows category 2 with the double box cleared, which is
            ' the format that checkBWKat builds.
            If dbEtAb.PBKategorie.Length = 3 Then
                Me.BWKat.Text = dbEtAb.PBKategorie.Substring(2, 1)
                If dbEtAb.PBKategorie.Substring(1, 1) = "l" Then
                    BkatDopp.Checked = True
                Else
                    BkatDopp.Checked = False
                End If
            Else
                Me.BWKat.Text = ""
            End If
            Me.PWKat.Text = dbEtAb.PWKategorie
            ' A second character "s" ticks the option without time bonus ("sse", "zse"); any other
            ' three-character code ticks the option with bonus. Setting these boxes fires their
            ' CheckedChanged handlers, so checkSWKat already runs during loading.
            If dbEtAb.PSKategorie.Length < 3 Then
                Me.oZGut.Checked = False
                Me.mZGut.Checked = False
            ElseIf dbEtAb.PSKategorie.Substring(1, 1) = "s" Then
                Me.oZGut.Checked = True
            Else
                Me.mZGut.Checked = True
            End If
            ' For "bon" the previous branch has already ticked mZGut. Ticking mBonus fires its
            ' handler, which clears mZGut and oZGut again.
            If dbEtAb.PSKategorie = "bon" Then
                Me.mBonus.Checked = True
            End If
            ' The string comparison with a space treats any text that sorts after a space as set;
            ' an empty string or a single space counts as unset.
            If dbEtAb.VerpflAufnahme > " " Then Me.Verpfl.Checked = True
            If dbEtAb.ZwZeitNr > " " Then Me.ZwZeit.Checked = True
            ' Each assignment that changes a box fires its handler, which copies the value into
            ' the matching _m… field and enables btnUpd.
            Me.LiBogen.Checked = dbEtAb.EALiBogen
            Me.ReBogen.Checked = dbEtAb.EAReBogen
            Me.Kuppe.Checked = dbEtAb.EAmitKuppe
            Me.Senke.Checked = dbEtAb.EAmitSenke
            Me.LiBogen2.Checked = dbEtAb.EALiBogen2
            Me.ReBogen2.Checked = dbEtAb.EAReBogen2
            Me.BogenRW.Checked = dbEtAb.EABogenRW
            Me.Kuppe2.Checked = dbEtAb.EAmitKuppe2
            Me.Senke2.Checked = dbEtAb.EAmitSenke2
            dbEtAb.Abschließen(False)
            ' The place record supplies the name, the two coordinates, the height and the extent,
            ' which is later passed to the route builder.
            dbOrt.SelAllById(conn, trans, _SOId)
            Me.EAStartOrt.Text = dbOrt.Name
            _PosSOLg = dbOrt.AbstandLgGr0
            _PosSOBr = dbOrt.AbstandBrGr50
            _HöhSO = dbOrt.Höhe
            Me.HöheSO.Text = _HöhSO
            _GrößeSO = dbOrt.Ausdehnung
            dbOrt.Abschließen(False)
            dbOrt.SelAllById(conn, trans, _ZOId)
            Me.EAZielOrt.Text = dbOrt.Name
            _PosZOLg = dbOrt.AbstandLgGr0
            _PosZOBr = dbOrt.AbstandBrGr50
            _HöhZO = dbOrt.Höhe
            Me.HöheZO.Text = _HöhZO
            _GrößeZO = dbOrt.Ausdehnung
            dbOrt.Abschließen(False)
            ' The distance PythAbstand returns for the two places, enlarged by 20%; for example
            ' 10000 becomes 12000. btnMod passes it as the map size.
            _Abstand = smFunk.PythAbstand(_PosSOLg, _PosZOLg, _PosSOBr, _PosZOBr) * 1.2
            ' Order matters: fillUmg writes into the table that createUmgTable made, and it needs
            ' _Umgeb from the row above to show the current description.
            createUmgTable()
            formUmgTable()
            fillUmg()

        End If
        dbEtAb.Abschließen(False)

        ' schon vorhandene EA ermitteln
        dbEtAbTemp.SelAllByEtpIdModSortKm(conn, trans, _EtpId)
        ' Only the other sections are counted, so the categories of this section are not counted
        ' twice. For example, two other sections with an intermediate-time number give cntZZ 2,
        ' and this section would get number "3".
        While dbEtAbTemp.ReadNextAll
            If dbEtAbTemp.EtAbId <> _EAId Then
                If dbEtAbTemp.PBKategorie > " " Then cntBW = cntBW + 1
                If dbEtAbTemp.PSKategorie > " " Then cntSW = cntSW + 1
                If dbEtAbTemp.PWKategorie > " " Then cntPW = cntPW + 1
                If dbEtAbTemp.VerpflAufnahme > " " Then cntVV = cntVV + 1
                If dbEtAbTemp.ZwZeitNr > " " Then cntZZ = cntZZ + 1
            End If
        End While
        dbEtAbTemp.Abschließen(False)
        AnzahlBW.Text = cntBW
        AnzahlSW.Text = cntSW
        AnzahlPW.Text = cntPW
        AnzahlVV.Text = cntVV
        AnzahlZZ.Text = cntZZ

        ' Fokus richtig setzen
        '----------------------------------------------
        Cursor.Position() = New System.Drawing.Point(Location.X + Me.btnMod.Location.X + Me.btnMod.Width / 2, _
                                                    Location.Y + Me.btnMod.Location.Y + Me.btnMod.Height / 2 + _HöheTitel)

    End Sub
    ' Planlänge Text-Eingabe abgeschlossen? 
    ' =================================
    Private Sub EAPlanLg_TextLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles EAPlanLg.Leave

        ' Kept as Single so that km arithmetic and the 90% test below work on the numeric value of
        ' the text.
        Dim planLg As Single

        ' An empty box skips all checks and counts as valid; the stored length and km value stay
        ' unchanged.
        If Me.EAPlanLg.Text.Length > 0 Then
            If smFunk.CheckStr_NumLim(Me.EAPlanLg.Text, 100, 15000) Then
                planLg = Me.EAPlanLg.Text
            Else
                planLg = _EAPlLg
                Me.EAPlanLg.Text = _EAPlLg
            End If
            ' The plan length must reach 90% of the calculated length, so KalkLg 5000 needs at
            ' least 4500. A KalkLg of 0 accepts any length in range. If CheckStr_NumLim rejects
            ' the text (100–15000), the last accepted length is restored and used for this test.
            If planLg >= _EAKaLg * 0.9 Or _EAKaLg = 0 Then
                _PlLgOK = True
            Else
                _PlLgOK = False
            End If
        Else
            _PlLgOK = True
        End If
        If _PlLgOK = False Then
            MessageBox.Show("Planlänge zu gering gegenüber Kalkulierter Länge", "Prüfung Etappe", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            If Me.EAPlanLg.Text.Length > 0 Then
                ' The km value moves by the change in length. With _kmSt 20000, an old length of
                ' 5000 and a new length of 6000, it becomes 21000.
                _kmSt = _kmSt + planLg - _EAPlLg
                _EAPlLg = planLg
                EAPlanLg.SelectionLength = 0
            End If
        End If
        Call checkUpd()

    End Sub
    ' Kurven PlanWert eingeben 
    ' ========================
    Private Sub PlanKurv_TextEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PlanKurv.Enter

        ' Selecting all on entry lets typing replace the old number instead of appending to it.
        PlanKurv.SelectAll()

    End Sub
    Private Sub PlanKurv_TextLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PlanKurv.Leave

        ' Allowed range is 0 to 9. A rejected entry brings back the last accepted value, but the
        ' flag stays False, so btnUpd stays disabled until the field is left again with a valid
        ' number.
        _KurvOK = smFunk.CheckStr_NumLim(Me.PlanKurv.Text, 0, 9)
        If _KurvOK = True Then
            _EAKurv = PlanKurv.Text
            PlanKurv.SelectionLength = 0
        Else
            PlanKurv.Text = _EAKurv
        End If
        Call checkUpd()

    End Sub
    ' Höhenwechsel PlanWert eingeben 
    ' ==============================
    Private Sub PlanHW_TextLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PlanHWechsel.Leave

        ' Allowed range is 0 to 25; a rejected entry is handled as for the curve count.
        _HöWeOK = smFunk.CheckStr_NumLim(Me.PlanHWechsel.Text, 0, 25)
        If _HöWeOK = True Then
            _EAHöWe = PlanHWechsel.Text
            PlanHWechsel.SelectionLength = 0
        Else
            PlanHWechsel.Text = _EAHöWe
        End If
        Call checkUpd()

    End Sub
    ' Straßenbreite PlanWert eingeben 
    ' =============================
    Private Sub PlanStrBr_TextLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PlanStrBr.Leave

        ' Allowed range is 1 to 12. A rejected entry restores the last accepted width and leaves
        ' the surface value untouched.
        _BreitOK = smFunk.CheckStr_NumLim(Me.PlanStrBr.Text, 1, 12)
        If _BreitOK = True Then
            _EABr = PlanStrBr.Text
            PlanStrBr.SelectionLength = 0
            ' A new width overwrites the surface with 9 minus the width, at least 1, so width 6
            ' gives 3. checkUpd then applies its narrow-road rule.
            _EABelag = smFunk.MaxWert(1, 9 - _EABr)
            PlanStrBel.Text = _EABelag
        Else
            PlanStrBr.Text = _EABr
        End If
        Call checkUpd()

    End Sub
    ' Straßenbelag PlanWert eingeben 
    ' =============================
    Private Sub PlanBelag_TextLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PlanStrBel.Leave

        ' Allowed range is 1 to 9. checkUpd may then raise the value again for widths below 3.
        _BelagOK = smFunk.CheckStr_NumLim(Me.PlanStrBel.Text, 1, 9)
        If _BelagOK = True Then
            _EABelag = PlanStrBel.Text
            PlanStrBel.SelectionLength = 0
        Else
            PlanStrBel.Text = _EABelag
        End If
        Call checkUpd()

    End Sub
    ' Umgebungsart in Tabelle setzen
    ' ==============================
    Private Sub gridUmg_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Umgebung.MouseDown

        ' The hit test runs on mouse down. Column 0 holds the hidden short code, which becomes
        ' _Umgeb.
        Dim hitTestInfo As System.Windows.Forms.DataGrid.HitTestInfo
        hitTestInfo = Me.Umgebung.HitTest(e.X, e.Y)
        ' The row is recorded even for clicks outside a cell, so the next keyboard step is
        ' measured from here.
        GridRowSelected = hitTestInfo.Row
        If hitTestInfo.Type = DataGrid.HitTestType.Cell Then
            _Umgeb = CType(Me.Umgebung.Item(hitTestInfo.Row, 0), String)
        Else
            ' A click outside a cell clears the code, and the description lookup then runs with
            ' Nothing.
            _Umgeb = Nothing
        End If
        Call gridUmg_Select(_Umgeb)

    End Sub
    ' Umgebungsart Tastatur
    ' ====================
    Private Sub gridUmg_Key(ByVal sender As Object, ByVal e As System.EventArgs) Handles Umgebung.CurrentCellChanged

        ' Only a move of exactly one row from the last selected row is taken as a keyboard step;
        ' for example row 2 to row 3 is accepted. Jumps that come from clicking are left to the
        ' mouse handler.
        Dim rowNum As Integer = Umgebung.CurrentRowIndex
        If Math.Abs(rowNum - GridRowSelected) = 1 Then
            _Umgeb = CType(Me.Umgebung.Item(rowNum, 0), String)
            GridRowSelected = rowNum
            Call gridUmg_Select(_Umgeb)
        End If

    End Sub
    Private Sub gridUmg_Select(ByVal umgeb As String)

        ' Looks up the description for the chosen code in the surroundings group and shows it next
        ' to the grid.
        dbTyp.selBWbyOKA(conn, trans, "eta", "umg", umgeb)
        Me.UmgebungIst.Text = dbTyp.Beschreibung
        dbTyp.Abschließen(False)
        Call checkUpd()

    End Sub
    ' Bergwertung-Kategorie Text-Eingabe abgeschlossen? 
    ' =================================================
    Private Sub BWKat_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles BWKat.Enter

        BWKat.SelectAll()

    End Sub
    Private Sub BWKat_TextLeaved(ByVal sender As Object, ByVal e As System.EventArgs) Handles BWKat.Leave

        ' The selection is cleared before the check; a rejected category sets the focus back to
        ' the box.
        BWKat.SelectionLength = 0
        Call checkBWKat()

    End Sub
    Private Sub lastBW_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        Call checkBWKat()

    End Sub
    ' Prämienwertung-Kategorie Text-Eingabe abgeschlossen? 
    ' ====================================================
    Private Sub PWKat_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PWKat.Enter

        PWKat.SelectAll()

    End Sub
    Private Sub PWKat_TextLeaved(ByVal sender As Object, ByVal e As System.EventArgs) Handles PWKat.Leave

        ' Runs the check before clearing the selection, so an invalid entry can reclaim the focus.
        checkPWKat()
        PWKat.SelectionLength = 0

    End Sub
    ' Zwischenzeiten aktiviert?
    ' =========================
    Private Sub ZwZeit_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ZwZeit.CheckedChanged

        ' checkZZKat may clear the box again for stage types without intermediate times, which
        ' fires this handler once more.
        Call checkZZKat()

    End Sub
    ' Verpflegung aktiviert?
    ' ======================
    Private Sub Verpfl_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Verpfl.CheckedChanged

        Call checkVVKat()

    End Sub
    ' Sprintwertung ohne ZG?
    ' ======================
    Private Sub oZGut_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles oZGut.CheckedChanged

        ' The three sprint options exclude each other: ticking one clears the other two. Clearing
        ' fires their handlers, but those only act when a box becomes ticked.
        If Me.oZGut.Checked = True Then
            Me.mZGut.Checked = False
            Me.mBonus.Checked = False
            Call checkSWKat()
        End If

    End Sub
    ' Sprintwertung mit ZG?
    ' =====================
    Private Sub mZGut_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mZGut.CheckedChanged

        If Me.mZGut.Checked = True Then
            Me.oZGut.Checked = False
            Me.mBonus.Checked = False
            Call checkSWKat()
        End If

    End Sub
    ' nur Bonuspunkte?
    ' ================
    Private Sub Bonus_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mBonus.CheckedChanged

        If Me.mBonus.Checked = True Then
            Me.mZGut.Checked = False
            Me.oZGut.Checked = False
            Me.mBonus.Checked = True
            Call checkSWKat()
        End If

    End Sub
    Private Sub BkatDopp_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BkatDopp.CheckedChanged

        ' Double counting needs a climb category. Without one the box is reset, and that change
        ' fires this handler again with the box cleared.
        If BWKat.Text.Length > 0 Then Call checkBWKat() Else BkatDopp.Checked = False

    End Sub
    ' Neutralisation Links-Bogen? 
    ' ===========================
    Private Sub LiBogen_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LiBogen.CheckedChanged

        ' Left and right bends exclude each other. Clearing the right box fires its handler, which
        ' sets _mReBog to False.
        _mLiBog = Me.LiBogen.Checked
        If _mLiBog = True Then
            Me.ReBogen.Checked = False
        End If
        Me.btnUpd.Enabled = True

    End Sub
    ''' <summary>
    ''' Enables the update button without any further check.
    ''' </summary>
    Private Sub BogenRW_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BogenRW.CheckedChanged

        _BogRW = Me.BogenRW.Checked
        Me.btnUpd.Enabled = True

    End Sub
    ' Neutralisation 2. Links-Bogen? 
    ' ==============================
    Private Sub LiBogen2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LiBogen2.CheckedChanged

        ' Same exclusion as for the first bend pair, applied to the second pair.
        _mLiBog2 = Me.LiBogen2.Checked
        If _mLiBog2 = True Then
            Me.ReBogen2.Checked = False
        End If
        Me.btnUpd.Enabled = True

    End Sub
    ' Neutralisation Rechts-Bogen? 
    ' ============================
    Private Sub ReBogen_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReBogen.CheckedChanged

        ' The mirror of the left-bend handler: ticking right clears left through that box's
        ' handler.
        _mReBog = Me.ReBogen.Checked
        If _mReBog = True Then
            Me.LiBogen.Checked = False
        End If
        Me.btnUpd.Enabled = True

    End Sub
    ' Neutralisation 2. Rechts-Bogen? 
    ' ===============================
    Private Sub ReBogen2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReBogen2.CheckedChanged

        ' The mirror of the second left-bend handler.
        _mReBog2 = Me.ReBogen2.Checked
        If _mReBog2 = True Then
            Me.LiBogen2.Checked = False
        End If
        Me.btnUpd.Enabled = True

    End Sub
    ' Neutralisation Kuppe?
    ' =====================
    Private Sub Kuppe_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Kuppe.CheckedChanged

        ' Only the stored crest and dip flags are kept exclusive here; btnUpd writes these fields,
        ' not the boxes.
        _mKuppe = Me.Kuppe.Checked
        If _mKuppe = True Then _mSenke = False
        Me.btnUpd.Enabled = True

    End Sub
    ' Neutralisation 2. Kuppe?
    ' ========================
    Private Sub Kuppe2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Kuppe2.CheckedChanged

        ' Same handling as the first crest, for the second crest and dip pair.
        _mKuppe2 = Me.Kuppe2.Checked
        If _mKuppe2 = True Then _mSenke2 = False
        Me.btnUpd.Enabled = True

    End Sub
    ' Neutralisation Senke?
    ' =====================
    Private Sub Senke_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Senke.CheckedChanged

        ' The mirror of the crest handler for the first dip.
        _mSenke = Me.Senke.Checked
        If _mSenke = True Then _mKuppe = False
        Me.btnUpd.Enabled = True

    End Sub
    ' Neutralisation 2. Senke?
    ' ========================
    Private Sub Senke2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Senke2.CheckedChanged

        ' The mirror of the crest handler for the second dip.
        _mSenke2 = Me.Senke2.Checked
        If _mSenke2 = True Then _mKuppe2 = False
        Me.btnUpd.Enabled = True

    End Sub
    ' Update-Button steuern
    ' =====================
    Private Sub checkUpd()

        ' Rule for narrow roads: a width below 3 raises the surface value to at least 5. For
        ' example, width 2 with a typed surface of 3 becomes 5.
        If _BreitOK Or _BelagOK Then
            If _EABr < 3 Then
                _EABelag = smFunk.MaxWert(5, _EABelag)
                Me.PlanStrBel.Text = _EABelag
            End If
        End If

        ' The update is offered only when all five numeric inputs last passed their range checks.
        If _PlLgOK And _KurvOK And _HöWeOK And _BreitOK And _BelagOK Then
            btnUpd.Enabled = True
        Else
            btnUpd.Enabled = False
        End If

    End Sub
    ' Bergwertung-Kategorie prüfen
    ' ============================
    Private Sub checkBWKat()

        ' A value of True here means the entry is rejected; only when it stays False is the
        ' category code built.
        Dim bwCheckOK As Boolean

        If BWKat.Text > " " Then
            ' Text other than 1 to 4 or "h" is rejected for every stage type. Within that set, the
            ' listed stage types reject 1, 2 and "h", and type "ehg" rejects "h".
            If BWKat.Text <> "1" And BWKat.Text <> "2" And BWKat.Text <> "3" And BWKat.Text <> "4" _
            And LCase(BWKat.Text) <> "h" Then
                bwCheckOK = True
            Else
                Select Case _EtpTyp
                    Case "apr", "efl", "esl", "fze", "fzt"
                        If BWKat.Text = "2" Or BWKat.Text = "1" Or LCase(BWKat.Text) = "h" Then
                            bwCheckOK = True
                        End If
                    Case "ehg"
                        If LCase(BWKat.Text) = "h" Then
                            bwCheckOK = True
                        End If
                End Select
            End If
            ' The string comparison puts "1" and "2" below "3" but "h" above it. So the double
            ' option is rejected for categories 1 and 2 and accepted for 3, 4 and "h".
            If BkatDopp.Checked = True And BWKat.Text < "3" Then
                bwCheckOK = True
            End If
            ' An accepted entry becomes "bl" or "bk" plus the lowercase category; for example "3"
            ' with the double box ticked gives "bl3". A rejected entry leaves _KatBW as it was.
            If bwCheckOK = False Then
                If BkatDopp.Checked = True Then
                    _KatBW = "bl" & LCase(BWKat.Text)
                Else
                    _KatBW = "bk" & LCase(BWKat.Text)
                End If
            Else
                MessageBox.Show("Kategorie Bergwertung passt nicht zu Etappentyp", "Etappenabschnitt modellieren", MessageBoxButtons.OK, MessageBoxIcon.Error)
                BWKat.Focus()
            End If
        Else
            _KatBW = " "
        End If

    End Sub
    ' Prämienwertung-Kategorie prüfen
    ' ===============================
    Private Sub checkPWKat()

        ' Only blank, 1, 2 or 3 are accepted, and blank is stored as a single space. Other input
        ' keeps the previous code and the focus.
        Select Case PWKat.Text
            Case "", " ", "1", "2", "3"
                If PWKat.Text = "" Or PWKat.Text = " " Then
                    _KatPW = " "
                Else
                    _KatPW = PWKat.Text
                End If
            Case Else
                MessageBox.Show("Kategorie Prämienwertung ungültig", "Etappenabschnitt modellieren", MessageBoxButtons.OK, MessageBoxIcon.Error)
                PWKat.Focus()
        End Select

    End Sub
    ' Sprintwertung-Kategorie prüfen
    ' ==============================
    Private Sub checkSWKat()

        Dim swCheckOK As Boolean

        ' dbOK is reused as a continue flag; Cancel in the warning below skips all code building.
        dbOK = True
        If _lastEA Then
            If mZGut.Checked = False And oZGut.Checked = False Then
                _Antwort = MessageBox.Show("Für letzten Etappenabschnitt keine Sprintwertung festgelegt!", "Prüfung Etappe", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
                If _Antwort = System.Windows.Forms.DialogResult.Cancel Then
                    dbOK = False
                End If
            End If
        End If

        If dbOK = True Then
            If _KatSW Is Nothing Then _KatSW = " "
            ' A section that does not end at the stage finish gets an intermediate sprint code:
            ' "see" with bonus and "sse" without.
            If _EtpZOId <> _ZOId Then
                If Me.mZGut.Checked = True Then
                    _KatSW = "see"
                ElseIf Me.oZGut.Checked = True Then
                    _KatSW = "sse"
                End If
            Else
                ' At the stage finish the code depends on the stage type. It applies when the km
                ' value is past 95% of the planned stage length or the stage is not a circuit; for
                ' example, a plan of 100000 and a km value of 96000 qualify because 96000 > 95000.
                ' Otherwise the code is blank.
                If _EtpPlanLg * 0.95 < _kmSt Or Rundkurs.Checked = False Then
                    If Me.mZGut.Checked = True Then
                        Select Case _EtpTyp
                            Case "efl"
                                _KatSW = "zee"
                            Case "ehg"
                                _KatSW = "zbe"
                            Case "emt"
                                _KatSW = "zhe"
                            Case "fzh", "fze"
                                _KatSW = "zez"
                            Case Else
                                swCheckOK = True
                        End Select
                    ElseIf Me.oZGut.Checked = True Then
                        Select Case _EtpTyp
                            Case "efl", "ehg", "esl", "emt"
                                If _EtpZOId = _ZOId Then
                                    _KatSW = "zse"
                                Else
                                    _KatSW = "sse"
                                End If
                            Case "fzh", "fze", "apr"
                                _KatSW = "zez"
                            Case "fzt"
                            Case Else
                                swCheckOK = True
                        End Select
                    End If
                Else
                    _KatSW = " "
                End If
            End If
            ' Bonus points alone become "bon" only when no other sprint code was set above.
            If Me.mBonus.Checked = True Then
                If _KatSW > " " Then
                ElseIf mBonus.Checked = True Then
                    _KatSW = "bon"
                Else
                    If _EtpTyp <> "fze" And _EtpTyp <> "fzh" _
                    And _EtpTyp <> "fzt" And _EtpTyp <> "apr" Then swCheckOK = True
                End If
            End If
            ' Raised for stage type and option combinations that the cases above do not cover.
            If swCheckOK = True Then
                MessageBox.Show("Zielwertung (_KatSW) nicht in EAmod.checkSWKat definiert", "Etappenabschnitt modellieren", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
        btnUpd.Enabled = True

    End Sub
    ' Verpflegungs-Kategorie prüfen
    ' =============================
    Private Sub checkVVKat()

        ' Catering gets the next free number, the count of other sections plus one; unticking
        ' stores a blank.
        If Me.Verpfl.Checked = True Then
            cntTmp = cntVV + 1
            _KatVV = cntTmp.ToString
        Else
            _KatVV = " "
        End If

    End Sub
    ' Zwischenzeiten-Kategorie prüfen
    ' ===============================
    Private Sub checkZZKat()

        ' For stage types without intermediate times the box is forced off. This fires the
        ' CheckedChanged handler again, which then stores a blank.
        If _EtpTyp <> "apr" And _EtpTyp <> "fze" And _EtpTyp <> "fzh" And _EtpTyp <> "fzt" Then
            ZwZeit.Checked = False
        End If
        If Me.ZwZeit.Checked = True Then
            cntTmp = cntZZ + 1
            _KatZZ = cntTmp.ToString
        Else
            _KatZZ = " "
        End If

    End Sub
    ' Funktion Update-Button 
    ' ======================
    Private Sub btnUpd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpd.Click

        ' The check routines rebuild all category codes from the current controls, so the written
        ' row matches what is shown.
        Call checkBWKat()
        Call checkPWKat()
        Call checkSWKat()
        Call checkVVKat()
        Call checkZZKat()

        trans = conn.BeginTransaction
        ' Compares the loaded row with the edited length; synchroPlanLg is called only when the
        ' length changed.
        If dbEtAb.PlanLg <> _EAPlLg Then
            dbOK = fuEtAb.synchroPlanLg(conn, trans, _EAId, _EAPlLg)
        Else
            dbOK = True
        End If
        If dbOK = True Then
            If dbEtAb.PlanLg <> _EAPlLg Then
                ' When the helper reports that it updated this section, the stored km value is
                ' moved by the length difference it returns.
                If fuEtAb.UpdateEA1 Then
                    dbEtAb.KmStand = dbEtAb.KmStand + fuEtAb.DiffLng
                End If
                dbEtAb.PlanLg = _EAPlLg
            End If
            dbEtAb.PlanKurven = _EAKurv
            dbEtAb.PlanHoehenW = _EAHöWe
            dbEtAb.PlanBreite = _EABr
            dbEtAb.PlanBelag = _EABelag
            dbEtAb.PlanUmgebung = _Umgeb
            dbEtAb.PBKategorie = _KatBW
            dbEtAb.PSKategorie = _KatSW
            dbEtAb.PWKategorie = _KatPW
            dbEtAb.ZwZeitNr = _KatZZ
            dbEtAb.VerpflAufnahme = _KatVV
            dbEtAb.EAmitKuppe = _mKuppe
            dbEtAb.EAmitSenke = _mSenke
            dbEtAb.EALiBogen = _mLiBog
            dbEtAb.EAReBogen = _mReBog
            dbEtAb.EAmitKuppe2 = _mKuppe2
            dbEtAb.EAmitSenke2 = _mSenke2
            dbEtAb.EALiBogen2 = _mLiBog2
            dbEtAb.EAReBogen2 = _mReBog2
            dbEtAb.EABogenRW = _BogRW
            dbOK = dbEtAb.UpdEAsel(conn, trans, _EAId)
            ' Only a successful row update is committed; any failure reaches the rollback below.
            If dbOK = True Then trans.Commit()
        End If
        If dbOK = False Then trans.Rollback()
        ' The button is disabled until another edit enables it, and the pointer returns to btnMod.
        dbEtAb.Abschließen(True)
        Me.btnUpd.Enabled = False
        Me.btnMod.Focus()
        Cursor.Position() = New System.Drawing.Point(Location.X + Me.btnMod.Location.X + Me.btnMod.Width / 2, _
                                            Location.Y + Me.btnMod.Location.Y + Me.btnMod.Height / 2 + _HöheTitel)

    End Sub
    ' Funktion ModellierungsButton 
    ' ===========================
    Private Sub btnMod_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMod.Click

        Dim frm As New SubGeografie.Karte("A")
        Dim kmDiff, rc As Integer
        ' The km value shown before modelling; kmDiff is measured from it to decide whether later
        ' sections must move.
        Dim kmOld As Integer = EAkmStand.Text
        Dim EAgefunad, endeOK As Boolean

        Try
            Me.Cursor = Cursors.WaitCursor
            dbOK = True

            ' EA-Daten OK?
            If dbOK Then dbOK = fuEtAb.checkVorEtAb_Mod(conn, trans, dbEtAb, _EAId)
            ' Kilometrierung etc. festlegen
            If dbOK Then
                ' The first section starts at minus the neutral length of section 1; for example
                ' 2000 gives -2000. Later sections start at the km value that checkVorEtAb_Mod
                ' left in fuEtAb.
                If fuEtAb.firstEtAb Then
                    dbEtAbTemp.SelAllByEtpIDFoNr(conn, trans, _EtpId, 1)
                    _kmStVor = -dbEtAbTemp.NeutrLg
                    dbEtAbTemp.Abschließen(False)
                Else
                    _kmStVor = fuEtAb.KmStand
                End If
                ' At the start of the stage with no direction known, the direction is computed
                ' from the start and finish coordinates.
                If _kmStVor <= 0 And fuEtAb.Richtung = 0 Then
                    _RichtungAlt = fuStrAb.calcGradRichtung(_PosSOLg, _PosSOBr, _PosZOLg, _PosZOBr)
                Else
                    _RichtungAlt = fuEtAb.Richtung
                End If

                ' Modellierung Strecke
                trans = conn.BeginTransaction
                ' The stage status is set to "ent", and a section already marked "mod" is set back
                ' to "neu" before it is rebuilt.
                dbOK = dbEtappe.updStatus(conn, trans, _EtpId, "ent")
                If dbOK Then
                    If dbEtAb.Status = "mod" Then
                        dbOK = dbEtAb.UpdStatus(conn, trans, _EAId, "neu")
                    End If
                End If

                ' für Anzeige Zeitnahme abziehen
                If (_EtpTyp = "apr" Or _EtpTyp = "fze" Or _EtpTyp = "fzh" Or _EtpTyp = "fzt") _
                        And Not ZwZeit.Checked Then
                    ' Warns when the start km has passed one third of the planned stage length for
                    ' each expected intermediate time. For example, with a plan of 150000 and
                    ' cntZZ 1 the threshold is 100000.
                    If _kmStVor > _EtpPlanLg / 3 * (cntZZ + 1) Then
                        MessageBox.Show("noch keine " & (cntZZ + 1) & ". Zwischenzeit festgelegt", "Prüfung Etappe", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End If

                If dbOK Then
                    ' Etappenabschnitte für gleiches Start-Ziel aber anderes Jahr
                    EAgefunad = dbEtAbTemp.SelAllBySOZO(conn, trans, _SOId, _ZOId, _EAId)
                    If EAgefunad = True Then
                        _Antwort = MessageBox.Show("Etappenabschnitt bereits für Rundkurs oder für anderes Jahr modelliert," & vbCrLf & "Abschnitt kann übernommen werden" & vbCrLf & vbCrLf & "Abschnitt kopieren?", "Modellierung Etappenabschnitt", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                        If _Antwort = System.Windows.Forms.DialogResult.No Then
                            EAgefunad = False
                        Else
                            _EAIdRef = dbEtAbTemp.EtAbId
                            btnFix.Enabled = True
                        End If
                    End If
                    dbEtAbTemp.Abschließen(False)
                    If EAgefunad Then
                        ' Copying fills fuEtAb with the new km value and actual length, which
                        ' replace the section's values.
                        dbOK = fuEtAb.copyEtAb_Mod(conn, trans, dbEtAb, _EAId, _EAIdRef, _kmStVor, endeOK)
                        If dbOK Then
                            _kmSt = fuEtAb.KmStand
                            _EAIsLg = fuEtAb.IstLg
                            kmDiff = _kmSt - kmOld
                        End If
                    Else
                        ' Without a copy the route is built anew: the status is set to "neu" and
                        ' the existing road pieces of the section are removed first.
                        If _EAStatus <> "neu" Then
                            dbOK = dbEtAb.UpdStatus(conn, trans, _EAId, "neu")
                        End If
                        If dbOK Then
                            dbStrAb.ctrlDelByEAId(conn, trans, _EAId)
                            ' Pass 1 handles the start place and pass 2 the finish place. An
                            ' existing road point at the coordinates is reused; otherwise a new
                            ' one is inserted with the place's height.
                            For rc = 1 To 2
                                Select Case rc
                                    Case 1
                                        dbStrPu.SelAllByKoord(conn, trans, _PosSOLg, _PosSOBr)
                                    Case 2
                                        dbStrPu.SelAllByKoord(conn, trans, _PosZOLg, _PosZOBr)
                                End Select
                                Select Case rc
                                    Case 1
                                        If Not dbStrPu.ReadNextAll Then
                                            dbStrPu.AbstandLgGr0 = _PosSOLg
                                            dbStrPu.AbstandBrGr50 = _PosSOBr
                                            dbStrPu.Höhe = _HöhSO
                                            dbStrPu.Abschließen(False)
                                            dbStrPu.insStrPu(conn, trans)
                                        End If
                                        _StrPuIdSO = dbStrPu.StrPunktId
                                    Case 2
                                        If Not dbStrPu.ReadNextAll Then
                                            dbStrPu.AbstandLgGr0 = _PosZOLg
                                            dbStrPu.AbstandBrGr50 = _PosZOBr
                                            dbStrPu.Höhe = _HöhZO
                                            dbStrPu.Abschließen(False)
                                            dbStrPu.insStrPu(conn, trans)
                                        End If
                                        _StrPuIdZO = dbStrPu.StrPunktId
                                End Select
                                dbStrPu.Abschließen(False)
                            Next
                        End If
                        If dbOK Then
                            ' The map is centred between the two places, sized by _Abstand and
                            ' shown without blocking, while buildStrecke draws into it.
                            frm.SetKarte(trans, CInt((_PosSOLg + _PosZOLg) / 2), CInt((_PosSOBr + _PosZOBr) / 2), _
                                                    CInt(_Abstand), 0, 0, _EAId, False)
                            frm.Activate()
                            dbOK = fuStrAb.buildStrecke(conn, trans, dbEtAb, _EtpTyp, _StrPuIdSO, _StrPuIdZO, _
                                                        _kmStVor, fuEtAb.vorEAmSprW, _RichtungAlt, _GrößeSO, _GrößeZO, frm)
                            frm.Hide()
                        End If
                        If dbOK Then
                            ' The builder's results become the section's actual length, its end km
                            ' value and its direction.
                            _EAIsLg = fuStrAb.IstLgNeu
                            dbEtAb.IstLg = _EAIsLg
                            ' neutralisierte Länge muss <= Ist-Länge sein
                            If _EANeLg > _EAIsLg Then
                                _EANeLg = _EAIsLg
                                dbEtAb.NeutrLg = _EANeLg
                            End If
                            ' kmDiff shows how far the end of the section moved compared with the
                            ' value shown before modelling.
                            _kmSt = fuStrAb.kmStLfd
                            kmDiff = _kmSt - kmOld
                            dbEtAb.KmStand = _kmSt
                            dbEtAb.Richtung = fuStrAb.RichtungNeu
                            dbOK = dbEtAb.UpdEAmod(conn, trans, _EAId)
                        End If
                    End If
                    ' The displayed values are refreshed in every case, including after a failure.
                    Me.EAIstLg.Text = _EAIsLg
                    Me.EANeutrLg.Text = _EANeLg
                    Me.EAkmStand.Text = _kmSt
                End If

                ' Änderung kmStand in Tabelle update
                If dbOK Then
                    ' When the end km value moved, setKmStNextEA carries the change to the
                    ' following sections inside the same transaction.
                    If kmDiff <> 0 Then fuEtAb.setKmStNextEA(conn, trans, dbEtAb, _EtpId, _EAId, _kmSt, kmOld)
                End If

                If dbOK Then
                    ' The commit is skipped when the transaction no longer has a connection.
                    If Not trans.Connection Is Nothing Then trans.Commit()
                Else
                    trans.Rollback()
                End If
                ' EA einlesen
                dbFound = dbEtAb.SelAllByEtAbId(conn, trans, _EAId)
                dbEtAb.Abschließen(False)
                ' After a failure the km value is reset to start plus plan length minus neutral
                ' length; for example 10000 + 5000 - 500 gives 14500.
                If dbFound Then
                    If Not dbOK Then
                        _kmSt = _kmStVor + _EAPlLg - dbEtAb.NeutrLg
                        dbEtAb.KmStand = _kmSt
                        dbEtAb.UpdIstLg0(conn, trans, _EAId, _kmSt)
                    Else
                        ' Mono shows a form modally disabled once it was shown modeless, so the
                        ' map of the finished section is a new one.
                        frm.Dispose()
                        frm = New SubGeografie.Karte("A")
                        frm.SetKarte(trans, CInt((_PosSOLg + _PosZOLg) / 2), CInt((_PosSOBr + _PosZOBr) / 2), _
                                                    CInt(_Abstand), 0, 0, _EAId, True)
                        frm.ShowDialog(Me)
                        frm.Dispose()
                    End If
                End If
            End If

            ' Schaltflächen
            If dbOK Then
                ' Success enables the check. Failure disables both the check and the fix,
                ' including a fix enabled earlier by a copy.
                Me.btnCheck.Enabled = True
            Else
                btnCheck.Enabled = False
                btnFix.Enabled = False
            End If
            If btnFix.Enabled Then
                btnFix.Focus()
            Else
                btnCheck.Focus()
            End If
            Me.Cursor = Cursors.Default

        Catch ex As Exception
            ' Any exception rolls back a still-open transaction, restores the cursor and shows the
            ' full exception text.
            If Not trans Is Nothing AndAlso Not trans.Connection Is Nothing Then trans.Rollback()
            Me.Cursor = Cursors.Default
            MsgBox(ex.ToString)
        End Try

    End Sub
    ' Funktion Check-Button
    ' =====================
    Private Sub btnCheck_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCheck.Click

        Dim ergebnis As System.Windows.Forms.DialogResult
        ' The dialog receives the section id and the direction set during modelling.
        Dim frmPrüf As New EAPrüfDialog(_EAId, _RichtungAlt)

        If _EAId = 0 Then
            MessageBox.Show("kein Etappenabschnitt ausgewählt", "Modellierung Etappenabschnitte", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            ergebnis = frmPrüf.ShowDialog(Me)
            ' OK enables the fix and Cancel disables it; any other result leaves the fix button as
            ' it was. The check button is disabled in every case.
            If ergebnis = System.Windows.Forms.DialogResult.OK Then
                btnFix.Enabled = True
                btnFix.Focus()
            ElseIf ergebnis = System.Windows.Forms.DialogResult.Cancel Then
                btnFix.Enabled = False
                btnMod.Focus()
            End If
            btnCheck.Enabled = False
        End If
        frmPrüf.Dispose()

    End Sub
    ' Funktion Fixier-Button
    ' ======================
    Private Sub btnFix_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFix.Click

        ' Fixed coefficients of the speed formula below.
        Dim urwert As Single = 62
        Dim prohöh As Single = 2.1
        Dim quadHEL As Single = 0.14
        Dim quadHEL2 As Single = 1.3
        Dim linHEL As Single = -0.27
        Dim SGW, HvW As Single
        Dim sumEtp As Integer

        Try
            ' Stabwert berechnen
            HvW = _EAHöhDiff / _EAIsLg * 100
            dbTyp.selBWbyOKA(conn, trans, "etp", "gsw", "ave")
            SGW = dbTyp.Wert
            dbTyp.Abschließen(False)
            ' For HvW 3 the cube root of 3*62 = 186 is about 5.71; times 2.1 this gives about
            ' 11.99, which is subtracted. The next line subtracts (3*0.14)^2*1.3 ≈ 0.23 and adds
            ' 3*-0.27 = -0.81.
            If HvW < 0 Then
                SGW = SGW + (System.Math.Abs(HvW) * urwert) ^ (1 / 3) * prohöh
            Else
                SGW = SGW - (System.Math.Abs(HvW) * urwert) ^ (1 / 3) * prohöh
            End If
            SGW = SGW - (HvW * quadHEL) ^ 2 * quadHEL2 + HvW * linHEL

            ' unterschiedliche SGW je Etappen-Typ
            If _EtpTyp.Substring(0, 2) = "fz" Or _EtpTyp = "apr" Then
                dbTyp.selBWbyOKA(conn, trans, "etp", "gsw", _EtpTyp)
                SGW = SGW * dbTyp.Wert
                dbTyp.Abschließen(False)
            Else
                SGW = SGW * System.Math.Sqrt(System.Math.Sqrt(smFunk.MaxWert(0.7, dbEtAb.KmStand / (_EtpPlanLg * 0.8))))
            End If

            ' Durchschn-Geschwindigkeit und Plandauer bestimmen
            _PlanDauer = _EAIsLg / 1000 / SGW * 60

            ' Etappenabschnitt updaten
            dbEtAb.SelAllByEtAbId(conn, trans, _EAId)
            ' The planned time is the actual length in thousands divided by the speed, times 60;
            ' for example 20000 at 40 gives 30. The row is read again so the update writes fresh
            ' values with status "mod".
            dbEtAb.Abschließen(False)
            trans = conn.BeginTransaction
            dbEtAb.Status = "mod"
            dbEtAb.Fahrzeit = _PlanDauer
            dbOK = dbEtAb.UpdEAmod(conn, trans, _EAId)
            ' Solltime Etappe updaten
            If dbOK Then
                ' Only when this is the stage's last section are the driving times of all sections
                ' added up and written, with the last km value, to the stage.
                dbFound = dbEtAbTemp.SelLastEtAbByEtpId(conn, trans, _EtpId)
                dbEtAbTemp.Abschließen(False)
                If dbEtAbTemp.EtAbId = _EAId Then
                    dbEtAb.SelAllByEtpIdModSortKm(conn, trans, _EtpId)
                    While dbEtAb.ReadNextFahrzeit
                        sumEtp = sumEtp + dbEtAb.Fahrzeit
                    End While
                    dbEtAb.Abschließen(False)
                    dbOK = dbEtappe.updIstLg(conn, trans, _EtpId, dbEtAb.KmStand, sumEtp)
                End If
            End If
            If dbOK Then
                EAPlanDauer.Text = _PlanDauer
                If Not trans.Connection Is Nothing Then trans.Commit()
            Else
                trans.Rollback()
                MsgBox("Fixierung Etappenabschnitt nicht ausgeführt")
            End If
            ' The fix button is disabled after each attempt, whatever its result.
            btnFix.Enabled = False

        Catch ex As Exception
            If Not trans Is Nothing AndAlso Not trans.Connection Is Nothing Then trans.Rollback()
            MsgBox(ex.ToString)
        End Try

    End Sub
    ' Funktion Help-Button 
    ' ====================
    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.Click

        smHilfe.DisplayHelp("Etappenabschnitt modellieren")

    End Sub
    ''' <summary>
    ''' Builds an in-memory table with two text columns, short code and description, and binds it to
    ''' the grid.
    ''' </summary>
    Private Sub createUmgTable()

        Me._dsTableUmg = New DataTable("Umgebung")
        _dsTableUmg.BeginInit()
        Me._dsColumn = New DataColumn()
        _dsColumn.DataType = Type.GetType("System.String")
        _dsColumn.ColumnName = "UmgKurz"
        _dsTableUmg.Columns.Add(Me._dsColumn)
        Me._dsColumn = New DataColumn()
        _dsColumn.DataType = Type.GetType("System.String")
        _dsColumn.ColumnName = "UmgLang"
        _dsTableUmg.Columns.Add(Me._dsColumn)
        _dsTableUmg.EndInit()
        Me.Umgebung.DataSource = Me._dsTableUmg

    End Sub
    ''' <summary>
    ''' The style applies only because its MappingName equals the table name "Umgebung". The code
    ''' column has width 0, so it is hidden but still readable as column 0 by the grid handlers.
    ''' </summary>
    Private Sub formUmgTable()

        Dim colStyleKurz As New DataGridTextBoxColumn()
        Dim colStyleLang As New DataGridTextBoxColumn()

        _dsTableUmgStyle.MappingName = "Umgebung"

        colStyleKurz.MappingName = "UmgKurz"
        colStyleKurz.HeaderText = "Kürzel"
        colStyleKurz.Width = 0
        _dsTableUmgStyle.GridColumnStyles.Add(colStyleKurz)
        colStyleLang.MappingName = "UmgLang"
        colStyleLang.HeaderText = "Umgebung"
        colStyleLang.Width = 176
        _dsTableUmgStyle.GridColumnStyles.Add(colStyleLang)

        _dsTableUmgStyle.RowHeadersVisible = False
        _dsTableUmgStyle.ColumnHeadersVisible = False
        _dsTableUmgStyle.BackColor = Color.LightYellow
        _dsTableUmgStyle.AlternatingBackColor = Color.LightYellow
        Me.Umgebung.TableStyles.Add(_dsTableUmgStyle)

    End Sub
    ''' <summary>
    ''' The grid is unbound while rows are added and bound again afterwards. While filling, the
    ''' description of the current code is shown in UmgebungIst.
    ''' </summary>
    Private Sub fillUmg()

        _dsTableUmg.Clear()
        Umgebung.DataSource = Nothing
        Me.Umgebung.ColumnHeadersVisible = False
        dbTyp.selABWbyOK(conn, "eta", "umg")
        While dbTyp.ReadNextABW
            _dsRow = _dsTableUmg.NewRow
            _dsRow.Item("UmgKurz") = dbTyp.Auspraegung
            If dbTyp.Auspraegung = _Umgeb Then
                UmgebungIst.Text = dbTyp.Beschreibung
            End If
            _dsRow.Item("UmgLang") = dbTyp.Beschreibung
            _dsTableUmg.Rows.Add(_dsRow)
        End While
        Umgebung.DataSource = _dsTableUmg
        dbTyp.Abschließen(False)

    End Sub

    ''' <summary>
    ''' The designer controls must exist before init; the keys are then stored for the load event.
    ''' </summary>
    Public Sub New(ByVal etpId As Long, ByVal eaId As Long, ByVal lastEA As Boolean)
        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        Me.InitializeComponent()

        'Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu

        init(etpId, eaId, lastEA)

    End Sub

End Class
