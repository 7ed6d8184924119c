''' <summary>
''' Reads rows of the Typ table, each keyed by Objekt, Klasse and Ausprägung and carrying a
''' Beschreibung and a numeric Wert. selABWbyOK opens a reader over all rows of one Objekt and
''' Klasse pair in Ausprägung order and keeps it in the public rst field; ReadNextABW steps through
''' it into the properties, and Abschließen closes it. getAbyOKB uses that pair of calls to find the
''' row with a given Beschreibung, while selBWbyOKA fetches a single row by all three keys.
''' Exceptions are caught, shown in a message box and reported as False.
''' </summary>
Public Class Typ
    Private conn As OleDb.OleDbConnection
    Private sql As String
    Private cmd As OleDb.OleDbCommand
    ''' <summary>
    ''' Public, so callers can reach the open reader directly; every method of the class shares it.
    ''' </summary>
    Public rst As OleDb.OleDbDataReader
    Private rstFound As Boolean
    Private _Objekt As String
    Private _Klasse As String
    Private _Ausprägung As String
    Private _Beschreibung As String
    Private _Wert As Single

#Region "Gemeinsame Methoden"
    Public Sub New()
    End Sub

    Public Sub Abschließen(Optional ByVal mitFinalize As Boolean = False)
        ' ====== Gibt es einen noch nicht geschlossenen Recordset,
        '        wird er geschlossen.                            ======
        If Not rst Is Nothing Then rst.Close()
        ' ------ Bei übergabe von "True" wird Finalize() aufgerufen ------
        If mitFinalize Then Finalize()
    End Sub

#End Region

#Region "Eigenschaften"
    Public Property Objekt() As String
        Get
            Return _Objekt
        End Get
        Set(ByVal Value As String)
            _Objekt = Value
        End Set
    End Property
    Public Property Klasse() As String
        Get
            Return _Klasse
        End Get
        Set(ByVal Value As String)
            _Klasse = Value
        End Set
    End Property
    Public Property Auspraegung() As String
        Get
            Return _Ausprägung
        End Get
        Set(ByVal Value As String)
            _Ausprägung = Value
        End Set
    End Property
    Public Property Beschreibung() As String
        Get
            Return _Beschreibung
        End Get
        Set(ByVal Value As String)
            _Beschreibung = Value
        End Set
    End Property
    Public Property Wert() As Single
        Get
            Return _Wert
        End Get
        Set(ByVal Value As Single)
            _Wert = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Returns True when a row of the given Objekt and Klasse has a Beschreibung equal to beschr;
    ''' the properties then hold that row, so Auspraegung gives its key. Without a match, the result
    ''' stays at its default of False and the properties hold the last row read. VB string equality
    ''' treats Nothing like an empty string, so a NULL Beschreibung matches a beschr of Nothing or
    ''' of an empty string.
    ''' </summary>
    Public Function getAbyOKB(ByVal conn As OleDb.OleDbConnection, ByVal obj As String, ByVal kls As String, ByVal beschr As String) As Boolean
        selABWbyOK(conn, obj, kls)
        Do While ReadNextABW()
            If _Beschreibung = beschr Then
                getAbyOKB = True
                Exit Do
            End If
        Loop
        ' Runs on both outcomes, including the early Exit Do, so the reader is always closed.
        Abschließen(False)
    End Function

    Public Sub selABWbyOK(ByVal conn As OleDb.OleDbConnection, ByVal obj As String, ByVal kls As String)
        Try
            sql = "SELECT Ausprägung, Beschreibung, Wert " & _
                "FROM Typ " & _
                "WHERE Objekt = ? " & _
                "AND Klasse = ? " & _
                "ORDER BY Ausprägung"
            cmd = New OleDb.OleDbCommand(sql, conn)
            ' A Nothing argument is replaced by an empty string, so the parameter always has a
            ' value to compare.
            cmd.Parameters.Add("@obj", OleDb.OleDbType.VarWChar).Value = If(obj, String.Empty)
            cmd.Parameters.Add("@kls", OleDb.OleDbType.VarWChar).Value = If(kls, String.Empty)
            rst = cmd.ExecuteReader()
        Catch expl As System.Exception
            MsgBox(expl.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Same query as the overload above, run inside the caller's transaction.
    ''' </summary>
    Public Sub selABWbyOK(ByVal conn As OleDb.OleDbConnection, ByVal trans As OleDb.OleDbTransaction, ByVal obj As String, ByVal kls As String)
        Try
            sql = "SELECT Ausprägung, Beschreibung, Wert " & _
                "FROM Typ " & _
                "WHERE Objekt = ? " & _
                "AND Klasse = ? " & _
                "ORDER BY Ausprägung"
            cmd = New OleDb.OleDbCommand(sql, conn, trans)
            cmd.Parameters.Add("@obj", OleDb.OleDbType.VarWChar).Value = If(obj, String.Empty)
            cmd.Parameters.Add("@kls", OleDb.OleDbType.VarWChar).Value = If(kls, String.Empty)
            rst = cmd.ExecuteReader()
        Catch expl As System.Exception
            MsgBox(expl.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' When the rows are exhausted, the properties are left unchanged rather than cleared. A NULL
    ''' Beschreibung becomes Nothing and a NULL Wert becomes 0.
    ''' </summary>
    Public Function ReadNextABW() As Boolean
        ' ------ lesen des nächsten Datensatzes ------
        Try
            rstFound = rst.Read()
            If rstFound Then
                ' ====== Datensatz gefunden - Werte in Eigenschaften übertragen ======
                _Ausprägung = rst.GetString(rst.GetOrdinal("Ausprägung"))
                If Not rst.IsDBNull(rst.GetOrdinal("Beschreibung")) Then _
                    _Beschreibung = rst.GetString(rst.GetOrdinal("Beschreibung")) Else _Beschreibung = Nothing
                If Not rst.IsDBNull(rst.GetOrdinal("Wert")) Then _
                    _Wert = rst.GetFloat(rst.GetOrdinal("Wert")) Else _Wert = 0
            End If
        Catch expl As System.Exception
            rstFound = False
            MsgBox(expl.ToString)
        End Try

        ' ------ Rückgabewert der Funktion ------
        Return rstFound
    End Function
    ''' <summary>
    ''' Looks up one row by Objekt, Klasse and Ausprägung and copies its Beschreibung and Wert into
    ''' the properties, setting them to Nothing and 0 when nothing matches. The reader stays open in
    ''' rst after the call, so Abschließen must close it.
    ''' </summary>
    Public Function selBWbyOKA(ByVal conn As OleDb.OleDbConnection, ByVal trans As OleDb.OleDbTransaction, ByVal obj As String, ByVal kls As String, _
                               ByVal apr As String) As Boolean
        ' ====== Lesen der Beschreibung und des wertes aus Objekt, Klasse und Ausprägung ======
        Try
            sql = "SELECT Beschreibung, Wert " & _
                "FROM Typ " & _
                "WHERE Objekt = ? " & _
                "AND Klasse = ? " & _
                "AND Ausprägung = ?"
            cmd = New OleDb.OleDbCommand(sql, conn, trans)
            cmd.Parameters.Add("@obj", OleDb.OleDbType.VarWChar).Value = If(obj, String.Empty)
            cmd.Parameters.Add("@kls", OleDb.OleDbType.VarWChar).Value = If(kls, String.Empty)
            cmd.Parameters.Add("@apr", OleDb.OleDbType.VarWChar).Value = If(apr, String.Empty)
            rst = cmd.ExecuteReader()
            rstFound = rst.Read()
            If rstFound Then
                ' ====== Datensatz gefunden - Werte in Eigenschaften übertragen ======
                If Not rst.IsDBNull(rst.GetOrdinal("Beschreibung")) Then _
                    _Beschreibung = rst.GetString(rst.GetOrdinal("Beschreibung")) Else _Beschreibung = Nothing
                If Not rst.IsDBNull(rst.GetOrdinal("Wert")) Then _
                    _Wert = rst.GetFloat(rst.GetOrdinal("Wert")) Else _Wert = 0
            Else
                _Beschreibung = Nothing
                _Wert = 0
            End If
        Catch expl As System.Exception
            rstFound = False
            MsgBox(expl.ToString)
        End Try
        ' ------ Rückgabewert der Funktion ------
        Return rstFound
    End Function
    End Class
