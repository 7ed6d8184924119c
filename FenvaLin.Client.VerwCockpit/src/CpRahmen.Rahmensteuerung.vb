' Handles the collapsible group boxes that are stacked down this form, plus row selection in the
' Teams and Gruppen grids. Each toggle routine swaps its box between _GrBoxHMin and a maximum
' height, loads a fresh arrow icon, sets the tooltip and disposes the icon it replaced. It then
' calls the locate routine of the next box. Each locate routine moves its box directly below the
' previous one and calls the next, so one resize reflows every box further down. There are three
' chains: gpFahrer down to gpAusgeschieden, gpProfil through ZwZtGroup down to gpHeli, and
' gpProfil through gpGesStEz down to gpHeliStr. The grid handlers set _SelectTm and _SelectGr and
' refill the rider list for that team or group.
Imports FenvaLin.Server.BackgroundCalc
Imports FenvaLin.Server.Simulator
Imports FenvaLin.Server.SubGeografie

Partial Public Class CpRahmen
    Inherits System.Windows.Forms.Form
    Implements FenvaLin.Server.BackgroundCalc.ICockpit


#Region " Rahmen - Behandlung "

#Region " Rahmen - Gruppe "

#Region " Fahrer "

    ''' <summary>
    ''' If gpFahrer is taller than _GrBoxHMin it collapses; otherwise it expands to _FhrHMax and the
    ''' rider list is refilled. Only the fillFahrerZf variant ignores the group. The final locateTT
    ''' call moves every box of this chain below gpFahrer.
    ''' </summary>
    Private Sub BtnFhr_exec()
        ' The current icon is held so it can be disposed once the new one is assigned. Each toggle
        ' loads a new Image from disk, so without this every click would leave an image
        ' undisposed.
        Dim oldImage As System.Drawing.Image = DriverButton.Image
        If gpFahrer.Height > _GrBoxHMin Then
            ' The path is built from the process working directory, not the executable's folder.
            ' If the working directory points elsewhere, Image.FromFile throws
            ' FileNotFoundException and the box is not toggled.
            DriverButton.Image = Image.FromFile(System.IO.Directory.GetCurrentDirectory & "/Controls/ARW03DN.ICO")
            gpFahrer.Height = _GrBoxHMin
            toolTipp.SetToolTip(DriverButton, TippAuf)
        Else
            toolTipp.SetToolTip(DriverButton, TippZu)
            DriverButton.Image = Image.FromFile(System.IO.Directory.GetCurrentDirectory & "/Controls/ARW03UP.ICO")
            gpFahrer.Height = _FhrHMax
            ' _EtpTypZf picks the fill variant: fillFahrerZf filters only by team, while
            ' fillFahrer also takes the selected group.
            If _EtpTypZf Then
                fillFahrerZf(_SelectTm)
            Else
                fillFahrer(_SelectTm, _SelectGr)
            End If
        End If
        ' Disposal comes after the new image is assigned, so the button never paints with an
        ' already disposed image.
        If oldImage IsNot Nothing Then oldImage.Dispose()
        locateTT()

    End Sub

#End Region ' Fahrer

#Region " Teamtaktik "

    ''' <summary>
    ''' Places SubjectGroup at the bottom edge of gpFahrer and passes the reflow on. For example,
    ''' gpFahrer at Y 100 with height 20 moves SubjectGroup to Y 120.
    ''' </summary>
    Private Sub locateTT()
        SubjectGroup.Location = New Point(SubjectGroup.Location.X, gpFahrer.Location.Y + gpFahrer.Height)
        locatePa()
    End Sub

    Private Sub BtnTT_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnTT.Click
        BtnTTClick_exec()
    End Sub

    ''' <summary>
    ''' Works in two steps. First, a collapsed SubjectGroup (exactly _TTHMin) is expanded only when
    ''' the player's team is smTT's team or smSim.Auslieferung is off; otherwise BtnTT is disabled.
    ''' Second, the height and the BtnFreeze, BtnAkt and BtnZurück states are set again from the
    ''' same two conditions, whatever the first step did.
    ''' </summary>
    Private Sub prepareTTupd()
        Dim oldImage As System.Drawing.Image = BtnTT.Image

        If SubjectGroup.Height = _TTHMin Then
            ' VB's Or does not short-circuit, so smSim.Auslieferung is read even when the team ids
            ' already match.
            If smSpieler.TeamId = smTT.TeamId _
            Or Not smSim.Auslieferung Then
                toolTipp.SetToolTip(BtnTT, TippZu)
                BtnTT.Image = Image.FromFile(System.IO.Directory.GetCurrentDirectory & "/Controls/ARW03UP.ICO")
                SubjectGroup.Height = _TTHMax
                locatePa()
                BtnTT.Enabled = True
            Else
                BtnTT.Enabled = False
            End If
        End If
        ' When the first step did not load a new icon, the old reference is still the button's
        ' image. The identity check keeps it from being disposed while in use.
        If oldImage IsNot Nothing AndAlso oldImage IsNot BtnTT.Image Then oldImage.Dispose()

        ' _EingabeZiel is cleared on every call, whichever branch follows.
        _EingabeZiel = False
        ' For the own team, _updTTaktiv and the three buttons follow BtnWeiter.Enabled. If it is
        ' enabled, updating is on, BtnFreeze is off and BtnAkt and BtnZurück are on; otherwise
        ' each of these is reversed.
        If smSpieler.TeamId = smTT.TeamId Then              'eigene TT -> immer voll sichtbar
            SubjectGroup.Height = _TTHMax
            _TeamAktiv = True
            If BtnWeiter.Enabled Then
                _updTTaktiv = True
                BtnFreeze.Enabled = False
                BtnAkt.Enabled = True
                BtnZurück.Enabled = True
            Else
                _updTTaktiv = False
                BtnFreeze.Enabled = True
                BtnAkt.Enabled = False
                BtnZurück.Enabled = False
            End If
        Else
            ' For another team outside delivery, the box stays expanded but all three buttons are
            ' disabled and _updTTaktiv is False. In delivery it is collapsed and the boxes below
            ' are moved up. Neither branch changes _TeamAktiv.
            If Not smSim.Auslieferung Then
                SubjectGroup.Height = _TTHMax
                _updTTaktiv = False
                BtnFreeze.Enabled = False
                BtnAkt.Enabled = False
                BtnZurück.Enabled = False
            Else
                SubjectGroup.Height = _TTHMin
                locatePa()
            End If
        End If

    End Sub
    ''' <summary>
    ''' An expanded SubjectGroup is collapsed and smSim.StartNr is reset to 0 before fillTT, so
    ''' fillTT receives 0. A collapsed one goes through prepareTTupd.
    ''' </summary>
    Private Sub BtnTTClick_exec()
        Dim oldImage As System.Drawing.Image = BtnTT.Image

        If SubjectGroup.Height > _TTHMin Then         'TT ist ausgefahren

            BtnTT.Image = Image.FromFile(System.IO.Directory.GetCurrentDirectory & "/Controls/ARW03DN.ICO")
            SubjectGroup.Height = _TTHMin
            toolTipp.SetToolTip(BtnTT, TippAuf)
            smSim.StartNr = 0
            _SelectTT = False
            fillTT(True, False, smSim.StartNr)              '<- durch dieses fillTT wird Dtgrid akt
            locatePa()

        Else                                                'TT noch nicht ausgefahren

            prepareTTupd()
            ' This re-enables BtnTT after prepareTTupd, even when prepareTTupd disabled it for
            ' another team in delivery.
            BtnTT.Enabled = True

        End If
        If oldImage IsNot Nothing AndAlso oldImage IsNot BtnTT.Image Then oldImage.Dispose()

    End Sub

#End Region ' Teamtaktik

#Region " Panne "

    ''' <summary>
    ''' Places gpPanne below SubjectGroup, so SubjectGroup's current height decides where the rest
    ''' of this chain starts.
    ''' </summary>
    Private Sub locatePa()
        gpPanne.Location = New Point(gpPanne.Location.X, SubjectGroup.Location.Y + SubjectGroup.Height)
        locateSt()
    End Sub

    Private Sub BtnPanne_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnPanne.Click
        BtnPanneClick_exec()
    End Sub

    ''' <summary>
    ''' Unlike gpFahrer, the test is equality with _PaHMax. Any other height, not only _GrBoxHMin,
    ''' counts as collapsed, so a click expands the box.
    ''' </summary>
    Private Sub BtnPanneClick_exec()
        Dim oldImage As System.Drawing.Image = BtnPanne.Image
        If gpPanne.Height = _PaHMax Then
            BtnPanne.Image = Image.FromFile(System.IO.Directory.GetCurrentDirectory & "/Controls/ARW03DN.ICO")
            gpPanne.Height = _GrBoxHMin
            toolTipp.SetToolTip(BtnPanne, TippAuf)
        Else
            toolTipp.SetToolTip(BtnPanne, TippZu)
            BtnPanne.Image = Image.FromFile(System.IO.Directory.GetCurrentDirectory & "/Controls/ARW03UP.ICO")
            gpPanne.Height = _PaHMax
            ' Show makes the box visible if it was hidden; Focus then moves keyboard focus into
            ' the expanded box.
            gpPanne.Show()
            gpPanne.Focus()
        End If
        If oldImage IsNot Nothing Then oldImage.Dispose()
        locateSt()
    End Sub

#End Region ' Panne

#Region " Sturz "

    ''' <summary>
    ''' Places gpSturz below gpPanne and continues the chain to gpVerletzung.
    ''' </summary>
    Private Sub locateSt()
        gpSturz.Location = New Point(gpSturz.Location.X, gpPanne.Location.Y + gpPanne.Height)
        locateVl()
    End Sub


    Private Sub BtnSturz_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnSturz.Click
        BtnSturzClick_exec()
    End Sub

    ''' <summary>
    ''' Same equality-based toggle as gpPanne, using _StHMax, without a Show call.
    ''' </summary>
    Private Sub BtnSturzClick_exec()
        Dim oldImage As System.Drawing.Image = BtnSturz.Image
        If gpSturz.Height = _StHMax Then
            BtnSturz.Image = Image.FromFile(System.IO.Directory.GetCurrentDirectory & "/Controls/ARW03DN.ICO")
            gpSturz.Height = _GrBoxHMin
            toolTipp.SetToolTip(BtnSturz, TippAuf)
        Else
            toolTipp.SetToolTip(BtnSturz, TippZu)
            BtnSturz.Image = Image.FromFile(System.IO.Directory.GetCurrentDirectory & "/Controls/ARW03UP.ICO")
            gpSturz.Height = _StHMax
            gpSturz.Focus()
        End If
        If oldImage IsNot Nothing Then oldImage.Dispose()
        locateVl()
    End Sub

#End Region 'Sturz

#Region " Verletzung "

    ''' <summary>
    ''' Places gpVerletzung below gpSturz and continues to gpAusgeschieden.
    ''' </summary>
    Private Sub locateVl()
        gpVerletzung.Location = New Point(gpVerletzung.Location.X, gpSturz.Location.Y + gpSturz.Height)
        locateAuss()
    End Sub

    Private Sub BtnVerletzung_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnVerletzung.Click
        BtnVerlClick_exec()
    End Sub

    ''' <summary>
    ''' Toggles on equality with _VlHMax, then reflows only gpAusgeschieden below it.
    ''' </summary>
    Private Sub BtnVerlClick_exec()
        Dim oldImage As System.Drawing.Image = BtnVerletzung.Image
        If gpVerletzung.Height = _VlHMax Then
            BtnVerletzung.Image = Image.FromFile(System.IO.Directory.GetCurrentDirectory & "/Controls/ARW03DN.ICO")
            gpVerletzung.Height = _GrBoxHMin
            toolTipp.SetToolTip(BtnVerletzung, TippAuf)
        Else
            toolTipp.SetToolTip(BtnVerletzung, TippZu)
            BtnVerletzung.Image = Image.FromFile(System.IO.Directory.GetCurrentDirectory & "/Controls/ARW03UP.ICO")
            gpVerletzung.Height = _VlHMax
            gpVerletzung.Focus()
        End If
        If oldImage IsNot Nothing Then oldImage.Dispose()

        locateAuss()
    End Sub

#End Region ' Verletzung

#Region " Ausgeschieden "

    ''' <summary>
    ''' Last link of this chain; no further box is moved.
    ''' </summary>
    Private Sub locateAuss()
        gpAusgeschieden.Location = New Point(gpAusgeschieden.Location.X, gpVerletzung.Location.Y + gpVerletzung.Height)
    End Sub

    Private Sub BtnAuss_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnAuss.Click
        BtnAussClick_exec()
    End Sub

    ''' <summary>
    ''' No locate call follows, because nothing in this chain sits below gpAusgeschieden.
    ''' </summary>
    Private Sub BtnAussClick_exec()
        Dim oldImage As System.Drawing.Image = BtnAuss.Image
        If gpAusgeschieden.Height = _AussHMax Then
            BtnAuss.Image = Image.FromFile(System.IO.Directory.GetCurrentDirectory & "/Controls/ARW03DN.ICO")
            gpAusgeschieden.Height = _GrBoxHMin
            toolTipp.SetToolTip(BtnAuss, TippAuf)
        Else
            toolTipp.SetToolTip(BtnAuss, TippZu)
            BtnAuss.Image = Image.FromFile(System.IO.Directory.GetCurrentDirectory & "/Controls/ARW03UP.ICO")
            gpAusgeschieden.Height = _AussHMax
            gpAusgeschieden.Focus()
        End If
        If oldImage IsNot Nothing Then oldImage.Dispose()

    End Sub

#End Region ' Ausgeschieden

#End Region ' Rahmen - Gruppe

#Region " Rahmen - Etappe "

#Region " Profil "

    Private Sub BtnProfil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnProfil.Click
        BtnProfil_exec()
    End Sub

    ''' <summary>
    ''' Collapsing enables BtnProfEtp, and also BtnProfEtAb when smSim.EtpTypZf is off; BtnProfEtAb
    ''' is never disabled here. Expanding takes its height from cpProf.SetPicHöhe(_ProfHMax) and
    ''' disables BtnProfEtp.
    ''' </summary>
    Private Sub BtnProfil_exec()
        Dim oldImage As System.Drawing.Image = BtnProfil.Image
        If gpProfil.Height > _GrBoxHMin Then
            BtnProfil.Image = Image.FromFile(System.IO.Directory.GetCurrentDirectory & "/Controls/ARW03DN.ICO")
            gpProfil.Height = _GrBoxHMin
            toolTipp.SetToolTip(BtnProfil, TippAuf)
            BtnProfEtp.Enabled = True
            If Not smSim.EtpTypZf Then
                BtnProfEtAb.Enabled = True
            End If
        Else
            BtnProfil.Image = Image.FromFile(System.IO.Directory.GetCurrentDirectory & "/Controls/ARW03UP.ICO")
            gpProfil.Height = cpProf.SetPicHöhe(_ProfHMax)
            ' Profil is kept 34 pixels shorter than its box. For example, a returned height of 300
            ' makes Profil 266.
            Profil.Height = gpProfil.Height - 34
            toolTipp.SetToolTip(BtnProfil, TippZu)
            BtnProfEtp.Enabled = False
        End If
        If oldImage IsNot Nothing Then oldImage.Dispose()

        ' Two chains hang below gpProfil, so both locateZZ1 and locateGesEz must run after its
        ' height changes.
        locateZZ1()

        locateGesEz()
        ' The profile is redrawn only when the box is open, and only after the reflow.
        If gpProfil.Height > _GrBoxHMin Then
            ' The first 15 caption characters are kept and "Etappe" is appended. A caption shorter
            ' than 15 characters makes Substring throw ArgumentOutOfRangeException.
            gpProfil.Text = gpProfil.Text.Substring(0, 15) & "Etappe"
            gpProfil.Refresh()
            ' Scaling is set from smEtp.IstLg and smEtp.HöheMax before the profile and the riders
            ' are drawn onto Profil.
            cpProf.SetSkalierung(Profil, smEtp.IstLg, smEtp.HöheMax)
            cpProf.FillProfEtp(Profil, smSim.EtAbListObjBykm) 'Profil Etappe aufbereiten
            cpProf.FillProfEtpFhr(smSim, Me)
        End If


    End Sub

