' Stand-in for the Access engine's OleDb provider (System.Data.OleDb), which Mono does not have.
' It holds only the members the program calls and hands the program's SQL to SQLite through
' Mono.Data.Sqlite: "?" markers are bound by position, values are stored as SQLite can compare them,
' and the readers read the text forms that the program writes (culture dates, "H:M" times,
' decimal commas) as Access would have.
Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace OleDb

    Public Enum OleDbType
        SmallInt = 2
        [Integer] = 3
        [Single] = 4
        [Double] = 5
        [Boolean] = 11
        TinyInt = 16
        [Char] = 129
        DBDate = 133
        DBTime = 134
        VarChar = 200
        VarWChar = 202
    End Enum

    Public Class OleDbConnection
        Implements IDisposable

        Private _sqlite As SqliteConnection

        Public Property ConnectionString As String = ""

        Public Sub New()
        End Sub

        Public Sub New(connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Public ReadOnly Property State As ConnectionState
            Get
                If _sqlite Is Nothing Then Return ConnectionState.Closed
                Return _sqlite.State
            End Get
        End Property

        Public Sub Open()
            ' Returns quietly when the connection is already open. The real OleDbConnection.Open
            ' throws InvalidOperationException on a connection that is not closed.
            If State = ConnectionState.Open Then Return
            _sqlite = New SqliteConnection(ConnectionString)
            _sqlite.Open()
        End Sub

        ' A connection that a form closed opens again when a command uses it.
        Friend Function Sqlite() As SqliteConnection
            Open()
            Return _sqlite
        End Function

        Public Function BeginTransaction() As OleDbTransaction
            Return New OleDbTransaction(Me, Sqlite().BeginTransaction())
        End Function

        Public Sub Close()
            If _sqlite IsNot Nothing Then _sqlite.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

    Public Class OleDbTransaction
        Implements IDisposable

        Private _conn As OleDbConnection
        Friend ReadOnly SqliteTrans As SqliteTransaction

        Friend Sub New(conn As OleDbConnection, trans As SqliteTransaction)
            _conn = conn
            SqliteTrans = trans
        End Sub

        ' Nothing once the transaction is committed or rolled back.
        Public ReadOnly Property Connection As OleDbConnection
            Get
                Return _conn
            End Get
        End Property

        Public Sub Commit()
            ' A second Commit, or a Commit after Rollback, does nothing here. The real
            ' OleDbTransaction throws InvalidOperationException once it has completed.
            If _conn Is Nothing Then Return
            _conn = Nothing
            SqliteTrans.Commit()
        End Sub

        Public Sub Rollback()
            If _conn Is Nothing Then Return
            _conn = Nothing
            If SqliteTrans.Connection IsNot Nothing Then SqliteTrans.Rollback()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Rollback()
        End Sub
    End Class

    Public Class OleDbParameter
        Public Property ParameterName As String
        Public Property OleDbType As OleDbType
        Public Property Value As Object

        ' The value as SQLite stores it, converted as the OleDb type would convert it.
        Friend Function SqlWert() As Object
            Dim v As Object = Value
            If v Is Nothing OrElse v Is DBNull.Value Then Return DBNull.Value
            Select Case OleDbType
                Case OleDbType.Boolean
                    Return If(CBool(v), 1, 0)
                Case OleDbType.Integer, OleDbType.SmallInt, OleDbType.TinyInt
                    Return CLng(v)
                Case OleDbType.Single, OleDbType.Double
                    Return CDbl(v)
                Case OleDbType.DBTime
                    If TypeOf v Is DateTime Then v = CDate(v).TimeOfDay
                    Return CType(v, TimeSpan).ToString("hh\:mm\:ss")
            End Select
            If TypeOf v Is DateTime Then Return CDate(v).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
            If TypeOf v Is TimeSpan Then Return CType(v, TimeSpan).ToString("hh\:mm\:ss")
            If TypeOf v Is Boolean Then Return If(CBool(v), 1, 0)
            Return v
        End Function
    End Class

    Public Class OleDbParameterCollection
        Inherits List(Of OleDbParameter)

        Public Overloads Function Add(name As String, type As OleDbType) As OleDbParameter
            Dim p As New OleDbParameter With {.ParameterName = name, .OleDbType = type}
            MyBase.Add(p)
            Return p
        End Function

        Public Function AddWithValue(name As String, value As Object) As OleDbParameter
            ' The type is always VarWChar here, whatever the value, whereas the real AddWithValue
            ' infers the OleDbType from the value. SqlWert still converts DateTime, TimeSpan and
            ' Boolean values by their runtime type.
            Dim p As New OleDbParameter With {.ParameterName = name, .OleDbType = OleDbType.VarWChar, .Value = value}
            MyBase.Add(p)
            Return p
        End Function
    End Class

    Public Class OleDbCommand
        Implements IDisposable

        Public Property CommandText As String
        Public Property Connection As OleDbConnection
        Public Property Transaction As OleDbTransaction
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(sql As String, Optional conn As OleDbConnection = Nothing, Optional trans As OleDbTransaction = Nothing)
            CommandText = sql
            Connection = conn
            Transaction = trans
        End Sub

        Public Function ExecuteNonQuery() As Integer
            Using cmd As SqliteCommand = Vorbereiten()
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(Vorbereiten().ExecuteReader())
        End Function

        ' Numbers that the SQL quotes with a decimal comma ('12,5') are written as SQLite reads numbers.
        Private Shared ReadOnly KommaZahl As New Regex("'(-?\d+),(\d+)'")

        ' The "?" markers outside quotes become @p1, @p2 ... and take the parameters by position.
        Private Function Vorbereiten() As SqliteCommand
            Dim cmd As SqliteCommand = Connection.Sqlite().CreateCommand()
            Dim sql As New StringBuilder
            Dim n As Integer = 0
            Dim inText As Boolean = False
            For Each c As Char In KommaZahl.Replace(CommandText, "'$1.$2'")
                If c = "'"c Then inText = Not inText
                If c = "?"c AndAlso Not inText Then
                    n += 1
                    sql.Append("@p" & n)
                Else
                    sql.Append(c)
                End If
            Next
            cmd.CommandText = sql.ToString()
            For i As Integer = 0 To Parameters.Count - 1
                cmd.Parameters.AddWithValue("@p" & (i + 1), Parameters(i).SqlWert())
            Next
            If Transaction IsNot Nothing AndAlso Transaction.Connection IsNot Nothing Then
                cmd.Transaction = Transaction.SqliteTrans
            End If
            Return cmd
        End Function

        ''' <summary>
        ''' Does nothing, unlike the real OleDbCommand, whose Dispose releases the command's
        ''' resources.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class OleDbDataReader
        Implements IDisposable

        Private ReadOnly _rdr As SqliteDataReader
        Private Shared ReadOnly Deutsch As CultureInfo = CultureInfo.GetCultureInfo("de-DE")
        Private Shared ReadOnly NurZeit As New Regex("^\d{1,2}:\d{1,2}(:\d{1,2})?$")

        Friend Sub New(rdr As SqliteDataReader)
            _rdr = rdr
        End Sub

        Public Function Read() As Boolean
            Return _rdr.Read()
        End Function

        Public Sub Close()
            If Not _rdr.IsClosed Then _rdr.Close()
        End Sub

        Public ReadOnly Property IsClosed As Boolean
            Get
                Return _rdr.IsClosed
            End Get
        End Property

        Public ReadOnly Property HasRows As Boolean
            Get
                Return _rdr.HasRows
            End Get
        End Property

        Public ReadOnly Property FieldCount As Integer
            Get
                Return _rdr.FieldCount
            End Get
        End Property

        ' Case is ignored, and the ":1" that SQLite gives a column of a nested join is not part of its name.
        Public Function GetOrdinal(name As String) As Integer
            For i As Integer = 0 To _rdr.FieldCount - 1
                Dim feld As String = Regex.Replace(_rdr.GetName(i), ":\d+$", "")
                If String.Equals(feld, name, StringComparison.OrdinalIgnoreCase) Then Return i
            Next
            Throw New IndexOutOfRangeException(name)
        End Function

        Public Function IsDBNull(i As Integer) As Boolean
            Return _rdr.IsDBNull(i)
        End Function

        ' Mono's reader hands a REAL column over as a Single; SQLite holds it as a Double.
        Public Function GetValue(i As Integer) As Object
            Dim v As Object = _rdr.GetValue(i)
            If TypeOf v Is Single Then Return _rdr.GetDouble(i)
            Return v
        End Function

        Default Public ReadOnly Property Item(name As String) As Object
            Get
                Return GetValue(GetOrdinal(name))
            End Get
        End Property

        Public Function GetString(i As Integer) As String
            ' A NULL column gives an empty string, and numbers or dates come back as text. The
            ' real GetString throws InvalidCastException for any column that is not text,
            ' including NULL.
            Return Convert.ToString(GetValue(i))
        End Function

        ''' <summary>
        ''' All numeric and Boolean getters go through this Double, so text such as "12,5" or "True"
        ''' (which gives -1) is accepted. CInt, CShort and CByte round, so 2.5 gives 2 and 3.5 gives
        ''' 4. The real typed getters throw InvalidCastException unless the column already has that
        ''' type.
        ''' </summary>
        Private Function Zahl(i As Integer) As Double
            Dim v As Object = GetValue(i)
            If TypeOf v Is String Then
                Dim s As String = CStr(v).Trim()
                Dim d As Double
                If s.Contains(",") AndAlso Double.TryParse(s, NumberStyles.Float, Deutsch, d) Then Return d
                If Double.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, d) Then Return d
                If Boolean.TryParse(s, Nothing) Then Return If(Boolean.Parse(s), -1, 0)
            End If
            Return Convert.ToDouble(v, CultureInfo.InvariantCulture)
        End Function

        Public Function GetInt16(i As Integer) As Short
            Return CShort(Zahl(i))
        End Function

        Public Function GetInt32(i As Integer) As Integer
            Return CInt(Zahl(i))
        End Function

        Public Function GetByte(i As Integer) As Byte
            Return CByte(Zahl(i))
        End Function

        Public Function GetFloat(i As Integer) As Single
            Return CSng(Zahl(i))
        End Function

        Public Function GetDouble(i As Integer) As Double
            Return Zahl(i)
        End Function

        Public Function GetBoolean(i As Integer) As Boolean
            Return Zahl(i) <> 0
        End Function

        ' Dates and times stand as ISO text, as the culture's text, or as "H:M" on Access's day zero.
        Public Function GetDateTime(i As Integer) As DateTime
            Dim v As Object = GetValue(i)
            If TypeOf v Is DateTime Then Return CDate(v)
            ' A number is taken as an OLE Automation date and text is parsed. The real GetDateTime
            ' throws InvalidCastException unless the column holds a date.
            If Not TypeOf v Is String Then Return DateTime.FromOADate(Convert.ToDouble(v))
            Dim s As String = CStr(v).Trim()
            If NurZeit.IsMatch(s) Then
                Dim t() As String = s.Split(":"c)
                Dim zeit As New DateTime(1899, 12, 30, CInt(t(0)), CInt(t(1)), If(t.Length > 2, CInt(t(2)), 0))
                Return zeit
            End If
            Dim d As DateTime
            If DateTime.TryParseExact(s, {"yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd HH:mm:ss.FFFFFFF", "yyyy-MM-dd"},
                                      CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then Return d
            Return DateTime.Parse(s, Deutsch)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

End Namespace
