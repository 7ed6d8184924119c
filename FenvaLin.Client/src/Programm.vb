Imports System.Globalization
Imports System.Threading

''' <summary>
''' The program's start: German culture, as the code's date and number texts assume, then the main window.
''' </summary>
Public Module Programm
    Public Sub Main()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
        Thread.CurrentThread.CurrentUICulture = New CultureInfo("de-DE")
        CultureInfo.DefaultThreadCurrentCulture = Thread.CurrentThread.CurrentCulture
        CultureInfo.DefaultThreadCurrentUICulture = Thread.CurrentThread.CurrentCulture
        Application.EnableVisualStyles()
        Application.Run(New Hauptfenster())
    End Sub
End Module