#End Region ' Profil

#Region " ZwZt1 "

    Private Sub locateZZ1()
        ZwZtGroup.Location = New Point(ZwZtGroup.Location.X, gpProfil.Location.Y + gpProfil.Height)
        locateSpr()
    End Sub

    Private Sub BtnZZ_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnZZ.Click
        ' _btnZZMan is set only here; BtnZZ_exec does not touch it, so calls from elsewhere leave
        ' it unchanged.
        _btnZZMan = True
        BtnZZ_exec()

    End Sub

    ''' <summary>
    ''' Toggles ZwZtGroup between _GrBoxHMin and _ZZ1_3HMax, then reflows SprGroup and everything
    ''' below it.
    ''' </summary>
    Private Sub BtnZZ_exec()
        Dim oldImage As System.Drawing.Image = BtnZZ.Image
        If ZwZtGroup.Height > _GrBoxHMin Then
            BtnZZ.Image = Image.FromFile(System.IO.Directory.GetCurrentDirectory & "/Controls/ARW03DN.ICO")
            ZwZtGroup.Height = _GrBoxHMin
            toolTipp.SetToolTip(BtnZZ, TippAuf)

        Else
            BtnZZ.Image = Image.FromFile(System.IO.Directory.GetCurrentDirectory & "/Controls/ARW03UP.ICO")
            ZwZtGroup.Height = _ZZ1_3HMax
            toolTipp.SetToolTip(BtnZZ, TippZu)
        End If
        If oldImage IsNot Nothing Then oldImage.Dispose()

        locateSpr()
    End Sub

