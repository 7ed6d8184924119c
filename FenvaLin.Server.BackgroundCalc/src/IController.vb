' Declares what a background calculation may call on its controller: it can read the Running and
' Schritt flags and report progress, failure or completion.
Option Strict On
Option Explicit On

Public Interface IController
#Region "Vom Calc aufzurufen"
 ReadOnly Property Running As Boolean
 ReadOnly Property Schritt As Boolean
 Sub Display(ByVal etAbIdx As Integer, ByVal strAbIdx As Integer, ByVal ZzIdx As Integer, ByVal SwIdx As Integer, ByVal BwIdx As Integer, ByVal smCalc As Integer)
 Sub Failed(ByVal e As Exception)
 Sub Completed(ByVal cancelled As Boolean)
#End Region

End Interface
