' Creates a new stage (Etappe) between a start place and a destination place chosen from three
' grids. On load the map bounds are read from the type table and give a centre and half-extents,
' and the start grid is filled from them. Picking a start enables the coefficient grid. A
' coefficient sets the search radius, the average speed and the stage type, and fills the
' destination grid around the start. Picking a destination computes distances and the calculated
' length; a planned length and a description then enable btnNeu, which inserts the stage and its
' first section in one transaction. All steps share the connection, the private fields and
' GridRowSelected.
Imports FenvaLin.Server.DB_Daten
Imports FenvaLin.Server.Simulator
Imports SubGeografie
Public Class EtpNeuDialog
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Replaced on Load by the connection from Allgemein.ConnectToAccess; every query of this form
    ''' uses that connection.
    ''' </summary>
    Dim conn As New OleDb.OleDbConnection
    ''' <summary>
    ''' Stays Nothing until btnNeu_Click begins a transaction, so every lookup before that passes an
    ''' unset transaction.
    ''' </summary>
    Dim trans As OleDb.OleDbTransaction
    Dim dbAllgemein As New Allgemein
    Dim dbEtappe As New Etappe
    Dim dbEtAb As New EtpAbschnitt
    Dim dbOrt As New Ort
    Dim dbTyp As New Typ
    Dim fuEtAb As New FunkEtAb
    Dim fuNamen As New FunkNamen
    Dim smHilfe As New FenvaLin.Server.Simulator.helpFenvaLin
    Dim smFunk As New FenvaLin.Server.Simulator.SmFunktionen
    Dim _dsTableSO As DataTable
    Dim _dsTableEtpCoef As DataTable
    Dim _dsTableZO As DataTable
    Dim _dsColumn As DataColumn
    Dim _dsRow As DataRow
    Dim _dsTableSOStyle As New DataGridTableStyle
    Dim _dsTableEtpCoefStyle As New DataGridTableStyle
    Dim _dsTableZOStyle As New DataGridTableStyle
    ''' <summary>
    ''' Shared by all three grids, so a CurrentCellChanged handler compares against the row last
    ''' clicked or stepped to in any of them.
    ''' </summary>
    Dim GridRowSelected As Int32
    ''' <summary>
    ''' Column widths for the table styles; lenName and lenBeschr are used by both place grids.
    ''' </summary>
    Dim lenName As Int32 = 184
    Dim lenBeschr As Int32 = 248
    Dim lenCoef As Int32 = 56
    Dim _EtpId As Long
    Dim _SOId As Long
    Dim _ZOId As Long
    ''' <summary>
    ''' Last name prefix seen in SOrtName; TextChanged compares against it to tell a real edit from
    ''' a repeated event.
    ''' </summary>
    Dim _SOrtNameAnf As String = ""
    ''' <summary>
    ''' True once a start place has been loaded; while False, every text change re-queries the start
    ''' list.
    ''' </summary>
    Dim _SOrtNameOK As Boolean
    ''' <summary>
    ''' Map centre and half-extents from the bounds read on Load; _AbstandLg and _AbstandBr later
    ''' become the search radius set by a coefficient.
    ''' </summary>
    Dim _MitteKarteLg0 As Int32
    Dim _MitteKarteBr50 As Int32
    Dim _BrNord As Int32
    Dim _BrSüd As Int32
    Dim _LgWest As Int32
    Dim _LgOst As Int32
    ''' <summary>
    ''' Start and destination positions as the offsets stored with each place, read from
    ''' AbstandLgGr0 and AbstandBrGr50.
    ''' </summary>
    Dim _SOAbstLg0 As Int32
    Dim _ZOAbstLg0 As Int32
    Dim _SOAbstBr50 As Int32
    Dim _ZOAbstBr50 As Int32
    Dim _AbstandLg As Int32
    Dim _AbstandBr As Int32
    Dim _SOHöhe As Int32
    Dim _ZOHöhe As Int32
    Dim _EtpTypAbk As String
    Dim _EtpCoef As String
    ''' <summary>
    ''' Straight-line distance between start and destination; it is displayed divided by 1000, like
    ''' the lengths below.
    ''' </summary>
    Dim _EntfLuftL As Single
    Dim _EtpKalkLg As Single
    Dim _EtpPlanLg As Single
    Dim _AvgGs As Single
    ''' <summary>
    ''' Zero until a coefficient is chosen; both select routines refuse to continue while it is zero
    ''' and the other place is already set.
    ''' </summary>
    Dim _AvgGsTyp As Single
    Dim _EtpBeschreibung As String
    Dim _EtpFahrzeit As TimeSpan

    '---------------------------------------------------------------------
    ' Abschließen der Verarbeitung
    Public Sub Abschließen()
        Me.Finalize()
    End Sub
    '---------------------------------------------------------------------
    '---------------------------------------------------------------------
    Private Sub EtpNeuForm_Loaded(ByVal sender As Object, _
                            ByVal e As System.EventArgs) Handles MyBase.Load


        ' Each bound is read with selBWbyOKA and the reader closed before the next lookup; a
        ' missing row leaves that bound at 0.
        conn = Allgemein.ConnectToAccess
        If dbTyp.selBWbyOKA(conn, trans, "krt", "krt", "nrd") Then _BrNord = dbTyp.Wert
        dbTyp.Abschließen()
        If dbTyp.selBWbyOKA(conn, trans, "krt", "krt", "süd") Then _BrSüd = dbTyp.Wert
        dbTyp.Abschließen()
        ' The Double quotient is rounded into Int32, e.g. north 5001 and south 1000 give 2000.5,
        ' stored as 2000, and a centre of 3000.
        _AbstandBr = (_BrNord - _BrSüd) / 2
        _MitteKarteBr50 = _BrSüd + _AbstandBr
        _SOAbstBr50 = _MitteKarteBr50
        _ZOAbstBr50 = _MitteKarteBr50
        If dbTyp.selBWbyOKA(conn, trans, "krt", "krt", "wst") Then _LgWest = dbTyp.Wert
        dbTyp.Abschließen()
        If dbTyp.selBWbyOKA(conn, trans, "krt", "krt", "ost") Then _LgOst = dbTyp.Wert
        dbTyp.Abschließen()
        _AbstandLg = (_LgOst - _LgWest) / 2
        _MitteKarteLg0 = _LgOst - _AbstandLg
        _SOAbstLg0 = _MitteKarteLg0
        _ZOAbstLg0 = _MitteKarteLg0

        ' The tables and styles must exist before the fill routines add rows; an empty prefix
        ' lists places over the whole map.
        createSOTable()
        formSOTable()
        fillSOrte(_SOAbstLg0, _SOAbstBr50, _AbstandLg, _AbstandBr, "")
        ' The base average speed is read before the coefficient grid is filled, because changeCoef
        ' scales it for the chosen coefficient.
        If dbTyp.selBWbyOKA(conn, trans, "etp", "gsw", "ave") Then _AvgGs = dbTyp.Wert
        dbTyp.Abschließen()
        createEtpCoefTable()
        formEtpCoefTable()
        fillEtpCoef()
        createZOTable()
        formZOTable()
        SOrtName.Focus()

    End Sub
    '---------------------------------------------------------------------
    Private Sub SOrtName_TextChanged(ByVal sender As Object, _
                               ByVal e As System.EventArgs) Handles SOrtName.TextChanged

        ' Apostrophes are removed before the text is used as a name prefix for the query.
        SOrtName.Text = fuNamen.ElimApostroph(SOrtName.Text)
        ' A real edit resets the radius to the full map, forgets the coefficient and disables the
        ' coefficient and destination grids until a new start is picked.
        If _SOrtNameAnf <> SOrtName.Text Then
            _AbstandBr = (_BrNord - _BrSüd) / 2
            _AbstandLg = (_LgOst - _LgWest) / 2
            CoeffZiffer.Text = ""
            _EtpCoef = ""
            Coeff.Enabled = False
            ZOrte.Enabled = False
            _SOrtNameOK = False
            _SOrtNameAnf = SOrtName.Text
        End If
        ' While no start is confirmed, each keystroke re-queries from the map centre, so the list
        ' narrows as letters are added.
        If Not _SOrtNameOK Then
            _SOAbstLg0 = _MitteKarteLg0
            _SOAbstBr50 = _MitteKarteBr50
            fillSOrte(_SOAbstLg0, _SOAbstBr50, _AbstandLg, _AbstandBr, _SOrtNameAnf)
        End If

    End Sub
    '---------------------------------------------------------------------
    Private Sub gridSO_Click(ByVal sender As Object, _
                             ByVal e As System.Windows.Forms.MouseEventArgs) _
                             Handles SOrte.MouseDown

        'Anzahl der MessageBox in Datagrid reduzieren
        Dim myHitTest As DataGrid.HitTestInfo = SOrte.HitTest(e.X, e.Y)
        ' Errors while reading the clicked row are caught and answered with a hint to type initial
        ' letters, which shortens the list.
        Try
            If myHitTest.Type = DataGrid.HitTestType.Cell Then
                GridRowSelected = myHitTest.Row
                ' Column 0 is the hidden id column (width 0 in formSOTable).
                _SOId = SOrte.Item(myHitTest.Row, 0)

                gridSO_Select()
                ' This runs after gridSO_Select and leaves the coefficient grid usable. Clearing
                ' _SOrtNameAnf makes the next edit count as a change.
                Coeff.Enabled = True
                _SOrtNameAnf = ""
            End If


        Catch ex As Exception
            MsgBox("zu viele Orte" + vbCrLf + vbCrLf + "Anfangsbuchstabe(n) verwenden")
        End Try
    End Sub
    '---------------------------------------------------------------------
    Private Sub gridSO_Key(ByVal sender As Object, _
                           ByVal e As System.EventArgs) Handles SOrte.CurrentCellChanged
        ' Reacts only to a move of exactly one row from GridRowSelected, i.e. arrow-key steps; a
        ' click has already set GridRowSelected in MouseDown, so the difference is 0 there.
        If Math.Abs(SOrte.CurrentRowIndex - GridRowSelected) = 1 Then
            GridRowSelected = SOrte.CurrentRowIndex
            _SOId = SOrte.Item(GridRowSelected, 0)
            gridSO_Select()
        End If
    End Sub
    '---------------------------------------------------------------------
    Private Sub gridSO_Select()
        ' Blocks a new start while a destination is set but no coefficient has given a speed.
        If _AvgGsTyp = 0 And _ZOId > 0 Then
            MsgBox("Etappentyp noch nicht ausgewählt")
        Else
            If dbOrt.SelAllById(conn, trans, _SOId) Then
                ' The sign of the longitude offset decides the west/east label.
                If dbOrt.AbstandLgGr0 < 0 Then
                    LgWO.Text = "w"
                Else
                    LgWO.Text = "o"
                End If
                LgGrad.Text = dbOrt.KoorLg_Grad
                LgMin.Text = dbOrt.KoorLg_Min
                BrGrad.Text = dbOrt.KoorBr_Grad
                BrMin.Text = dbOrt.KoorBr_Min
                _SOrtNameOK = True
                _SOHöhe = dbOrt.Höhe
                SOrtHöhe.Text = _SOHöhe
                SOrtBeschr.Text = insDepBlank(dbOrt.Beschreibung)
                _SOAbstLg0 = dbOrt.AbstandLgGr0
                _SOAbstBr50 = dbOrt.AbstandBrGr50
                ' dbOrt is closed before SOrtName is written, because that assignment re-enters
                ' SOrtName_TextChanged. Taking the name as the known text first keeps that handler
                ' from resetting the start and its coordinates. The Name property is still read
                ' after the close.
                dbOrt.Abschließen()
                _SOrtNameAnf = dbOrt.Name
                SOrtName.Text = dbOrt.Name
            Else
                dbOrt.Abschließen()
            End If
            ' next, check if Startort has entry for Ziel-Orte
            If _EtpCoef > "" Then
                fillZOrte(_SOAbstLg0, _SOAbstBr50, _AbstandLg, _AbstandBr)
            Else
                ' check stays DialogResult.None unless the question is shown, and None is not No,
                ' so without an existing stage the branch below fills the stage fields.
                Dim check As DialogResult
                If checkSOZOEtp() Then
                    check = MessageBox.Show("Etappe bereits vorhanden," + vbCrLf + _
                                            "zusätzliche Etappe mit gleichen " + _
                                            "Start- und Zielorten anlegen?", _
                                            "Prüfung Zielort", _
                                            MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                End If
                If check = DialogResult.No Then
                    clearEtp()
                Else
                    fillEtp()
                End If
                ' Without a planned length the focus goes there first, otherwise to the
                ' description.
                If PlanLg.Text.Length = 0 Then
                    PlanLg.Focus()
                Else
                    EtpBeschr.Focus()
                End If
            End If
        End If
    End Sub
    '---------------------------------------------------------------------
    Private Sub gridCoeff_Click(ByVal sender As Object, _
                                ByVal e As System.Windows.Forms.MouseEventArgs) _
                                Handles Coeff.MouseDown
        Dim myHitTest As DataGrid.HitTestInfo = Coeff.HitTest(e.X, e.Y)
        If myHitTest.Type = DataGrid.HitTestType.Cell Then
            GridRowSelected = myHitTest.Row
            ' Column 0 holds the coefficient code; codes not listed below keep the previous stage
            ' type.
            _EtpCoef = Coeff.Item(myHitTest.Row, 0)
            Select Case _EtpCoef
                Case "1" ' Etappen Flachland: quattro, Eintages und Tourenfahrten
                    _EtpTypAbk = "efl"
                Case "2" ' Etappen Hügelland: Eintages und Tourenfahrten
                    _EtpTypAbk = "ehg"
                Case "3" ' Etappen schwer Hügelland und flach Mittelgebirge: Eintages und Tourenfahrten
                    _EtpTypAbk = "ehg"
                Case "4" ' Etappen schwer Hügelland und flach Mittelgebirge: halbe und ganze Etappe, mehr-Etappen-Tour
                    _EtpTypAbk = "emt"
                Case "5" ' Etappen mitteschwer Mittelgebirge: halbe und ganze Etappe, mehr-Etappen-Tour
                    _EtpTypAbk = "emt"
                Case "6" ' Etappen schwer Mittelgebirge und Hochgebirge (quasi Zeitfahren bergauf)
                    _EtpTypAbk = "fze"
            End Select
            CoeffZiffer.Text = _EtpCoef
            gridCoeff_Select(Coeff.Item(GridRowSelected, 1))
        End If
    End Sub
    '---------------------------------------------------------------------
    Private Sub gridCoeff_Select(ByVal eTyp As Object)

        ' changeCoef must run first, because it sets the radius and speed that fillZOrte and the
        ' later duration use; clearEtp then drops lengths from an earlier choice.
        changeCoef()
        ZOrte.Enabled = True
        fillZOrte(_SOAbstLg0, _SOAbstBr50, _AbstandLg, _AbstandBr)
        clearEtp()

    End Sub
    '---------------------------------------------------------------------
    Private Sub gridZO_Click(ByVal sender As Object, _
                             ByVal e As System.Windows.Forms.MouseEventArgs) _
                             Handles ZOrte.MouseDown
        Dim myHitTest As DataGrid.HitTestInfo = ZOrte.HitTest(e.X, e.Y)
        If myHitTest.Type = DataGrid.HitTestType.Cell Then
            GridRowSelected = myHitTest.Row
            _ZOId = ZOrte.Item(myHitTest.Row, 0)
            gridZO_Select()
        End If
    End Sub
    '---------------------------------------------------------------------
    Private Sub gridZO_Key(ByVal sender As Object, _
                           ByVal e As System.EventArgs) Handles ZOrte.CurrentCellChanged
        If Math.Abs(ZOrte.CurrentRowIndex - GridRowSelected) = 1 Then
            GridRowSelected = ZOrte.CurrentRowIndex
            _ZOId = ZOrte.Item(GridRowSelected, 0)
            gridZO_Select()
        End If
    End Sub
    '---------------------------------------------------------------------
    Private Sub gridZO_Select()
        ' Same guard as in gridSO_Select, here against a start chosen before any coefficient.
        If _AvgGsTyp = 0 And _SOId > 0 Then
            MsgBox("Etappentyp noch nicht ausgewählt")
        Else
            Dim OrtOK As Boolean
            If dbOrt.SelAllById(conn, trans, _ZOId) Then
                OrtOK = True
                ZOrtName.Text = dbOrt.Name
                _ZOHöhe = dbOrt.Höhe
                ZOrtHöhe.Text = _ZOHöhe
                ZOrtBeschr.Text = insDepBlank(dbOrt.Beschreibung)
                _ZOAbstLg0 = dbOrt.AbstandLgGr0
                _ZOAbstBr50 = dbOrt.AbstandBrGr50
                ' The straight-line distance is taken from the start offsets and the new
                ' destination offsets.
                _EntfLuftL = smFunk.PythAbstand(_SOAbstLg0, _ZOAbstLg0, _
                                                _SOAbstBr50, _ZOAbstBr50)
            End If
            ' The reader is closed on both paths before any further query.
            dbOrt.Abschließen()
            ' If the lookup fails, fillEtp still runs and shows the values already held in the
            ' fields.
            If OrtOK Then
                ' checkZO returns True for an unsuitable destination and has already shown its
                ' message, so nothing is filled then.
                If Not (checkZO()) Then
                    Dim check As DialogResult
                    If checkSOZOEtp() Then
                        check = MessageBox.Show("Etappe bereits vorhanden," + vbCrLf + _
                                                "zusätzliche Etappe mit gleichen " + _
                                                "Start- und Zielorten anlegen?", _
                                                "Prüfung Zielort", _
                                                MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                    End If
                    If check = DialogResult.No Then
                        clearEtp()
                    Else
                        fillEtp()
                    End If
                End If
            Else
                fillEtp()
            End If
        End If
    End Sub
    '---------------------------------------------------------------------
    Private Sub PlanLg_Changed(ByVal sender As Object, _
                               ByVal e As System.EventArgs) Handles PlanLg.TextChanged
        ' The button is enabled only for a value from 1 to 250 that exceeds the calculated length
        ' in display units and a description of at least 4 characters; e.g. a calculated length of
        ' 42000 gives 42, so "45" passes.
        If PlanLg.Text.Length > 0 Then
            If smFunk.CheckStr_NumLim(PlanLg.Text, 1, 250) Then
                If PlanLg.Text > _EtpKalkLg / 1000 Then
                    If EtpBeschr.Text.Length < 4 Then
                        btnNeu.Enabled = False
                    Else
                        btnNeu.Enabled = True
                    End If
                Else
                    btnNeu.Enabled = False
                End If
            Else
                btnNeu.Enabled = False
            End If
        End If
    End Sub
    '---------------------------------------------------------------------
    Private Sub PlanLg_Leaved(ByVal sender As Object, _
                              ByVal e As System.EventArgs) Handles PlanLg.Leave
        If PlanLg.Text.Length > 0 Then
            ' The accepted range runs from the calculated length up to the full search diameter,
            ' e.g. a radius of 60000 allows up to 120.
            If smFunk.CheckStr_NumLim(PlanLg.Text, _EtpKalkLg / 1000, _AbstandLg * 2 / 1000) Then
                ' The planned length is stored in the same scale as the calculated length, i.e.
                ' the entry times 1000.
                _EtpPlanLg = PlanLg.Text * 1000
                If EtpBeschr.Text.Length < 4 Then
                    EtpBeschr.Focus()
                    btnNeu.Enabled = False
                Else
                    btnNeu.Enabled = True
                End If
                If _AvgGsTyp > 0 Then
                    ' TimeSpan ticks are 100 ns, so this is length × 3.6 / speed in seconds; e.g.
                    ' 45000 at 30 gives 5400 s and shows "1:30".
                    _EtpFahrzeit = New TimeSpan(_EtpPlanLg * 3.6 * 10000000 / _AvgGsTyp)
                    Fahrzeit.Text = _EtpFahrzeit.Hours & ":" & smFunk.FührNull(2, _EtpFahrzeit.Minutes)
                Else
                    btnNeu.Enabled = False
                End If
            Else
                PlanLg.SelectAll()
                PlanLg.Focus()
                btnNeu.Enabled = False
            End If
        End If
    End Sub
    '---------------------------------------------------------------------
    Private Sub EtpBeschr_Changed(ByVal sender As Object, _
                                  ByVal e As System.EventArgs) Handles EtpBeschr.TextChanged
        ' Enabling also needs a planned length accepted by PlanLg_Leaved, because only that
        ' handler sets _EtpPlanLg.
        If EtpBeschr.Text.Length > 4 Then
            If _EtpPlanLg = 0 Then
                btnNeu.Enabled = False
            Else
                btnNeu.Enabled = True
            End If
        Else
            btnNeu.Enabled = False
        End If
    End Sub
    '---------------------------------------------------------------------
    Private Sub EtpBeschr_Leaved(ByVal sender As Object, _
                                 ByVal e As System.EventArgs) Handles EtpBeschr.Leave
        If EtpBeschr.Text.Length > 4 Then
            ' Only the stored _EtpBeschreibung is written on insert, so this cleanup must happen
            ' before btnNeu is used.
            EtpBeschr.Text = fuNamen.ElimApostroph(EtpBeschr.Text)
            _EtpBeschreibung = EtpBeschr.Text
            If _EtpPlanLg = 0 Then
                PlanLg.Focus()
                btnNeu.Enabled = False
            Else
                btnNeu.Enabled = True
            End If
        Else
            btnNeu.Enabled = False
        End If
    End Sub
    '---------------------------------------------------------------------
    Private Sub Rundkurs_Changed(ByVal sender As Object, _
                                 ByVal e As System.EventArgs) Handles Rundkurs.CheckedChanged
        ' Checking Rundkurs always disables the button with a message; unchecking restores it only
        ' when description and planned length are both valid.
        If Rundkurs.Checked Then
            MessageBox.Show("keine ausreichende Planlänge für Schleifen", _
                            "Prüfung Etappe", MessageBoxButtons.OK, _
                            MessageBoxIcon.Information)
            btnNeu.Enabled = False
        Else
            If EtpBeschr.Text.Length > 4 And _EtpPlanLg > 0 Then
                btnNeu.Enabled = True
            End If
        End If
    End Sub
    '---------------------------------------------------------------------
    Private Sub btnNeu_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
          Handles btnNeu.Click
        Dim ErrFlag As Boolean
        Try
            ' checkETyp returns True only when the type is unsuitable and the user declined; then
            ' the coefficient list is reloaded for another choice.
            If Not (checkETyp()) Then
                ' One transaction covers the stage insert, the id read-back and the section
                ' insert, so a failed step rolls back all of them.
                trans = conn.BeginTransaction
                dbEtappe.StartOrtId = _SOId
                dbEtappe.ZielOrtId = _ZOId
                dbEtappe.Typ = _EtpTypAbk
                dbEtappe.Coeff = _EtpCoef
                dbEtappe.PlanLg = _EtpPlanLg
                dbEtappe.KalkLg = _EtpKalkLg
                dbEtappe.HoehenDiff = _ZOHöhe - _SOHöhe
                dbEtappe.Beschreibung = _EtpBeschreibung
                ' The stage is placed at the midpoint of start and destination, and Abstand is the
                ' Euclidean distance between them.
                dbEtappe.KarteAbstandLgGr0 = (_SOAbstLg0 + _ZOAbstLg0) / 2
                dbEtappe.KarteAbstandBrGr50 = (_SOAbstBr50 + _ZOAbstBr50) / 2
                dbEtappe.Abstand = Math.Sqrt((_SOAbstLg0 - _ZOAbstLg0) ^ 2 + (_SOAbstBr50 - _ZOAbstBr50) ^ 2)
                dbEtappe.Fahrzeit = _EtpFahrzeit
                dbEtappe.Rundkurs = Rundkurs.Checked
                ' A failed insert only sets ErrFlag, so the remaining steps run and the rollback
                ' below decides the outcome.
                If Not (dbEtappe.InsEtappe(conn, trans)) Then ErrFlag = True
                dbEtappe.Abschließen()
                'read EtappeId
                dbEtappe.SelIdBySOZO(conn, trans, _SOId, _ZOId)
                While dbEtappe.ReadNextEtpSOZO
                    If dbEtappe.Status = "ent" And dbEtappe.IstLg = 0 Then
                        _EtpId = dbEtappe.EtappeId
                        Exit While
                    End If
                End While
                dbEtappe.Abschließen(True)
                ' insert EtpAbschnitt
                If _EtpId > 0 Then
                    dbEtAb.EtappeId = _EtpId
                    ' The single first section spans the whole stage, so its sequence number is 1
                    ' and its KmStand equals the planned length.
                    dbEtAb.EtAbFolgeNr = 1
                    dbEtAb.StartOrtId = _SOId
                    dbEtAb.ZielOrtId = _ZOId
                    dbEtAb.PlanLg = _EtpPlanLg
                    dbEtAb.KalkLg = _EtpKalkLg
                    dbEtAb.KmStand = _EtpPlanLg
                    dbEtAb.PlanKurven = 3
                    dbEtAb.PlanBreite = 6
                    dbEtAb.PlanHoehenW = 2
                    dbEtAb.PlanBelag = 4
                    dbEtAb.PlanUmgebung = "sta"
                    dbEtAb.HoehenDiff = _ZOHöhe - _SOHöhe
                    dbEtAb.Fahrzeit = _EtpFahrzeit.TotalMinutes
                    If Not (dbEtAb.InsEtAbDiv(conn, trans)) Then ErrFlag = True
                Else
                    ErrFlag = True
                End If
                ' After Rollback the transaction's Connection is Nothing, so the Commit check
                ' below is skipped.
                If ErrFlag Then
                    trans.Rollback()
                    MsgBox("Neuaufnahme nicht ausgeführt")
                End If
                If Not (trans.Connection Is Nothing) Then trans.Commit()
            Else
                fillEtpCoef()
                Me.Refresh()
                Coeff.Focus()
            End If
        Catch ex As Exception
            ' The same Connection check avoids rolling back a transaction that has already ended
            ' or was never started.
            If Not trans Is Nothing AndAlso Not trans.Connection Is Nothing Then trans.Rollback()
            MsgBox(ex.ToString)
        End Try
        ' The connection in Allgemein is closed after every attempt, whether it succeeded, failed
        ' or was declined.
        Allgemein.conn.Close()

    End Sub
    '---------------------------------------------------------------------
    Private Sub btnESC_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles btnESC.Click

        Allgemein.conn.Close()

    End Sub
    '---------------------------------------------------------------------
    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles btnHelp.Click

        smHilfe.DisplayHelp("Etappe anlegen")

    End Sub
    '---------------------------------------------------------------------
    Sub createSOTable()
        ' The table name and column names must match the MappingName values set in formSOTable, or
        ' the style is not applied.
        _dsTableSO = New DataTable("StartOrt")
        _dsTableSO.BeginInit()
        ' zuerst die Inhalte definieren
        _dsColumn = New DataColumn()
        _dsColumn.DataType = System.Type.GetType("System.Int32")
        _dsColumn.ColumnName = "_SOId"
        _dsTableSO.Columns.Add(_dsColumn)
        _dsColumn = New DataColumn()
        _dsColumn.DataType = System.Type.GetType("System.String")
        _dsColumn.ColumnName = "SOName"
        _dsTableSO.Columns.Add(_dsColumn)
        _dsColumn = New DataColumn()
        _dsColumn.DataType = System.Type.GetType("System.String")
        _dsColumn.ColumnName = "SOBeschr"
        _dsTableSO.Columns.Add(_dsColumn)
        _dsTableSO.EndInit()
        _dsTableSO.DefaultView.AllowNew = False ' else Mono's read-only DataGrid fails when it gets the focus while empty
        SOrte.DataSource = _dsTableSO

    End Sub
    '---------------------------------------------------------------------
    Private Sub formSOTable()
        Dim _dsSOIdStyle As New DataGridTextBoxColumn
        Dim _dsSONameStyle As New DataGridTextBoxColumn
        Dim _dsSOBeschrStyle As New DataGridTextBoxColumn

        _dsTableSOStyle.MappingName = "StartOrt"

        _dsSOIdStyle.MappingName = "_SOId"
        _dsSOIdStyle.HeaderText = "StartOrt-Id"
        ' Width 0 hides the id, yet it stays at index 0, where the grid handlers read it.
        _dsSOIdStyle.Width = 0
        _dsTableSOStyle.GridColumnStyles.Add(_dsSOIdStyle)

        _dsSONameStyle.MappingName = "SOName"
        _dsSONameStyle.HeaderText = "Ortsname"
        _dsSONameStyle.Width = lenName
        _dsTableSOStyle.GridColumnStyles.Add(_dsSONameStyle)

        _dsSOBeschrStyle.MappingName = "SOBeschr"
        _dsSOBeschrStyle.HeaderText = "Beschreibung"
        _dsSOBeschrStyle.Width = lenBeschr
        _dsTableSOStyle.GridColumnStyles.Add(_dsSOBeschrStyle)

        _dsTableSOStyle.RowHeadersVisible = False
        _dsTableSOStyle.BackColor = System.Drawing.Color.LightYellow
        _dsTableSOStyle.AlternatingBackColor = System.Drawing.Color.LightYellow
        SOrte.TableStyles.Add(_dsTableSOStyle)

    End Sub
    '---------------------------------------------------------------------
    Private Sub fillSOrte(ByVal MitPosLg As Int32, _
                          ByVal MitPosBr As Int32, _
                          ByVal AbstandLg As Int32, _
                          ByVal AbstandBr As Int32, _
                          ByVal SOrtNameAnf As String)
        ' With a prefix, the name-filtered query searches the given window; without one, the
        ' window is rebuilt from the map bounds first.
        If SOrtNameAnf.Length > 0 Then
            dbOrt.SelAllByKoord_N(conn, trans, MitPosLg, MitPosBr, AbstandLg, AbstandBr, SOrtNameAnf)
        Else
            ' Bereichseinschränkung aufheben
            AbstandBr = (_BrNord - _BrSüd) / 2
            MitPosBr = _BrSüd + _AbstandBr
            AbstandLg = (_LgOst - _LgWest) / 2
            MitPosLg = _LgOst - _AbstandLg
            dbOrt.SelAllByKoord(conn, trans, MitPosLg, MitPosBr, AbstandLg, AbstandBr)
        End If
        _dsTableSO.Clear()
        ' The grid is unbound while rows change and is rebound only after the reader is closed.
        SOrte.DataSource = Nothing
        While dbOrt.readNextAll
            ' _EntfLuftL is not updated in this loop, so the same test applies to every row; after
            ' clearEtp or fillZOrte it is 0 and all rows pass.
            If _EntfLuftL <= AbstandLg * 1.15 Then
                _dsRow = _dsTableSO.NewRow()
                _dsRow.Item("_SOId") = dbOrt.OrtId
                _dsRow.Item("SOName") = dbOrt.Name
                _dsRow.Item("SOBeschr") = insDepBlank(dbOrt.Beschreibung)
                _dsTableSO.Rows.Add(_dsRow)
            End If
        End While
        ' More than one match leaves the start open, so the earlier start details and the
        ' destination list are cleared; False converts to 0 for _SOId.
        If _dsTableSO.Rows.Count > 1 Then
            _SOId = False
            SOrtBeschr.Text = ""
            SOrtHöhe.Text = ""
            LgWO.Text = ""
            LgGrad.Text = ""
            LgMin.Text = ""
            BrGrad.Text = ""
            BrMin.Text = ""
            If Not (_dsTableZO Is Nothing) Then
                _dsTableZO.Clear()
            End If
        End If
        dbOrt.Abschließen()
        SOrte.DataSource = _dsTableSO

    End Sub
    '---------------------------------------------------------------------
    Sub createEtpCoefTable()
        _dsTableEtpCoef = New DataTable("Coeff")
        _dsTableEtpCoef.BeginInit()
        ' zuerst die Inhalte definieren
        _dsColumn = New DataColumn()
        _dsColumn.DataType = System.Type.GetType("System.String")
        _dsColumn.ColumnName = "Cof"
        _dsTableEtpCoef.Columns.Add(_dsColumn)
        _dsColumn = New DataColumn()
        _dsColumn.DataType = System.Type.GetType("System.String")
        _dsColumn.ColumnName = "Txt"
        _dsTableEtpCoef.Columns.Add(_dsColumn)
        _dsTableEtpCoef.EndInit()
        Coeff.DataSource = _dsTableEtpCoef

    End Sub
    '---------------------------------------------------------------------
    Private Sub formEtpCoefTable()

        Dim _dsEtpCoefStyle As New DataGridTextBoxColumn
        Dim _dsTxtStyle As New DataGridTextBoxColumn

        _dsTableEtpCoefStyle.MappingName = "Coeff"
        _dsEtpCoefStyle.MappingName = "Cof"
        _dsEtpCoefStyle.HeaderText = "Koeffizent"
        _dsEtpCoefStyle.Width = lenCoef
        _dsTableEtpCoefStyle.GridColumnStyles.Add(_dsEtpCoefStyle)
        _dsTxtStyle.MappingName = "Txt"
        _dsTxtStyle.HeaderText = "Beschreibung"
        _dsTxtStyle.Width = lenBeschr
        _dsTableEtpCoefStyle.GridColumnStyles.Add(_dsTxtStyle)

        _dsTableEtpCoefStyle.RowHeadersVisible = False
        _dsTableEtpCoefStyle.BackColor = System.Drawing.Color.LightYellow
        _dsTableEtpCoefStyle.AlternatingBackColor = System.Drawing.Color.LightYellow
        Coeff.TableStyles.Add(_dsTableEtpCoefStyle)

    End Sub
    '---------------------------------------------------------------------
    Private Sub fillEtpCoef()

        _dsTableEtpCoef.Clear()
        Coeff.DataSource = Nothing
        ' Every coefficient under "etp"/"cof" is listed, with its code in Cof and its text in Txt.
        dbTyp.selABWbyOK(conn, "etp", "cof")
        While dbTyp.ReadNextABW
            _dsRow = _dsTableEtpCoef.NewRow()
            _dsRow.Item("Cof") = dbTyp.Auspraegung
            _dsRow.Item("Txt") = dbTyp.Beschreibung
            _dsTableEtpCoef.Rows.Add(_dsRow)
        End While
        dbTyp.Abschließen()
        Coeff.DataSource = _dsTableEtpCoef
        ' Preselects the second row, index 1.
        Coeff.CurrentRowIndex = 1

    End Sub
    '---------------------------------------------------------------------
    Public Function checkETyp() As Boolean

        ' The function result starts False; each case may set it, and True means the type does not
        ' fit the chosen places.
        Dim check As Boolean = True
        Select Case _EtpTypAbk
            Case "efl" ' Etappen Flachland: quattro, Eintages und Tourenfahrten
                If _SOAbstBr50 < -890000 And _SOAbstLg0 > 230000 Then
                    checkETyp = False
                ElseIf _SOAbstBr50 < -723000 And _SOAbstLg0 < 200000 Or _ZOAbstBr50 < -723000 And _ZOAbstLg0 < 200000 Then
                    checkETyp = True
                ElseIf _SOAbstBr50 < -250000 And _SOAbstLg0 > 452000 Or _ZOAbstBr50 < -250000 And _ZOAbstLg0 > 452000 Then
                    checkETyp = True
                End If
            Case "emt", "fzh" ' Etappen schwer Hügelland und flach Mittelgebirge: halbe und ganze Etappe, mehr-Etappen-Tour
                ' For these types the result starts True and is cleared when the start or
                ' destination lies in one of the three boxes below.
                checkETyp = True
                If _SOAbstBr50 < -700000 And _SOAbstLg0 < 200000 Or _ZOAbstBr50 < -700000 And _ZOAbstLg0 < 200000 Then
                    checkETyp = False
                    '                   Vosges                                  Kötzingen
                ElseIf _SOAbstBr50 < -250000 And _SOAbstLg0 > 450000 Or _ZOAbstBr50 < -250000 And _ZOAbstLg0 > 450000 Then
                    checkETyp = False
                    '       Schwarzwald                     Flensburg
                ElseIf (_SOAbstBr50 < -300000 And _SOAbstBr50 > -620000 Or _ZOAbstBr50 < -300000 And _ZOAbstBr50 > -620000) And _
                   (_SOAbstLg0 > 100000 And _SOAbstLg0 < 400000 Or _ZOAbstLg0 > 100000 And _ZOAbstLg0 < 400000) Then
                    checkETyp = False
                    '       Zugerberg
                End If
            Case "esl" ' Etappen schwer Mittelgebirge und Hochgebirge (quasi Zeitfahren bergauf)
                ' reduce possibly to Pyrenees
                If smFunk.PythAbstand(_SOAbstLg0, 169375, _SOAbstBr50, -126399) > 200000 Then
                    checkETyp = True
                End If
        End Select
        If checkETyp Then
            check = (MessageBox.Show("ungeeigneter Etappentyp für" + _
                                     " ausgewählten Start- oder" + _
                                     " Zielort (Alpen, Pyrenäen, ...)" + vbCrLf + _
                                     "neue Etappe zulassen?", _
                                     "Prüfung Etappentyp", _
                                     MessageBoxButtons.YesNo, _
                                     MessageBoxIcon.Question) = DialogResult.Yes)
            ' Answering Yes overrides the check, so the insert goes ahead.
            If check Then checkETyp = False
        End If
    End Function
    '---------------------------------------------------------------------
    Sub createZOTable()
        ' As with the start table, these names must match formZOTable's MappingName values.
        _dsTableZO = New DataTable("ZielOrt")
        _dsTableZO.BeginInit()
        ' zuerst die Inhalte definieren
        _dsColumn = New DataColumn()
        _dsColumn.DataType = System.Type.GetType("System.Int32")
        _dsColumn.ColumnName = "_ZOId"
        _dsTableZO.Columns.Add(_dsColumn)
        _dsColumn = New DataColumn()
        _dsColumn.DataType = System.Type.GetType("System.String")
        _dsColumn.ColumnName = "ZOName"
        _dsTableZO.Columns.Add(_dsColumn)

        _dsColumn = New DataColumn()
        _dsColumn.DataType = System.Type.GetType("System.String")
        _dsColumn.ColumnName = "ZOBeschr"
        _dsTableZO.Columns.Add(_dsColumn)
        _dsTableZO.EndInit()
        _dsTableZO.DefaultView.AllowNew = False ' else Mono's read-only DataGrid fails when it gets the focus while empty
        ZOrte.DataSource = _dsTableZO

    End Sub
    '---------------------------------------------------------------------
    Private Sub formZOTable()
        Dim _dsZOIdStyle As New DataGridTextBoxColumn
        Dim _dsZONameStyle As New DataGridTextBoxColumn
        Dim _dsZOBeschrStyle As New DataGridTextBoxColumn

        _dsTableZOStyle.MappingName = "ZielOrt"

        _dsZOIdStyle.MappingName = "_ZOId"
        _dsZOIdStyle.HeaderText = "ZielOrt-Id"
        _dsZOIdStyle.Width = 0
        _dsTableZOStyle.GridColumnStyles.Add(_dsZOIdStyle)

        _dsZONameStyle.MappingName = "ZOName"
        _dsZONameStyle.HeaderText = "Ortsname"
        _dsZONameStyle.Width = lenName
        _dsTableZOStyle.GridColumnStyles.Add(_dsZONameStyle)

        _dsZOBeschrStyle.MappingName = "ZOBeschr"
        _dsZOBeschrStyle.HeaderText = "Beschreibung"
        _dsZOBeschrStyle.Width = lenBeschr
        _dsTableZOStyle.GridColumnStyles.Add(_dsZOBeschrStyle)

        _dsTableZOStyle.RowHeadersVisible = False
        _dsTableZOStyle.BackColor = System.Drawing.Color.LightYellow
        _dsTableZOStyle.AlternatingBackColor = System.Drawing.Color.LightYellow
        ZOrte.TableStyles.Add(_dsTableZOStyle)

    End Sub
    '---------------------------------------------------------------------
    Private Sub fillZOrte(ByVal MitPosLg As Int32, _
                          ByVal MitPosBr As Int32, _
                          ByVal AbstandLg As Int32, _
                          ByVal AbstandBr As Int32)

        _dsTableZO.Clear()
        ZOrte.DataSource = Nothing

        ' The query window is centred on the start and sized by the radius from changeCoef.
        dbOrt.SelAllByKoord(conn, trans, MitPosLg, MitPosBr, AbstandLg, AbstandBr)
        Dim check As Boolean
        While dbOrt.readNextAll
            ' The destination offsets are overwritten for each row, so afterwards they hold the
            ' last row's values; gridZO_Select loads them again for the row actually chosen.
            _ZOAbstLg0 = dbOrt.AbstandLgGr0
            _ZOAbstBr50 = dbOrt.AbstandBrGr50
            _EntfLuftL = smFunk.PythAbstand(_SOAbstLg0, _ZOAbstLg0, _
                                            _SOAbstBr50, _ZOAbstBr50)
            ' Keeps places within 1.3 times the radius, e.g. a radius of 60000 admits up to 78000.
            If _EntfLuftL / 1.3 <= AbstandLg Then
                ' For other types check is never set and stays False, so every place within range
                ' is listed.
                If _EtpTypAbk = "esl" Then
                    check = checkZOesl()
                End If
                If Not (check) Then
                    _dsRow = _dsTableZO.NewRow()
                    _dsRow.Item("_ZOId") = dbOrt.OrtId
                    _dsRow.Item("ZOName") = dbOrt.Name
                    _dsRow.Item("ZOBeschr") = insDepBlank(dbOrt.Beschreibung)
                    _dsTableZO.Rows.Add(_dsRow)
                End If
            End If
        End While
        dbOrt.Abschließen()
        ZOrte.DataSource = _dsTableZO
        ' Clears the destination selection because the list has changed; False converts to 0.
        _ZOId = False
        _EntfLuftL = 0
        ZOrtName.Text = ""
        ZOrtBeschr.Text = ""
        ZOrtHöhe.Text = ""

    End Sub
    '---------------------------------------------------------------------
    Public Function checkZO() As Boolean

        ' Unsuitable destinations are those above 500 height for "efl" or above 1200 for "ehg";
        ' "esl" defers to checkZOesl.
        checkZO = False
        Select Case _EtpTypAbk
            Case "efl" ' Etappen Flachland: quattro, Eintages und Tourenfahrten
                If _ZOHöhe > 500 Then checkZO = True
            Case "ehg" ' Etappen Hügelland: Eintages und Tourenfahrten
                If _ZOHöhe > 1200 Then checkZO = True
            Case "esl" ' Etappen schwer Mittelgebirge und Hochgebirge (quasi Zeitfahren bergauf)
                checkZO = checkZOesl()
        End Select
        If checkZO Then
            MessageBox.Show("ungeeigneter Zielort für ausgewählten Etappentyp", _
                            "Prüfung Zielort", MessageBoxButtons.OK, _
                            MessageBoxIcon.Information)
        Else
            'reset geplante Länge
        End If

    End Function
    '---------------------------------------------------------------------
    Public Function checkZOesl() As Boolean
        ' True, i.e. rejected, unless the destination lies inside the box of width 10000 on each
        ' axis.
        If _ZOAbstBr50 > -132000 And _
                _ZOAbstBr50 < -122000 And _
                _ZOAbstLg0 > 165000 And _
                _ZOAbstLg0 < 175000 Then
            'Alpe d'Huez
            checkZOesl = False
        Else
            checkZOesl = True
        End If
    End Function
    '---------------------------------------------------------------------
    Public Function checkSOZOEtp() As Boolean
        ' Any existing stage for the pair counts, whatever its status.
        dbEtappe.SelIdBySOZO(conn, trans, _SOId, _ZOId)
        If dbEtappe.ReadNextEtpSOZO Then
            checkSOZOEtp = True
        End If
        dbEtappe.Abschließen()

    End Function
    Private Sub changeCoef()
        ' The coefficient's value times 1000 becomes the radius on both axes; without a row the
        ' previous radius stays.
        If dbTyp.selBWbyOKA(conn, trans, "etp", "cof", _EtpCoef) Then
            _AbstandLg = dbTyp.Wert * 1000
            _AbstandBr = _AbstandLg
        End If
        dbTyp.Abschließen()
        ' The speed is the coefficient's factor times the base average, or the plain average if
        ' the coefficient has no factor.
        If dbTyp.selBWbyOKA(conn, trans, "etp", "gsw", _EtpCoef) Then
            _AvgGsTyp = dbTyp.Wert * _AvgGs
        Else
            _AvgGsTyp = _AvgGs
        End If
        dbTyp.Abschließen()
    End Sub
    ''' <summary>
    ''' Resetting _EtpPlanLg to 0 keeps btnNeu disabled until a new planned length is accepted.
    ''' </summary>
    Private Sub clearEtp()
        Entfernung.Text = ""
        HöhenDiff.Text = ""
        KalkMinLg.Text = ""
        PlanLg.Text = ""
        EtpBeschr.Text = ""
        _EtpBeschreibung = ""
        _EntfLuftL = 0
        _EtpKalkLg = 0
        _EtpPlanLg = 0
    End Sub
    '---------------------------------------------------------------------
    Private Sub fillEtp()
        ' Distances are shown divided by 1000; the calculated length comes from KalkLänge for the
        ' current start and destination.
        Entfernung.Text = _EntfLuftL / 1000
        HöhenDiff.Text = _ZOHöhe - _SOHöhe
        _EtpKalkLg = fuEtAb.KalkLänge(conn, trans, _SOId, _ZOId, 3)
        KalkMinLg.Text = _EtpKalkLg / 1000

    End Sub
    ''' <summary>
    ''' Inserts a blank after two leading digits when the third character sorts above a space, e.g.
    ''' "12Berg" becomes "12 Berg"; "12 Berg", strings of 3 characters or fewer and Nothing are
    ''' returned unchanged.
    ''' </summary>
    Private Function insDepBlank(ByVal Beschreibung As String) As String
        Dim FirstTwoChar As Boolean = True
        If Not (Beschreibung Is Nothing) Then
            If Beschreibung.Length > 3 Then
                For i As Int32 = 1 To 2
                    If Beschreibung.Substring(i - 1, 1) < "0" Or _
                        Beschreibung.Substring(i - 1, 1) > "9" Then
                        FirstTwoChar = False
                    End If
                Next
                If FirstTwoChar And Beschreibung.Substring(2, 1) > " " Then
                    Beschreibung = Beschreibung.Substring(0, 2) + " " + _
                                    Beschreibung.Substring(2, Beschreibung.Length - 2)
                End If
            End If
        End If
        Return Beschreibung

    End Function

End Class