#End Region ' ZwZt1

#Region " Sprint "

    ''' <summary>
    ''' Places SprGroup below ZwZtGroup and continues to gpBrg.
    ''' </summary>
    Private Sub locateSpr()
        SprGroup.Location = New Point(SprGroup.Location.X, ZwZtGroup.Location.Y + ZwZtGroup.Height)
        locateBrg1()
    End Sub

    Private Sub BtnSpr_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnSpr.Click
        BtnSpr_exec()
    End Sub

    ''' <summary>
    ''' Same height toggle, using _SPHMax.
    ''' </summary>
    Private Sub BtnSpr_exec()
        Dim oldImage As System.Drawing.Image = BtnSpr.Image
        If SprGroup.Height > _GrBoxHMin Then
            BtnSpr.Image = Image.FromFile(System.IO.Directory.GetCurrentDirectory & "/Controls/ARW03DN.ICO")
            SprGroup.Height = _GrBoxHMin
            toolTipp.SetToolTip(BtnSpr, TippAuf)
        Else
            BtnSpr.Image = Image.FromFile(System.IO.Directory.GetCurrentDirectory & "/Controls/ARW03UP.ICO")
            SprGroup.Height = _SPHMax
            toolTipp.SetToolTip(BtnSpr, TippZu)
        End If
        If oldImage IsNot Nothing Then oldImage.Dispose()
        locateBrg1()
    End Sub

