' Declares the display side of a background calculation: started with a FahrtController, it
' receives progress, failure and completion reports, along with pause, single-step and time-lapse
' commands.
Option Explicit On
Option Strict On
Option Infer Off
Imports FenvaLin.Controller


Public Interface ICockpit

 Sub Start(ByVal controller As FahrtController)

 Sub Display(ByVal etAbIdx As Integer, ByVal strAbIdx As Integer, ByVal zZIdx As Integer, ByVal SwIdx As Integer, ByVal BwIdx As Integer, ByVal smCalc As Integer)

 Sub Failed(ByVal e As Exception)

 'Hintergrundrechnung stoppen
 Sub Pause()

 'Hintergrundrechnung läuft, aber nur einen Schritt ausführen
 Sub Schritt()

 Sub Completed(ByVal cancelled As Boolean)

 Sub Zeitraffer_ValueChanged_exec(ByVal SelectGr As Integer)

End Interface
