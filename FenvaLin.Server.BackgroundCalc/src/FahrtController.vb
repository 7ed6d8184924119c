Imports System.Threading

''' <summary>
''' Runs the calculation on its own thread and hands its reports to the cockpit on the cockpit's
''' thread. A run asked for while the previous one is still ending starts when that one has ended
''' (unless it ended the stage), so two runs never work on one simulation at the same time.
''' </summary>
Public Class FahrtController
    Implements IController

    Private mCockpit As ICockpit
    Private mRunning As Boolean
    Private mSchritt As Boolean
    Private mThread As Thread
    Private mWartend As ICalc

    Public Sub New(ByVal cockpit As ICockpit)
        mCockpit = cockpit
    End Sub

    Public Sub Start(ByVal calc As ICalc)
        mSchritt = False
        mCockpit.Start(Me)
        Starten(calc)
    End Sub

    Public Sub Pause()
        mRunning = False
        mCockpit.Pause()
    End Sub

    Public Sub Weiter(ByVal calc As ICalc)
        Start(calc)
    End Sub

    Public Sub Schritt(ByVal calc As ICalc)
        mSchritt = True
        mCockpit.Schritt()
        Starten(calc)
    End Sub

    Public Sub Failed(ByVal e As Exception) Implements IController.Failed
        mRunning = False
        Melden(Sub() mCockpit.Failed(e))
    End Sub

    Public ReadOnly Property Running() As Boolean Implements IController.Running
        Get
            Return mRunning
        End Get
    End Property

    Public ReadOnly Property SchrittModus() As Boolean Implements IController.Schritt
        Get
            Return mSchritt
        End Get
    End Property

    Public Sub Display(ByVal etAbIdx As Integer, ByVal strAbIdx As Integer, ByVal ZzIdx As Integer, ByVal SwIdx As Integer, ByVal BwIdx As Integer, ByVal smCalc As Integer) Implements IController.Display
        Melden(Sub() mCockpit.Display(etAbIdx, strAbIdx, ZzIdx, SwIdx, BwIdx, smCalc))
    End Sub

    Public Sub Completed(ByVal cancelled As Boolean) Implements IController.Completed
        Melden(Sub()
                   If mWartend Is Nothing Or cancelled Then
                       mWartend = Nothing
                       mCockpit.Completed(cancelled)
                   Else
                       Laufen(mWartend)
                   End If
               End Sub)
    End Sub

    Private Sub Starten(ByVal calc As ICalc)
        calc.Init(Me)
        If mThread IsNot Nothing AndAlso mThread.IsAlive Then
            mWartend = calc
        Else
            Laufen(calc)
        End If
    End Sub

    Private Sub Laufen(ByVal calc As ICalc)
        mWartend = Nothing
        mRunning = True
        mThread = New Thread(AddressOf calc.Start)
        mThread.IsBackground = True
        mThread.Start()
    End Sub

    ''' <summary>
    ''' The calculation waits until the cockpit has taken the report. A cockpit already closed
    ''' takes none.
    ''' </summary>
    Private Sub Melden(ByVal aufruf As Action)
        Dim form As Control = TryCast(mCockpit, Control)
        If form IsNot Nothing AndAlso (form.IsDisposed OrElse Not form.IsHandleCreated) Then Return
        If form IsNot Nothing AndAlso form.InvokeRequired Then
            form.Invoke(aufruf)
        Else
            aufruf()
        End If
    End Sub

End Class