#End Region ' Sprint

#Region " Bergpreis "
    ''' <summary>
    ''' Places gpBrg below SprGroup and continues to gpEndZtTm.
    ''' </summary>
    Private Sub locateBrg1()
        gpBrg.Location = New Point(gpBrg.Location.X, SprGroup.Location.Y + SprGroup.Height)
        LocateEZtTm()
    End Sub

    Private Sub BtnBrg1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnBrg.Click
        BtnBrg1_exec()
    End Sub

    ''' <summary>
    ''' Same height toggle, using _BPHMax.
    ''' </summary>
    Private Sub BtnBrg1_exec()
        Dim oldImage As System.Drawing.Image = BtnBrg.Image
        If gpBrg.Height > _GrBoxHMin Then
            BtnBrg.Image = Image.FromFile(System.IO.Directory.GetCurrentDirectory & "/Controls/ARW03DN.ICO")
            gpBrg.Height = _GrBoxHMin
            toolTipp.SetToolTip(BtnBrg, TippAuf)
        Else
            BtnBrg.Image = Image.FromFile(System.IO.Directory.GetCurrentDirectory & "/Controls/ARW03UP.ICO")
            gpBrg.Height = _BPHMax
            toolTipp.SetToolTip(BtnBrg, TippZu)
        End If
        If oldImage IsNot Nothing Then oldImage.Dispose()
        LocateEZtTm()
    End Sub

#End Region ' Bergpreis

#Region " EZtTeam "

    ''' <summary>
    ''' Places gpEndZtTm below gpBrg and continues to gpAggrFhr.
    ''' </summary>
    Private Sub LocateEZtTm()
        gpEndZtTm.Location = New Point(gpEndZtTm.Location.X, gpBrg.Location.Y + gpBrg.Height)
        LocateAggrFhr()
    End Sub

    Private Sub BtnEzTm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnEZtTm.Click
        BtnEZtTm_exec()
    End Sub

    ''' <summary>
    ''' Here the test is inverted: a height at or below _GrBoxHMin expands the box. TTEzTm is kept
    ''' 12 pixels shorter than gpEndZtTm.
    ''' </summary>
    Private Sub BtnEZtTm_exec()
        Dim oldImage As System.Drawing.Image = BtnEZtTm.Image
        If gpEndZtTm.Height <= _GrBoxHMin Then
            BtnEZtTm.Image = Image.FromFile(System.IO.Directory.GetCurrentDirectory & "/Controls/ARW03UP.ICO")
            gpEndZtTm.Height = _EndStTmHMax
            TTEzTm.Height = gpEndZtTm.Height - 12
            toolTipp.SetToolTip(BtnEZtTm, TippZu)
            gpEndZtTm.Focus()
        Else
            BtnEZtTm.Image = Image.FromFile(System.IO.Directory.GetCurrentDirectory & "/Controls/ARW03DN.ICO")
            gpEndZtTm.Height = _GrBoxHMin
            toolTipp.SetToolTip(BtnEZtTm, TippAuf)
        End If
        If oldImage IsNot Nothing Then oldImage.Dispose()
        LocateAggrFhr()

    End Sub

#End Region ' EZtTeam

#Region " Aggressivster Fahrer "

    ''' <summary>
    ''' Places gpAggrFhr below gpEndZtTm and continues to gpHeli.
    ''' </summary>
    Private Sub LocateAggrFhr()
        gpAggrFhr.Location = New Point(gpAggrFhr.Location.X, gpEndZtTm.Location.Y + gpEndZtTm.Height)
        LocateHeli()
    End Sub
    Private Sub BtnAggrFhr_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnAggrFhr.Click
        BtnAggrFhr_exec()
    End Sub

    ''' <summary>
    ''' fillStandAggrFhr runs on each expand, so the data shown is only as current as the last
    ''' opening.
    ''' </summary>
    Private Sub BtnAggrFhr_exec()
        Dim oldImage As System.Drawing.Image = BtnAggrFhr.Image
        If gpAggrFhr.Height <= _GrBoxHMin Then
            BtnAggrFhr.Image = Image.FromFile(System.IO.Directory.GetCurrentDirectory & "/Controls/ARW03UP.ICO")
            gpAggrFhr.Height = _AggrFhrHMax
            TTaggrFhr.Height = gpAggrFhr.Height - 12
            fillStandAggrFhr()
            toolTipp.SetToolTip(BtnAggrFhr, TippZu)
            gpAggrFhr.Focus()
        Else
            BtnAggrFhr.Image = Image.FromFile(System.IO.Directory.GetCurrentDirectory & "/Controls/ARW03DN.ICO")
            gpAggrFhr.Height = _GrBoxHMin
            toolTipp.SetToolTip(BtnAggrFhr, TippAuf)
        End If
        If oldImage IsNot Nothing Then oldImage.Dispose()
        LocateHeli()
    End Sub

