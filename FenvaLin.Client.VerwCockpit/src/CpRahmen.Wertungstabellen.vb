' Builds the DataGrid table styles for the form's ranking tables and drives a column of
' collapsible group boxes on the left of the form. Each formTable method fills a
' DataGridTableStyle with text-box column styles whose MappingName values must match the table and
' column names of the data later bound to the grid, then adds the style to one grid. The toggle
' handlers switch a group box between _GrBoxHMin and its own maximum height, swap the arrow icon
' and tooltip, and start a chain of locate methods. Each locate method moves the next box to the
' bottom edge of the previous one and then calls the following locate method, so one size change
' moves every box below it.
Imports System.Data.SqlClient
Imports System.Threading.Thread
Imports System.Globalization.CultureInfo
Imports DaoDataAccess

Imports SubGeografie.CCombinedKey

Imports FenvaLin.Server.BackgroundCalc
Imports FenvaLin.Server.BackgroundCalc.SimBase
Imports FenvaLin.Server.BackgroundCalc.SimBase.DataSources

Partial Public Class CpRahmen
	Inherits System.Windows.Forms.Form
	Implements FenvaLin.Server.BackgroundCalc.ICockpit

    ''' <summary>
    ''' Styles one of the numbered "TTZz" tables on the given grid; nr picks both the table name and
    ''' the column set, and the caller supplies the style object that ends up in tab.TableStyles.
    ''' </summary>
    Private Sub formTableZZ( _
                ByVal nr As Integer, _
                ByVal tab As DataGrid, _
                ByVal tblStyle As DataGridTableStyle)

        Dim colStyleRang As New DataGridTextBoxColumn
        Dim colStyleStNr As New DataGridTextBoxColumn
        Dim colStyleZeit As New DataGridTextBoxColumn
        Dim colStylePkt As New DataGridTextBoxColumn
        Dim colStyleBon As New DataGridTextBoxColumn

        ' The DataGrid applies this style only to a table whose name equals the mapping name, so
        ' nr = 3 styles only the table named "TTZz3"; adding a second style with the same mapping
        ' name to the same grid makes TableStyles.Add throw.
        tblStyle.MappingName = "TTZz" & nr

        colStyleRang.MappingName = "Rang"
        colStyleRang.HeaderText = "Pos."
        colStyleRang.Alignment = HorizontalAlignment.Center
        colStyleRang.Width = len3Zf
        tblStyle.GridColumnStyles.Add(colStyleRang)

        colStyleStNr.MappingName = "StNr"
        colStyleStNr.HeaderText = "StartNr / Name"
        ' One pixel narrower than the StNr column in the other styles, which all use lenSnNSp3
        ' unchanged.
        colStyleStNr.Width = lenSnNSp3 - 1
        tblStyle.GridColumnStyles.Add(colStyleStNr)

        colStyleZeit.MappingName = "Zeit"
        ' The header depends on nr: nr = 1 or 2 gives "ZwZeit", and nr = 3 or higher gives
        ' "Zw/EndZeit".
        If nr < 3 Then
            colStyleZeit.HeaderText = "ZwZeit"
        Else
            colStyleZeit.HeaderText = "Zw/EndZeit"
        End If
        colStyleZeit.Alignment = HorizontalAlignment.Center
        colStyleZeit.Width = lenHMS
        tblStyle.GridColumnStyles.Add(colStyleZeit)

        ' Points and bonus columns are added only for nr > 2; for nr = 2 the style has just Rang,
        ' StNr and Zeit, so Pkt and Bonus are not shown even if the table holds them.
        If nr > 2 Then
            colStylePkt.MappingName = "Pkt"
            colStylePkt.HeaderText = "Pkt."
            colStylePkt.Alignment = HorizontalAlignment.Center
            colStylePkt.Width = len3Zf
            tblStyle.GridColumnStyles.Add(colStylePkt)

            ' This maps to a column named "Bonus", while formTableSpr maps its seconds column to
            ' "Bon", so the two table kinds need different column names.
            colStyleBon.MappingName = "Bonus"
            colStyleBon.HeaderText = "Bonus"
            colStyleBon.Alignment = HorizontalAlignment.Right
            colStyleBon.Width = lenBon
            tblStyle.GridColumnStyles.Add(colStyleBon)
        End If

        ' Row headers are hidden here and in every other style built in this file, so the Pos.
        ' column is the only row marker.
        tblStyle.RowHeadersVisible = False

        tblStyle.BackColor = Color.LightYellow
        tblStyle.AlternatingBackColor = Color.LightYellow
        ' The style is added last, after all its columns and colours are set, so it is complete
        ' before the grid first uses it.
        tab.TableStyles.Add(tblStyle)
    End Sub

    ''' <summary>
    ''' Styles one of the numbered "TTSpr" tables: Rang, StNr, Pkt and Bon columns, with no time
    ''' column and no dependence of the columns on nr.
    ''' </summary>
    Private Sub formTableSpr( _
                ByVal nr As Integer, _
                ByVal tab As DataGrid, _
                ByVal tblStyle As DataGridTableStyle)

        Dim colStyleRang As New DataGridTextBoxColumn
        Dim colStyleStNr As New DataGridTextBoxColumn
        Dim colStylePkt As New DataGridTextBoxColumn
        Dim colStyleBon As New DataGridTextBoxColumn

        ' For nr = 2 this matches only a table named "TTSpr2"; nr is used for nothing else in this
        ' method.
        tblStyle.MappingName = "TTSpr" & nr

        colStyleRang.MappingName = "Rang"
        colStyleRang.HeaderText = "Pos."
        colStyleRang.Alignment = HorizontalAlignment.Center
        colStyleRang.Width = len3Zf
        tblStyle.GridColumnStyles.Add(colStyleRang)

        colStyleStNr.MappingName = "StNr"
        colStyleStNr.HeaderText = "StartNr / Name"
        colStyleStNr.Width = lenSnNSp3
        tblStyle.GridColumnStyles.Add(colStyleStNr)

        colStylePkt.MappingName = "Pkt"
        colStylePkt.HeaderText = "Pkt"
        colStylePkt.Alignment = HorizontalAlignment.Center
        colStylePkt.Width = len3Zf
        tblStyle.GridColumnStyles.Add(colStylePkt)

        ' Header "Sek." over the "Bon" column, centred and len3Zf wide like the Pkt column.
        colStyleBon.MappingName = "Bon"
        colStyleBon.HeaderText = "Sek."
        colStyleBon.Alignment = HorizontalAlignment.Center
        colStyleBon.Width = len3Zf
        tblStyle.GridColumnStyles.Add(colStyleBon)

        tblStyle.RowHeadersVisible = False

        tblStyle.BackColor = Color.LightYellow
        tblStyle.AlternatingBackColor = Color.LightYellow
        tab.TableStyles.Add(tblStyle)
    End Sub

    ''' <summary>
    ''' Styles one of the numbered "TTBrg" tables with three columns: Rang, StNr and Pkt.
    ''' </summary>
    Private Sub formTableBrg( _
                ByVal nr As Integer, _
                ByVal tab As DataGrid, _
                ByVal tblStyle As DataGridTableStyle)

        Dim colStyleRang As New DataGridTextBoxColumn
        Dim colStyleStNr As New DataGridTextBoxColumn
        Dim colStylePkt As New DataGridTextBoxColumn

        ' The bound table must carry this exact name, for example "TTBrg1" for nr = 1, or the grid
        ' falls back to its default layout.
        tblStyle.MappingName = "TTBrg" & nr

        colStyleRang.MappingName = "Rang"
        colStyleRang.HeaderText = "Pos."
        colStyleRang.Alignment = HorizontalAlignment.Center
        colStyleRang.Width = len3Zf
        tblStyle.GridColumnStyles.Add(colStyleRang)

        colStyleStNr.MappingName = "StNr"
        colStyleStNr.HeaderText = "StartNr / Name"
        colStyleStNr.Width = lenSnNSp3
        tblStyle.GridColumnStyles.Add(colStyleStNr)

        colStylePkt.MappingName = "Pkt"
        colStylePkt.HeaderText = "Pkt"
        colStylePkt.Alignment = HorizontalAlignment.Center
        colStylePkt.Width = len3Zf
        tblStyle.GridColumnStyles.Add(colStylePkt)

        tblStyle.RowHeadersVisible = False

        tblStyle.BackColor = Color.LightYellow
        tblStyle.AlternatingBackColor = Color.LightYellow
        tab.TableStyles.Add(tblStyle)
    End Sub

    ''' <summary>
    ''' Builds the style for the "EzTm" table on TTEzTm, reusing the form field _dsTableStyleEzTm,
    ''' so it should run once per grid.
    ''' </summary>
    Private Sub formTableEzTm()
        Dim colStyleRang As New DataGridTextBoxColumn
        Dim colStyleAbk As New DataGridTextBoxColumn
        Dim colStyleBez As New DataGridTextBoxColumn
        Dim colStyleZeit As New DataGridTextBoxColumn

        ' Fixed mapping name, so TTEzTm is styled only while the table bound to it is named
        ' "EzTm".
        _dsTableStyleEzTm.MappingName = "EzTm"

        colStyleRang.MappingName = "Rang"
        colStyleRang.HeaderText = "Pos."
        colStyleRang.Alignment = HorizontalAlignment.Center
        colStyleRang.Width = len3Zf
        _dsTableStyleEzTm.GridColumnStyles.Add(colStyleRang)

        colStyleAbk.MappingName = "Abk"
        colStyleAbk.HeaderText = "Abk"
        colStyleAbk.Width = len3UC
        _dsTableStyleEzTm.GridColumnStyles.Add(colStyleAbk)

        colStyleBez.MappingName = "Bez"
        colStyleBez.HeaderText = "Bezeichnung"
        ' lenBez - 16 + 144 works out to lenBez + 128, which makes Bez here 144 wider than the Bez
        ' column in formTableGesTm, which uses lenBez - 16.
        colStyleBez.Width = lenBez - 16 + 144
        _dsTableStyleEzTm.GridColumnStyles.Add(colStyleBez)

        colStyleZeit.MappingName = "Zeit"
        colStyleZeit.HeaderText = "GesZeit"
        colStyleZeit.Alignment = HorizontalAlignment.Center
        colStyleZeit.Width = lenHMS
        _dsTableStyleEzTm.GridColumnStyles.Add(colStyleZeit)

        _dsTableStyleEzTm.RowHeadersVisible = False

        _dsTableStyleEzTm.BackColor = Color.LightYellow
        _dsTableStyleEzTm.AlternatingBackColor = Color.LightYellow
        TTEzTm.TableStyles.Add(_dsTableStyleEzTm)
    End Sub

    ''' <summary>
    ''' Builds the style for the "TTAggrFhr" table on TTaggrFhr, using the form field
    ''' _dsTableStyleAFhr.
    ''' </summary>
    Private Sub formTableAggrFhr()
        Dim colStyleRang As New DataGridTextBoxColumn
        Dim colStyleStNr As New DataGridTextBoxColumn
        Dim colStylePkt As New DataGridTextBoxColumn

        _dsTableStyleAFhr.MappingName = "TTAggrFhr"

        colStyleRang.MappingName = "Rang"
        colStyleRang.HeaderText = "Pos."
        colStyleRang.Alignment = HorizontalAlignment.Center
        colStyleRang.Width = len3Zf
        _dsTableStyleAFhr.GridColumnStyles.Add(colStyleRang)

        colStyleStNr.MappingName = "StNr"
        colStyleStNr.HeaderText = "StartNr / Name"
        colStyleStNr.Width = lenSnNSp3
        _dsTableStyleAFhr.GridColumnStyles.Add(colStyleStNr)

        colStylePkt.MappingName = "Pkt"
        colStylePkt.HeaderText = "Punkte"
        ' Unlike the centred Pkt columns of the numbered tables, this Punkte column is
        ' right-aligned and takes the wider lenHMS width.
        colStylePkt.Alignment = HorizontalAlignment.Right
        colStylePkt.Width = lenHMS
        _dsTableStyleAFhr.GridColumnStyles.Add(colStylePkt)

        _dsTableStyleAFhr.RowHeadersVisible = False

        _dsTableStyleAFhr.BackColor = Color.LightYellow
        _dsTableStyleAFhr.AlternatingBackColor = Color.LightYellow
        TTaggrFhr.TableStyles.Add(_dsTableStyleAFhr)
    End Sub

    ''' <summary>
    ''' Builds the style for the "GesStEz" table on OverviewSingleGrid: Rang, StNr, Zeit and Prämie.
    ''' </summary>
    Private Sub formTableGes()
        Dim colStyleRang As New DataGridTextBoxColumn
        Dim colStyleStNr As New DataGridTextBoxColumn
        Dim colStyleZeit As New DataGridTextBoxColumn
        Dim colStylePräm As New DataGridTextBoxColumn

        ' The bound table must be named "GesStEz"; any other name leaves OverviewSingleGrid with
        ' default columns.
        _dsTableStyleGes.MappingName = "GesStEz"

        colStyleRang.MappingName = "Rang"
        colStyleRang.HeaderText = "Pos."
        colStyleRang.Alignment = HorizontalAlignment.Center
        colStyleRang.Width = len3Zf
        _dsTableStyleGes.GridColumnStyles.Add(colStyleRang)

        colStyleStNr.MappingName = "StNr"
        colStyleStNr.HeaderText = "StartNr / Name"
        ' The overview styles use lenSnN for StNr, while the numbered tables use lenSnNSp3.
        colStyleStNr.Width = lenSnN
        _dsTableStyleGes.GridColumnStyles.Add(colStyleStNr)

        colStyleZeit.MappingName = "Zeit"
        colStyleZeit.HeaderText = "GesZeit"
        colStyleZeit.Alignment = HorizontalAlignment.Center
        colStyleZeit.Width = lenH1MS
        _dsTableStyleGes.GridColumnStyles.Add(colStyleZeit)

        ' The column name contains an umlaut, so the data column must be named "Prämie" with
        ' exactly that spelling for the match to work.
        colStylePräm.MappingName = "Prämie"
        colStylePräm.HeaderText = "Prämie"
        colStylePräm.Alignment = HorizontalAlignment.Right
        colStylePräm.Width = lenPräm
        _dsTableStyleGes.GridColumnStyles.Add(colStylePräm)

        _dsTableStyleGes.RowHeadersVisible = False

        _dsTableStyleGes.BackColor = Color.LightYellow
        _dsTableStyleGes.AlternatingBackColor = Color.LightYellow
        OverviewSingleGrid.TableStyles.Add(_dsTableStyleGes)
    End Sub

    ''' <summary>
    ''' Builds the style for the "GesStTm" table on OverviewTimeGrid with six columns, two of them
    ''' right-aligned premium columns of equal width lenPrämTm.
    ''' </summary>
    Private Sub formTableGesTm()
        Dim colStyleRang As New DataGridTextBoxColumn
        Dim colStyleAbk As New DataGridTextBoxColumn
        Dim colStyleBez As New DataGridTextBoxColumn
        Dim colStyleZeit As New DataGridTextBoxColumn
        Dim colStylePräm As New DataGridTextBoxColumn
        Dim colStylePräm1 As New DataGridTextBoxColumn

        ' Fixed mapping name "GesStTm"; the style stays in the field _dsTableStyleGesTm after it
        ' is added.
        _dsTableStyleGesTm.MappingName = "GesStTm"

        colStyleRang.MappingName = "Rang"
        colStyleRang.HeaderText = "Pos."
        colStyleRang.Alignment = HorizontalAlignment.Center
        colStyleRang.Width = len3Zf
        _dsTableStyleGesTm.GridColumnStyles.Add(colStyleRang)

        colStyleAbk.MappingName = "Abk"
        colStyleAbk.HeaderText = "Abk"
        colStyleAbk.Width = len3UC
        _dsTableStyleGesTm.GridColumnStyles.Add(colStyleAbk)

        colStyleBez.MappingName = "Bez"
        colStyleBez.HeaderText = "Bezeichnung"
        colStyleBez.Width = lenBez - 16
        _dsTableStyleGesTm.GridColumnStyles.Add(colStyleBez)

        colStyleZeit.MappingName = "Zeit"
        colStyleZeit.HeaderText = "GesZeit"
        colStyleZeit.Alignment = HorizontalAlignment.Center
        colStyleZeit.Width = lenHMS
        _dsTableStyleGesTm.GridColumnStyles.Add(colStyleZeit)

        colStylePräm.MappingName = "Prämie"
        ' Both premium headers end in a space, the only headers in this file that do.
        colStylePräm.HeaderText = "Prämie "
        colStylePräm.Alignment = HorizontalAlignment.Right
        colStylePräm.Width = lenPrämTm
        _dsTableStyleGesTm.GridColumnStyles.Add(colStylePräm)

        ' The second premium column reads the column "PrämieSum", so the bound table needs both
        ' "Prämie" and "PrämieSum".
        colStylePräm1.MappingName = "PrämieSum"
        colStylePräm1.HeaderText = "TT+Team "
        colStylePräm1.Alignment = HorizontalAlignment.Right
        colStylePräm1.Width = lenPrämTm
        _dsTableStyleGesTm.GridColumnStyles.Add(colStylePräm1)

        _dsTableStyleGesTm.RowHeadersVisible = False

        _dsTableStyleGesTm.BackColor = Color.LightYellow
        _dsTableStyleGesTm.AlternatingBackColor = Color.LightYellow
        OverviewTimeGrid.TableStyles.Add(_dsTableStyleGesTm)
    End Sub

    ''' <summary>
    ''' Builds the style for the "GesStSpr" table on OverviewSpeedGrid: Rang, StNr and a centred
    ''' Punkte column of width lenH1MS.
    ''' </summary>
    Private Sub formTableGesSpr()
        Dim colStyleRang As New DataGridTextBoxColumn
        Dim colStyleStNr As New DataGridTextBoxColumn
        Dim colStylePkt As New DataGridTextBoxColumn

        ' The mapping name ties this style to a table named "GesStSpr".
        _dsTableStyleGesSpr.MappingName = "GesStSpr"

        colStyleRang.MappingName = "Rang"
        colStyleRang.HeaderText = "Pos."
        colStyleRang.Alignment = HorizontalAlignment.Center
        colStyleRang.Width = len3Zf
        _dsTableStyleGesSpr.GridColumnStyles.Add(colStyleRang)

        colStyleStNr.MappingName = "StNr"
        colStyleStNr.HeaderText = "StartNr / Name"
        colStyleStNr.Width = lenSnN
        _dsTableStyleGesSpr.GridColumnStyles.Add(colStyleStNr)

        colStylePkt.MappingName = "Pkt"
        colStylePkt.HeaderText = "Punkte"
        colStylePkt.Alignment = HorizontalAlignment.Center
        colStylePkt.Width = lenH1MS
        _dsTableStyleGesSpr.GridColumnStyles.Add(colStylePkt)

        _dsTableStyleGesSpr.RowHeadersVisible = False

        _dsTableStyleGesSpr.BackColor = Color.LightYellow
        _dsTableStyleGesSpr.AlternatingBackColor = Color.LightYellow
        OverviewSpeedGrid.TableStyles.Add(_dsTableStyleGesSpr)
    End Sub

    ''' <summary>
    ''' Builds the style for the "GesStBrg" table on OverviewBearingGrid, with the same column
    ''' layout as formTableGesSpr.
    ''' </summary>
    Private Sub formTableGesBrg()
        Dim colStyleRang As New DataGridTextBoxColumn
        Dim colStyleStNr As New DataGridTextBoxColumn
        Dim colStylePkt As New DataGridTextBoxColumn

        ' The mapping name ties this style to a table named "GesStBrg".
        _dsTableStyleGesBrg.MappingName = "GesStBrg"

        colStyleRang.MappingName = "Rang"
        colStyleRang.HeaderText = "Pos."
        colStyleRang.Alignment = HorizontalAlignment.Center
        colStyleRang.Width = len3Zf
        _dsTableStyleGesBrg.GridColumnStyles.Add(colStyleRang)

        colStyleStNr.MappingName = "StNr"
        colStyleStNr.HeaderText = "StartNr / Name"
        colStyleStNr.Width = lenSnN
        _dsTableStyleGesBrg.GridColumnStyles.Add(colStyleStNr)

        colStylePkt.MappingName = "Pkt"
        colStylePkt.HeaderText = "Punkte"
        colStylePkt.Alignment = HorizontalAlignment.Center
        colStylePkt.Width = lenH1MS
        _dsTableStyleGesBrg.GridColumnStyles.Add(colStylePkt)

        _dsTableStyleGesBrg.RowHeadersVisible = False

        _dsTableStyleGesBrg.BackColor = Color.LightYellow
        _dsTableStyleGesBrg.AlternatingBackColor = Color.LightYellow
        OverviewBearingGrid.TableStyles.Add(_dsTableStyleGesBrg)
    End Sub

    ''' <summary>
    ''' Builds the style for the "GesStNaw" table on OverviewNavigationGrid: Rang, StNr and the
    ''' total time Zeit.
    ''' </summary>
    Private Sub formTableGesNaw()
        Dim colStyleRang As New DataGridTextBoxColumn
        Dim colStyleStNr As New DataGridTextBoxColumn
        Dim colStyleZeit As New DataGridTextBoxColumn

        _dsTableStyleGesNaw.MappingName = "GesStNaw"

        colStyleRang.MappingName = "Rang"
        colStyleRang.HeaderText = "Pos."
        colStyleRang.Alignment = HorizontalAlignment.Center
        colStyleRang.Width = len3Zf
        _dsTableStyleGesNaw.GridColumnStyles.Add(colStyleRang)

        colStyleStNr.MappingName = "StNr"
        colStyleStNr.HeaderText = "StartNr / Name"
        colStyleStNr.Width = lenSnN
        _dsTableStyleGesNaw.GridColumnStyles.Add(colStyleStNr)

        ' Hiding row headers before the Zeit column is added has the same effect as doing it
        ' afterwards, because the grid reads the style only once it is added below.
        _dsTableStyleGesNaw.RowHeadersVisible = False

        colStyleZeit.MappingName = "Zeit"
        colStyleZeit.HeaderText = "GesZeit"
        colStyleZeit.Alignment = HorizontalAlignment.Center
        colStyleZeit.Width = lenH1MS
        _dsTableStyleGesNaw.GridColumnStyles.Add(colStyleZeit)

        _dsTableStyleGesNaw.BackColor = Color.LightYellow
        _dsTableStyleGesNaw.AlternatingBackColor = Color.LightYellow
        OverviewNavigationGrid.TableStyles.Add(_dsTableStyleGesNaw)
    End Sub

    ''' <summary>
    ''' Builds the style for the "GesAggrFhr" table on the GesAggrFhr grid, using the form field
    ''' _dsTableStyleGesAFhr.
    ''' </summary>
    Private Sub formTableGesAggrFhr()
        Dim colStyleRang As New DataGridTextBoxColumn
        Dim colStyleStNr As New DataGridTextBoxColumn
        Dim colStylePkt As New DataGridTextBoxColumn

        ' The mapping name ties this style to a table named "GesAggrFhr".
        _dsTableStyleGesAFhr.MappingName = "GesAggrFhr"

        colStyleRang.MappingName = "Rang"
        colStyleRang.HeaderText = "Pos."
        colStyleRang.Alignment = HorizontalAlignment.Center
        colStyleRang.Width = len3Zf
        _dsTableStyleGesAFhr.GridColumnStyles.Add(colStyleRang)

        colStyleStNr.MappingName = "StNr"
        colStyleStNr.HeaderText = "StartNr / Name"
        colStyleStNr.Width = lenSnN
        _dsTableStyleGesAFhr.GridColumnStyles.Add(colStyleStNr)

        colStylePkt.MappingName = "Pkt"
        colStylePkt.HeaderText = "Punkte"
        colStylePkt.Alignment = HorizontalAlignment.Right
        colStylePkt.Width = lenH1MS
        _dsTableStyleGesAFhr.GridColumnStyles.Add(colStylePkt)

        _dsTableStyleGesAFhr.RowHeadersVisible = False

        _dsTableStyleGesAFhr.BackColor = Color.LightYellow
        _dsTableStyleGesAFhr.AlternatingBackColor = Color.LightYellow
        GesAggrFhr.TableStyles.Add(_dsTableStyleGesAFhr)
    End Sub

