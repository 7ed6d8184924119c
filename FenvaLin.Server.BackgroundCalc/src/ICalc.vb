''' <summary>
''' Das Hintergrund-Calc Objekt wird in Init(controller) von aussen übergeben
''' und wird via Start() aufgerufen.
''' </summary>
Public Interface ICalc
''' <summary>
''' Keep this controller; progress, failures and completion are reported through it.
''' </summary>
Sub Init(ByVal controller As IController)
''' <summary>
''' Start starten
''' </summary>
Sub Start()
End Interface
