Imports System.Globalization
Imports System.Threading
Imports System.Windows.Forms
Imports FenvaLin.Client.VerwCockpit
Imports FenvaLin.Server.SimSteuerung
Imports FenvaLin.Server.Simulator
Imports VerwGeografie
Imports VerwTeilnehmer
Imports Xunit

''' <summary>
''' Jedes Formular der acht Teile lässt sich bauen (mit seinen Ressourcen), und die Hilfe eines Dialogs zeigt ihr Thema.
''' </summary>
Public Class FormularTests

    ''' <summary>
    ''' Builds the forms of the client, server and administration parts under the German culture and
    ''' checks images taken from their resources, then checks that a dialog's help button shows its
    ''' topic in a message box. The constructor, which xUnit runs before each test, sets both thread
    ''' cultures so resource lookup and formats match on any machine. The help box is modal, so a
    ''' Windows Forms timer reads and closes it while the button click waits.
    ''' </summary>
    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
        Thread.CurrentThread.CurrentUICulture = New CultureInfo("de-DE")
    End Sub

    <Fact>
    Public Sub JedesFormularLässtSichBauen()
        Dim conn = TestDb.Neu()
        Dim sim As New SimSimulation(conn)
        Dim ini As New InitHandler With {.Jahr = 2016, .smSim = sim}
        ' Built before the array because the start-time dialog at index 16 takes this same
        ' instance as an argument.
        Dim tourFolge As New TourEtpFoDialog(2016)
        ' Construction is the test: any exception from a constructor or its resources fails it;
        ' index 1 is the map and index 23 the tour team check read below.
        Dim formulare As Form() = {
            New FenvaLin.Server.DB_Daten.FehlerMessage(), New SubGeografie.Karte("U"),
            New CpRahmen(conn, ini, New StartHandler(ini, New ZielHandler, 1), Nothing), New Zeitstrahl(4, 48), New StandingsForm(sim, "EtpZeit"),
            New IntermediateStandingsForm(sim, "ZwZt", 0, False), New SimModJFDialog(sim, New SimEtappe(), 0),
            New SimSelEtpErgDlg(conn, sim),
            New EAModDialog(1, 1, False), New EAPrüfDialog(1, 90), New EASelDialog(1), New EA_DBclear(),
            New EtpNeuDialog(), New EtpSelectDialog(), New OrtModDialog(), tourFolge,
            New TourEtpFoStZeit(1, Nothing, tourFolge), New TourNeuDialog(False, 1, 2016), New TourSelDialog(1),
            New TeamDialog(), New FahrerDialog(), New FahrerLstgDialog(), New TeamFhrDialog(), New TourTeamCheck(), New AuftragMessage()}
        ' Die Bilder kommen aus den Ressourcen der Formulare.
        Assert.NotNull(CType(formulare(1).Controls.Find("BtnLupePLus", True)(0), Button).Image)
        Assert.NotNull(CType(formulare(23).Controls.Find("Picgelb", True)(0), PictureBox).Image)
        For Each frm In formulare
            frm.Dispose()
        Next
    End Sub

    <Fact>
    Public Sub HilfeZeigtIhrThema()
        ' Called only for its effect; the returned connection is not used.
        TestDb.Neu()
        Dim titel As String = Nothing
        Dim text As String = Nothing
        Dim uhr As New System.Windows.Forms.Timer With {.Interval = 100}
        ' Runs on the UI thread inside the message box's own loop; it stops the timer on the first
        ' tick that finds the box, reads the text from the private field msgbox_text by reflection
        ' and closes the box so PerformClick can return.
        AddHandler uhr.Tick, Sub()
                                 Dim box = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
                                 If box Is Nothing Then Return
                                 uhr.Stop()
                                 titel = box.Text
                                 text = CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
                                 box.Close()
                             End Sub
        Using dlg As New TeamDialog()
            dlg.Show()
            uhr.Start()
            CType(dlg.Controls.Find("btnHelp", True)(0), Button).PerformClick()
        End Using
        Assert.Equal("Hilfe: Team verwalten", titel)
        Assert.StartsWith("Hier legen Sie Teams", text)
    End Sub
End Class
