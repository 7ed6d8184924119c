Imports OleDb
Imports FenvaLin.Server.DB_Daten
Imports System.Resources

Partial Public Class TourTeamCheck
    Private conn As New OleDbConnection
    Private trans As OleDbTransaction
    Private dbAllgemein As New Allgemein
    Private dbTour As New Tour
    Private dbTeam As New Team
    Private dbTT As New TourTeilnehmer
    Private smFunk As New FenvaLin.Server.Simulator.SmFunktionen
    ''' <summary>
    ''' Set to True on every year selection and cleared after the first "no jerseys" message, so for
    ''' years before the cutoff in fillTeams that message appears at most once per selection instead
    ''' of once per team.
    ''' </summary>
    Private Jahrfirst As Boolean      'für Frage fehlende TrikotGrafik
    ''' <summary>
    ''' Number of team slots on the form: two columns of 12 rows, built once in the Load handler.
    ''' </summary>
    Private _arrCnt As Integer = 24
    ''' <summary>
    ''' Each of these arrays holds one kind of control, and the same index refers to the same slot
    ''' in all of them. They are typed as Array, so members such as Visible, Text and Image are
    ''' resolved by late binding at run time.
    ''' </summary>
    Private _arrAbk As Array
    Private _arrTrikot As Array
    Private _arrTrikotG As Array
    Private _arrStNr As Array
    Private _arrAnzF As Array
    Private _arrName As Array
    ''' <summary>
    ''' Maps each tour year to its status. Filled by fillJahrList and read when a year is selected,
    ''' to show that year's status text.
    ''' </summary>
    Private _slTour As New SortedList
    ''' <summary>
    ''' These three lists are keyed by the team start number. Their indices therefore line up and
    ''' follow ascending start number, so GetByIndex(i) in each list refers to the same team.
    ''' </summary>
    Private _slTeamKf As New SortedList
    Private _slTeamId As New SortedList
    Private _slTeamNm As New SortedList
    Public Sub Abschließen()
        Me.Close()
    End Sub
    ''' <summary>
    ''' Detaches the image before disposing it, so the control never paints a disposed image.
    ''' Disposing also releases the file lock that Image.FromFile holds on the jersey file.
    ''' </summary>
    Private Sub BildFreigeben(ByVal pb As PictureBox)
        Dim alt As System.Drawing.Image = pb.Image
        pb.Image = Nothing
        If alt IsNot Nothing Then alt.Dispose()
    End Sub
    Private Sub SimNeuForm_Loaded(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i, VorX, VorY As Integer
        VorX = 100
        VorY = 32
        Dim PosTrikot As New Drawing.Size(10, 25)
        Dim PosTrikot2 As New Drawing.Size(20, 50)
        Dim PosAbk As New Drawing.Size(44, 16)
        Dim StNrAnzSize As New Drawing.Size(22, 22)
        Dim SizeName As New Drawing.Size(208, 16)

        ' The connection must exist before fillJahrList runs, because that query uses it.
        conn = Allgemein.ConnectToAccess
        fillJahrList()
        _arrAbk = Array.CreateInstance(GetType(System.Windows.Forms.Label), _arrCnt)
        _arrTrikot = Array.CreateInstance(GetType(System.Windows.Forms.PictureBox), _arrCnt)
        _arrTrikotG = Array.CreateInstance(GetType(System.Windows.Forms.PictureBox), _arrCnt)
        _arrStNr = Array.CreateInstance(GetType(System.Windows.Forms.TextBox), _arrCnt)
        _arrAnzF = Array.CreateInstance(GetType(System.Windows.Forms.TextBox), _arrCnt)
        _arrName = Array.CreateInstance(GetType(System.Windows.Forms.Label), _arrCnt)
        ' Layout trace: slot 0 sits at VorX 100, VorY 32, and each slot moves down 52. After slot
        ' 11, VorX moves 436 right and VorY goes back to 32, so slot 12 starts the second column
        ' at (536, 32).
        For i = 0 To _arrCnt - 1
            _arrAbk.SetValue(New Label, i)
            _arrAbk.GetValue(i).size = PosAbk
            Me.Controls.Add(_arrAbk.GetValue(i))
            _arrAbk.GetValue(i).Location = New System.Drawing.Point(VorX, VorY + 4)
            _arrTrikot.SetValue(New PictureBox, i)
            _arrTrikot.GetValue(i).size = PosTrikot
            Me.Controls.Add(_arrTrikot.GetValue(i))
            _arrTrikot.GetValue(i).Location = New System.Drawing.Point(VorX + 56, VorY)
            _arrTrikotG.SetValue(New PictureBox, i)
            _arrTrikotG.GetValue(i).size = PosTrikot2
            Me.Controls.Add(_arrTrikotG.GetValue(i))
            _arrTrikotG.GetValue(i).Location = New System.Drawing.Point(VorX + 72, VorY)
            _arrStNr.SetValue(New TextBox, i)
            _arrStNr.GetValue(i).size = StNrAnzSize
            _arrStNr.GetValue(i).VISIBLE = False
            Me.Controls.Add(_arrStNr.GetValue(i))
            _arrStNr.GetValue(i).Location = New System.Drawing.Point(VorX + 116, VorY + 2)
            _arrAnzF.SetValue(New TextBox, i)
            _arrAnzF.GetValue(i).size = StNrAnzSize
            _arrAnzF.GetValue(i).VISIBLE = False
            _arrAnzF.GetValue(i).TextAlign = HorizontalAlignment.Right
            Me.Controls.Add(_arrAnzF.GetValue(i))
            _arrAnzF.GetValue(i).Location = New System.Drawing.Point(VorX + 168, VorY + 2)
            _arrName.SetValue(New Label, i)
            _arrName.GetValue(i).size = SizeName
            Me.Controls.Add(_arrName.GetValue(i))
            _arrName.GetValue(i).Location = New System.Drawing.Point(VorX + 220, VorY + 4)
            VorY += 52
            If i = 11 Then
                VorX += 436
                VorY = 32
            End If
        Next i
    End Sub
    Private Sub JahrList_Selected(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstJahr.SelectedValueChanged
        Dim _Jahr As Integer
        ' Only the first selected item is used, and its text is parsed back to the year. The year
        ' is then narrowed to Short when passed to fillTeams.
        _Jahr = Convert.ToInt32(lstJahr.SelectedItems.Item(0))
        Jahrfirst = True
        Status.Text = _slTour(_Jahr).ToString
        fillTeams(_Jahr)
    End Sub
    Private Sub fillJahrList()
        dbTour.selJaDatStaByAll(conn)
        lstJahr.Items.Clear()
        _slTour.Clear()
        ' SortedList.Add throws on a duplicate key, so each year may appear only once in the
        ' result.
        While dbTour.ReadNextJahr
            _slTour.Add(dbTour.TourJahr, dbTour.Status)
            lstJahr.Items.Add(dbTour.TourJahr.ToString)
        End While
        dbTour.Abschließen(False)
    End Sub
    Private Sub fillTeams(ByVal Jahr As Short)
        Dim TrikotPath As String
        Dim i, n As Integer
        Dim dir As String = CurDir()
        dbTeam.SelAllByJahr(conn, trans, Jahr)
        _slTeamKf.Clear()
        _slTeamId.Clear()
        _slTeamNm.Clear()
        ' Every slot is hidden and its images released first. This keeps slots from a previously
        ' selected year that had more teams from staying visible.
        For i = 0 To _arrCnt - 1
            _arrAbk.GetValue(i).VISIBLE = False
            _arrTrikot.GetValue(i).hide()
            _arrTrikotG.GetValue(i).hide()
            BildFreigeben(CType(_arrTrikot.GetValue(i), PictureBox))
            BildFreigeben(CType(_arrTrikotG.GetValue(i), PictureBox))
            _arrStNr.GetValue(i).VISIBLE = False
            _arrAnzF.GetValue(i).VISIBLE = False
            _arrName.GetValue(i).VISIBLE = False
        Next i
        ' Add throws if two teams of a year share a start number.
        While dbTeam.ReadNextNamen
            _slTeamKf.Add(dbTeam.TStartNr, dbTeam.TeamAbk)
            _slTeamId.Add(dbTeam.TStartNr, dbTeam.TeamId)
            _slTeamNm.Add(dbTeam.TStartNr, dbTeam.TeamName)
        End While
        dbTeam.Abschließen(True)

        ' At most 24 teams are shown. For example, with 22 teams slots 0 to 21 are filled and
        ' slots 22 and 23 stay hidden from the reset loop.
        For i = 0 To Math.Min(_slTeamKf.Count, _arrCnt) - 1
            _arrAbk.GetValue(i).VISIBLE = True
            _arrAbk.GetValue(i).text = _slTeamKf.GetByIndex(i)
            Try
                ' If FromFile throws, Show is skipped and that picture box stays hidden. If only
                ' the large image is missing, the small jersey is still shown.
                _arrTrikot.GetValue(i).BorderStyle = BorderStyle.FixedSingle
                TrikotPath = dir & "\Controls\trk" & _slTeamKf.GetByIndex(i) & "ob.JPG"
                ' Jersey files are named "trk" + team abbreviation + "ob.JPG" (small) or "obG.JPG"
                ' (large), in the Controls folder under the current directory.
                _arrTrikot.GetValue(i).image = System.Drawing.Image.FromFile(dir & "/Controls/trk" & _slTeamKf.GetByIndex(i) & "ob.JPG")
                _arrTrikot.GetValue(i).borderstyle = BorderStyle.None
                _arrTrikot.GetValue(i).show()
                _arrTrikotG.GetValue(i).BorderStyle = BorderStyle.FixedSingle
                _arrTrikotG.GetValue(i).image = System.Drawing.Image.FromFile(dir & "/Controls/trk" & _slTeamKf.GetByIndex(i) & "obG.JPG")
                _arrTrikotG.GetValue(i).borderstyle = BorderStyle.None
                _arrTrikotG.GetValue(i).show()
            Catch ex As System.Exception
                ' For years at or after the cutoff, every missing jersey raises its own error
                ' message. For earlier years, Jahrfirst limits this to a single general message.
                If Jahr >= 2016 Then
                    MessageBox.Show(
                    "Grafik für Trikot 'trk" & _slTeamKf.GetByIndex(i) & "ob.JPG'" & " fehlt" & vbCrLf & "Bitte unter \Controls\ speichern",
                    "Teams für Tourjahr prüfen",
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    If Jahrfirst Then
                        MessageBox.Show(
                        "keine Trikots für frühere jahre gespeichert",
                        "Teams für Tourjahr prüfen",
                        MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Jahrfirst = False
                    End If
                End If
            End Try
            _arrStNr.GetValue(i).text = smFunk.FührNull(2, _slTeamKf.GetKey(i)) & "x"
            _arrStNr.GetValue(i).VISIBLE = True
            ' n counts the rows returned for the team's id by reading until readNextFhrIdLst
            ' returns False. The count is shown in the second text box of the slot.
            n = 0
            dbTT.SelAllByTmIdSortStNr(conn, trans, _slTeamId.GetByIndex(i))
            While dbTT.readNextFhrIdLst
                n += 1
            End While
            dbTT.Abschließen(True)
            ' The Integer is converted to text through the late-bound Text property.
            _arrAnzF.GetValue(i).text = n
            _arrAnzF.GetValue(i).VISIBLE = True
            _arrName.GetValue(i).TEXT = _slTeamNm.GetByIndex(i)
            _arrName.GetValue(i).VISIBLE = True
        Next i
    End Sub
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
End Class