#End Region ' Aggressivster Fahrer

#Region " Heliskopperspuren "

    ''' <summary>
    ''' When gpHeli is open, its height is recomputed so it ends 56 pixels above
    ''' DesktopBounds.Height, and gpHeliFb stays 32 pixels shorter. For example, height 900 and Y
    ''' 600 give gpHeli 244 and gpHeliFb 212.
    ''' </summary>
    Private Sub LocateHeli()
        gpHeli.Location = New Point(gpHeli.Location.X, gpAggrFhr.Location.Y + gpAggrFhr.Height)
        If gpHeli.Height > _GrBoxHMin Then
            gpHeli.Height = DesktopBounds.Height - 56 - gpHeli.Location.Y
            gpHeliFb.Height = gpHeli.Height - 32
        End If

    End Sub

    Private Sub BtnHeli_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnHeli.Click
        BtnHeli_exec()
    End Sub

    ''' <summary>
    ''' Expanding stretches gpHeli like LocateHeli, then opens and fills the tracks through cpHeli,
    ''' using the current _SelectTm and _SelectGr. Collapsing also closes gpHeliStr if it is open.
    ''' </summary>
    Private Sub BtnHeli_exec()
        Dim oldImage As System.Drawing.Image = BtnHeli.Image
        ' BtnHeliStr's icon is also replaced in both branches, so its old image is captured for
        ' disposal.
        Dim oldStrImage As System.Drawing.Image = BtnHeliStr.Image
        If gpHeli.Height <= _GrBoxHMin Then
            ' On the first expand, a _HeliSpurMaßstab of 0 is set to 1 and BtnHeliSpurGroß is
            ' enabled; later expands keep the stored value.
            If _HeliSpurMaßstab = 0 Then
                BtnHeliSpurGroß.Enabled = True
                _HeliSpurMaßstab = 1
            End If
            BtnHeli.Image = Image.FromFile(System.IO.Directory.GetCurrentDirectory & "/Controls/ARW03UP.ICO")
            gpHeli.Height = DesktopBounds.Height - 56 - gpHeli.Location.Y
            gpHeliFb.Height = gpHeli.Height - 32
            toolTipp.SetToolTip(BtnHeli, TippZu)
            cpHeli.openHeliSpuren()
            cpHeli.fillHeliSpuren(smSim, Me, _SelectTm, _SelectGr)
            BtnHeliStr.Image = Image.FromFile(System.IO.Directory.GetCurrentDirectory & "/Controls/ARW03DN.ICO")
            ' Zeitraffer is passed with 3.0 through smFunk.MinWert, and the result is written back
            ' as an Integer.
            Zeitraffer.Value = CInt(smFunk.MinWert(CSng(Zeitraffer.Value), 3.0F))
            ' _SelectTm is cleared only after fillHeliSpuren has used it.
            _SelectTm = 0

        Else
            BtnHeli.Image = Image.FromFile(System.IO.Directory.GetCurrentDirectory & "/Controls/ARW03DN.ICO")
            gpHeli.Height = _GrBoxHMin
            toolTipp.SetToolTip(BtnHeli, TippAuf)
            If gpHeliStr.Height <> _GrBoxHMin Then BtnHeliStr_exec()
            ' BtnHeliStr_exec has disposed the image taken above; the one it loaded is replaced next.
            oldStrImage = BtnHeliStr.Image
            BtnHeliStr.Image = Image.FromFile(System.IO.Directory.GetCurrentDirectory & "/Controls/MISC20.ICO")
            toolTipp.SetToolTip(BtnHeliStr, TippStrAuf)
        End If
        If oldImage IsNot Nothing Then oldImage.Dispose()
        ' oldStrImage is disposed only if it is not the image now on the button.
        If oldStrImage IsNot Nothing AndAlso oldStrImage IsNot BtnHeliStr.Image Then oldStrImage.Dispose()
        ' Layout is resumed only for this repaint and suspended again before returning, so gpHeli
        ' stays layout-suspended between calls.
        gpHeli.ResumeLayout()
        gpHeli.Refresh()
        gpHeli.SuspendLayout()
    End Sub

#End Region ' Heliskopterspuren

#End Region ' Rahmen - Etappe

#Region " Rahmen - Gesamtwertung "

#Region " Gesamtwertung - Etappen "
    ''' <summary>
    ''' Starts the second chain below gpProfil; the X coordinate is taken from gpGesStSpr.
    ''' </summary>
    Private Sub locateGesEz()
        gpGesStEz.Location = New Point(gpGesStSpr.Location.X, gpProfil.Location.Y + gpProfil.Height)
        locateGesSpr()
    End Sub

    Private Sub BtnGesEz_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnGesStEz.Click
        BtnGesEz_exec()
    End Sub

    ''' <summary>
    ''' Expands to _GesStHMax and keeps OverviewSingleGrid 12 pixels shorter, then reflows the boxes
    ''' below.
    ''' </summary>
    Private Sub BtnGesEz_exec()
        Dim oldImage As System.Drawing.Image = BtnGesStEz.Image
        If gpGesStEz.Height <= _GrBoxHMin Then

            BtnGesStEz.Image = Image.FromFile(System.IO.Directory.GetCurrentDirectory & "/Controls/ARW03UP.ICO")
            gpGesStEz.Height = _GesStHMax
            OverviewSingleGrid.Height = _GesStHMax - 12
            toolTipp.SetToolTip(BtnGesStEz, TippZu)
            gpGesStEz.Focus()
        Else
            BtnGesStEz.Image = Image.FromFile(System.IO.Directory.GetCurrentDirectory & "/Controls/ARW03DN.ICO")
            gpGesStEz.Height = _GrBoxHMin
            toolTipp.SetToolTip(BtnGesStEz, TippAuf)
        End If
        If oldImage IsNot Nothing Then oldImage.Dispose()
        locateGesSpr()

    End Sub

