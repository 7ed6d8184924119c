Imports System.Globalization
Imports System.Threading
Imports FenvaLin.Server.BackgroundCalc
Imports FenvaLin.Server.DB_Daten
Imports FenvaLin.Server.Simulator
Imports Xunit

''' <summary>
''' Stürze, Pannen und Ausscheiden, wie SimStand und SimCalcStand sie während der Etappe auslösen.
''' </summary>
Public Class EreignisTests

    Public Sub New()
        ' The de-DE culture matches the other test class.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
    End Sub

    ''' <summary>Flachetappe über 10 km, ein Abschnitt, Team 1 mit Fahrern 11 und 12 in Gruppe 1.</summary>
    Private Shared Function NeueEtappe() As SimSimulation
        ' With no connection, the whole stage is built in memory; none of the calls here reach a
        ' database.
        Dim sim As New SimSimulation(CType(Nothing, OleDb.OleDbConnection))
        sim.EtpTyp = "efl"
        sim.smEtappe = New SimEtappe
        sim.smEtappe.IstLg = 10000 : sim.smEtappe.Startzeit = New TimeSpan(12, 0, 0) : sim.smEtappe.Temperatur = 20
        Dim etab As New SimEtAb(Nothing, sim, 1)
        etab.KmStand = 10000 : etab.IstLg = 10000 : etab.Verpflegung = " " : etab.ZwZeit = "1"
        etab.BergWertung = " " : etab.SprintWertung = " " : etab.PraemienWertung = " "
        ' The only section ends at km 10000, so it covers the whole stage.
        sim.addEtAbObj(10000, etab)
        Dim dbStrAb As New StrAbschnitt
        dbStrAb.IstLg = 10000 : dbStrAb.KmStand = 10000 : dbStrAb.Breite = 7 : dbStrAb.Umgebung = "Land"
        Dim strab As New SimStrAb(1L)
        ' IndexSlEtAb 0 ties the street section to the single stage section.
        strab.Init(dbStrAb) : strab.IndexSlEtAb = 0
        sim.addStrAbObj2(1, 10000, strab)
        Dim tm As New SimSimTeam(Nothing, sim, 1)
        tm.TeamAbk = "T1" : tm.TeamName = "Team 1" : tm.TStartNr = "011-019"
        ' The team is registered under its abbreviation and under id 1, so lookups by either key
        ' find it.
        sim.addTeamObj(tm.TeamAbk, tm) : sim.addTeamObj(1L, tm)
        sim.addTmFzgFolge(1, "01")
        Dim sp As New SimSpieler
        sp.SpName = "Spieler 1" : sp.TeamAbk = "T1"
        sim.addSimSplr("T1", sp)
        Dim grp As New SimGruppe(sim, 1)
        sim.addGrpObj(1, grp)
        For n As Integer = 1 To 2
            Dim d As New TourTeilnehmer
            d.TTId = 10 + n : d.TeamId = 1 : d.StartNr = CShort(10 + n) : d.FormJahr = 100 : d.Gewicht = 70
            Dim tt As New SimTT(Nothing, sim, d)
            tt.FhrName = "Fahrer" & d.StartNr : tt.Verletzung = 0
            sim.addTTObj(d.StartNr, tt)
            Dim st As New SimStand(sim, tt)
            st.TeamId = 1 : st.StartNr = d.StartNr : st.Position = n : st.Gewicht = 70
            ' Worked: capacity is 2.5 times the rider's average flat power.
            st.Kapazität = tt.AvgLeistFla * 2.5 : st.StandVV = 100 : st.StandFL = 100 : st.VorratVV = 200 : st.VorratFL = 1000
            ' Lanes come out as 6 and 12 for riders 11 and 12.
            st.StrAbId = 1 : st.StrAbKm = 10000 : st.Gruppe = 1 : st.KmStand = 1 : st.Spur = n * 6
            st.Startzeit = sim.smEtappe.Startzeit : st.Geschwindigkeit = 40
            ' Each standing is registered both by start number and by position.
            sim.addStandObjByStNr(st.StartNr, st) : sim.addStandObjPos(n, st)
            grp.addTT(sim, st)
        Next
        ' The clock is ten minutes past the 12:00 start; the drop-out test checks this time in
        ' seconds, 12·3600 + 10·60 = 43800.
        sim.SimZeit = New TimeSpan(12, 10, 0)
        ' This matches the two riders added to the group.
        sim.AnzFhrUnterwegs = 2
        Return sim
    End Function

    ''' <summary>Ein Takt der Etappe, wie der Schritt-Knopf ihn rechnen lässt.</summary>
    Private Class EinSchritt
        Implements IController
        Public ReadOnly Property Running As Boolean = True Implements IController.Running
        ''' <summary>
        ''' Running and Schritt both return True, so Start computes exactly one tick.
        ''' </summary>
        Public ReadOnly Property Schritt As Boolean = True Implements IController.Schritt
        Public Fehler As Exception
        Public Sub Display(etAbIdx As Integer, strAbIdx As Integer, ZzIdx As Integer, SwIdx As Integer, BwIdx As Integer, smCalc As Integer) Implements IController.Display
        End Sub
        ''' <summary>
        ''' The exception is kept so Takt can assert that none occurred.
        ''' </summary>
        Public Sub Failed(e As Exception) Implements IController.Failed
            Fehler = e
        End Sub
        Public Sub Completed(cancelled As Boolean) Implements IController.Completed
        End Sub
    End Class

    Private Shared Sub Takt(sim As SimSimulation)
        ' A new calculator is made per tick; all state carries over on sim.
        Dim calc As New SimCalcStand(sim), ctl As New EinSchritt
        calc.Init(ctl)
        calc.Start()
        Assert.Null(ctl.Fehler)
    End Sub

    <Fact>
    Public Sub Sturz_BeiChanceEinsStehenBeideFahrerUndSindGelistet()
        Dim sim = NeueEtappe()
        ' With limSturz 1 both riders fall in this tick; the other tests set 1000000 and expect no
        ' falls.
        sim.limSturz = 1
        Takt(sim)
        Assert.Equal(2, sim.SturzListObjByZt.Count)
        Assert.Equal(0, sim.PanneListObjByZt.Count)
        Dim verletzt = 0
        For Each stNr In {11, 12}
            Dim st = CType(sim.StandObjKeyStNr(stNr), SimStand)
            Assert.Equal(st.smSturz.Zeitverlust, st.Stillstand)
            Assert.True(st.Stillstand.TotalSeconds >= 10)
            Assert.Equal(0.0F, st.Geschwindigkeit)
            If st.smSturz.Verletzung > 0 Then verletzt += 1
        Next
        Assert.Equal(verletzt, sim.VerlListObjByZt.Count)
        ' The name is the start number padded to three digits, then the rider's name.
        Assert.Equal("011 Fahrer11", CType(sim.SturzObjIdxZt(0), SimSturz).StNrName)
        ' im nächsten Takt steht der Fahrer
        Dim st11 = CType(sim.StandObjKeyStNr(11), SimStand), km = st11.KmStand, still = st11.Stillstand
        Takt(sim)
        Assert.Equal(km, st11.KmStand)
        ' In the next tick a fallen rider keeps his km position and his standstill shrinks by one
        ' tick length.
        Assert.Equal(still - sim.TaktTS, st11.Stillstand)
    End Sub

    <Fact>
    Public Sub Panne_BeiChanceEinsOhneSturz()
        Dim sim = NeueEtappe()
        sim.limSturz = 1000000 : sim.limPanne = 1
        Takt(sim)
        Assert.Equal(0, sim.SturzListObjByZt.Count)
        Assert.Equal(2, sim.PanneListObjByZt.Count)
        Dim st = CType(sim.StandObjKeyStNr(12), SimStand)
        ' Breakdowns are listed in rider order, so index 1 is rider 12's.
        Assert.Same(st.smPanne, sim.PanneObjIdxZt(1))
        Assert.Equal(st.smPanne.Zeitverlust, st.Stillstand)
    End Sub

    <Fact>
    Public Sub Ausscheiden_WeitAusserhalbDerKarenzzeitNimmtDenFahrerVonDerStrasse()
        Dim sim = NeueEtappe()
        sim.limSturz = 1000000 : sim.limPanne = 1000000
        CType(sim.StandObjKeyStNr(12), SimStand).Rückstand = New TimeSpan(0, 51, 0)
        Takt(sim)
        Assert.Equal("lim", sim.TTObjKeyStNr(12).DnaDns)
        Assert.Null(sim.TTObjKeyStNr(11).DnaDns)
        Assert.Equal(1, sim.AnzFhrUnterwegs)
        ' The standing is removed from the start-number lookup, while the TT entry keeps its
        ' DnaDns mark.
        Assert.Null(sim.StandObjKeyStNr(12))
        Assert.Equal(12, sim.DnaDnsObjIdxStNr(0))
        Assert.Equal(New TimeSpan(12, 10, 0).TotalSeconds, sim.DnaDnsZtIdxZt(0))
    End Sub

    ''' <summary>Der Auftrag eines Takts erscheint; Annehmen hält die Etappe an, Zurückstellen nicht.</summary>
    <Fact>
    Public Sub Auftrag_AnnehmenHältAnZurückstellenNicht()
        For Each knopf In {"btnAccept", "btnZurück"}
            Dim sim = NeueEtappe(), text As String = Nothing
            sim.limSturz = 1000000 : sim.limPanne = 1000000
            sim.AuftragMsgBox = True : sim.AuftragMsgTmId = 1 : sim.AuftragMsgText = "Fahrer nach vorne bringen"
            ' A WinForms timer only ticks while the thread pumps messages, so the handler runs
            ' while the dialog opened during Takt waits for input.
            Dim uhr As New Windows.Forms.Timer With {.Interval = 50}
            AddHandler uhr.Tick, Sub()
                                     ' ToList copies OpenForms first, since clicking a button can
                                     ' close the form and change the collection.
                                     For Each f In Windows.Forms.Application.OpenForms.OfType(Of AuftragMessage)().ToList()
                                         text = f.Controls.Find("AuftragText", True)(0).Text
                                         CType(f.Controls.Find(knopf, True)(0), Windows.Forms.Button).PerformClick()
                                     Next
                                 End Sub
            uhr.Start()
            Takt(sim)
            uhr.Stop()
            Assert.Equal("Fahrer nach vorne bringen", text)
            Assert.Equal(knopf = "btnAccept", sim.PauseAuftrag)
            ' Accept pauses the stage and selects team 1; Zurück leaves both at their defaults.
            Assert.Equal(If(knopf = "btnAccept", 1, 0), sim.SelTmCpR)
        Next
    End Sub

End Class
