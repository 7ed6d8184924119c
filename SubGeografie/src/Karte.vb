' Draws a map straight onto the PicKarte picture box in one of the modes U, E, A, T or O passed to
' the constructor, and in mode U it also records outline points from typed-in coordinates.
' Positions are read through the DB_Daten classes and turned into pixels by one shared projection.
' SetMaßstab derives the scale and the top-left map position from the centre and the half extents.
' Each Display routine then maps x as (position − left) × scale and y as (top − position) × scale,
' so north is up. The constructor opens the connection in Init, SetKarte supplies the transaction,
' view and stage or section, Load sizes the window and creates the Graphics, and every activation
' resizes and redraws through AuswahlDisplay. Mouse handlers change the centre, extent or profile
' height and then redraw; in mode A a double-click stores the nearest place in OrtId and closes
' the window.
Imports FenvaLin.Server.DB_Daten
Imports FenvaLin.Server.Simulator

Public Class Karte
    Inherits System.Windows.Forms.Form

#Region "Initialisierungen"
    ''' <summary>
    ''' conn is opened in Init and shared by every DB object below. trans stays Nothing until
    ''' SetKarte passes one, so Init's reads run without a transaction.
    ''' </summary>
    Dim conn As New OleDb.OleDbConnection
    Dim trans As OleDb.OleDbTransaction
    ''' <summary>
    ''' Each DB object holds one current record. As a rule, a select on one of them is followed by
    ''' its Abschließen before the same object is read again.
    ''' </summary>
    Dim dbAllgemein As New Allgemein
    Dim DBUmriss As New UmrissPkt
    Dim DBEtpFo As New EtpFolge
    Dim DBEtappe As New Etappe
    Dim DBEtAb As New EtpAbschnitt
    Dim DBStrAb As New StrAbschnitt
    Dim DBStrPkt As New StrPunkt

    Dim DBOrt As New Ort
    Dim DBTyp As New Typ

    Dim cpProf As New PicProfil
    Dim fuProfil As New FunkProfil
    Dim fuEtAb As New FunkEtAb
    Dim fuOrt As New FunkOrt
    Dim fuStrAb As New FunkStrAb

    Dim smEtp As New SimEtappe
    ''' <summary>
    ''' The section currently in use. SetKarte and AuswahlDisplay point it at the chosen section;
    ''' the loops in DisplayEtappe and SearchStrAb overwrite it as they go.
    ''' </summary>
    Dim smEtAb As SimEtAb
    Dim smFunk As New SmFunktionen

    ''' <summary>
    ''' The working directory at construction time. The icon bitmaps under Controls are loaded
    ''' relative to it.
    ''' </summary>
    Dim PFAD As String = CurDir()

    ''' <summary>
    ''' The mode letter from the constructor; Init, ChangeSizeKarte, SetKarte, AuswahlDisplay and
    ''' the mouse handlers branch on it.
    ''' </summary>
    Dim _KartenTyp As String
    Dim _TourJahr As Int32
    Dim _EtpId As Int64
    Dim _EAId As Int64
    Dim _EtpLg As Int32
    Dim _EtAbLg As Int32
    Dim _OrtId As Int64
    Dim _mitHöhe As Boolean

    Dim _MaxHöheOrte As Int32
    ''' <summary>
    ''' The height of the profile group in pixels, 0 when no stage or section is set. _profZuschlag
    ''' is the part added for high places, kept so that ChangeSizeKarte can take it back.
    ''' </summary>
    Dim _profHmax As Int32 = 120
    Dim _profZuschlag As Int32

    ''' <summary>
    ''' The visible window is centre ± half extent, in the same units as AbstandLgGr0 and
    ''' AbstandBrGr50. SetMaßstab derives _PosKarteLinks, _PosKarteOben and _Maßstab from these
    ''' values.
    ''' </summary>
    Dim _PosLgMitte As Int32
    Dim _PosBrMitte As Int32
    Dim _AbstLgLiRe As Single
    Dim _AbstBrObUnt As Single
    Dim _PosKarteLinks As Single
    Dim _PosKarteOben As Single
    ''' <summary>
    ''' The position of the outline point being entered in mode U, computed by CalcAbstand from the
    ''' degree and minute fields.
    ''' </summary>
    Dim _PosLgPkt As Int32
    Dim _PosBrPkt As Int32
    Dim _Maßstab As Single
    Dim Dicke As Int32 = 2

    ''' <summary>
    ''' Pixels above the lower map edge in which the cursor turns into SizeNS, so that the profile
    ''' height can be dragged.
    ''' </summary>
    Dim RandBereichCursor As Int32 = 10
    Dim gpProfChngHeight As Boolean

    ''' <summary>
    ''' How many places DisplayOrte draws. AuswahlDisplay caps it at the number of places found; the
    ''' zoom and place buttons raise it.
    ''' </summary>
    Dim _AnzOrteUmg As Int32
    Dim _AnzOrteNeu As Int32
    ''' <summary>
    ''' Place ids to draw, in key order. AuswahlDisplay refills it from the window, and
    ''' DisplayEtappe reuses it for the places of a stage.
    ''' </summary>
    Dim _slOrte As New SortedList
    Dim _slOrteAlle As New SortedList
    ''' <summary>
    ''' One pen per drawn place; the 1024 slots are the upper limit on places in every loop that
    ''' draws them.
    ''' </summary>
    Dim _arrOrtKreis As System.Array
    Dim _arrOrtKreisCnt As Int32 = 1024
    Dim Rechteck As New Pen(Color.Black, 1)
    Dim RechteckStart As Boolean

    ''' <summary>
    ''' Sections of a stage keyed by km stand. _IdxSlEtAb is the position of the section that
    ''' SetKarte selected.
    ''' </summary>
    Dim _slEtpFo As New SortedList
    Dim _slEtAb As New SortedList
    Dim _IdxSlEtAb As Int32
    Dim _slEtAbStr As New SortedList
    ''' <summary>
    ''' Three parallel lists keyed by the km stand of each road section: its length, its start point
    ''' and its end point. DisplayEtAb fills them and FillProfEtAb reads them.
    ''' </summary>
    Dim _slStrAb As New SortedList
    Dim _slStrSPu As New SortedList
    Dim _slStrZPu As New SortedList

    Dim arrStrecke As System.Array

    ''' <summary>
    ''' cntMove counts mouse moves during a rectangle drag; every modMove-th move triggers a full
    ''' redraw of the map.
    ''' </summary>
    Dim cntMove As Int32
    Dim modMove As Int32 = 10
    ''' <summary>
    ''' x1/y1 hold the mouse-down point. x, y, xW and yH hold the current selection rectangle,
    ''' normalised to a positive width and height.
    ''' </summary>
    Dim x1 As Int32
    Dim x2 As Int32
    Dim y1 As Int32
    Dim y2 As Int32
    Dim xW As Int32
    Dim yH As Int32
    Dim x As Int32
    Dim y As Int32

    ''' <summary>
    ''' Set on mouse-down while picking a section and consumed by the next mouse-up.
    ''' </summary>
    Dim _AuswahlEtAb As Boolean
    Dim _AuswahlStrAb As Boolean
    Dim arrLinie As System.Array

    ''' <summary>
    ''' The sequence number of an outline point: the next one to insert, or the one last clicked.
    ''' _FoundFolgeNr records that the typed number already exists.
    ''' </summary>
    Dim _FolgeNr As Single
    Dim _FoundFolgeNr As Boolean
    Dim _WO As String
    Dim _Farbe As String
    ''' <summary>
    ''' The entered degrees and minutes. Longitude parts are stored negative when the side is w.
    ''' </summary>
    Dim _LgG As Int32
    Dim _LgM As Int32
    Dim _LgS As Int32
    Dim _BrG As Int32
    Dim _BrM As Int32
    Dim _BrS As Int32

    ''' <summary>
    ''' Parallel lists of the outline points last drawn, keyed by sequence number; SearchPunktUmriss
    ''' searches them in screen coordinates.
    ''' </summary>
    Dim _slBr As New SortedList
    Dim _slLg As New SortedList
    Dim _slFa As New SortedList

    ''' <summary>
    ''' Created in Load with PicKarte.CreateGraphics. Nothing drawn through it survives a repaint,
    ''' so each display pass redraws from the database.
    ''' </summary>
    Dim grafik As Graphics
#End Region

    ''' <summary>
    ''' The place chosen by a double-click in mode A. The caller reads it after the window closes.
    ''' </summary>
    Public Property OrtId() As Long
        Get
            Return _OrtId
        End Get
        Set(ByVal Value As Long)
            _OrtId = Value
        End Set
    End Property
    ''' <summary>
    ''' Opens the connection and loads the default map centre, half-width and place count stored in
    ''' Typ. _AbstBrObUnt is not set here; SetKarte or Load derive it from the picture's aspect
    ''' ratio.
    ''' </summary>
    Private Sub Init()
        conn = FenvaLin.Server.DB_Daten.Allgemein.ConnectToAccess

        DBTyp.selBWbyOKA(conn, trans, "krt", "mip", "brh")
        _PosBrMitte = DBTyp.Wert
        DBTyp.Abschließen(False)

        DBTyp.selBWbyOKA(conn, trans, "krt", "mip", "lgw")
        _PosLgMitte = DBTyp.Wert
        DBTyp.Abschließen(False)

        DBTyp.selBWbyOKA(conn, trans, "krt", "mip", "grö")
        _AbstLgLiRe = DBTyp.Wert
        DBTyp.Abschließen(False)

        DBTyp.selBWbyOKA(conn, trans, "krt", "krt", "sao")
        _AnzOrteUmg = DBTyp.Wert
        DBTyp.Abschließen(False)

        ' At most one input panel is shown: the outline panel for U, the stage panel for E.
        VerwUmriss.Visible = False
        VerwEtappe.Visible = False
        If _KartenTyp = "U" Then
            VerwUmriss.Visible = True
        ElseIf _KartenTyp = "E" Then
            VerwEtappe.Visible = True
        End If

        ' The pens are created lazily: the place buttons and DisplayOrte fill the slots, and
        ' BtnOrteMinus disposes them.
        _arrOrtKreis = System.Array.CreateInstance(GetType(Pen), _arrOrtKreisCnt)

    End Sub

    Public Sub Abschließen()
        MyBase.Finalize()
    End Sub

    ''' <summary>
    ''' Fills the screen's working area, lays the controls out for that size, and only then creates
    ''' the Graphics for the picture box.
    ''' </summary>
    Private Sub Karte_Loaded(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim screenRect As Rectangle = Screen.GetWorkingArea(Me)
        Width = screenRect.Width
        Height = screenRect.Height

        ChangeSizeKarte()
        grafik = PicKarte.CreateGraphics()

        ' For a stage, its stored centre and extent replace the values from Init and SetKarte. The
        ' stage distance is doubled to give the half-width, and the vertical half extent follows
        ' the picture's aspect: a half-width of 200 on a 1000×500 picture gives 100.
        If _EtpId > 0 Then
            DBEtappe.SelAllEtpById(conn, trans, _EtpId)

            _PosLgMitte = DBEtappe.KarteAbstandLgGr0
            _PosBrMitte = DBEtappe.KarteAbstandBrGr50
            _AbstLgLiRe = DBEtappe.Abstand * 2
            _AbstBrObUnt = _AbstLgLiRe * PicKarte.Height / PicKarte.Width
            ' The actual length is preferred; the planned length is used when the actual one is
            ' not positive.
            If DBEtappe.IstLg > 0 Then
                _EtpLg = DBEtappe.IstLg
            Else
                _EtpLg = DBEtappe.PlanLg
            End If

            DBEtappe.Abschließen(False)

            ' The highest place of the stage decides how much ChangeSizeKarte enlarges the
            ' profile.
            _MaxHöheOrte = fuEtAb.getMaxHöheOrt(conn, trans, DBEtAb, _EtpId)

        End If

    End Sub

    ''' <summary>
    ''' Runs on every activation, including when the form regains focus after a message box, so each
    ''' return to the window redraws everything.
    ''' </summary>
    Private Sub Karte_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ChangeSizeKarte()
        AuswahlDisplay()
    End Sub

    ''' <summary>
    ''' Lays out the map and the panel below it. The map keeps 60 px free at the side; in mode U the
    ''' outline panel takes the bottom 120 px, and in the other modes the profile group sits under
    ''' the map while a stage or section is set.
    ''' </summary>
    Private Sub ChangeSizeKarte()

        PicKarte.Width = Size.Width - 60
        GpProfil.Left = PicKarte.Left
        If _KartenTyp = "U" Then
            PicKarte.Height = Size.Height - 120
            VerwUmriss.Top = Size.Height - 120

        Else
            If _EtpId > 0 Or _EAId > 0 Then
                If _EAId > 0 Then
                    ' With a section, the maximum height of its road points replaces the stage's
                    ' value.
                    _MaxHöheOrte = fuStrAb.getMaxHöheStrPu(conn, trans, _EAId)
                End If

                GpProfil.Visible = True

                ' The profile grows for high stages. With a maximum of 2000 the height rises by
                ' (2000 - 500) / 60 = 25, from 120 to 145. The growth of the last call is taken
                ' back first, so a repeated activation does not add it again.
                _profHmax -= _profZuschlag
                _profZuschlag = 0
                If _MaxHöheOrte > 1000 Then
                    _profZuschlag = (_MaxHöheOrte - 500) / 60
                End If
                _profHmax += _profZuschlag

                GpProfil.Height = _profHmax
                Profil.Height = GpProfil.Height - 32

                GpProfil.Width = Size.Width - 60
                Profil.Width = GpProfil.Width
            Else
                ' Without a stage or section there is no profile, and the map takes all the height
                ' but 40 px.
                _profHmax = 0
            End If

            ' For example, a window height of 900 with a 145 px profile gives a 715 px map, and
            ' the profile starts at 715.
            PicKarte.Height = Size.Height - 40 - _profHmax
            GpProfil.Top = PicKarte.Height
        End If

    End Sub

    ''' <summary>
    ''' Sets the view and what is shown. A zero position, or a non-positive extent or year, keeps
    ''' the current value. The vertical half extent is always recomputed from the picture's current
    ''' aspect ratio.
    ''' </summary>
    Public Overloads Sub SetKarte(ByVal transDB As OleDb.OleDbTransaction, ByVal PosLg As Int32, ByVal PosBr As Int32, ByVal AbstLg As Int32, ByVal tourJahr As Int32, ByVal etpId As Int64, ByVal eaId As Int64, ByVal mitHöhe As Boolean)
        trans = transDB
        If PosLg <> 0 Then
            _PosLgMitte = PosLg
        End If
        If PosBr <> 0 Then
            _PosBrMitte = PosBr
        End If
        If AbstLg > 0 Then
            _AbstLgLiRe = AbstLg
        End If
        _AbstBrObUnt = _AbstLgLiRe * PicKarte.Height / PicKarte.Width
        If tourJahr > 0 Then
            _TourJahr = tourJahr
        End If
        _mitHöhe = mitHöhe

        If eaId > 0 Then
            _EAId = eaId
            _AuswahlEtAb = True

            ' The requested section is read once only to find its stage; then every section of
            ' that stage is loaded.
            DBEtAb.SelAllByEtAbId(conn, trans, eaId)
            Dim EtappePhaseId As Int64 = DBEtAb.EtappeId
            DBEtAb.Abschließen(True)

            _slEtAb.Clear()
            DBEtAb.SelAllByEtpIdModNeuSortKm(conn, trans, EtappePhaseId)
            While DBEtAb.ReadNextAll
                smEtAb = New SimEtAb(conn, DBEtAb.EtAbId)
                ' The list is keyed by km stand; SortedList.Add throws on a duplicate key, and
                ' nothing here catches that.
                _slEtAb.Add(DBEtAb.KmStand, smEtAb)

                smEtAb.InitSimEtAb(DBEtAb)
                smEtAb.SOId = DBEtAb.StartOrtId
                smEtAb.ZOId = DBEtAb.ZielOrtId

                If eaId = DBEtAb.EtAbId Then
                    _EtAbLg = DBEtAb.IstLg
                    ' Count - 1 is the new entry's position only while its km stand is the largest
                    ' added so far.
                    _IdxSlEtAb = _slEtAb.Count - 1
                End If
            End While

            DBEtAb.Abschließen(True)
            ' Leaves smEtAb on the selected section. If eaId was not among the rows, the index
            ' left from earlier (0 by default) is used.
            smEtAb = _slEtAb.GetByIndex(_IdxSlEtAb)

        End If

        If etpId > 0 Then
            _EtpId = etpId
        End If

        ' The title follows the mode. Mode A asks for 999 places, which AuswahlDisplay then caps
        ' at the number found.
        If _KartenTyp = "A" Then
            Text = "Verwaltung Etappe"
            _AnzOrteUmg = 999
        ElseIf _KartenTyp = "U" Then
            Text = "Verwaltung Grenzen / Umriss"
            VerwUmriss.Visible = True
        ElseIf _KartenTyp = "E" Then
            Text = "Anzeige Etappe"
        ElseIf _KartenTyp = "T" Then
            Text = "Anzeige Tour " & _TourJahr.ToString
        ElseIf _KartenTyp = "O" Then
            Text = "Anzeige Orte"
        End If

    End Sub

    ''' <summary>
    ''' A full redraw. It needs grafik from Load, and the order matters: clear the picture, draw the
    ''' outline (whose call to SetMaßstab fixes the projection), select the places, then draw what
    ''' the mode adds.
    ''' </summary>
    Private Sub AuswahlDisplay()

        grafik.Clear(Color.White)

        DisplayUmriss()

        ' Places are searched in a window shrunk by 1.1; for example, a half-width of 110 searches
        ' 100 on each side.
        _slOrte = fuOrt.SelectOrte(conn, trans, _PosLgMitte, _PosBrMitte, _AbstLgLiRe / 1.1, _AbstBrObUnt / 1.1)
        _AnzOrteUmg = smFunk.MinWert(_AnzOrteUmg, _slOrte.Count)

        If _KartenTyp = "T" Then
            _MaxHöheOrte = DisplayOrte(_AnzOrteUmg, False)
            DisplayTour()
        ElseIf _KartenTyp = "O" Then
            _MaxHöheOrte = DisplayOrte(_AnzOrteUmg, False)
        ElseIf _KartenTyp = "A" Then
            ' Mode A shows the section at _IdxSlEtAb. A section with status mod turns the height
            ' profile on.
            smEtAb = CType(_slEtAb.GetByIndex(_IdxSlEtAb), SimEtAb)

            DisplayEtAb(smEtAb.EtAbId)
            If _slEtAb.Count > 0 Then
                If smEtAb.Status = "mod" Then
                    _mitHöhe = True
                End If
                DisplayProfil(smEtAb, _EtAbLg, False)
            End If
        ElseIf _KartenTyp = "E" Then
            ' DisplayEtappe refills _slEtAb with the stage's sections, which the profile then
            ' draws over the whole stage length.
            BtnAbschnitt.Visible = True

            DisplayEtappe(_EtpId, False, 0, 0)

            DisplayProfil(smEtAb, _EtpLg, True)
        End If

        ' Show makes the window visible when the caller has not already done so.
        BtnOK.Focus()
        Show()

    End Sub


    Private Sub LgWO_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LgWO.Enter
        LgWO.SelectAll()
    End Sub

    ''' <summary>
    ''' Only a lowercase w or o is accepted. Any other text keeps the focus in the field and
    ''' disables BtnNeu until it is corrected.
    ''' </summary>
    Private Sub LgWO_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles LgWO.TextChanged
        If LgWO.Text = "w" Or LgWO.Text = "o" Then
            _WO = LgWO.Text
            CalcAbstand()
            BtnNeu.Enabled = True
            LgGrad.SelectAll()
            LgGrad.Focus()
        Else
            LgWO.SelectAll()
            LgWO.Focus()
            BtnNeu.Enabled = False
        End If
    End Sub

    Private Sub LgGrad_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LgGrad.Enter
        LgGrad.SelectAll()
    End Sub

    ''' <summary>
    ''' The degrees take the sign of the side: w with 4 stores -4. Focus moves to the minutes once
    ''' two characters are typed.
    ''' </summary>
    Private Sub LgGrad_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles LgGrad.TextChanged
        If smFunk.CheckStr_NumLim(LgGrad.Text, 0, 10) Then

            If _WO = "w" Then
                _LgG = -CDbl(LgGrad.Text)
            Else
                _LgG = CInt(LgGrad.Text)
            End If
            If LgGrad.Text.Length > 1 Then
                LgMin.SelectAll()
                LgMin.Focus()
            End If
            CalcAbstand()
        End If
    End Sub

    ''' <summary>
    ''' The leave check tests the signed stored value against -5..10, not the text, so w with 6
    ''' (stored as -6) is refused.
    ''' </summary>
    Private Sub LgGrad_Leaved(ByVal sender As Object, ByVal e As System.EventArgs) Handles LgGrad.Leave
        If LgGrad.Text.Length = 0 Then
            _LgG = 0
            BtnNeu.Enabled = False
        ElseIf smFunk.CheckStr_NumLim(LgGrad.Text, -5, 10) Then
            If _LgG < -5 Or _LgG > 10 Then
                LgGrad.SelectAll()
                LgGrad.Focus()
                BtnNeu.Enabled = False
            Else
                LgGrad.SelectionLength = 0
                LgMin.Focus()
                BtnNeu.Enabled = True
            End If
        End If
    End Sub

    Private Sub LgMin_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LgMin.Enter
        LgMin.SelectAll()
    End Sub

    ''' <summary>
    ''' Minutes 0..59, negated for w just like the degrees. Two digits jump to the latitude degrees.
    ''' </summary>
    Private Sub LgMin_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles LgMin.TextChanged
        If smFunk.CheckStr_NumLim(LgMin.Text, 0, 59) Then

            If _WO = "w" Then
                _LgM = -CDbl(LgMin.Text)
            Else
                _LgM = CInt(LgMin.Text)
            End If
            If LgMin.Text.Length = 2 Then
                BrGrad.Focus()
            End If
            CalcAbstand()
        End If
    End Sub

    Private Sub LgMin_Leaved(ByVal sender As Object, ByVal e As System.EventArgs) Handles LgMin.Leave
        If LgMin.Text.Length = 0 Then
            _LgM = 0
            BtnNeu.Enabled = False
        ElseIf Not smFunk.CheckStr_NumLim(LgMin.Text, -59, 59) Then
            LgMin.SelectAll()
            LgMin.Focus()
            BtnNeu.Enabled = False
        Else
            LgMin.SelectionLength = 0
            BtnNeu.Enabled = True
        End If
    End Sub

    Private Sub BrGrad_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles BrGrad.Enter
        BrGrad.SelectAll()
    End Sub

    ''' <summary>
    ''' The latitude degrees are stored only once two digits are typed, so a single digit leaves the
    ''' previous _BrG in place while CalcAbstand still runs.
    ''' </summary>
    Private Sub BrGrad_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles BrGrad.TextChanged
        If smFunk.CheckStr_NumLim(BrGrad.Text, 0, 54) Then
            If BrGrad.Text.Length = 2 Then
                _BrG = CInt(BrGrad.Text)
                BrMin.Focus()
            End If
            CalcAbstand()
        End If

    End Sub

    ''' <summary>
    ''' On leave the degrees must lie between 41 and 54, otherwise the field keeps the focus.
    ''' </summary>
    Private Sub BrGrad_Leaved(ByVal sender As Object, ByVal e As System.EventArgs) Handles BrGrad.Leave
        If BrGrad.Text.Length = 0 Then
            BtnNeu.Enabled = False
        ElseIf Not smFunk.CheckStr_NumLim(BrGrad.Text, 41, 54) Then
            BrGrad.SelectAll()
            BrGrad.Focus()
            BtnNeu.Enabled = False
        Else
            BrGrad.SelectionLength = 0
            BtnNeu.Enabled = True
        End If
    End Sub

    Private Sub BrMin_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles BrMin.Enter
        BrMin.SelectAll()
    End Sub

    ''' <summary>
    ''' As with the degrees, the minutes are stored only at two digits: 5 is not stored, but 05 is.
    ''' </summary>
    Private Sub BrMin_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles BrMin.TextChanged
        If smFunk.CheckStr_NumLim(BrMin.Text, 0, 59) Then
            If BrMin.Text.Length = 2 Then
                _BrM = CInt(BrMin.Text)
            End If
            CalcAbstand()
        End If
    End Sub

    Private Sub BrMin_Leaved(ByVal sender As Object, ByVal e As System.EventArgs) Handles BrMin.Leave
        If BrMin.Text.Length = 0 Then
            _BrM = 0
            BtnNeu.Enabled = False
        ElseIf Not smFunk.CheckStr_NumLim(BrMin.Text, 0, 59) Then
            BrMin.SelectAll()
            BrMin.Focus()
            BtnNeu.Enabled = False
        Else
            BrMin.SelectionLength = 0
            BtnNeu.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Entering the field clears the flag, so the number is checked again when the field is left.
    ''' </summary>
    Private Sub Folge_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Folge.Enter
        _FoundFolgeNr = False
        Folge.SelectAll()
    End Sub

    ''' <summary>
    ''' After a duplicate has been reported, CheckFolgeNr puts the focus back here. The flag stops
    ''' the check and its message from repeating when the field is left again.
    ''' </summary>
    Private Sub Folge_Leaved(ByVal sender As Object, ByVal e As System.EventArgs) Handles Folge.Leave
        If Not _FoundFolgeNr Then
            CheckFolgeNr()
        End If
    End Sub


    ''' <summary>
    ''' Inserts a point only when its sequence number is free and its computed position is not
    ''' stored yet. The number advances in every case, for example from 41 to 42, even when nothing
    ''' was inserted.
    ''' </summary>
    Private Sub BtnNeu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnNeu.Click

        If Not CheckFolgeNr() Then
            If DBUmriss.SelIdByKoord(conn, _PosLgPkt, _PosBrPkt) Then
                MessageBox.Show("Grenzpunkt bereits vorhanden", "Umriss Frankreich erfassen", MessageBoxButtons.OK, MessageBoxIcon.Question)
                DBUmriss.Abschließen(False)
            Else
                DBUmriss.FolgeNr = _FolgeNr
                DBUmriss.KoorLg_Grad = _LgG
                DBUmriss.KoorLg_Min = _LgM
                DBUmriss.AbstandLgGr0 = _PosLgPkt
                DBUmriss.KoorBr_Grad = _BrG
                DBUmriss.KoorBr_Min = _BrM
                DBUmriss.AbstandBrGr50 = _PosBrPkt
                ' Land gives l and otherwise m; DisplayUmriss draws a segment green when either of
                ' its ends is l.
                If Land.Checked Then
                    DBUmriss.Farbe = "l"
                Else
                    DBUmriss.Farbe = "m"
                End If

                DBUmriss.Abschließen(False)

                If Not DBUmriss.insUmrPkte(conn, trans) Then
                    MessageBox.Show("Fehler beim Einfügen", "Umriss Frankreich erfassen", MessageBoxButtons.OK, MessageBoxIcon.Question)
                Else
                    DisplayUmriss()

                End If

            End If
        End If

        _FolgeNr += 1
        Folge.Text = _FolgeNr

        LgGrad.Focus()

    End Sub

    ''' <summary>
    ''' Deletes the point with the current _FolgeNr, which is either the point last clicked or the
    ''' next free number. The map changes only at the next redraw.
    ''' </summary>
    Private Sub BtnDel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnDel.Click
        DBUmriss.delPunktByFoNr(conn, trans, _FolgeNr)
        DBUmriss.Abschließen(False)
    End Sub

    ''' <summary>
    ''' Returns True only when the entered number already exists. An empty field or one that holds no
    ''' number shows a message and returns the current flag.
    ''' </summary>
    Private Function CheckFolgeNr() As Boolean
        ' Called from leaving the field and from BtnNeu. A duplicate sets the flag and blocks
        ' BtnNeu; a free number becomes _FolgeNr.
        Dim nCheckResult As DialogResult

        DBUmriss.Abschließen(False)

        If Not IsNumeric(Folge.Text) Then
            nCheckResult = MessageBox.Show("Folge-Nr vergeben !", "Umriss-Punkt einfügen", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Folge.Focus()

        ElseIf DBUmriss.SelAllByFolge(conn, Folge.Text) Then
            nCheckResult = MessageBox.Show("Folge-Nr bereits vorhanden", "Umriss-Punkt einfügen", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            BtnNeu.Enabled = False
            Folge.SelectAll()
            Folge.Focus()
            _FoundFolgeNr = True
        Else
            _FolgeNr = Folge.Text
            BtnNeu.Enabled = True
        End If

        DBUmriss.Abschließen(False)
        Return _FoundFolgeNr

    End Function

    ''' <summary>
    ''' Loads the clicked point into the entry fields. The side is w when either longitude part is
    ''' negative, and the boxes show absolute values. Setting each Text fires its TextChanged
    ''' handler, which recomputes the signed fields and the position; the stored distances are
    ''' assigned afterwards and therefore win.
    ''' </summary>
    Private Sub FillPunkt()
        DBUmriss.SelAllByFolge(conn, _FolgeNr)

        If DBUmriss.KoorLg_Grad < 0 Or DBUmriss.KoorLg_Min < 0 Then
            _WO = "w"
            LgWO.Text = "w"
        Else
            _WO = "o"
            LgWO.Text = "o"
        End If
        _LgG = DBUmriss.KoorLg_Grad
        LgGrad.Text = Math.Abs(_LgG)
        _LgM = DBUmriss.KoorLg_Min
        LgMin.Text = Math.Abs(_LgM)
        _BrG = DBUmriss.KoorBr_Grad
        BrGrad.Text = _BrG
        _BrM = DBUmriss.KoorBr_Min
        BrMin.Text = _BrM

        _PosLgPkt = DBUmriss.AbstandLgGr0
        AbstLg.Text = _PosLgPkt
        _PosBrPkt = DBUmriss.AbstandBrGr50
        AbstBr.Text = _PosBrPkt

        If DBUmriss.Farbe = "m" Then
            Meer.Checked = True
        Else
            Land.Checked = True
        End If
        Folge.Text = _FolgeNr
        DBUmriss.Abschließen(False)

    End Sub

    ''' <summary>
    ''' Reloads the default centre and extent from Typ. A failed lookup leaves 0, which SetKarte
    ''' ignores. Passing section id 0 leaves the section selection unchanged.
    ''' </summary>
    Private Sub BtnUmriss_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnUmriss.Click

        Dim lgw, brh, abstLgWert As Single

        If DBTyp.selBWbyOKA(conn, trans, "krt", "mip", "lgw") Then
            lgw = DBTyp.Wert
        End If
        DBTyp.Abschließen(False)

        If DBTyp.selBWbyOKA(conn, trans, "krt", "mip", "brh") Then
            brh = DBTyp.Wert
        End If
        DBTyp.Abschließen(False)

        If DBTyp.selBWbyOKA(conn, trans, "krt", "mip", "grö") Then
            abstLgWert = DBTyp.Wert
        End If
        DBTyp.Abschließen(False)

        SetKarte(trans, lgw, brh, abstLgWert, _TourJahr, _EtpId, 0, False)
        AuswahlDisplay()

    End Sub

    ''' <summary>
    ''' Both half extents are divided by the same stored factor, so the aspect ratio is kept: a
    ''' factor of 2 halves both.
    ''' </summary>
    Private Sub BtnLupePlus_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnLupePLus.Click

        DBTyp.selBWbyOKA(conn, trans, "krt", "krt", "vgf")
        _AbstLgLiRe /= DBTyp.Wert
        _AbstBrObUnt /= DBTyp.Wert
        DBTyp.Abschließen(False)
        AuswahlDisplay()

    End Sub

    Private Sub BtnLupeMinus_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnLupeMinus.Click

        DBTyp.selBWbyOKA(conn, trans, "krt", "krt", "vkf")
        _AbstLgLiRe /= DBTyp.Wert
        _AbstBrObUnt /= DBTyp.Wert
        DBTyp.Abschließen(False)
        ' Besides dividing the extents, this shows two more places.
        _AnzOrteUmg += 2
        AuswahlDisplay()

    End Sub

    Private Sub BtnOrtePlus_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnOrtePlus.Click
        Dim i As Int32

        DBTyp.selBWbyOKA(conn, trans, "krt", "krt", "vgf")
        ' The new count is the old count times the stored factor, capped at 1024. For example, 10
        ' places with a factor of 2 become 20, and pens are created for slots 10..19.
        _AnzOrteNeu = smFunk.MinWert(_arrOrtKreisCnt, _AnzOrteUmg * DBTyp.Wert)
        DBTyp.Abschließen(False)

        For i = _AnzOrteUmg + 1 To _AnzOrteNeu
            _arrOrtKreis(i - 1) = New Pen(Color.Black, 2)
        Next
        _AnzOrteUmg = _AnzOrteNeu

        AuswahlDisplay()

    End Sub

    Private Sub BtnOrteMinus_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnOrteMinus.Click
        Dim i As Int32

        DBTyp.selBWbyOKA(conn, trans, "krt", "krt", "vkf")
        _AnzOrteNeu = smFunk.MinWert(_arrOrtKreisCnt, _AnzOrteUmg * DBTyp.Wert)
        DBTyp.Abschließen(False)
        ' Disposes the pens above the new count. DisplayOrte creates fresh pens for the places it
        ' draws anyway.
        For i = _AnzOrteNeu + 1 To _AnzOrteUmg
            _arrOrtKreis(i - 1).Dispose()
        Next
        _AnzOrteUmg = _AnzOrteNeu

        AuswahlDisplay()

    End Sub

    ''' <summary>
    ''' The cursor shape selects what the next left click on the map does: Hand recentres, Cross
    ''' drags a zoom rectangle, UpArrow picks a section.
    ''' </summary>
    Private Sub BtnPoint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnPoint.Click

        PicKarte.Cursor = Cursors.Hand

    End Sub

    Private Sub BtnAusschnitt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnAusschnitt.Click

        PicKarte.Cursor = Cursors.Cross

    End Sub

    Private Sub BtnAbschnitt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnAbschnitt.Click

        PicKarte.Cursor = Cursors.UpArrow

    End Sub


    ''' <summary>
    ''' Acts on the left button only. The mode-specific step runs first, then the step chosen by the
    ''' cursor shape.
    ''' </summary>
    Private Sub PicKarte_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicKarte.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If _KartenTyp = "U" Then
                _FolgeNr = SearchPunktUmriss(e.X, e.Y)
                If _FolgeNr > 0.0 Then
                    FillPunkt()
                    BtnDel.Enabled = True
                Else
                    BtnDel.Enabled = False
                End If
            ElseIf _KartenTyp = "A" Then
                x1 = e.X
                y1 = e.Y
            End If
            If PicKarte.Cursor Is Cursors.Hand Then
                ' The inverse of the projection: at scale 2 with the left edge at 500, a click at
                ' x 300 gives a centre of 650.
                _PosLgMitte = e.X / _Maßstab + _PosKarteLinks
                ' With the top edge at 800, a click at y 100 gives 800 − 50 = 750.
                _PosBrMitte = _PosKarteOben - e.Y / _Maßstab
                ' Recomputes the left and top edges for the new centre; the picture itself is
                ' redrawn by the AuswahlDisplay on mouse-up.
                SetMaßstab()
                PicKarte.Cursor = Cursors.Default

            ElseIf PicKarte.Cursor Is Cursors.Cross Then
                RechteckStart = True
                x1 = e.X
                y1 = e.Y
                ' A click without a drag leaves an empty rectangle at the click point.
                x = x1 : y = y1 : xW = 0 : yH = 0

            ElseIf PicKarte.Cursor Is Cursors.UpArrow Or _AuswahlStrAb Then
                _AuswahlEtAb = True
                x1 = e.X
                y1 = e.Y

            ElseIf PicKarte.Cursor Is Cursors.SizeNS Then
                gpProfChngHeight = True
                y1 = e.Y

            End If
        End If
    End Sub

    ''' <summary>
    ''' Uses the mouse-down point stored by the preceding click and picks the nearest of the places
    ''' in _slOrte.
    ''' </summary>
    Private Sub PicKarte_DblClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PicKarte.DoubleClick
        If _KartenTyp = "A" Then
            _OrtId = fuOrt.NaherOrt(conn, trans, _slOrte, x1, y1, _PosKarteLinks, _PosKarteOben, _Maßstab)
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' During a drag the rectangle is normalised, so it can be dragged in any direction: a press at
    ''' 300,200 moved to 250,260 gives x 250, y 200, width 50, height 60.
    ''' </summary>
    Private Sub PicKarte_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicKarte.MouseMove
        If RechteckStart Then

            cntMove += 1

            grafik.Clear(Color.White)

            Rechteck = New Pen(Color.Black, 1)
            Rechteck.DashStyle = Drawing2D.DashStyle.Dash

            If e.X < x1 Then
                x = e.X
            Else
                x = x1
            End If
            If e.Y < y1 Then
                y = e.Y
            Else
                y = y1
            End If
            xW = Math.Abs(e.X - x1)
            yH = Math.Abs(e.Y - y1)
            grafik.DrawRectangle(Rechteck, x, y, xW, yH)

            ' Every tenth move redraws the whole map, which clears the rectangle until the next
            ' move draws it again.
            If cntMove Mod modMove = 0 Then
                AuswahlDisplay()
            End If

        Else
            ' While the profile is shown, the cursor becomes SizeNS within 10 px of the lower edge
            ' or during a resize, and returns to Default elsewhere.
            If GpProfil.Visible Then
                If PicKarte.Height - e.Y < RandBereichCursor Or _
                                gpProfChngHeight Then
                    PicKarte.Cursor = Cursors.SizeNS
                ElseIf PicKarte.Cursor Is Cursors.SizeNS Then
                    PicKarte.Cursor = Cursors.Default
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Only the first matching branch runs, and the map is redrawn afterwards in every case.
    ''' </summary>
    Private Sub PicKarte_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicKarte.MouseUp

        If PicKarte.Cursor Is Cursors.Cross Then
            RechteckStart = False
            ' The new centre is the rectangle's centre taken as a fraction of the picture times
            ' the full extent. With the left edge at 0, a half-width of 500, a 1000 px picture and
            ' a rectangle at x 200 with width 200, the centre becomes 1000 × 300 / 1000 = 300.
            _PosLgMitte = _PosKarteLinks + _AbstLgLiRe * 2 * (xW / 2 + x) / PicKarte.Width
            _PosBrMitte = _PosKarteOben - _AbstBrObUnt * 2 * (yH / 2 + y) / PicKarte.Height

            ' The larger fraction is used so the whole rectangle stays in view. A 200/1000 by
            ' 50/500 selection gives 0.2, shrinking both extents to a fifth. A plain click only
            ' centres the map on the click point.
            Dim faktor As Single = smFunk.MaxWert(xW / PicKarte.Width, yH / PicKarte.Height)
            If faktor > 0 Then
                _AbstLgLiRe *= faktor
                _AbstBrObUnt *= faktor
            End If
            SetMaßstab()
            PicKarte.Cursor = Cursors.Default

        ElseIf _AuswahlStrAb Then
            _EAId = SearchEtAb(x1, y1, _slEtAbStr)
            PicKarte.Cursor = Cursors.Default
            Me.Refresh()

        ElseIf _AuswahlEtAb Then
            _AuswahlEtAb = False
            ' Picks the section whose midpoint lies nearest to the mouse-down point, then hides
            ' the buttons that change the view.
            _EAId = SearchEtAb(x1, y1, _slEtAb)
            PicKarte.Cursor = Cursors.Default
            BtnUmriss.Visible = False
            BtnOrteMinus.Visible = False
            BtnOrtePlus.Visible = False
            BtnAusschnitt.Visible = False

        ElseIf gpProfChngHeight = True Then
            gpProfChngHeight = False
            y2 = e.Y
            ' Dragging up makes the profile taller: a press at 600 released at 560 adds 40 px.
            _profHmax = _profHmax - y2 + y1
            ' ChangeSizeKarte takes back and re-adds only _profZuschlag, so the dragged height is
            ' kept.
            ChangeSizeKarte()
            Profil.Refresh()

        End If

        AuswahlDisplay()

    End Sub


    ''' <summary>
    ''' Finds the outline point drawn nearest to the pixel, by Euclidean distance, and returns its
    ''' sequence number. It returns 0 when no points are drawn or when every point lies 9999 px or
    ''' more away.
    ''' </summary>
    Public Function SearchPunktUmriss(ByVal xC As Int32, ByVal yC As Int32) As Int64
        Dim i As Int32
        Dim gefundenNr As Int64
        Dim abst As Single = 9999
        Dim xK, yK, aktAbst As Single

        For i = 0 To _slBr.Count - 1
            xK = (_slLg.GetByIndex(i) - _PosKarteLinks) * _Maßstab
            yK = (_PosKarteOben - _slBr.GetByIndex(i)) * _Maßstab

            aktAbst = Math.Sqrt((Math.Abs(xC - xK) ^ 2 + Math.Abs(yC - yK) ^ 2))
            If aktAbst < abst Then
                abst = aktAbst
                gefundenNr = _slLg.GetKey(i)
            End If
        Next

        Return gefundenNr

    End Function

    ''' <summary>
    ''' Each section is placed at the midpoint of its start and end places, which takes two place
    ''' reads per section. The id of the nearest one is returned, or 0 for an empty list.
    ''' </summary>
    Public Function SearchEtAb(ByVal xC As Int32, ByVal yC As Int32, ByVal slEtAbVar As SortedList) As Int64
        Dim i, idx As Int32
        Dim etAbId As Int64
        Dim sime As SimEtAb
        Dim abst As Single = 9999
        Dim xK, yK, aktAbst As Single

        For i = 0 To slEtAbVar.Count - 1
            sime = CType(slEtAbVar.GetByIndex(i), SimEtAb)
            DBOrt.SelAllById(conn, trans, sime.SOId)
            xK = DBOrt.AbstandLgGr0
            yK = DBOrt.AbstandBrGr50
            DBOrt.Abschließen(False)
            DBOrt.SelAllById(conn, trans, sime.ZOId)
            xK = ((xK + DBOrt.AbstandLgGr0) / 2 - _PosKarteLinks) * _Maßstab
            yK = (_PosKarteOben - (yK + DBOrt.AbstandBrGr50) / 2) * _Maßstab
            DBOrt.Abschließen(False)

            aktAbst = Math.Sqrt((Math.Abs(xC - xK) ^ 2 + Math.Abs(yC - yK) ^ 2))
            If aktAbst < abst Then
                abst = aktAbst
                etAbId = sime.EtAbId
                idx = i
            End If
        Next

        If slEtAbVar.Count > 0 Then sime = CType(slEtAbVar.GetByIndex(idx), SimEtAb)

        Return etAbId

    End Function

    ''' <summary>
    ''' Uses the same midpoint search over _slEtAb. It leaves smEtAb on the last section in the
    ''' list.
    ''' </summary>
    Public Function SearchStrAb(ByVal xC As Int32, ByVal yC As Int32) As Int64
        Dim i As Int32
        Dim gefundenId As Int64
        Dim abst As Single = 9999
        Dim xK, yK, aktAbst As Single

        For i = 0 To _slEtAb.Count - 1
            smEtAb = CType(_slEtAb.GetByIndex(i), SimEtAb)
            DBOrt.SelAllById(conn, trans, smEtAb.SOId)
            xK = DBOrt.AbstandLgGr0
            yK = DBOrt.AbstandBrGr50
            DBOrt.Abschließen(False)
            DBOrt.SelAllById(conn, trans, smEtAb.ZOId)
            xK = ((xK + DBOrt.AbstandLgGr0) / 2 - _PosKarteLinks) * _Maßstab
            yK = (_PosKarteOben - (yK + DBOrt.AbstandBrGr50) / 2) * _Maßstab
            DBOrt.Abschließen(False)

            aktAbst = Math.Sqrt((Math.Abs(xC - xK) ^ 2 + Math.Abs(yC - yK) ^ 2))
            If aktAbst < abst Then
                abst = aktAbst
                gefundenId = smEtAb.EtAbId
            End If
        Next

        Return gefundenId

    End Function

    ''' <summary>
    ''' Turns the entered degrees and minutes, with seconds set to 0, into positions and shows them.
    ''' It runs after each accepted keystroke, so the values follow the input.
    ''' </summary>
    Private Sub CalcAbstand()

        fuOrt.AbstandBerechnen(_LgG, _LgM, 0, _BrG, _BrM, 0)

        _PosLgPkt = fuOrt.PosLg
        AbstLg.Text = _PosLgPkt

        _PosBrPkt = fuOrt.PosBr
        AbstBr.Text = _PosBrPkt

    End Sub

    ''' <summary>
    ''' The scale is the smaller of the two pixel-per-unit ratios, so the whole window fits. A
    ''' 1000×500 picture with half extents 499 and 249 gives min(1, 1) = 1; a centre of 1000 with a
    ''' half-width of 499 puts the left edge at 501.
    ''' </summary>
    Private Sub SetMaßstab()

        _Maßstab = smFunk.MinWert(PicKarte.Width / (_AbstLgLiRe + 1) / 2, PicKarte.Height / (_AbstBrObUnt + 1) / 2)
        _PosKarteLinks = _PosLgMitte - _AbstLgLiRe
        _PosKarteOben = _PosBrMitte + _AbstBrObUnt

    End Sub

    ''' <summary>
    ''' Reads the outline points inside a window enlarged by 1.3, so lines that leave the view are
    ''' still drawn up to the edge. Any exception is shown in a message box and drawing stops.
    ''' </summary>
    Private Sub DisplayUmriss()
        Dim i As Int32
        Dim vx1, vy1, vx2, vy2 As Single
        Dim vfa1, vfa2 As String
        Dim vBr1, vBr2 As Single

        Try

            _slBr.Clear()
            _slLg.Clear()
            _slFa.Clear()

            SetMaßstab()

            DBUmriss.Abschließen(False)

            If DBUmriss.SelAllByKoordOrdNS(conn, trans, _PosLgMitte, _PosBrMitte, _AbstLgLiRe * 1.3, _AbstBrObUnt * 1.3) Then
                While DBUmriss.readNextAll
                    ' Keyed by sequence number, so the points are joined in number order. A
                    ' duplicate number makes Add throw, which ends in the handler below.
                    _slBr.Add(DBUmriss.FolgeNr, DBUmriss.AbstandBrGr50)
                    _slLg.Add(DBUmriss.FolgeNr, DBUmriss.AbstandLgGr0)
                    _slFa.Add(DBUmriss.FolgeNr, DBUmriss.Farbe)
                End While
                ' One pen per point; segment i is drawn with pen i.
                arrLinie = System.Array.CreateInstance(GetType(Pen), _slFa.Count)

                ' Repaints the picture box immediately, before the lines are drawn.
                PicKarte.Refresh()

                For i = 0 To _slBr.Count - 1
                    arrLinie(i) = New Pen(Color.Blue)
                Next

                If _slBr.Count > 0 Then
                    vx1 = (_slLg.GetByIndex(0) - _PosKarteLinks) * _Maßstab + 1
                    vy1 = (_PosKarteOben - _slBr.GetByIndex(0)) * _Maßstab + 1
                    vfa1 = _slFa.GetByIndex(0)
                    vBr1 = _slBr.GetKey(0)

                    For i = 1 To _slBr.Count - 1
                        vx2 = (_slLg.GetByIndex(i) - _PosKarteLinks) * _Maßstab + 1
                        vy2 = (_PosKarteOben - _slBr.GetByIndex(i)) * _Maßstab + 1
                        vfa2 = _slFa.GetByIndex(i)
                        vBr2 = _slBr.GetKey(i)
                        ' A gap of 5 or more in the numbering breaks the line: with numbers 10, 12
                        ' and 20, 10→12 is drawn but 12→20 is not.
                        If vBr1 + 5 > vBr2 Then
                            If vfa1 = "l" Or vfa2 = "l" Then
                                arrLinie(i - 1).color = Color.Green
                            End If
                            arrLinie(i - 1).Width = Dicke
                            grafik.DrawLine(arrLinie(i - 1), vx1, vy1, vx2, vy2)
                        End If
                        vx1 = vx2
                        vy1 = vy2
                        vfa1 = vfa2
                        vBr1 = _slBr.GetKey(i)
                    Next
                End If
            End If

            DBUmriss.Abschließen(False)

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Collects the year's stages ordered by running day and draws each one in tour style. A
    ''' failure at any stage ends the remaining ones in the handler.
    ''' </summary>
    Private Sub DisplayTour()
        Dim i As Int32

        Try
            _slEtpFo.Clear()
            DBEtpFo.SelAllByJahrSortLfdTag(conn, trans, _TourJahr)
            While DBEtpFo.ReadNextAll
                _slEtpFo.Add(DBEtpFo.LfdTag, DBEtpFo.EtappeId)
            End While
            DBEtpFo.Abschließen(True)

            For i = 0 To _slEtpFo.Count - 1

                DBEtappe.SelAllEtpById(conn, trans, _slEtpFo.GetByIndex(i))
                smEtp.fillSimEtp(DBEtappe)
                smEtp.StartOrtId = DBEtappe.StartOrtId
                smEtp.ZielOrtId = DBEtappe.ZielOrtId
                DBEtappe.Abschließen(False)

                DisplayEtappe(smEtp.EtappeId, True, _TourJahr, _slEtpFo.GetKey(i).ToString)
            Next

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Draws one stage: its places, each section as a line coloured by gradient, and, outside tour
    ''' mode, start and finish flags plus the icons for climbs, sprints, bonuses, feeding and time
    ''' checks. In tour mode it instead writes the stage number and type at the line's midpoint.
    ''' Start and finish places are highlighted last.
    ''' </summary>
    Private Sub DisplayEtappe(ByVal etpId As Int64, ByVal fürTour As Boolean, ByVal jahr As Int32, ByVal lfdTag As Int32)
        Dim i, anzOr As Int32
        Dim vx1, vy1, vx2, vy2 As Single
        Dim v1x, v1y, v2x, v2y As Single
        Dim fontE As New Font("Arial", 12, FontStyle.Bold)
        Dim pinial As New SolidBrush(Color.Blue)
        Dim etpText As String = ""
        Dim neiProz As Int32

        Try

            If Not fürTour Then
                _MaxHöheOrte = DisplayOrte(_AnzOrteUmg, False)

            Else
                DBEtpFo.SelEtpIdTagByJahrLTag(conn, jahr, lfdTag)
                If DBEtpFo.EtappeNr = 0 Then
                    etpText = "Prolog"
                ElseIf DBEtpFo.EtappeNr < 0 Then
                    etpText = ""
                Else
                    etpText = DBEtpFo.EtappeNr.ToString
                End If
                DBEtpFo.Abschließen(True)
                DBEtappe.SelAllSimById(conn, trans, etpId)

                If DBEtappe.Typ = "fze" Then
                    etpText &= " E-Zf"
                ElseIf DBEtappe.Typ = "fzh" Then
                    etpText &= " Brg-Zf"
                ElseIf DBEtappe.Typ = "fzt" Then
                    etpText &= " Tm-Zf"
                End If
                DBEtappe.Abschließen(True)

            End If

            _slOrte.Clear()
            _slEtAb.Clear()
            DBEtAb.SelAllByEtpIdModNeuSortKm(conn, trans, etpId)
            While DBEtAb.ReadNextAll

                ' Start places are keyed −1000 plus the id in millions, so duplicate ids are
                ' skipped; an id of 2500000 gives −997.5.
                If Not _slOrte.ContainsKey(-1000 + DBEtAb.StartOrtId / 1000000) Then
                    If fürTour Then
                        ' In tour mode a start place is kept only when the actual length minus the
                        ' neutral length equals the km stand.
                        If DBEtAb.IstLg - DBEtAb.NeutrLg = DBEtAb.KmStand Then
                            _slOrte.Add(-1000 + DBEtAb.StartOrtId / 1000000, DBEtAb.StartOrtId)
                        End If
                    Else
                        _slOrte.Add(-1000 + DBEtAb.StartOrtId / 1000000, DBEtAb.StartOrtId)
                    End If
                End If

                smEtAb = New SimEtAb(conn, DBEtAb.EtAbId)
                ' Sections with km stand 0 are left out of _slEtAb, but their start place is still
                ' collected above.
                If DBEtAb.KmStand <> 0 Then
                    _slEtAb.Add(DBEtAb.KmStand, smEtAb)

                    smEtAb.InitSimEtAb(DBEtAb)
                    smEtAb.SOId = DBEtAb.StartOrtId
                    smEtAb.ZOId = DBEtAb.ZielOrtId
                    smEtAb.KmStand = DBEtAb.KmStand
                    If DBEtAb.IstLg > 0 Then
                        smEtAb.IstLg = DBEtAb.IstLg
                    Else
                        smEtAb.IstLg = DBEtAb.PlanLg
                    End If
                End If
            End While
            If Not smEtAb Is Nothing Then
                ' The finish of the last section read is keyed −999 plus the id in millions, which
                ' places it after start places whose ids are below one thousand million.
                _slOrte.Add(-999 + smEtAb.ZOId / 1000000, smEtAb.ZOId)
            End If
            DBEtAb.Abschließen(True)

            ' Keeps the stage's place count before _slOrte is reused for the start and finish
            ' places only.
            anzOr = _slOrte.Count

            If Not fürTour Then
                _MaxHöheOrte = DisplayOrte(anzOr, False)
            End If
            _slOrte.Clear()

            arrStrecke = System.Array.CreateInstance(GetType(Pen), _slEtAb.Count)

            For i = 0 To _slEtAb.Count - 1

                smEtAb = CType(_slEtAb.GetByIndex(i), SimEtAb)

                arrStrecke(i) = New Pen(Color.Blue)

                DBOrt.SelAllById(conn, trans, smEtAb.SOId)
                smEtAb.SOHöhe = DBOrt.Höhe
                vx1 = (DBOrt.AbstandLgGr0 - _PosKarteLinks) * _Maßstab
                vy1 = (_PosKarteOben - DBOrt.AbstandBrGr50) * _Maßstab
                ' The first section contributes its start place under key 0. Outside tour mode it
                ' gets the start flag; in tour mode its position is kept for the label.
                If i = 0 Then
                    _slOrte.Add(0, DBOrt.OrtId)
                    If Not fürTour Then
                        grafik.DrawImage(Bitmap.FromFile(PFAD & "/Controls/KrtStartFlag.BMP"), vx1, vy1 - 28)
                    Else
                        v1x = vx1
                        v1y = vy1
                    End If

                End If
                DBOrt.Abschließen(False)

                DBOrt.SelAllById(conn, trans, smEtAb.ZOId)
                smEtAb.ZOHöhe = DBOrt.Höhe
                vx2 = (DBOrt.AbstandLgGr0 - _PosKarteLinks) * _Maßstab
                vy2 = (_PosKarteOben - DBOrt.AbstandBrGr50) * _Maßstab
                If i = _slEtAb.Count - 1 Then
                    _slOrte.Add(smEtAb.KmStand, DBOrt.OrtId)
                    If Not fürTour Then
                        grafik.DrawImage(Bitmap.FromFile(PFAD & "/Controls/KrtZielFlag.BMP"), vx2, vy2 - 28)
                    Else
                        v2x = vx2
                        v2y = vy2
                    End If

                End If
                DBOrt.Abschließen(False)

                DBEtAb.SelAllByEtAbId(conn, trans, smEtAb.EtAbId)
                If smEtAb.IstLg > 0 Then
                    ' A height difference of 120 over a length of 2000 gives 6; a length of 0
                    ' gives 0.
                    neiProz = DBEtAb.HoehenDiff * 100 / smEtAb.IstLg
                Else
                    neiProz = 0
                End If
                arrStrecke(i).color = fuProfil.calcFarbeNeigung(neiProz)

                arrStrecke(i).Width = Dicke

                grafik.DrawLine(arrStrecke(i), vx1, vy1, vx2, vy2)

                If Not fürTour Then
                    ' A category beginning with b selects a climb icon by its third character;
                    ' each icon is lifted by its own height. A category shorter than three
                    ' characters throws here, and the handler ends the drawing.
                    If DBEtAb.PBKategorie.Substring(0, 1) = "b" Then
                        If DBEtAb.PBKategorie.Substring(2, 1) = "h" Then
                            grafik.DrawImage(Bitmap.FromFile(PFAD & "/Controls/KrtBrgHC.BMP"), vx2, vy2 - 28)
                        ElseIf DBEtAb.PBKategorie.Substring(2, 1) = "1" Then
                            grafik.DrawImage(Bitmap.FromFile(PFAD & "/Controls/KrtBrgK1.BMP"), vx2, vy2 - 24)
                        ElseIf DBEtAb.PBKategorie.Substring(2, 1) = "2" Then
                            grafik.DrawImage(Bitmap.FromFile(PFAD & "/Controls/KrtBrgK2.BMP"), vx2, vy2 - 20)
                        ElseIf DBEtAb.PBKategorie.Substring(2, 1) = "3" Then
                            grafik.DrawImage(Bitmap.FromFile(PFAD & "/Controls/KrtBrgK3.BMP"), vx2, vy2 - 16)
                        ElseIf DBEtAb.PBKategorie.Substring(2, 1) = "4" Then
                            grafik.DrawImage(Bitmap.FromFile(PFAD & "/Controls/KrtBrgK4.BMP"), vx2, vy2 - 13)
                        End If
                    End If
                    ' The string comparison with a space holds for any text that sorts after a
                    ' blank, so an empty value shows no icon.
                    If DBEtAb.PSKategorie > " " And i < _slEtAb.Count - 1 Then 'Except Etappe-Ziel 
                        grafik.DrawImage(Bitmap.FromFile(PFAD & "/Controls/KrtZwSprint.BMP"), vx2, vy2 - 28)
                    End If
                    If DBEtAb.PSKategorie = "bon" Then
                        grafik.DrawImage(Bitmap.FromFile(PFAD & "/Controls/KrtZwBonus.PNG"), vx2, vy2 - 26)
                    End If
                    If DBEtAb.VerpflAufnahme > " " Then
                        grafik.DrawImage(Bitmap.FromFile(PFAD & "/Controls/KrtVerpflAufn.BMP"), vx2, vy2 - 26)
                    End If

                    If DBEtAb.ZwZeitNr > " " Then
                        grafik.DrawImage(Bitmap.FromFile(PFAD & "/Controls/KrtZwZeit.BMP"), vx2, vy2 - 26)
                    End If
                End If
                DBEtAb.Abschließen(False)

            Next

            ' When start and finish lie at the same height, the label is lifted 28 px.
            If v1y = v2y Then
                v1y -= 28
            End If

            grafik.DrawString(etpText, fontE, pinial, (v1x + v2x) / 2, (v1y + v2y) / 2)

            ' Draws the start and finish in red. anzOr may exceed the two places now held, and
            ' DisplayOrte caps it.
            DisplayOrte(anzOr, True)

        Catch ex As Exception

            MsgBox(ex.ToString)

        End Try

    End Sub

    ''' <summary>
    ''' Draws the first anzahl places of _slOrte as circles of their extent, with their names.
    ''' anzahl may exceed the places held. Returns the greatest height drawn.
    ''' </summary>
    Private Function DisplayOrte(ByVal anzahl As Int32, ByVal hervorheben As Boolean) As Int32
        Dim i As Int32
        Dim vx, vy, radius As Single
        Dim maxHöhe As Int32
        Dim fontO As New Font("Arial", 8)
        Dim pinial As New SolidBrush(Color.Black)

        Try
            If hervorheben Then
                fontO = New Font("Arial", 10, FontStyle.Bold)
            End If

            ' Drawn places are bounded by the request, by the places held and by the 1024 pen
            ' slots.
            For i = 1 To smFunk.MinWert(anzahl, smFunk.MinWert(_slOrte.Count, _arrOrtKreisCnt))
                DBOrt.SelAllById(conn, trans, _slOrte.GetByIndex(i - 1))
                vx = (DBOrt.AbstandLgGr0 - _PosKarteLinks) * _Maßstab
                vy = (_PosKarteOben - DBOrt.AbstandBrGr50) * _Maßstab
                ' The circle shows the extent, at least 3 px.
                radius = smFunk.MaxWert(3, DBOrt.Ausdehnung * _Maßstab)

                If hervorheben Then
                    ' A new pen replaces the slot's pen on every draw.
                    _arrOrtKreis(i - 1) = New Pen(Color.Red, Dicke * 2)
                Else
                    _arrOrtKreis(i - 1) = New Pen(Color.Black, 2)
                End If
                grafik.DrawEllipse(_arrOrtKreis(i - 1), vx - radius, vy - radius, radius * 2, radius * 2)
                grafik.DrawString(DBOrt.Name, fontO, pinial, vx + radius, vy)

                maxHöhe = smFunk.MaxWert(maxHöhe, DBOrt.Höhe)
                DBOrt.Abschließen(False)
            Next

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        Return maxHöhe

    End Function

    ''' <summary>
    ''' Mode A: the surrounding places, the stage's sections as lines between their places, and
    ''' section etAbId along its road sections coloured by gradient. Everything is read through
    ''' trans, so a section still being built shows.
    ''' </summary>
    Private Sub DisplayEtAb(ByVal etAbId As Int64)
        Dim i As Int32
        Dim vx1, vy1, vx2, vy2 As Single
        Dim sime As SimEtAb
        Dim höhe1 As Int32
        Dim linie As New Pen(Color.Blue, 1)
        Dim strecke As Pen

        Try
            DisplayOrte(_AnzOrteUmg, False)

            ' First, every section of the stage as a thin line between its two places.
            For i = 0 To _slEtAb.Count - 1
                sime = CType(_slEtAb.GetByIndex(i), SimEtAb)
                DBOrt.SelAllById(conn, trans, sime.SOId)
                vx1 = (DBOrt.AbstandLgGr0 - _PosKarteLinks) * _Maßstab
                vy1 = (_PosKarteOben - DBOrt.AbstandBrGr50) * _Maßstab
                DBOrt.Abschließen(False)
                DBOrt.SelAllById(conn, trans, sime.ZOId)
                vx2 = (DBOrt.AbstandLgGr0 - _PosKarteLinks) * _Maßstab
                vy2 = (_PosKarteOben - DBOrt.AbstandBrGr50) * _Maßstab
                DBOrt.Abschließen(False)

                grafik.DrawLine(linie, vx1, vy1, vx2, vy2)
            Next

            ' The road sections of the section, keyed by km stand, with their length and points.
            _slStrAb.Clear()
            _slStrSPu.Clear()
            _slStrZPu.Clear()
            DBStrAb.SelByEtAbIdSAIdSortKmSt(conn, trans, etAbId, 0, False)
            While DBStrAb.ReadNextAll
                _slStrAb.Add(DBStrAb.KmStand, DBStrAb.IstLg)
                _slStrSPu.Add(DBStrAb.KmStand, DBStrAb.StartPuId)
                _slStrZPu.Add(DBStrAb.KmStand, DBStrAb.ZielPuId)
            End While
            DBStrAb.Abschließen(False)

            For i = 0 To _slStrAb.Count - 1
                DBStrPkt.SelAllById(conn, trans, _slStrSPu.GetByIndex(i))
                vx1 = (DBStrPkt.AbstandLgGr0 - _PosKarteLinks) * _Maßstab
                vy1 = (_PosKarteOben - DBStrPkt.AbstandBrGr50) * _Maßstab
                höhe1 = DBStrPkt.Höhe
                DBStrPkt.Abschließen(False)
                DBStrPkt.SelAllById(conn, trans, _slStrZPu.GetByIndex(i))
                vx2 = (DBStrPkt.AbstandLgGr0 - _PosKarteLinks) * _Maßstab
                vy2 = (_PosKarteOben - DBStrPkt.AbstandBrGr50) * _Maßstab
                DBStrPkt.Abschließen(False)

                ' Coloured by the gradient in percent, as the stage lines in DisplayEtappe.
                strecke = New Pen(Color.Blue, Dicke)
                ' A road section of length 0 keeps its blue colour; otherwise, for example, a rise
                ' of 30 over a length of 500 gives 6.
                If _slStrAb.GetByIndex(i) > 0 Then
                    strecke.Color = fuProfil.calcFarbeNeigung((DBStrPkt.Höhe - höhe1) * 100 / _slStrAb.GetByIndex(i))
                End If

                grafik.DrawLine(strecke, vx1, vy1, vx2, vy2)
            Next

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' The scaling by length and highest place must be set before any fill. A section's profile is
    ''' drawn only when _mitHöhe is set; a stage's profile is drawn from _slEtAb.
    ''' </summary>
    Private Sub DisplayProfil(ByVal smEtAb As SimEtAb, ByVal strLg As Int32, ByVal etp As Boolean)

        cpProf.PrepProfil()
        cpProf.SetSkalierung(Profil, strLg, _MaxHöheOrte)

        If etp Then
            cpProf.FillProfEtp(Profil, _slEtAb)
        Else
            If _mitHöhe Then
                FillProfEtAb(smEtAb.EtAbId)
            End If
        End If

    End Sub

    ''' <summary>
    ''' The height profile of section etAbId from the road sections DisplayEtAb read, x in km from
    ''' the section start. SetSkalierung must have run for Profil.
    ''' </summary>
    Private Sub FillProfEtAb(ByVal etAbId As Int64)
        Dim i As Int32
        Dim kmStart As Int32
        Dim slProfil As New SortedList
        Dim sime As SimEtAb

        Try
            If _slStrAb.Count > 0 Then
                ' The start km of the section is the first road section's km stand minus its
                ' length: 1500 − 500 gives 1000, so km stands 1500 and 2300 become 500 and 1300.
                kmStart = _slStrAb.GetKey(0) - _slStrAb.GetByIndex(0)
            End If

            For i = 0 To _slStrAb.Count - 1
                sime = New SimEtAb(conn, etAbId)
                sime.KmStand = _slStrAb.GetKey(i) - kmStart
                sime.IstLg = _slStrAb.GetByIndex(i)
                DBStrPkt.SelAllById(conn, trans, _slStrSPu.GetByIndex(i))
                sime.SOHöhe = DBStrPkt.Höhe
                DBStrPkt.Abschließen(False)
                DBStrPkt.SelAllById(conn, trans, _slStrZPu.GetByIndex(i))
                sime.ZOHöhe = DBStrPkt.Höhe
                DBStrPkt.Abschließen(False)
                slProfil.Add(sime.KmStand, sime)
            Next

            cpProf.FillProfEtp(Profil, slProfil)

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' The mode must be set before Init, which chooses the visible panel from it.
    ''' </summary>
    Public Sub New(ByVal KartenTyp As String)
        MyBase.New()

        'Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        'Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        _KartenTyp = KartenTyp
        Init()

    End Sub

End Class
