' Builds the column layouts for the form's DataGrids and fills one aggregate-points ranking from
' the simulator's rider list. Each formTable method fills a table style whose MappingName must
' equal the name of the DataTable its grid shows, adds one text column per field, and attaches the
' style to the grid. Widths come from shared length fields, and several layouts read
' smSim.Auslieferung, smSim.EtpTypZf or _groupSettings when they run, so a style reflects those
' values at the time of the call. Only formTableGruppen removes its previous columns and checks
' before attaching, so it can be called again; the other builders add their columns and style
' unconditionally.
#Region "Imports"

Option Strict On
Option Explicit On 

Imports System.Math

Imports OleDb

Imports FenvaLin.Client
Imports FenvaLin.Client.Deklarationen
Imports FenvaLin
Imports FenvaLin.Synchronisation
Imports FenvaLin.Server.BackgroundCalc
Imports FenvaLin.Server.Simulator

Imports FenvaLin.Client.DB_Funktionen.ClDbFunktionen

#End Region


Partial Public Class CpRahmen
	Inherits System.Windows.Forms.Form
	Implements ICockpit



#Region "Deklarationen"

#End Region
#Region "Steuerelemente"

#End Region
#Region "Sub Cp-Rahmen /Fahrer in Etappe, Rückstand auf keinen"
	''' <summary>
	''' Ranks riders by aggregate points into _dsTableGesAFhr and rebinds GesAggrFhr to it. It sorts
	''' first into a SortedList and then writes the rows in key order.
	''' </summary>
	Private Sub fillGesStAggrFhr()
		Dim lstObj As System.Collections.SortedList = New System.Collections.SortedList
		Dim uhrzeit, idx As Integer
		Dim smSimTt As SimTT

		' The loop runs over the count of TTListObjByStNr but reads each entry through
		' TTObjIdxStNr. The variable uhrzeit serves only as the index.
		For uhrzeit = 0 To smSim.TTListObjByStNr.Count - 1
			smSimTt = CType(smSim.TTObjIdxStNr(uhrzeit), SimTT)
			' Only riders whose DnaDns compares below "aaa" as a string and who have positive
			' points are ranked. The key is the negated points minus StartNr/100000, so the
			' ascending SortedList puts the most points first. Example: 12 points with StartNr 7
			' gives -12.00007, and with StartNr 45 gives -12.00045, so at equal points the higher
			' start number comes first. Rounding to 5 decimals keeps the start-number digits
			' intact.
			If smSimTt.DnaDns < "aaa" And smSimTt.PunkteAggrSum > 0 Then lstObj.Add(Math.Round(-smSimTt.PunkteAggrSum - smSimTt.StartNr / 100000, 5), smSimTt)
		Next uhrzeit

		' Clear removes the old rows before the new ones are added. The grid is unbound while
		' filling: Mono's read-only grid misses a first row added to an empty table.
		GesAggrFhr.DataSource = Nothing
		' Clearing the table here keeps rows from an earlier call from surviving into the new
		' ranking.
		_dsTableGesAFhr.Clear()
		For idx = 0 To lstObj.Count - 1
			smSimTt = DirectCast(lstObj.GetByIndex(idx), SimTT)
			dsRow = _dsTableGesAFhr.NewRow
			' The rank is the 1-based position in key order, so riders with equal points still get
			' distinct ranks.
			dsRow("Rang") = idx + 1
			' The cell joins the start number, formatted by smFunk.FührNull with 3, and the rider
			' name passed through VornameKürzen with 21.
			dsRow("StNr") = smFunk.FührNull(3, smSimTt.StartNr) & " " & smFunk.VornameKürzen(smSimTt.FhrName, 21)
			' Points are recovered from the key rather than the rider object. Negating -12.00045
			' gives 12.00045, and Int drops the start-number fraction to leave 12. This holds
			' while the fraction stays below 1, that is for start numbers under 100000.
			dsRow("Pkt") = Int(-CDbl(lstObj.GetKey(idx)))
			_dsTableGesAFhr.Rows.Add(dsRow)
		Next idx
		_dsTableGesAFhr.EndLoadData()
		' Rebinding after the rows are in makes the grid show the complete new table.
		GesAggrFhr.DataSource = _dsTableGesAFhr

	End Sub

	''' <summary>
	''' Lays out the team grid, whose style maps to the "Teams" table. The columns run abbreviation,
	''' name, start numbers, four jersey columns and two trouser columns.
	''' </summary>
	Private Sub formTableTeams()
		' Definition der Spalten für den Teams-Table Main
		Dim kAbk As New System.Windows.Forms.DataGridTextBoxColumn
		Dim kBez As New System.Windows.Forms.DataGridTextBoxColumn
		Dim kStNr As New System.Windows.Forms.DataGridTextBoxColumn
		Dim kTri1 As New System.Windows.Forms.DataGridTextBoxColumn
		Dim kTri2 As New System.Windows.Forms.DataGridTextBoxColumn
		Dim kTri3 As New System.Windows.Forms.DataGridTextBoxColumn
		Dim kTri4 As New System.Windows.Forms.DataGridTextBoxColumn
		Dim kHos1 As New System.Windows.Forms.DataGridTextBoxColumn
		Dim kHos2 As New System.Windows.Forms.DataGridTextBoxColumn

		_dsTableStyleTm.MappingName = "Teams"

		kAbk.MappingName = "Abk"
		kAbk.HeaderText = "Abk."
		kAbk.Width = len3UC
		_dsTableStyleTm.GridColumnStyles.Add(kAbk)

		kBez.MappingName = "Bezeichnung" : kBez.HeaderText = "Name"
		kBez.Width = lenBez
		_dsTableStyleTm.GridColumnStyles.Add(kBez)

		kStNr.MappingName = "Start-Nrn" : kStNr.HeaderText = "Start-Nrn"
		kStNr.Width = lenNvb
		_dsTableStyleTm.GridColumnStyles.Add(kStNr)

		kTri1.MappingName = "Trikot1"
		' The header "Trikot" is split over the four narrow lenTri columns as "T", "ri", "ko" and
		' "t". Side by side they read as one word above the jersey fields.
		kTri1.HeaderText = "T"
		kTri1.Width = lenTri
		_dsTableStyleTm.GridColumnStyles.Add(kTri1)

		kTri2.MappingName = "Trikot2" : kTri2.HeaderText = "ri"
		kTri2.Width = lenTri
		_dsTableStyleTm.GridColumnStyles.Add(kTri2)

		kTri3.MappingName = "Trikot3" : kTri3.HeaderText = "ko"
		kTri3.Width = lenTri
		_dsTableStyleTm.GridColumnStyles.Add(kTri3)

		kTri4.MappingName = "Trikot4" : kTri4.HeaderText = "t"
		kTri4.Width = lenTri
		_dsTableStyleTm.GridColumnStyles.Add(kTri4)

		' "Hose" is split over the two trouser columns in the same way, as "Ho" and "se".
		kHos1.MappingName = "Hose1" : kHos1.HeaderText = "Ho"
		kHos1.Width = lenTri
		_dsTableStyleTm.GridColumnStyles.Add(kHos1)

		kHos2.MappingName = "Hose2" : kHos2.HeaderText = "se"
		kHos2.Width = lenTri
		_dsTableStyleTm.GridColumnStyles.Add(kHos2)


		_dsTableStyleTm.BackColor = Color.LightYellow
		_dsTableStyleTm.AlternatingBackColor = Color.LightYellow
		_dsTableStyleTm.RowHeadersVisible = False

		Teams.TableStyles.Add(_dsTableStyleTm)

	End Sub

	''' <summary>
	''' Lays out the sprint-points grid for the "SprPkte" table: category and position centred, then
	''' a fixed 344-wide points column.
	''' </summary>
	Private Sub formTableSP()
		' Definition der Spalten für den SprintPunkte Table Main
		Dim kKat As New System.Windows.Forms.DataGridTextBoxColumn
		Dim kPlatz As New System.Windows.Forms.DataGridTextBoxColumn
		Dim kPunkte As New System.Windows.Forms.DataGridTextBoxColumn

		_dsTableStyleSP.MappingName = "SprPkte"

		kKat.MappingName = "Kat" : kKat.HeaderText = "Kat."
		kKat.Alignment = HorizontalAlignment.Center
		kKat.Width = len3UC
		_dsTableStyleSP.GridColumnStyles.Add(kKat)

		kPlatz.MappingName = "Platz" : kPlatz.HeaderText = "Pos."
		kPlatz.Alignment = HorizontalAlignment.Center
		kPlatz.Width = len3UC
		_dsTableStyleSP.GridColumnStyles.Add(kPlatz)

		kPunkte.MappingName = "Punkte" : kPunkte.HeaderText = "Punkte"
		kPunkte.Width = 344
		_dsTableStyleSP.GridColumnStyles.Add(kPunkte)

		_dsTableStyleSP.BackColor = Color.WhiteSmoke
		_dsTableStyleSP.AlternatingBackColor = Color.WhiteSmoke
		_dsTableStyleSP.RowHeadersVisible = False

		SprPunkte.TableStyles.Add(_dsTableStyleSP)

		' The sprint box starts at the minimum group-box height _GrBoxHMin.
		SprintPointsBox.Height = _GrBoxHMin

	End Sub

	''' <summary>
	''' Lays out the mountain-points grid for the "BrgPkte" table. It has the same three fields as
	''' the sprint grid, but the position column is not centred and the points column is 240 wide.
	''' </summary>
	Private Sub formTableBP()
		' Definition der Spalten für den Bergpunkte-Table Main
		Dim kKat As New System.Windows.Forms.DataGridTextBoxColumn
		Dim kPlatz As New System.Windows.Forms.DataGridTextBoxColumn
		Dim kPunkte As New System.Windows.Forms.DataGridTextBoxColumn

		_dsTableStyleBP.MappingName = "BrgPkte"

		kKat.MappingName = "Kat" : kKat.HeaderText = "Kat."
		kKat.Alignment = HorizontalAlignment.Center
		kKat.Width = len3UC
		_dsTableStyleBP.GridColumnStyles.Add(kKat)

		kPlatz.MappingName = "Platz" : kPlatz.HeaderText = "Pos."
		kPlatz.Width = len3UC
		_dsTableStyleBP.GridColumnStyles.Add(kPlatz)

		kPunkte.MappingName = "Punkte" : kPunkte.HeaderText = "Punkte"
		kPunkte.Width = 240
		_dsTableStyleBP.GridColumnStyles.Add(kPunkte)

		_dsTableStyleBP.RowHeadersVisible = False
		_dsTableStyleBP.BackColor = Color.WhiteSmoke
		_dsTableStyleBP.AlternatingBackColor = Color.WhiteSmoke

		BrgPunkte.TableStyles.Add(_dsTableStyleBP)

		' The mountain box also starts at _GrBoxHMin.
		MountainPointsBox.Height = _GrBoxHMin

	End Sub