#End Region ' Gesamtwertung - Etappen

#Region " Gesamtwertung - Sprint "

    ''' <summary>
    ''' Places gpGesStSpr below gpGesStEz and continues to gpGesStBrg.
    ''' </summary>
    Private Sub locateGesSpr()
        gpGesStSpr.Location = New Point(gpGesStSpr.Location.X, gpGesStEz.Location.Y + gpGesStEz.Height)
        locateGesBrg()
    End Sub

    Private Sub BtnGesSpr_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnStSpr.Click
        BtnGesSpr_exec()
    End Sub

    ''' <summary>
    ''' Expands to _GesStSprHMax, the height also reused by the Bergpreis, NAW, Teams and
    ''' Aggr-Fahrer boxes.
    ''' </summary>
    Private Sub BtnGesSpr_exec()
        Dim oldImage As System.Drawing.Image = BtnStSpr.Image
        If gpGesStSpr.Height <= _GrBoxHMin Then

            BtnStSpr.Image = Image.FromFile(System.IO.Directory.GetCurrentDirectory & "/Controls/ARW03UP.ICO")
            gpGesStSpr.Height = _GesStSprHMax
            OverviewSpeedGrid.Height = _GesStSprHMax - 12
            toolTipp.SetToolTip(BtnStSpr, TippZu)
            gpGesStSpr.Focus()
        Else
            BtnStSpr.Image = Image.FromFile(System.IO.Directory.GetCurrentDirectory & "/Controls/ARW03DN.ICO")
            gpGesStSpr.Height = _GrBoxHMin
            toolTipp.SetToolTip(BtnStSpr, TippAuf)
        End If
        If oldImage IsNot Nothing Then oldImage.Dispose()
        locateGesBrg()

    End Sub

#End Region ' Gesamtwertung - Sprint

#Region " Gesamtwertung - Bergpreis "

    ''' <summary>
    ''' Places gpGesStBrg below gpGesStSpr and continues to gpGesStNaw.
    ''' </summary>
    Private Sub locateGesBrg()

        gpGesStBrg.Location = New Point(gpGesStBrg.Location.X, gpGesStSpr.Location.Y + gpGesStSpr.Height)
        locateGesNaw()
    End Sub

    Private Sub BtnGesBrg_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnStBrg.Click
        BtnGesBrg_exec()
    End Sub

    ''' <summary>
    ''' Same inverted toggle, sizing OverviewBearingGrid 12 pixels below _GesStSprHMax.
    ''' </summary>
    Private Sub BtnGesBrg_exec()
        Dim oldImage As System.Drawing.Image = BtnStBrg.Image
        If gpGesStBrg.Height <= _GrBoxHMin Then
            BtnStBrg.Image = Image.FromFile(System.IO.Directory.GetCurrentDirectory & "/Controls/ARW03UP.ICO")
            gpGesStBrg.Height = _GesStSprHMax
            OverviewBearingGrid.Height = _GesStSprHMax - 12
            toolTipp.SetToolTip(BtnStBrg, TippZu)
            gpGesStBrg.Focus()
        Else
            BtnStBrg.Image = Image.FromFile(System.IO.Directory.GetCurrentDirectory & "/Controls/ARW03DN.ICO")
            gpGesStBrg.Height = _GrBoxHMin
            toolTipp.SetToolTip(BtnStBrg, TippAuf)
        End If
        If oldImage IsNot Nothing Then oldImage.Dispose()
        locateGesNaw()

    End Sub
#End Region ' Gesamtwertung - Bergpreis

#Region " Gesamtwertung - NAW "

    ''' <summary>
    ''' Places gpGesStNaw below gpGesStBrg and continues to gpGesStTm.
    ''' </summary>
    Private Sub locateGesNaw()

        gpGesStNaw.Location = New Point(gpGesStNaw.Location.X, gpGesStBrg.Location.Y + gpGesStBrg.Height)
        locateGesTm()
    End Sub

    Private Sub BtnGesNaw_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnStNaw.Click
        BtnGesNaw_exec()
    End Sub

    ''' <summary>
    ''' Same toggle for OverviewNavigationGrid.
    ''' </summary>
    Private Sub BtnGesNaw_exec()
        Dim oldImage As System.Drawing.Image = BtnStNaw.Image
        If gpGesStNaw.Height <= _GrBoxHMin Then
            BtnStNaw.Image = Image.FromFile(System.IO.Directory.GetCurrentDirectory & "/Controls/ARW03UP.ICO")
            gpGesStNaw.Height = _GesStSprHMax
            OverviewNavigationGrid.Height = _GesStSprHMax - 12
            toolTipp.SetToolTip(BtnStNaw, TippZu)
            gpGesStNaw.Focus()
        Else
            BtnStNaw.Image = Image.FromFile(System.IO.Directory.GetCurrentDirectory & "/Controls/ARW03DN.ICO")
            gpGesStNaw.Height = _GrBoxHMin
            toolTipp.SetToolTip(BtnStNaw, TippAuf)
        End If
        If oldImage IsNot Nothing Then oldImage.Dispose()
        locateGesTm()

    End Sub
#End Region ' Gesamtwertung - NAW

#Region " Gesamtwertung - Teams "

    ''' <summary>
    ''' Places gpGesStTm below gpGesStNaw and continues to gpGesAggrFhr.
    ''' </summary>
    Private Sub locateGesTm()

        gpGesStTm.Location = New Point(gpGesStTm.Location.X, gpGesStNaw.Location.Y + gpGesStNaw.Height)
        locateGesAggrFhr()
    End Sub

    Private Sub BtnGesTm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnGesStEzTm.Click
        BtnGesTm_exec()
    End Sub

    ''' <summary>
    ''' Same toggle for OverviewTimeGrid.
    ''' </summary>
    Private Sub BtnGesTm_exec()
        Dim oldImage As System.Drawing.Image = BtnGesStEzTm.Image
        If gpGesStTm.Height <= _GrBoxHMin Then
            BtnGesStEzTm.Image = Image.FromFile(System.IO.Directory.GetCurrentDirectory & "/Controls/ARW03UP.ICO")
            gpGesStTm.Height = _GesStSprHMax
            OverviewTimeGrid.Height = _GesStSprHMax - 12
            toolTipp.SetToolTip(BtnGesStEzTm, TippZu)
            gpGesStTm.Focus()
        Else
            BtnGesStEzTm.Image = Image.FromFile(System.IO.Directory.GetCurrentDirectory & "/Controls/ARW03DN.ICO")
            gpGesStTm.Height = _GrBoxHMin
            toolTipp.SetToolTip(BtnGesStEzTm, TippAuf)
        End If
        If oldImage IsNot Nothing Then oldImage.Dispose()
        locateGesAggrFhr()

    End Sub
#End Region ' Gesamtwertung - Teams

#Region " Gesamtwertung - Aggr-Fahrer "

    ''' <summary>
    ''' Places gpGesAggrFhr below gpGesStTm and continues to gpHeliStr.
    ''' </summary>
    Private Sub locateGesAggrFhr()
        gpGesAggrFhr.Location = New Point(gpGesAggrFhr.Location.X, gpGesStTm.Location.Y + gpGesStTm.Height)
        locateHeliStr()

    End Sub
    Private Sub BtnGesAggrFhr_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnGesAggrFhr.Click
        BtnGesAggrFhr_exec()
    End Sub


    ''' <summary>
    ''' Same inverted toggle using _GesStSprHMax, then reflows gpHeliStr.
    ''' </summary>
    Private Sub BtnGesAggrFhr_exec()
        Dim oldImage As System.Drawing.Image = BtnGesAggrFhr.Image

        If gpGesAggrFhr.Height <= _GrBoxHMin Then
            BtnGesAggrFhr.Image = Image.FromFile(System.IO.Directory.GetCurrentDirectory & "/Controls/ARW03UP.ICO")
            gpGesAggrFhr.Height = _GesStSprHMax
            TTEzTm.Height = _GesStSprHMax - 12
            toolTipp.SetToolTip(BtnGesAggrFhr, TippZu)
            gpGesAggrFhr.Focus()
        Else
            BtnGesAggrFhr.Image = Image.FromFile(System.IO.Directory.GetCurrentDirectory & "/Controls/ARW03DN.ICO")
            gpGesAggrFhr.Height = _GrBoxHMin
            toolTipp.SetToolTip(BtnGesAggrFhr, TippAuf)
        End If
        If oldImage IsNot Nothing Then oldImage.Dispose()
        locateHeliStr()

    End Sub

#End Region ' Gesamtwertung - Aggr-Fahrer

#Region "Gesamtwertung - Heliskopterspuren-Steuerung "
    ''' <summary>
    ''' Last link of the second chain.
    ''' </summary>
    Private Sub locateHeliStr()

        gpHeliStr.Location = New Point(gpHeliStr.Location.X, gpGesAggrFhr.Location.Y + gpGesAggrFhr.Height)

    End Sub

    Private Sub BtnHeliStr_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnHeliStr.Click
        BtnHeliStr_exec()
    End Sub

    ''' <summary>
    ''' gpHeliStr opens only while gpHeli is open. Otherwise nothing changes, and the identity check
    ''' keeps the unchanged icon from being disposed.
    ''' </summary>
    Private Sub BtnHeliStr_exec()
        Dim oldImage As System.Drawing.Image = BtnHeliStr.Image
        If gpHeliStr.Height <= _GrBoxHMin Then
            If gpHeli.Height > _GrBoxHMin Then
                BtnHeliStr.Image = Image.FromFile(System.IO.Directory.GetCurrentDirectory & "/Controls/ARW03UP.ICO")
                gpHeliStr.Height = _HeliStrHMax
                toolTipp.SetToolTip(BtnHeliStr, TippZu)
                gpHeliStr.Focus()
            End If

        Else
            BtnHeliStr.Image = Image.FromFile(System.IO.Directory.GetCurrentDirectory & "/Controls/ARW03DN.ICO")
            gpHeliStr.Height = _GrBoxHMin
            toolTipp.SetToolTip(BtnHeliStr, TippAuf)
        End If
        If oldImage IsNot Nothing AndAlso oldImage IsNot BtnHeliStr.Image Then oldImage.Dispose()
        gpHeliStr.Refresh()
    End Sub