#Region "Controls steuern --"

#Region "Gruppenrahmen steuern --"
    ''' <summary>
    ''' The click handler only forwards to the _exec method, so the same toggle can also be started
    ''' from code.
    ''' </summary>
    Private Sub BtnTm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnTm.Click
        BtnTmClick_exec()
    End Sub
    ''' <summary>
    ''' Toggles the teams box: a box taller than _GrBoxHMin counts as open and is closed, and any
    ''' other height opens it to _TmHMax.
    ''' </summary>
    Private Sub BtnTmClick_exec()
        ' The current icon is kept so it can be disposed after the new one is set; disposing it
        ' while it is still assigned would leave the button painting a disposed image.
        Dim oldImage As System.Drawing.Image = BtnTm.Image
        ' With _GrBoxHMin = 20, a height of 21 closes the box and a height of 20 opens it; heights
        ' between the two limits count as open.
        If gpTeams.Height > _GrBoxHMin Then
            ' The path depends on CurDir(), so if the working directory changes, Image.FromFile
            ' finds no icon and throws.
            BtnTm.Image = System.Drawing.Image.FromFile(CurDir() & "/Controls/ARW03DN.ICO")
            gpTeams.Height = _GrBoxHMin
            toolTipp.SetToolTip(BtnTm, TippAuf)
            ' Closing the team panel refills the rider list: by the selected team for EtpTypZf
            ' stages, otherwise by the selected team and group.
            If smSim.EtpTypZf Then
                fillFahrerZf(_SelectTm)
            Else
                fillFahrer(_SelectTm, _SelectGr)
            End If
        Else
            BtnTm.Image = System.Drawing.Image.FromFile(CurDir() & "/Controls/ARW03UP.ICO")
            gpTeams.Height = _TmHMax
            toolTipp.SetToolTip(BtnTm, TippZu)
        End If
        ' Image.FromFile returns a new image for each call that keeps its file open, so each
        ' replaced icon is disposed here to free it.
        If oldImage IsNot Nothing Then oldImage.Dispose()
        ' The Teams list is kept 12 smaller than its box: a box height of 100 gives the list a
        ' height of 88.
        Teams.Size = New System.Drawing.Size(Teams.Size.Width, gpTeams.Height - 12)

        ' Starts the position chain below the teams box; this must run after the height change,
        ' because locateEtp reads gpTeams.Height.
        locateEtp()

    End Sub

    ''' <summary>
    ''' Puts gpEtappe directly under gpTeams and then positions the remaining boxes below it.
    ''' </summary>
    Private Sub locateEtp()
        ' Only Y changes: with gpTeams at Y = 10 and height 30, gpEtappe moves to Y = 40 and keeps
        ' its X.
        gpEtappe.Location = New System.Drawing.Point(gpEtappe.Location.X, gpTeams.Location.Y + gpTeams.Height)

        locateEtAb()

    End Sub

    ''' <summary>
    ''' Forwards to BtnEtpClick_exec.
    ''' </summary>
    Private Sub BtnEtp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnEtp.Click
        BtnEtpClick_exec()
    End Sub
    ''' <summary>
    ''' Toggles the stage box between _GrBoxHMin and _EtpHMax, using the same open test and icon
    ''' swap as BtnTmClick_exec.
    ''' </summary>
    Private Sub BtnEtpClick_exec()
        Dim oldImage As System.Drawing.Image = BtnEtp.Image
        If gpEtappe.Height > _GrBoxHMin Then
            BtnEtp.Image = System.Drawing.Image.FromFile(CurDir() & "/Controls/ARW03DN.ICO")
            gpEtappe.Height = _GrBoxHMin
            toolTipp.SetToolTip(BtnEtp, TippAuf)
        Else
            BtnEtp.Image = System.Drawing.Image.FromFile(CurDir() & "/Controls/ARW03UP.ICO")
            gpEtappe.Height = _EtpHMax
            toolTipp.SetToolTip(BtnEtp, TippZu)
        End If
        If oldImage IsNot Nothing Then oldImage.Dispose()

        ' Only the boxes below gpEtappe move, so the chain starts at locateEtAb and gpEtappe keeps
        ' its position.
        locateEtAb()

    End Sub

    ''' <summary>
    ''' Puts StageStartGroup under gpEtappe and continues the chain with locateUmw.
    ''' </summary>
    Private Sub locateEtAb()
        StageStartGroup.Location = New System.Drawing.Point(StageStartGroup.Location.X, gpEtappe.Location.Y + gpEtappe.Height)

        locateUmw()
    End Sub

    ''' <summary>
    ''' Forwards to BtnEtAbClick_exec.
    ''' </summary>
    Private Sub BtnEtAb_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnEtAb.Click
        BtnEtAbClick_exec()
    End Sub

    ''' <summary>
    ''' Toggles StageStartGroup between _GrBoxHMin and _EtAbHMax and, on opening, also sets the
    ''' picture in EABild.
    ''' </summary>
    Private Sub BtnEtAbClick_exec()
        Dim oldImage As System.Drawing.Image = BtnEtAb.Image
        ' The current picture is kept so it can be freed if opening replaces it.
        Dim oldBild As System.Drawing.Image = EABild.Image
        If StageStartGroup.Height > _GrBoxHMin Then
            BtnEtAb.Image = System.Drawing.Image.FromFile(CurDir() & "/Controls/ARW03DN.ICO")
            StageStartGroup.Height = _GrBoxHMin
            toolTipp.SetToolTip(BtnEtAb, TippAuf)
        Else
            BtnEtAb.Image = System.Drawing.Image.FromFile(CurDir() & "/Controls/ARW03UP.ICO")
            StageStartGroup.Height = _EtAbHMax
            ' While BtnStart is enabled, the picture is always loaded from the file; otherwise
            ' dispEABild decides what EABild shows.
            If BtnStart.Enabled Then
                EABild.Image = System.Drawing.Image.FromFile(CurDir() & "/Bilder/Fahrerfeld.JPG")
            Else
                dispEABild()
            End If
            toolTipp.SetToolTip(BtnEtAb, TippZu)
        End If
        If oldImage IsNot Nothing Then oldImage.Dispose()
        ' On closing, EABild.Image is left as it was, so this identity check keeps the displayed
        ' picture from being disposed; it is freed only when a different image has replaced it.
        If oldBild IsNot Nothing AndAlso oldBild IsNot EABild.Image Then oldBild.Dispose()

        ' The chain restarts at locateUmw because gpWetter is the first box below StageStartGroup.
        locateUmw()

    End Sub

    ''' <summary>
    ''' Puts gpWetter under StageStartGroup and continues with locateStrAb.
    ''' </summary>
    Private Sub locateUmw()
        gpWetter.Location = New System.Drawing.Point(gpWetter.Location.X, StageStartGroup.Location.Y + StageStartGroup.Height)

        locateStrAb()
    End Sub

    ''' <summary>
    ''' Forwards to BtnWetterClick_exec.
    ''' </summary>
    Private Sub BtnWetter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnWetter.Click
        BtnWetterClick_exec()
    End Sub

    ''' <summary>
    ''' Toggles gpWetter between _GrBoxHMin and _UmwHMax, then moves the boxes below it.
    ''' </summary>
    Private Sub BtnWetterClick_exec()
        Dim oldImage As System.Drawing.Image = BtnWetter.Image
        If gpWetter.Height > _GrBoxHMin Then
            BtnWetter.Image = System.Drawing.Image.FromFile(CurDir() & "/Controls/ARW03DN.ICO")
            gpWetter.Height = _GrBoxHMin
            toolTipp.SetToolTip(BtnWetter, TippAuf)

        Else
            BtnWetter.Image = System.Drawing.Image.FromFile(CurDir() & "/Controls/ARW03UP.ICO")
            gpWetter.Height = _UmwHMax
            toolTipp.SetToolTip(BtnWetter, TippZu)
        End If
        If oldImage IsNot Nothing Then oldImage.Dispose()

        locateStrAb()

    End Sub

    ''' <summary>
    ''' Puts gpStraße under gpWetter and continues with locateSP.
    ''' </summary>
    Private Sub locateStrAb()
        gpStraße.Location = New System.Drawing.Point(gpStraße.Location.X, gpWetter.Location.Y + gpWetter.Height)
        locateSP()
    End Sub

    ''' <summary>
    ''' Forwards to BtnStraßeClick_exec.
    ''' </summary>
    Private Sub BtnStraße_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnStraße.Click
        BtnStraßeClick_exec()
    End Sub

    ''' <summary>
    ''' Toggles gpStraße between _GrBoxHMin and _StrHMax, then moves the boxes below it.
    ''' </summary>
    Private Sub BtnStraßeClick_exec()
        Dim oldImage As System.Drawing.Image = BtnStraße.Image
        If gpStraße.Height > _GrBoxHMin Then
            BtnStraße.Image = System.Drawing.Image.FromFile(CurDir() & "/Controls/ARW03DN.ICO")
            gpStraße.Height = _GrBoxHMin
            toolTipp.SetToolTip(BtnStraße, TippAuf)

        Else
            BtnStraße.Image = System.Drawing.Image.FromFile(CurDir() & "/Controls/ARW03UP.ICO")
            gpStraße.Height = _StrHMax
            toolTipp.SetToolTip(BtnStraße, TippZu)
        End If
        If oldImage IsNot Nothing Then oldImage.Dispose()

        locateSP()

    End Sub

    ''' <summary>
    ''' Puts SprintPointsBox under gpStraße and continues with locateBP.
    ''' </summary>
    Private Sub locateSP()
        SprintPointsBox.Location = New System.Drawing.Point(SprintPointsBox.Location.X, gpStraße.Location.Y + gpStraße.Height)
        locateBP()
    End Sub

    ''' <summary>
    ''' The handler name and the _exec name differ: BtnSP calls BtnSprPktClick_exec.
    ''' </summary>
    Private Sub BtnSP_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnSP.Click
        BtnSprPktClick_exec()
    End Sub
    ''' <summary>
    ''' Toggles SprintPointsBox; open height is _SP_BPHMax, which MountainPointsBox shares.
    ''' </summary>
    Private Sub BtnSprPktClick_exec()
        Dim oldImage As System.Drawing.Image = BtnSP.Image
        If SprintPointsBox.Height > _GrBoxHMin Then
            BtnSP.Image = System.Drawing.Image.FromFile(CurDir() & "/Controls/ARW03DN.ICO")
            SprintPointsBox.Height = _GrBoxHMin
            toolTipp.SetToolTip(BtnSP, TippAuf)

        Else
            BtnSP.Image = System.Drawing.Image.FromFile(CurDir() & "/Controls/ARW03UP.ICO")
            SprintPointsBox.Height = _SP_BPHMax
            toolTipp.SetToolTip(BtnSP, TippZu)
        End If
        If oldImage IsNot Nothing Then oldImage.Dispose()

        locateBP()

    End Sub

    ''' <summary>
    ''' Last link of this chain: it moves MountainPointsBox under SprintPointsBox and calls nothing
    ''' further.
    ''' </summary>
    Private Sub locateBP()
        MountainPointsBox.Location = New System.Drawing.Point(MountainPointsBox.Location.X, SprintPointsBox.Location.Y + SprintPointsBox.Height)
    End Sub

    Private Sub BtnBP_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnBP.Click
        BtnBrgPktClick_exec()
    End Sub

    ''' <summary>
    ''' Toggles MountainPointsBox between _GrBoxHMin and _SP_BPHMax.
    ''' </summary>
    Private Sub BtnBrgPktClick_exec()
        Dim oldImage As System.Drawing.Image = BtnBP.Image
        If MountainPointsBox.Height > _GrBoxHMin Then
            BtnBP.Image = System.Drawing.Image.FromFile(CurDir() & "/Controls/ARW03DN.ICO")
            MountainPointsBox.Height = _GrBoxHMin
            toolTipp.SetToolTip(BtnBP, TippAuf)

        Else
            BtnBP.Image = System.Drawing.Image.FromFile(CurDir() & "/Controls/ARW03UP.ICO")
            MountainPointsBox.Height = _SP_BPHMax
            toolTipp.SetToolTip(BtnBP, TippZu)
        End If
        ' No locate call follows, because MountainPointsBox is last in the chain and nothing is
        ' placed relative to its bottom.
        If oldImage IsNot Nothing Then oldImage.Dispose()

    End Sub

    ''' <summary>
    ''' BtnGrp's handler forwards to BtnGrClick_exec.
    ''' </summary>
    Private Sub BtnGr_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnGrp.Click
        BtnGrClick_exec()
    End Sub
    ''' <summary>
    ''' Toggles the groups box, which heads a second position chain: gpGruppen, then gpFahrer.
    ''' </summary>
    Private Sub BtnGrClick_exec()
        Dim oldImage As System.Drawing.Image = BtnGrp.Image
        If gpGruppen.Height > _GrBoxHMin Then
            BtnGrp.Image = System.Drawing.Image.FromFile(CurDir() & "/Controls/ARW03DN.ICO")
            gpGruppen.Height = _GrBoxHMin
            toolTipp.SetToolTip(BtnGrp, TippAuf)
        Else
            ' For EtpTypZf stages an open request does not open the box: only the icon changes to
            ' MISC20.ICO and the tooltip to TippSperr, and the height stays at its current value.
            If smSim.EtpTypZf Then
                BtnGrp.Image = System.Drawing.Image.FromFile(CurDir() & "/Controls/MISC20.ICO")
                toolTipp.SetToolTip(BtnGrp, TippSperr)
            Else
                BtnGrp.Image = System.Drawing.Image.FromFile(CurDir() & "/Controls/ARW03UP.ICO")
                gpGruppen.Height = _GrHMax
                toolTipp.SetToolTip(BtnGrp, TippZu)
            End If

        End If
        If oldImage IsNot Nothing Then oldImage.Dispose()
        ' The Gruppen list follows its box at 12 less, even when the box stayed closed in the
        ' EtpTypZf case.
        Gruppen.Size = New System.Drawing.Size(Gruppen.Size.Width, gpGruppen.Height - 12)

        ' Runs after the height is final, because locateFa reads gpGruppen.Height.
        locateFa()

    End Sub

    ''' <summary>
    ''' Puts gpFahrer under gpGruppen and then hands off to locateTT.
    ''' </summary>
    Private Sub locateFa()
        gpFahrer.Location = New System.Drawing.Point(gpFahrer.Location.X, gpGruppen.Location.Y + gpGruppen.Height)

        locateTT()
    End Sub

    ''' <summary>
    ''' DriverButton's click forwards to BtnFhr_exec.
    ''' </summary>
    Private Sub BtnFa_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DriverButton.Click
        BtnFhr_exec()

    End Sub

#End Region
#End Region


End Class