#End Region
#Region "Grid-Tabellendefinitionen"
	''' <summary>
	''' Builds or rebuilds the twelve-column style for the "Gruppen" table. Column widths depend on
	''' the gap settings in _groupSettings, so the method can run again after those settings change.
	''' </summary>
	Private Sub formTableGruppen()
		' Definition der Spalten für den Gruppen-Table Main
		Dim KolGrpGrp As New System.Windows.Forms.DataGridTextBoxColumn
		Dim KolGrpFhr As New System.Windows.Forms.DataGridTextBoxColumn
		Dim KolGrpTm As New System.Windows.Forms.DataGridTextBoxColumn
		Dim KolGrpPl As New System.Windows.Forms.DataGridTextBoxColumn
		Dim KolGrprst As New System.Windows.Forms.DataGridTextBoxColumn
		Dim KolGrpGswd As New System.Windows.Forms.DataGridTextBoxColumn
		Dim KolGrpKat As New System.Windows.Forms.DataGridTextBoxColumn
		Dim KolGrpBerg As New System.Windows.Forms.DataGridTextBoxColumn
		Dim KolGrpSpr As New System.Windows.Forms.DataGridTextBoxColumn
		Dim KolGrpPrs As New System.Windows.Forms.DataGridTextBoxColumn
		Dim KolGrpVerpf As New System.Windows.Forms.DataGridTextBoxColumn
		Dim KolGrpZiel As New System.Windows.Forms.DataGridTextBoxColumn

		' When Contains finds "grp", the first twelve column styles are removed. Twelve matches
		' the number this method adds, so a repeat call replaces the columns instead of appending
		' a second set.
		If _dsTableStyleGr.GridColumnStyles.Contains("grp") Then
			For idxTbc As Integer = 0 To 11
				_dsTableStyleGr.GridColumnStyles.RemoveAt(0)
			Next idxTbc
		End If

		_dsTableStyleGr.MappingName = "Gruppen"

		KolGrpGrp.MappingName = "Grp" : KolGrpGrp.HeaderText = "Grp"
		KolGrpGrp.Width = len3Zf
		_dsTableStyleGr.GridColumnStyles.Add(KolGrpGrp)

		KolGrpFhr.MappingName = "Fhr" : KolGrpFhr.HeaderText = "Fhr"
		KolGrpFhr.Width = len3Zf
		_dsTableStyleGr.GridColumnStyles.Add(KolGrpFhr)

		KolGrpTm.MappingName = "Teams" : KolGrpTm.HeaderText = "Tm"
		KolGrpTm.Width = len3Zf
		_dsTableStyleGr.GridColumnStyles.Add(KolGrpTm)

		KolGrpPl.MappingName = "Platz" : KolGrpPl.HeaderText = "Pos."
		KolGrpPl.Alignment = HorizontalAlignment.Center
		KolGrpPl.Width = lenNvb
		_dsTableStyleGr.GridColumnStyles.Add(KolGrpPl)

		KolGrprst.MappingName = "Rückst" : KolGrprst.HeaderText = "Rückst."
		KolGrprst.Alignment = HorizontalAlignment.Right
		KolGrprst.Width = lenHMS
		_dsTableStyleGr.GridColumnStyles.Add(KolGrprst)

		KolGrpGswd.MappingName = "Geschw" : KolGrpGswd.HeaderText = "Gsw."
		KolGrpGswd.Width = lenGsw
		_dsTableStyleGr.GridColumnStyles.Add(KolGrpGswd)

		' Berg, Kat and Sprint are added before their widths are known. The width assignments
		' further down still take effect because the same column objects stay in the collection.
		KolGrpBerg.MappingName = "Berg" : KolGrpBerg.HeaderText = "Berg."
		KolGrpBerg.Alignment = HorizontalAlignment.Center
		_dsTableStyleGr.GridColumnStyles.Add(KolGrpBerg)

		KolGrpKat.MappingName = "Kat" : KolGrpKat.HeaderText = "Kat"
		KolGrpKat.Alignment = HorizontalAlignment.Center
		_dsTableStyleGr.GridColumnStyles.Add(KolGrpKat)

		KolGrpSpr.MappingName = "Sprint" : KolGrpSpr.HeaderText = "Sprint."
		KolGrpSpr.Alignment = HorizontalAlignment.Center
		_dsTableStyleGr.GridColumnStyles.Add(KolGrpSpr)


		KolGrpPrs.MappingName = "Prämie" : KolGrpPrs.HeaderText = "Prämie."

		' A gap value of 0 narrows the matching column to lenMin, and any other value gives it
		' lenDis (Kat gets len3Zf). Example: AbstandSpr = 0 with AbstandBrg = 5 leaves Sprint at
		' lenMin while Berg is lenDis and Kat len3Zf. Without settings, every one of these columns
		' gets its wide width.
		If _groupSettings IsNot Nothing Then
			If _groupSettings.AbstandBrg = 0 Then
				KolGrpBerg.Width = lenMin : KolGrpKat.Width = lenMin
			Else
				KolGrpBerg.Width = lenDis : KolGrpKat.Width = len3Zf
			End If

			If _groupSettings.AbstandSpr = 0 Then
				KolGrpSpr.Width = lenMin
			Else
				KolGrpSpr.Width = lenDis
			End If

			If _groupSettings.AbstandPrm = 0 Then
				KolGrpPrs.Width = lenMin
			Else
				KolGrpPrs.Width = lenDis
			End If

			If _groupSettings.AbstandVV = 0 Then
				KolGrpVerpf.Width = lenMin
			Else
				KolGrpVerpf.Width = lenDis
			End If
		Else
			KolGrpBerg.Width = lenDis : KolGrpKat.Width = len3Zf
			KolGrpSpr.Width = lenDis
			KolGrpPrs.Width = lenDis
			KolGrpVerpf.Width = lenDis
		End If

		KolGrpPrs.Alignment = HorizontalAlignment.Center
		_dsTableStyleGr.GridColumnStyles.Add(KolGrpPrs)

		KolGrpVerpf.MappingName = "Verpfl" : KolGrpVerpf.HeaderText = "Verpfl.."
		KolGrpVerpf.Alignment = HorizontalAlignment.Center
		_dsTableStyleGr.GridColumnStyles.Add(KolGrpVerpf)

		KolGrpZiel.MappingName = "Ziel" : KolGrpZiel.HeaderText = "Ziel."
		KolGrpZiel.Width = lenDis
		KolGrpZiel.Alignment = HorizontalAlignment.Center
		_dsTableStyleGr.GridColumnStyles.Add(KolGrpZiel)

		_dsTableStyleGr.RowHeadersVisible = False
		_dsTableStyleGr.BackColor = Color.LightYellow
		_dsTableStyleGr.AlternatingBackColor = Color.LightYellow

		' The style is attached only once, because later calls reuse the same _dsTableStyleGr
		' object that is already in the collection.
		If Not Gruppen.TableStyles.Contains(_dsTableStyleGr) Then Gruppen.TableStyles.Add(_dsTableStyleGr)
		' Clearing DataSource and setting it again rebinds the grid to _dsTableGr, so the rebuilt
		' column set is applied to the displayed table.
		Gruppen.DataSource = Nothing : Gruppen.DataSource = _dsTableGr

	End Sub

	''' <summary>
	''' Lays out the rider grid for the "Fahrer" table, covering previous and current position and
	''' gap, speed and distance. Its shape depends on smSim.Auslieferung and smSim.EtpTypZf at the
	''' time of the call.
	''' </summary>
	Private Sub formTableFahrer()
		' Definition der Spalten für den Fahrer-Table Main
		Dim KolFhrSNr As New System.Windows.Forms.DataGridTextBoxColumn
		Dim KolFhrTmAbk As New System.Windows.Forms.DataGridTextBoxColumn
		Dim KolFhrNat As New System.Windows.Forms.DataGridTextBoxColumn
		Dim KolFhrPosVt As New System.Windows.Forms.DataGridTextBoxColumn
		Dim KolFhrrstVt As New System.Windows.Forms.DataGridTextBoxColumn
		Dim KolFhrPosAkt As New System.Windows.Forms.DataGridTextBoxColumn
		Dim KolFhrrstAkt As New System.Windows.Forms.DataGridTextBoxColumn
		Dim KolFhrGswd As New System.Windows.Forms.DataGridTextBoxColumn
		Dim KolFhrAbst As New System.Windows.Forms.DataGridTextBoxColumn
		Dim KolFhrLQte As New System.Windows.Forms.DataGridTextBoxColumn
		Dim KolFhrSpur As New System.Windows.Forms.DataGridTextBoxColumn

		_dsTableStyleFa.MappingName = "Fahrer"

		KolFhrSNr.MappingName = "SNr" : KolFhrSNr.HeaderText = "StartNr / Name"
		KolFhrSNr.Width = lenSnNFa
		_dsTableStyleFa.GridColumnStyles.Add(KolFhrSNr)

		KolFhrTmAbk.MappingName = "TmAbk" : KolFhrTmAbk.HeaderText = "Tm"
		KolFhrTmAbk.Width = len3UC
		_dsTableStyleFa.GridColumnStyles.Add(KolFhrTmAbk)

		KolFhrNat.MappingName = "Nat" : KolFhrNat.HeaderText = "Nat."
		KolFhrNat.Width = len3UC
		' When Auslieferung is False, the nationality column shrinks to width 1 and stays mapped,
		' so it takes almost no space.
		If Not smSim.Auslieferung Then KolFhrNat.Width = 1
		_dsTableStyleFa.GridColumnStyles.Add(KolFhrNat)

		KolFhrPosVt.MappingName = "PosVt" : KolFhrPosVt.HeaderText = "Pos."
		KolFhrPosVt.Alignment = HorizontalAlignment.Center
		KolFhrPosVt.Width = len3Zf
		' The previous-position column is shrunk to width 1 under the same condition.
		If Not smSim.Auslieferung Then KolFhrPosVt.Width = 1
		_dsTableStyleFa.GridColumnStyles.Add(KolFhrPosVt)

		KolFhrrstVt.MappingName = "RückstVt" : KolFhrrstVt.HeaderText = "RückVt."
		KolFhrrstVt.Width = lenHMS
		_dsTableStyleFa.GridColumnStyles.Add(KolFhrrstVt)

		KolFhrPosAkt.MappingName = "PosAkt" : KolFhrPosAkt.HeaderText = "Pos."
		KolFhrPosAkt.Alignment = HorizontalAlignment.Center
		KolFhrPosAkt.Width = len3Zf
		_dsTableStyleFa.GridColumnStyles.Add(KolFhrPosAkt)

		KolFhrrstAkt.MappingName = "RückstAkt"
		' When EtpTypZf is True, the current-gap column is headed "Startzeit"; otherwise it is
		' headed "Rückstand". The field stays RückstAkt in both cases.
		If smSim.EtpTypZf Then
			KolFhrrstAkt.HeaderText = "Startzeit"
		Else
			KolFhrrstAkt.HeaderText = "Rückstand"
		End If
		KolFhrrstAkt.Width = lenHMS
		_dsTableStyleFa.GridColumnStyles.Add(KolFhrrstAkt)

		KolFhrGswd.MappingName = "Geschw" : KolFhrGswd.HeaderText = "Gsw."
		KolFhrGswd.Width = lenGsw
		' The Abst column object is added here and the Geschw object below it, so in the grid
		' Abst. appears before Gsw. Each column's mapping and width are set on the same objects
		' and still apply.
		_dsTableStyleFa.GridColumnStyles.Add(KolFhrAbst)


		KolFhrAbst.MappingName = "Abst" : KolFhrAbst.HeaderText = "Abst."
		KolFhrAbst.Width = len4Zf
		_dsTableStyleFa.GridColumnStyles.Add(KolFhrGswd)

		' The LQte and Spur columns exist only when Auslieferung is False, which is the same
		' condition that narrows Nat and PosVt.
		If Not smSim.Auslieferung Then
			KolFhrLQte.MappingName = "LQte" : KolFhrLQte.HeaderText = "LQte"
			KolFhrLQte.Width = len3Zf
			_dsTableStyleFa.GridColumnStyles.Add(KolFhrLQte)

			KolFhrSpur.MappingName = "Spur" : KolFhrSpur.HeaderText = "Spur"
			KolFhrSpur.Width = len2Zf
			_dsTableStyleFa.GridColumnStyles.Add(KolFhrSpur)
		End If

		_dsTableStyleFa.RowHeadersVisible = False
		_dsTableStyleFa.BackColor = Color.LightYellow
		_dsTableStyleFa.AlternatingBackColor = Color.LightYellow

		Fahrer.TableStyles.Add(_dsTableStyleFa)

	End Sub

	''' <summary>
	''' Lays out the crash grid for the "Sturz" table: time, rider, team, then delay and severity.
	''' </summary>
	Private Sub formTableStürze()
		' Definition der Spalten für den Stürze-Table Main
		Dim KolStZeit As New System.Windows.Forms.DataGridTextBoxColumn
		Dim KolStStNr As New System.Windows.Forms.DataGridTextBoxColumn
		Dim KolStTmAbk As New System.Windows.Forms.DataGridTextBoxColumn
		Dim KolStGrp As New System.Windows.Forms.DataGridTextBoxColumn
		Dim KolStPos As New System.Windows.Forms.DataGridTextBoxColumn
		Dim KolStrück As New System.Windows.Forms.DataGridTextBoxColumn
		Dim KolStSchw As New System.Windows.Forms.DataGridTextBoxColumn
		Dim KolStVerz As New System.Windows.Forms.DataGridTextBoxColumn

		_dsTableStyleSt.MappingName = "Sturz"

		KolStZeit.MappingName = "Zeit" : KolStZeit.HeaderText = "Zeit"
		KolStZeit.Width = lenHMM
		_dsTableStyleSt.GridColumnStyles.Add(KolStZeit)

		KolStStNr.MappingName = "StNr"
		KolStStNr.HeaderText = "StartNr / Name" : KolStStNr.Width = lenSnN
		_dsTableStyleSt.GridColumnStyles.Add(KolStStNr)

		KolStTmAbk.MappingName = "TmAbk" : KolStTmAbk.HeaderText = "Tm"
		KolStTmAbk.Width = len3UC
		_dsTableStyleSt.GridColumnStyles.Add(KolStTmAbk)


		' When EtpTypZf is True, the group, position and gap columns are left out entirely, not
		' just narrowed, so the grid shows only the five remaining fields.
		If Not smSim.EtpTypZf Then
			KolStGrp.MappingName = "Gruppe"
			KolStGrp.HeaderText = "Grp"
			KolStGrp.Alignment = HorizontalAlignment.Center
			KolStGrp.Width = len3Zf
			_dsTableStyleSt.GridColumnStyles.Add(KolStGrp)

			KolStPos.MappingName = "Platz" : KolStPos.HeaderText = "Pos."
			KolStPos.Alignment = HorizontalAlignment.Center
			KolStPos.Width = len3Zf
			_dsTableStyleSt.GridColumnStyles.Add(KolStPos)

			KolStrück.MappingName = "Rückstand" : KolStrück.HeaderText = "Rückst."
			KolStrück.Width = lenHMS
			_dsTableStyleSt.GridColumnStyles.Add(KolStrück)
		End If


		' Delay is added before severity, so it shows to the left even though its column object is
		' declared after severity's.
		KolStVerz.MappingName = "Verzögerung" : KolStVerz.HeaderText = "Verzögerung"
		KolStVerz.Width = lenHMM
		_dsTableStyleSt.GridColumnStyles.Add(KolStVerz)

		KolStSchw.MappingName = "Schwere" : KolStSchw.HeaderText = "Verl.Grad"
		KolStSchw.Width = len3UC
		_dsTableStyleSt.GridColumnStyles.Add(KolStSchw)

		_dsTableStyleSt.RowHeadersVisible = False
		_dsTableStyleSt.BackColor = Color.LightYellow
		_dsTableStyleSt.AlternatingBackColor = Color.LightYellow

		Sturz.TableStyles.Add(_dsTableStyleSt)

	End Sub

	''' <summary>
	''' Lays out the breakdown grid for the "Panne" table. It follows the crash layout but has no
	''' severity column and uses wider gap and delay columns.
	''' </summary>
	Private Sub formTablePannen()
		' Definition der Spalten für den Pannen-Table Main
		Dim KolPaZeit As New System.Windows.Forms.DataGridTextBoxColumn
		Dim KolPaStNr As New System.Windows.Forms.DataGridTextBoxColumn
		Dim KolPaTmAbk As New System.Windows.Forms.DataGridTextBoxColumn
		Dim KolPaGrp As New System.Windows.Forms.DataGridTextBoxColumn
		Dim KolPaPos As New System.Windows.Forms.DataGridTextBoxColumn
		Dim KolParück As New System.Windows.Forms.DataGridTextBoxColumn
		Dim KolPaVerz As New System.Windows.Forms.DataGridTextBoxColumn

		_dsTableStylePa.MappingName = "Panne"

		KolPaZeit.MappingName = "Zeit" : KolPaZeit.HeaderText = "Zeit"
		KolPaZeit.Width = lenHMM
		_dsTableStylePa.GridColumnStyles.Add(KolPaZeit)

		KolPaStNr.MappingName = "StNr"
		KolPaStNr.HeaderText = "StartNr / Name" : KolPaStNr.Width = lenSnNPa
		_dsTableStylePa.GridColumnStyles.Add(KolPaStNr)

		KolPaTmAbk.MappingName = "TmAbk" : KolPaTmAbk.HeaderText = "Tm"
		KolPaTmAbk.Width = len3UC
		_dsTableStylePa.GridColumnStyles.Add(KolPaTmAbk)

		' As in the crash grid, group, position and gap are added only when EtpTypZf is False.
		If Not smSim.EtpTypZf Then
			KolPaGrp.MappingName = "Gruppe"
			KolPaGrp.HeaderText = "Grp"
			KolPaGrp.Alignment = HorizontalAlignment.Center
			KolPaGrp.Width = len3Zf
			_dsTableStylePa.GridColumnStyles.Add(KolPaGrp)

			KolPaPos.MappingName = "Platz" : KolPaPos.HeaderText = "Pos."
			KolPaPos.Alignment = HorizontalAlignment.Center
			KolPaPos.Width = len3Zf
			_dsTableStylePa.GridColumnStyles.Add(KolPaPos)

			KolParück.MappingName = "Rückstand" : KolParück.HeaderText = "Rückstand"
			' Gap and delay use lenHMS widened by 12 and by 20 pixels, so that headers longer than
			' the shared width fit.
			KolParück.Width = lenHMS + 12
			_dsTableStylePa.GridColumnStyles.Add(KolParück)
		End If

		KolPaVerz.MappingName = "Verzögerung" : KolPaVerz.HeaderText = "Verzögerung"
		KolPaVerz.Width = lenHMS + 20
		_dsTableStylePa.GridColumnStyles.Add(KolPaVerz)


		_dsTableStylePa.RowHeadersVisible = False
		_dsTableStylePa.BackColor = Color.LightYellow
		_dsTableStylePa.AlternatingBackColor = Color.LightYellow

		Panne.TableStyles.Add(_dsTableStylePa)

	End Sub

	''' <summary>
	''' Lays out the injury grid for the "Verletzung" table: time, rider, team and a centred
	''' severity column widened beyond lenHMS.
	''' </summary>
	Private Sub formTableVerletz()
		' Definition der Spalten für den Verletzungs-Table Main
		Dim KolVlZeit As New System.Windows.Forms.DataGridTextBoxColumn
		Dim KolVlStNr As New System.Windows.Forms.DataGridTextBoxColumn
		Dim KolVlTmAbk As New System.Windows.Forms.DataGridTextBoxColumn
		Dim KolVlSchw As New System.Windows.Forms.DataGridTextBoxColumn

		_dsTableStyleVl.MappingName = "Verletzung"

		KolVlZeit.MappingName = "Zeit" : KolVlZeit.HeaderText = "Zeit"
		KolVlZeit.Width = lenHMM
		_dsTableStyleVl.GridColumnStyles.Add(KolVlZeit)

		KolVlStNr.MappingName = "StNr"
		KolVlStNr.HeaderText = "StartNr / Name" : KolVlStNr.Width = lenSnN + 2
		_dsTableStyleVl.GridColumnStyles.Add(KolVlStNr)

		KolVlTmAbk.MappingName = "TmAbk" : KolVlTmAbk.HeaderText = "Tm"
		KolVlTmAbk.Width = len3UC
		_dsTableStyleVl.GridColumnStyles.Add(KolVlTmAbk)

		KolVlSchw.MappingName = "Schwere" : KolVlSchw.HeaderText = "Verletz.Grad"
		KolVlSchw.Alignment = HorizontalAlignment.Center
		KolVlSchw.Width = lenHMS + 18
		_dsTableStyleVl.GridColumnStyles.Add(KolVlSchw)

		_dsTableStyleVl.RowHeadersVisible = False
		_dsTableStyleVl.BackColor = Color.LightYellow
		_dsTableStyleVl.AlternatingBackColor = Color.LightYellow

		Verletzung.TableStyles.Add(_dsTableStyleVl)
	End Sub

	''' <summary>
	''' Lays out the grid of eliminated riders for the "Auss" table. The columns are rider, team,
	''' day, time and reason, with day and reason left-aligned.
	''' </summary>
	Private Sub formTableAuss()
		' Definition der Spalten für den Ausgeschieden-Table
		Dim KolAuFhrr As New System.Windows.Forms.DataGridTextBoxColumn
		Dim KolAuTmAbk As New System.Windows.Forms.DataGridTextBoxColumn
		Dim KolAuDatum As New System.Windows.Forms.DataGridTextBoxColumn
		Dim KolAuZeit As New System.Windows.Forms.DataGridTextBoxColumn
		Dim KolAuGrund As New System.Windows.Forms.DataGridTextBoxColumn

		_dsTableStyleAu.MappingName = "Auss"

		KolAuFhrr.MappingName = "SNr" : KolAuFhrr.HeaderText = "StartNr / Name"
		KolAuFhrr.Width = lenSnNFa
		_dsTableStyleAu.GridColumnStyles.Add(KolAuFhrr)

		KolAuTmAbk.MappingName = "TmAbk" : KolAuTmAbk.HeaderText = "Tm"
		KolAuTmAbk.Width = len3UC
		_dsTableStyleAu.GridColumnStyles.Add(KolAuTmAbk)

		KolAuDatum.MappingName = "Datum" : KolAuDatum.HeaderText = "Tag"
		KolAuDatum.Width = len3UC
		KolAuDatum.Alignment = HorizontalAlignment.Left
		_dsTableStyleAu.GridColumnStyles.Add(KolAuDatum)

		KolAuZeit.MappingName = "Zeit" : KolAuZeit.HeaderText = "Zeit"
		KolAuZeit.Width = lenHHMM
		_dsTableStyleAu.GridColumnStyles.Add(KolAuZeit)

		KolAuGrund.MappingName = "Grund" : KolAuGrund.HeaderText = "Grund"
		KolAuGrund.Width = len4UC
		KolAuGrund.Alignment = HorizontalAlignment.Left
		_dsTableStyleAu.GridColumnStyles.Add(KolAuGrund)

		_dsTableStyleAu.RowHeadersVisible = False
		_dsTableStyleAu.BackColor = Color.LightYellow
		_dsTableStyleAu.AlternatingBackColor = Color.LightYellow

		Ausgeschieden.TableStyles.Add(_dsTableStyleAu)
	End Sub
#End Region


End Class