#End Region ' Gesamtwertung - Heliskopterspuren-Steuerung 

#End Region ' Rahmen - Gesamtwertung

#End Region ' Rahmen - Behandlung

#Region " Funktionen "

    ''' <summary>
    ''' Stores the clicked row in GridRowSelected so gridTm_Key can tell mouse from arrow-key moves.
    ''' A click outside a cell passes Nothing, which clears the team filter.
    ''' </summary>
    Private Sub gridTm_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Teams.MouseDown
        Dim hti As DataGrid.HitTestInfo
        Dim abk As String
        hti = Teams.HitTest(e.X, e.Y)
        GridRowSelected = hti.Row
        smSim.StartNr = 0
        ' An open SubjectGroup is collapsed first; with StartNr already 0, fillTT refreshes
        ' without a selected start number.
        If SubjectGroup.Height > _TTHMin Then BtnTTClick_exec()
        If hti.Type = DataGrid.HitTestType.Cell Then
            abk = CStr(Teams.Item(hti.Row, 0))
        Else
            abk = Nothing
        End If
        gridTm_Select(abk)
    End Sub

    ''' <summary>
    ''' Reacts only when the current row is exactly one away from GridRowSelected, as with an arrow
    ''' key. For example, from row 4, moving to 5 selects the new team, while jumping to 7 is
    ''' ignored. After a mouse click the difference is 0, so the click is not handled twice.
    ''' </summary>
    Private Sub gridTm_Key(ByVal sender As Object, ByVal e As System.EventArgs) Handles Teams.CurrentCellChanged
        Dim abk As String
        If Math.Abs(Teams.CurrentRowIndex - GridRowSelected) = 1 Then
            abk = CStr(Teams.Item(Teams.CurrentRowIndex, 0))
            gridTm_Select(abk)
            GridRowSelected = Teams.CurrentRowIndex
        End If
    End Sub

    ''' <summary>
    ''' With no abbreviation, both _SelectTm and smSim.SelTmCpR are reset to 0. Otherwise the team
    ''' is looked up by abbreviation, its TeamId becomes _SelectTm and is copied to smSim.SelTmCpR,
    ''' and the rider list is refilled.
    ''' </summary>
    Private Sub gridTm_Select(ByVal abk As String)
        If abk = Nothing Then
            If smSim.EtpTypZf Then
                ' The list is refilled without a team filter before _SelectTm is cleared; both
                ' variants get 0.
                fillFahrerZf(0)
            Else
                fillFahrer(0, _SelectGr)
            End If
            _SelectTm = 0
            smSim.SelTmCpR = 0
        Else
            ' smSplrTemp only checks that a player exists for abk; smSpieler and the index are
            ' then read again with the same key.
            smSplrTemp = smSim.SimSplrObjKey(abk)
            If smSplrTemp IsNot Nothing Then
                SimTeamN.Text = smSplrTemp.TeamName
                SimTeamAbk.Text = smSplrTemp.TeamAbk
                smSim.SimSplrIdx = smSim.SimSplrIdxKey(abk)
                smSpieler = smSim.SimSplrObjKey(abk)
            End If
            smTeam = smSim.TeamObjKeyAbk(abk)
            _SelectTm = CInt(smTeam.TeamId)
            smSim.SelTmCpR = _SelectTm
            _SelectGr = 0  'Muss auf Null, sonst fehlt Aufbereitung in Fahrer
            If smSim.EtpTypZf Then
                fillFahrerZf(_SelectTm)
            Else
                fillFahrer(_SelectTm, _SelectGr)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same row tracking as gridTm_Click, but the team in smSim.SelTmCpR is cleared at once. A
    ''' click outside a cell selects group 0.
    ''' </summary>
    Private Sub gridGr_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Gruppen.MouseDown
        Dim hti As DataGrid.HitTestInfo
        Dim grp As Integer
        hti = Gruppen.HitTest(e.X, e.Y)
        GridRowSelected = hti.Row
        smSim.SelTmCpR = 0
        smSim.StartNr = 0
        If SubjectGroup.Height > _TTHMin Then BtnTTClick_exec()
        If hti.Type = DataGrid.HitTestType.Cell Then
            grp = CInt(Gruppen.Item(hti.Row, 0))
        Else
            grp = 0
        End If
        gridGr_Select(grp)

    End Sub

    ''' <summary>
    ''' Same one-row rule as gridTm_Key, applied to the Gruppen grid.
    ''' </summary>
    Private Sub gridGr_Key(ByVal sender As Object, ByVal e As System.EventArgs) Handles Gruppen.CurrentCellChanged
        Dim grp As Integer
        If Math.Abs(Gruppen.CurrentRowIndex - GridRowSelected) = 1 Then
            grp = CInt(Gruppen.Item(Gruppen.CurrentRowIndex, 0))
            gridGr_Select(grp)
            GridRowSelected = Gruppen.CurrentRowIndex
        End If
    End Sub

    ''' <summary>
    ''' For group n, adds up AnzFhr of groups 1 to n-1, so j+1 is the standings position of the
    ''' group's first rider. For example, groups of 5 and 3 riders make grp 3 look up position 9.
    ''' </summary>
    Private Sub gridGr_Select(ByVal grp As Integer)
        ' j starts at 0, so group 1 skips the loop and looks up position 1.
        Dim i, j As Integer
        ' Any exception shows its message outside delivery, the steps after the failing one are
        ' skipped, and the rider list is then refilled for the group without a team.
        Try
            If grp = 0 Then
                _SelectGr = 0
            Else
                _SelectGr = grp
                Zeitraffer_ValueChanged_exec(_SelectGr)
                For i = 1 To grp - 1
                    _groupSettings = smSim.GrpObjKeyNr(i)
                    j += _groupSettings.AnzFhr
                Next
                smStand = smSim.StandObjKeyPos(j + 1)                    'erster Fahrer der Gruppe
                If smStand IsNot Nothing Then
                    fillStraße(smStand.StrAbId)
                    fillAvgGeschw(smStand)
                    _SelectGrFhr = smStand.StartNr
                End If
                ' The tracks are refilled while _SelectTm still holds the previous team, before it
                ' is cleared below.
                If gpHeli.Height > _GrBoxHMin Then cpHeli.fillHeliSpuren(smSim, Me, _SelectTm, _SelectGr)
            End If
            ' Whether or not the steps above fail, the team filter ends at 0 and the rider list is
            ' filtered by group only.
            _SelectTm = 0
            fillFahrer(_SelectTm, _SelectGr)
        Catch ex As Exception
            If smSim.Auslieferung = False Then MsgBox(ex.ToString)
            _SelectTm = 0
            fillFahrer(_SelectTm, _SelectGr)
        End Try

    End Sub
#End Region ' Funktionen

End Class
