' Loads, searches, inserts, updates and deletes rows of the Ort table through OleDb, keeping one
' row at a time in the object's private fields. The select methods build a command, store its open
' reader in rst and report whether anything matched. readNextAll or readNextNaBe then advance that
' reader and copy the current row into the fields, resetting them when the rows run out. Insert,
' update and delete take their values from the fields, so callers first set properties or load a
' row. Abschließen closes the shared reader, and any failure is shown in a message box and
' returned as False.
Imports OleDb

Public Class Ort
    Dim trans As OleDbTransaction
    ''' <summary>
    ''' sql, cmd, rst and rstFound are shared by all methods: rst keeps the reader open between a
    ''' select and the readNext calls, and rstFound carries each method's result back to its caller.
    ''' </summary>
    Dim sql As String
    Dim cmd As OleDbCommand
    Dim rst As OleDbDataReader
    Dim rstFound As Boolean
    Public Sub New()
        MyBase.New()
        'Wird bei der Initialisierung von Ort benötigt.
    End Sub
    Private _OrtId As Long
    Public Property OrtId() As Long
        Get
            OrtId = _OrtId
        End Get
        Set(ByVal Value As Long)
            _OrtId = Value
        End Set
    End Property

    Private _OrtName As String
    Public Property Name() As String
        Get
            Name = _OrtName
        End Get
        Set(ByVal Value As String)
            _OrtName = Value
        End Set
    End Property

    Private _Höhe As Int32
    Public Property Höhe() As Int32
        Get
            Höhe = _Höhe
        End Get
        Set(ByVal Value As Int32)
            _Höhe = Value
        End Set
    End Property

    Private _Ausdehnung As Long
    Public Property Ausdehnung() As Long
        Get
            Ausdehnung = _Ausdehnung
        End Get
        Set(ByVal Value As Long)
            _Ausdehnung = Value
        End Set
    End Property

    Private _Beschreibung As String
    Public Property Beschreibung() As String
        Get
            Beschreibung = _Beschreibung
        End Get
        Set(ByVal Value As String)
            _Beschreibung = Value
        End Set
    End Property

    ''' <summary>
    ''' Longitude is held as degrees, minutes and seconds; readNextAll sets the seconds to 0 when
    ''' the column is null.
    ''' </summary>
    Private _KoorLgGr As Int32
    Public Property KoorLg_Grad() As Int32
        Get
            KoorLg_Grad = _KoorLgGr
        End Get
        Set(ByVal Value As Int32)
            _KoorLgGr = Value
        End Set
    End Property

    Private _KoorLgMin As Int32
    Public Property KoorLg_Min() As Int32
        Get
            KoorLg_Min = _KoorLgMin
        End Get
        Set(ByVal Value As Int32)
            _KoorLgMin = Value
        End Set
    End Property

    Private _KoorLgSek As Int32
    Public Property KoorLg_Sek() As Int32
        Get
            KoorLg_Sek = _KoorLgSek
        End Get
        Set(ByVal Value As Int32)
            _KoorLgSek = Value
        End Set
    End Property

    ''' <summary>
    ''' AbstandLgGr0 and AbstandBrGr50 map to the columns AbstandLgGrad0 and AbstandBrGrad50, which
    ''' the coordinate searches compare against.
    ''' </summary>
    Private _AbstLgGr0 As Long
    Public Property AbstandLgGr0() As Long
        Get
            AbstandLgGr0 = _AbstLgGr0
        End Get
        Set(ByVal Value As Long)
            _AbstLgGr0 = Value
        End Set
    End Property

    Private _KoorBrGr As Int32
    Public Property KoorBr_Grad() As Int32
        Get
            KoorBr_Grad = _KoorBrGr
        End Get
        Set(ByVal Value As Int32)
            _KoorBrGr = Value
        End Set
    End Property

    Private _KoorBrMin As Int32
    Public Property KoorBr_Min() As Int32
        Get
            KoorBr_Min = _KoorBrMin
        End Get
        Set(ByVal Value As Int32)
            _KoorBrMin = Value
        End Set
    End Property

    Private _KoorBrSek As Int32
    Public Property KoorBr_Sek() As Int32
        Get
            KoorBr_Sek = _KoorBrSek
        End Get
        Set(ByVal Value As Int32)
            _KoorBrSek = Value
        End Set
    End Property

    Private _AbstBrGr50 As Long
    Public Property AbstandBrGr50() As Long
        Get
            AbstandBrGr50 = _AbstBrGr50
        End Get
        Set(ByVal Value As Long)
            _AbstBrGr50 = Value
        End Set
    End Property

    ''' <summary>
    ''' Closes the reader left open by a select, and does nothing to it when none is open; the
    ''' select methods overwrite rst without closing an earlier reader.
    ''' </summary>
    Public Sub Abschließen(Optional ByVal mitFinalize As Boolean = False)
        If Not rst Is Nothing Then rst.Close()
        If mitFinalize Then Me.Finalize()
    End Sub
    ''' <summary>
    ''' Loads only name and height for one id, reading just the first row, and returns True when a
    ''' row exists; the reader stays open in rst.
    ''' </summary>
    Public Function SelNamHöhById(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction, ByVal ortId As Long) As Boolean
        Try
            sql = "SELECT Ortsname, Höhe FROM Ort WHERE OrtId = " & ortId
            cmd = New OleDbCommand(sql, conDB, trans)
            rst = cmd.ExecuteReader()
            rstFound = rst.Read()
            If rstFound Then
                _OrtId = ortId
                ' A null Ortsname becomes "" rather than Nothing, so callers can use the name
                ' without a null check.
                If rst.IsDBNull(rst.GetOrdinal("Ortsname")) Then
                    _OrtName = ""
                Else
                    _OrtName = rst.GetString(rst.GetOrdinal("Ortsname"))
                End If
                ' Höhe has no null check: a null height throws here and ends in the Catch,
                ' returning False.
                _Höhe = rst.GetInt16(rst.GetOrdinal("Höhe"))
            Else
                ' Assigning Nothing sets the numeric fields to 0 and the name to Nothing, so after
                ' a miss OrtId reads 0.
                _OrtId = Nothing
                _OrtName = Nothing
                _Höhe = Nothing
            End If
        Catch exp As Exception
            MsgBox(exp.ToString())
            rstFound = False
        End Try
        Return (rstFound)
    End Function
    ''' <summary>
    ''' Loads every column of one row by id by running the query and letting readNextAll copy the
    ''' first row into the fields.
    ''' </summary>
    Public Function SelAllById(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction, ByVal ortId As Long) As Boolean
        Try
            sql = "SELECT * FROM Ort WHERE OrtId = " & ortId
            cmd = New OleDbCommand(sql, conDB, trans)
            rst = cmd.ExecuteReader()
            rstFound = readNextAll()
        Catch exp As Exception
            rstFound = False
            MsgBox(exp.ToString())
        End Try
        Return (rstFound)
    End Function
    ''' <summary>
    ''' Selects all places inside a rectangle around a centre point, sorted by name; for example
    ''' MitPosLg 1000 with AbstandLg 50 gives AbstandLgGrad0 BETWEEN 950 AND 1050. An Int32 overflow
    ''' in the sums throws and is reported as False.
    ''' </summary>
    Public Function SelAllByKoord(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction, _
ByVal MitPosLg As Int32, ByVal MitPosBr As Int32, ByVal AbstandLg As Int32, ByVal AbstandBr As Int32) As Boolean
        Try
            sql = "SELECT * FROM Ort WHERE (AbstandLgGrad0 BETWEEN " & Val(MitPosLg - AbstandLg) & " AND " & Val(MitPosLg + AbstandLg) & _
                " AND AbstandBrGrad50 BETWEEN " & Val(MitPosBr - AbstandBr) & " AND " & Val(MitPosBr + AbstandBr) & ") ORDER BY OrtsName"
            cmd = New OleDbCommand(sql, conDB, trans)
            rst = cmd.ExecuteReader()
            ' HasRows only tells whether something matched; no row is loaded yet, so the caller
            ' must call readNextAll to fill the fields with each row.
            rstFound = rst.HasRows
        Catch exp As Exception
            MsgBox(exp.ToString())
            rstFound = False
        End Try
        Return (rstFound)
    End Function

    ''' <summary>
    ''' Same rectangle search as SelAllByKoord, additionally limited to names beginning with Name.
    ''' </summary>
    Public Function SelAllByKoord_N(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction, _
    ByVal MitPosLg As Int32, ByVal MitPosBr As Int32, ByVal AbstandLg As Int32, ByVal AbstandBr As Int32, ByVal Name As String) As Boolean
        Try
            sql = "SELECT * FROM Ort WHERE (AbstandLgGrad0 BETWEEN " & Val(MitPosLg - AbstandLg) & " AND " & Val(MitPosLg + AbstandLg) & _
                " AND AbstandBrGrad50 BETWEEN " & Val(MitPosBr - AbstandBr) & " AND " & Val(MitPosBr + AbstandBr) & _
                " AND OrtsName LIKE ?) ORDER BY OrtsName"
            cmd = New OleDbCommand(sql, conDB, trans)
            ' Appending % makes this a prefix match: "Ber" becomes "Ber%", and a Name of Nothing
            ' becomes "%", which leaves only the rectangle as filter.
            cmd.Parameters.Add("@Name", OleDbType.VarWChar).Value = Name & "%"
            rst = cmd.ExecuteReader()
            rstFound = rst.HasRows
        Catch exp As Exception
            MsgBox(exp.ToString())
            rstFound = False
        End Try
        Return (rstFound)
    End Function
    ''' <summary>
    ''' Advances rst and copies every column of the new row into the fields; it needs an open reader
    ''' from SelAllById, SelAllByKoord or SelAllByKoord_N.
    ''' </summary>
    Public Function readNextAll() As Boolean
        Try
            rstFound = rst.Read()
            If rstFound Then
                _OrtId = rst.GetInt32(rst.GetOrdinal("OrtId"))
                If rst.IsDBNull(rst.GetOrdinal("Ortsname")) Then
                    _OrtName = ""
                Else
                    _OrtName = rst.GetString(rst.GetOrdinal("Ortsname"))
                End If
                _KoorLgGr = rst.GetInt16(rst.GetOrdinal("KoorLg_Grad"))
                _KoorLgMin = rst.GetInt16(rst.GetOrdinal("KoorLg_Min"))
                ' Seconds are optional: a null value is stored as 0, while degrees and minutes
                ' must be present or the read throws.
                If rst.IsDBNull(rst.GetOrdinal("KoorLg_Sek")) Then
                    _KoorLgSek = 0
                Else
                    _KoorLgSek = rst.GetInt16(rst.GetOrdinal("KoorLg_Sek"))
                End If
                _AbstLgGr0 = rst.GetInt32(rst.GetOrdinal("AbstandLgGrad0"))
                _KoorBrGr = rst.GetInt16(rst.GetOrdinal("KoorBr_Grad"))
                _KoorBrMin = rst.GetInt16(rst.GetOrdinal("KoorBr_Min"))
                If rst.IsDBNull(rst.GetOrdinal("KoorBr_Sek")) Then
                    _KoorBrSek = 0
                Else
                    _KoorBrSek = rst.GetInt16(rst.GetOrdinal("KoorBr_Sek"))
                End If
                _AbstBrGr50 = rst.GetInt32(rst.GetOrdinal("AbstandBrGrad50"))
                _Höhe = rst.GetInt16(rst.GetOrdinal("Höhe"))
                _Ausdehnung = rst.GetInt32(rst.GetOrdinal("Ausdehnung"))
                ' Beschreibung has no null check, unlike Ortsname, so a null description ends in
                ' the Catch and returns False.
                _Beschreibung = rst.GetString(rst.GetOrdinal("Beschreibung"))
            Else
                ' At the end of the rows every field is cleared, so numeric properties read 0 and
                ' strings read Nothing.
                _OrtId = Nothing
                _OrtName = Nothing
                _Höhe = Nothing
                _Ausdehnung = Nothing
                _Beschreibung = Nothing
                _KoorLgGr = Nothing
                _KoorLgMin = Nothing
                _KoorLgSek = Nothing
                _AbstLgGr0 = Nothing
                _KoorBrGr = Nothing
                _KoorBrMin = Nothing
                _KoorBrSek = Nothing
                _AbstBrGr50 = Nothing
            End If
        Catch exp As Exception
            rstFound = False
            MsgBox(exp.ToString())
        End Try
        Return (rstFound)
    End Function
    ''' <summary>
    ''' Opens a name-prefix search outside any transaction; readNextNaBe then walks the rows.
    ''' </summary>
    Public Sub SelNeBeByNameSortName(ByVal conDB As OleDbConnection, ByVal ausw As String)
        Try
            sql = "SELECT * FROM Ort WHERE Ortsname LIKE ? ORDER BY Ortsname"
            cmd = New OleDbCommand(sql, conDB)
            cmd.Parameters.Add("@Ausw", OleDbType.VarWChar).Value = ausw & "%"
            rst = cmd.ExecuteReader()
        Catch exp As Exception
            ' On failure the reader is closed and rst set to Nothing, so a later readNextNaBe
            ' throws inside its own Try and returns False.
            Abschließen(False)
            rst = Nothing
            MsgBox(exp.ToString())
        End Try
    End Sub
    ''' <summary>
    ''' Advances the reader from SelNeBeByNameSortName, filling only id, name and description; the
    ''' other fields keep whatever they held before.
    ''' </summary>
    Public Function readNextNaBe() As Boolean
        Try
            rstFound = rst.Read()
            If rstFound Then
                _OrtId = rst.GetInt32(rst.GetOrdinal("OrtId"))
                If rst.IsDBNull(rst.GetOrdinal("Ortsname")) Then
                    _OrtName = ""
                Else
                    _OrtName = rst.GetString(rst.GetOrdinal("Ortsname"))
                End If
                _Beschreibung = rst.GetString(rst.GetOrdinal("Beschreibung"))
            Else
                _OrtId = Nothing
                _OrtName = Nothing
                _Beschreibung = Nothing
            End If
        Catch exp As Exception
            rstFound = False
            MsgBox(exp.ToString())
        End Try
        Return (rstFound)
    End Function
    ''' <summary>
    ''' Inserts a new row from the current field values; OrtId is not in the column list, so _OrtId
    ''' is neither written nor updated by this call.
    ''' </summary>
    Public Function insAll(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction) As Boolean
        Try
            sql = "INSERT INTO Ort (Ortsname, KoorLg_Grad, KoorLg_Min, KoorLg_Sek, AbstandLgGrad0, KoorBr_Grad, KoorBr_Min, " & _
            "KoorBr_Sek, AbstandBrGrad50, Höhe, Ausdehnung, Beschreibung) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)"
            cmd = New OleDbCommand(sql, conDB, trans)
            ' OleDb binds ? placeholders by position, not by name, so the Add calls must follow
            ' the column order of the INSERT.
            cmd.Parameters.Clear()
            ' A Nothing name or description is sent as "" instead of a database null.
            cmd.Parameters.Add("@Name", OleDbType.Char).Value = If(_OrtName, "")
            cmd.Parameters.Add("@LgGr", OleDbType.SmallInt).Value = _KoorLgGr
            cmd.Parameters.Add("@LgMi", OleDbType.SmallInt).Value = _KoorLgMin
            cmd.Parameters.Add("@LgSe", OleDbType.SmallInt).Value = _KoorLgSek
            cmd.Parameters.Add("@AbstLg", OleDbType.Integer).Value = _AbstLgGr0
            cmd.Parameters.Add("@BrGr", OleDbType.SmallInt).Value = _KoorBrGr
            cmd.Parameters.Add("@BrMi", OleDbType.SmallInt).Value = _KoorBrMin
            cmd.Parameters.Add("@LgSe", OleDbType.SmallInt).Value = _KoorBrSek
            cmd.Parameters.Add("@AbstBr", OleDbType.Integer).Value = _AbstBrGr50
            cmd.Parameters.Add("@Höhe", OleDbType.SmallInt).Value = _Höhe
            cmd.Parameters.Add("@Ausd", OleDbType.Integer).Value = _Ausdehnung
            cmd.Parameters.Add("@Beschr", OleDbType.Char).Value = If(_Beschreibung, "")
            cmd.ExecuteNonQuery()
            rstFound = True
        Catch exp As Exception
            MsgBox(exp.ToString())
            rstFound = False
        End Try
        Return (rstFound)
    End Function
    Public Function updFhrAll(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction) As Boolean
        ' Updates the row whose id is _OrtId: numbers are placed into the text as quoted literals,
        ' and only name and description go through ? placeholders.
        sql = "UPDATE Ort SET Ortsname = ?, KoorLg_Grad = '" & _KoorLgGr & _
        "', KoorLg_Min = '" & _KoorLgMin & "', KoorLg_Sek = '" & _KoorLgSek & _
        "', AbstandLgGrad0 = '" & _AbstLgGr0 & "', KoorBr_Grad = '" & _KoorBrGr & _
        "', KoorBr_Min = '" & _KoorBrMin & "', KoorBr_Sek = '" & _KoorBrSek & _
        "', AbstandBrGrad50 = '" & _AbstBrGr50 & "', Höhe = '" & _Höhe & _
        "', Ausdehnung = '" & _Ausdehnung & "', Beschreibung = ?" & _
        " WHERE OrtId = " & _OrtId
        Try
            cmd = New OleDbCommand(sql, conDB, trans)
            ' Bound in the order their ? appear in the text: Ortsname first, Beschreibung second.
            cmd.Parameters.Add("@Name", OleDbType.Char).Value = If(_OrtName, "")
            cmd.Parameters.Add("@Beschr", OleDbType.Char).Value = If(_Beschreibung, "")
            ' Returns True whenever no exception occurs, even if no row has that id.
            cmd.ExecuteNonQuery()
            rstFound = True
        Catch exp As Exception
            rstFound = False
            MsgBox(exp.ToString())
        End Try
        Return (rstFound)
    End Function
    ''' <summary>
    ''' Deletes by the current _OrtId, which is 0 after a select that found nothing; the affected
    ''' row count is not checked.
    ''' </summary>
    Public Function delByOrtId(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction) As Boolean
        sql = "DELETE FROM Ort WHERE OrtId = " & _OrtId
        Try
            cmd = New OleDbCommand(sql, conDB, trans)
            cmd.ExecuteNonQuery()
            rstFound = True
        Catch exp As Exception
            rstFound = False
            MsgBox(exp.ToString())
        End Try
        Return (rstFound)
    End Function
End Class
