' Maps rows of the Tour table, one row per tour year, onto private fields that callers read and
' write through properties. The multi-row queries (selJaDatStaByAll, selAllByJahr, selAllFrei)
' only open a data reader stored in rst. Each has a matching ReadNext function that must then be
' called in a loop; every call copies the current row into the fields until it returns False.
' Single-row lookups read their one row at once. insTour and updAll write the current field values
' back, so the fields must be filled first. Errors are caught, shown in a message box and reported
' as a False result.
Imports OleDb

''' <summary>
''' An instance holds one row at a time. Every select replaces cmd and rst, so starting a second
''' query drops the reference to the first reader.
''' </summary>
Public Class Tour

#Region "Attribute"

    ''' <summary>
    ''' Last connection passed in. It is only used to build commands; the class never opens or
    ''' closes it.
    ''' </summary>
    Private conn            As OleDbConnection
    Private sql             As String
    Private cmd             As OleDbCommand
    ''' <summary>
    ''' Reader shared by each select and its ReadNext function. It stays open until the rows run
    ''' out, an error closes it or Abschließen is called. An OleDbConnection serves no other command
    ''' while a reader on it is open.
    ''' </summary>
    Private rst             As OleDbDataReader
    ''' <summary>
    ''' Outcome of the last read or write, returned by most methods. True means a row was found or
    ''' the statement ran without an exception.
    ''' </summary>
    Private rstFound        As Boolean

    ''' <summary>
    ''' Tour year, the key every WHERE clause here filters on. Reset to 0 when a read finds no row.
    ''' </summary>
    Private _Jahr           As Integer = 0
    Private _AutBId         As Int64 = 0
    Private _StDat          As DateTime
    Private _Beschr         As String
    Private _Stat           As String
    ''' <summary>
    ''' Map offsets and extents are held as Int64 but read from the database as 32-bit integers.
    ''' </summary>
    Private _AbLg0          As Int64 = 0
    Private _AbBr50         As Int64 = 0
    Private _AusdLg         As Int64 = 0
    Private _AusdBr         As Int64 = 0
    ''' <summary>
    ''' Weather values are held as Int32 but exposed as Byte. The getters use CByte, which throws
    ''' OverflowException outside 0 to 255.
    ''' </summary>
    Private _Wolken         As Int32 = 0
    Private _Regen          As Int32 = 0
    Private _Regenquote     As Int32 = 0
    Private _Wind           As Int32 = 0
    Private _WRicht         As Int32 = 0
    Private _Temp           As Int32 = 0
    Private _VersBP         As Integer  ' Version Bezug auf Bergpunkte
    Private _VersSP         As Integer  ' Version Bezug auf Sprinterwertung
    Private _VersPräm       As Integer  ' Version Bezug auf Prämien
    Private _VersAF         As Integer  ' Version Bezug auf Anzahl Fahrer / Mannschaft
#End Region

#Region "Eigenschaften"

    Public Property TourJahr() As Integer
        Get
            Return _Jahr
        End Get
        Set(ByVal value As Integer)
            _Jahr = value
        End Set
    End Property

    Public Property AutorBenId() As Int64
        Get
            Return _AutBId
        End Get
        Set(ByVal Value As Int64)
            _AutBId = Value
        End Set
    End Property

    Public Property StartDatum() As DateTime
        Get
            Return _StDat
        End Get
        Set(ByVal value As DateTime)
            _StDat = value
        End Set
    End Property

    Public Property Beschreibung() As String
        Get
            Return _Beschr
        End Get
        Set(ByVal value As String)
            _Beschr = value
        End Set
    End Property

    Public Property Status() As String
        Get
            Return _Stat
        End Get
        Set(ByVal value As String)
            _Stat = value
        End Set
    End Property

    Public Property KarteAbstandLgGr0() As Int64
        Get
            Return _AbLg0
        End Get
        Set(ByVal value As Int64)
            _AbLg0 = value
        End Set
    End Property

    Public Property KarteAbstandBrGr50() As Int64
        Get
            Return _AbBr50
        End Get
        Set(ByVal value As Int64)
            _AbBr50 = value
        End Set
    End Property

    Public Property AusdehnungLg() As Int64
        Get
            Return _AusdLg
        End Get
        Set(ByVal value As Int64)
            _AusdLg = value
        End Set
    End Property

    Public Property AusdehnungBr() As Int64
        Get
            Return _AusdBr
        End Get
        Set(ByVal value As Int64)
            _AusdBr = value
        End Set
    End Property

    ''' <summary>
    ''' The Byte setter widens into _Temp, so a value of 20 reads back as 20. A negative temperature
    ''' cannot pass through this property because Byte has no sign.
    ''' </summary>
    Public Property Temperatur() As Byte
        Get
            Return CByte(_Temp)
        End Get
        Set(ByVal Value As Byte)
            _Temp = Value
        End Set
    End Property

    Public Property Wolken() As Byte
        Get
            Return CByte(_Wolken)
        End Get
        Set(ByVal Value As Byte)
            _Wolken = Value
        End Set
    End Property

    Public Property Regen() As Byte
        Get
            Return CByte(_Regen)
        End Get
        Set(ByVal Value As Byte)
            _Regen = Value
        End Set
    End Property

    Public Property Regenquote() As Byte
        Get
            Return CByte(_Regenquote)
        End Get
        Set(ByVal Value As Byte)
            _Regenquote = Value
        End Set
    End Property

    Public Property Wind() As Byte
        Get
            Return CByte(_Wind)
        End Get
        Set(ByVal Value As Byte)
            _Wind = Value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other weather values this is Integer; it is filled from the Richtung column read
    ''' as a 16-bit value.
    ''' </summary>
    Public Property WindRichtung() As Integer
        Get
            Return _WRicht
        End Get
        Set(ByVal value As Integer)
            _WRicht = value
        End Set
    End Property

    ''' <summary>
    ''' The setter narrows with CInt: 7 is stored as 7, but any value above 2147483647 throws
    ''' OverflowException. VersionBW maps to _VersBP and the VersionBergPkt column.
    ''' </summary>
    Public Property VersionBW() As Int64
        Get
            Return _VersBP
        End Get
        Set(ByVal value As Int64)
            _VersBP = CInt(value)
        End Set
    End Property
    Public Property VersionSW() As Int64
        Get
            Return _VersSP
        End Get
        Set(ByVal Value As Int64)
            _VersSP = CInt(Value)
        End Set
    End Property
    Public Property VersionPräm() As Int64
        Get
            Return _VersPräm
        End Get
        Set(ByVal Value As Int64)
            _VersPräm = CInt(Value)
        End Set
    End Property
    Public Property VersionAF() As Int64
        Get
            Return _VersAF
        End Get
        Set(ByVal value As Int64)
            _VersAF = CInt(value)
        End Set
    End Property

#End Region

#Region "Methoden"
    ''' <summary>
    ''' Closes the shared reader if one exists, and with mitFinalize True also runs Finalize on this
    ''' instance. rst is not set to Nothing, so a later Read meets a closed reader and throws
    ''' InvalidOperationException.
    ''' </summary>
    Public Sub Abschließen(ByVal mitFinalize As Boolean)
        If Not rst Is Nothing Then
            rst.Close()
        End If
        If mitFinalize = True Then
            Finalize()
        End If
    End Sub

    ''' <summary>
    ''' Opens a reader over all tours sorted by year; fetch the rows with ReadNextJaDatSta. On
    ''' failure rst becomes Nothing, so the next ReadNextJaDatSta fails inside its Try and returns
    ''' False.
    ''' </summary>
    Public Sub selJaDatStaByAll(ByVal conDB As OleDbConnection)

        conn = conDB

        Try
            sql = "SELECT TourJahr, StartDatum, TourStatus, Beschreibung FROM Tour ORDER BY TourJahr"
            cmd = New OleDbCommand(sql, conn)
            rst = cmd.ExecuteReader()

        Catch Exc As Exception
            Abschließen(False)
            rst = Nothing
            MsgBox(Exc.ToString)

        End Try

    End Sub

    ''' <summary>
    ''' Advances rst by one row and copies year, start date and status; Beschreibung is selected but
    ''' not copied. When the rows run out, the fields are reset and the reader is closed, which
    ''' frees the connection for other commands.
    ''' </summary>
    Public Function ReadNextJaDatSta() As Boolean

        Try
            rstFound = rst.Read()

            If rstFound = True Then
                ' GetInt16 expects TourJahr as a 16-bit integer column. A DBNull in any of these
                ' columns raises an exception that ends in the Catch with False.
                _Jahr = rst.GetInt16(rst.GetOrdinal("TourJahr"))
                _StDat = rst.GetDateTime(rst.GetOrdinal("StartDatum"))
                _Stat = rst.GetString(rst.GetOrdinal("TourStatus"))
            Else
                _Jahr = 0
                _StDat = Nothing
                _Stat = Nothing
                rst.Close()
            End If

        Catch Exc As Exception
            rstFound = False
            MsgBox(Exc.ToString)

        End Try

        Return rstFound

    End Function

    ''' <summary>
    ''' The year is concatenated into the SQL as a number. SELECT * suits ReadNextAll because it
    ''' looks up every column by name, not by position.
    ''' </summary>
    Public Sub selAllByJahr(ByVal conDB As OleDbConnection, ByVal jahr As Integer)

        conn = conDB

        Try
            sql = "SELECT * FROM Tour WHERE TourJahr = " & jahr
            cmd = New OleDbCommand(sql, conn)
            rst = cmd.ExecuteReader()

        Catch Exc As Exception
            Abschließen(False)
            rst = Nothing
            rstFound = False
            MsgBox(Exc.ToString)

        End Try

    End Sub

    ''' <summary>
    ''' Copies every Tour column of the current row into the fields. Unlike the other ReadNext
    ''' functions, an exception here also closes the reader through Abschließen(False).
    ''' </summary>
    Public Function ReadNextAll() As Boolean

        Try
            rstFound = rst.Read()

            If rstFound = True Then
                _Jahr = rst.GetInt16(rst.GetOrdinal("TourJahr"))
                _StDat = rst.GetDateTime(rst.GetOrdinal("StartDatum"))
                _Beschr = rst.GetString(rst.GetOrdinal("Beschreibung"))
                _Stat = rst.GetString(rst.GetOrdinal("TourStatus"))
                ' Int32 columns are widened into the Int64 fields; Autor is read the same way into
                ' _AutBId.
                _AbLg0 = rst.GetInt32(rst.GetOrdinal("KarteAbstandLgGrad0"))
                _AbBr50 = rst.GetInt32(rst.GetOrdinal("KarteAbstandBrGrad50"))
                _AusdLg = rst.GetInt32(rst.GetOrdinal("AusdehnungLg"))
                _AusdBr = rst.GetInt32(rst.GetOrdinal("AusdehnungBr"))
                _Temp = rst.GetByte(rst.GetOrdinal("Temperatur"))
                _Wolken = rst.GetByte(rst.GetOrdinal("Wolken"))
                _Regen = rst.GetByte(rst.GetOrdinal("Regen"))
                _Regenquote = rst.GetByte(rst.GetOrdinal("Regenquote"))
                _Wind = rst.GetByte(rst.GetOrdinal("Wind"))
                _WRicht = rst.GetInt16(rst.GetOrdinal("Richtung"))
                _VersSP = rst.GetInt32(rst.GetOrdinal("VersionSprintPkt"))
                _VersBP = rst.GetInt32(rst.GetOrdinal("VersionBergPkt"))
                _VersPräm = rst.GetInt32(rst.GetOrdinal("VersionPrämien"))
                _VersAF = rst.GetInt32(rst.GetOrdinal("VersionAnzFhr"))
                _AutBId = rst.GetInt32(rst.GetOrdinal("Autor"))

            Else
                ' Assigning Nothing gives each field its type default: 0 for numbers, Nothing for
                ' strings and the default DateTime value for _StDat.
                _Jahr = Nothing
                _StDat = Nothing
                _Beschr = Nothing
                _Stat = Nothing
                _AbLg0 = Nothing
                _AbBr50 = Nothing
                _AusdLg = Nothing
                _AusdBr = Nothing
                _Temp = Nothing
                _Wolken = Nothing
                _Regen = Nothing
                _Regenquote = Nothing
                _Wind = Nothing
                _WRicht = Nothing
                _VersSP = Nothing
                _VersBP = Nothing
                _VersPräm = Nothing
                _VersAF = Nothing
                _AutBId = Nothing
                rst.Close()
            End If

        Catch Exc As Exception
            rstFound = False
            Abschließen(False)
            MsgBox(Exc.ToString)

        End Try

        Return rstFound

    End Function

    ''' <summary>
    ''' Lists only tours whose TourStatus is 'frg', sorted by year. Fetch them with ReadNextJahr,
    ''' which copies year, description and status but not StartDatum.
    ''' </summary>
    Public Sub selAllFrei(ByVal conDB As OleDbConnection)

        conn = conDB

        Try
            sql = "SELECT TourJahr, StartDatum, Beschreibung, TourStatus FROM Tour " & _
                  "WHERE TourStatus = 'frg' ORDER BY TourJahr"
            cmd = New OleDbCommand(sql, conn)
            rst = cmd.ExecuteReader()

        Catch Exc As Exception
            Abschließen(False)
            rst = Nothing
            MsgBox(Exc.ToString)

        End Try

    End Sub

    Public Function ReadNextJahr() As Boolean

        Try
            rstFound = rst.Read()

            If rstFound = True Then
                _Jahr = rst.GetInt16(rst.GetOrdinal("TourJahr"))
                _Beschr = rst.GetString(rst.GetOrdinal("Beschreibung"))
                _Stat = rst.GetString(rst.GetOrdinal("TourStatus"))
            Else
                _Jahr = Nothing
                _Beschr = Nothing
                _Stat = Nothing
                rst.Close()
            End If

        Catch Exc As Exception
            rstFound = False
            MsgBox(Exc.ToString)

        End Try

        Return rstFound

    End Function

    ''' <summary>
    ''' Reads the weather of one year and returns True whenever the row exists, even if its weather
    ''' is empty. The reader stays in rst after this single read.
    ''' </summary>
    Public Function SelWetterByJahr(ByVal conDB As OleDbConnection, ByVal jahr As Integer) As Boolean

        conn = conDB

        Try
            sql = "SELECT Temperatur, Wolken, Regen, Regenquote, Wind, Richtung FROM Tour " & _
                  "WHERE Tourjahr = " & jahr
            cmd = New OleDbCommand(sql, conn)
            rst = cmd.ExecuteReader()
            rstFound = rst.Read()

            If rstFound = True Then
                ' Only Temperatur is tested for DBNull, and it decides for all six columns.
                ' Example: a row with Temperatur NULL returns True with all weather fields at 0,
                ' while a missing row returns False with the same zeros.
                If rst.IsDBNull(rst.GetOrdinal("Temperatur")) = False Then
                    _Temp = rst.GetByte(rst.GetOrdinal("Temperatur"))
                    _Wolken = rst.GetByte(rst.GetOrdinal("Wolken"))
                    _Regen = rst.GetByte(rst.GetOrdinal("Regen"))
                    _Regenquote = rst.GetByte(rst.GetOrdinal("Regenquote"))
                    _Wind = rst.GetByte(rst.GetOrdinal("Wind"))
                    _WRicht = rst.GetInt16(rst.GetOrdinal("Richtung"))
                Else
                    _Wolken = Nothing
                    _Regen = Nothing
                    _Regenquote = Nothing
                    _Wind = Nothing
                    _WRicht = Nothing
                    _Temp = Nothing
                End If
            Else
                _Wolken = Nothing
                _Regen = Nothing
                _Regenquote = Nothing
                _Wind = Nothing
                _WRicht = Nothing
                _Temp = Nothing
                rstFound = False
            End If

        Catch Exc As Exception
            rstFound = False
            MsgBox(Exc.ToString)

        End Try

        Return rstFound

    End Function

    ''' <summary>
    ''' Loads the start date of one year. Returns False and resets year and date when no row
    ''' matches.
    ''' </summary>
    Public Function selStaDatByJahr(ByVal conDB As OleDbConnection, ByVal jahr As Integer) As Boolean

        conn = conDB

        Try
            sql = "SELECT StartDatum, TourJahr FROM Tour WHERE Tourjahr = " & jahr
            cmd = New OleDbCommand(sql, conn)
            rst = cmd.ExecuteReader()
            rstFound = rst.Read()

            If rstFound = True Then
                _Jahr = rst.GetInt16(rst.GetOrdinal("TourJahr"))
                _StDat = rst.GetDateTime(rst.GetOrdinal("StartDatum"))
            Else
                _Jahr = Nothing
                _StDat = Nothing
            End If

        Catch Exc As Exception
            rstFound = False
            MsgBox(Exc.ToString)

        End Try

        Return rstFound

    End Function

    ''' <summary>
    ''' Returns False with all four version fields reset to 0 when the year has no row.
    ''' </summary>
    Public Function selVersByJahr(ByVal conDB As OleDbConnection, ByVal jahr As Integer) As Boolean
        ' Lesen der Versionen von Berg/SpPkt, Prämien und Anzahl Fahrer/Mannschaft

        conn = conDB

        Try
            sql = "SELECT VersionBergPkt, VersionSprintPkt, VersionPrämien, VersionAnzFhr FROM Tour " & _
                "WHERE Tourjahr = " & jahr
            cmd = New OleDbCommand(sql, conn)
            rst = cmd.ExecuteReader()
            rstFound = rst.Read()

            If rstFound = True Then
                _VersSP = rst.GetInt32(rst.GetOrdinal("VersionSprintPkt"))
                _VersBP = rst.GetInt32(rst.GetOrdinal("VersionBergPkt"))
                _VersPräm = rst.GetInt32(rst.GetOrdinal("VersionPrämien"))
                _VersAF = rst.GetInt32(rst.GetOrdinal("VersionAnzFhr"))
            Else
                _VersSP = Nothing
                _VersBP = Nothing
                _VersPräm = Nothing
                _VersAF = Nothing
            End If

        Catch Exc As Exception
            rstFound = False
            MsgBox(Exc.ToString)

        End Try

        Return rstFound

    End Function

    ''' <summary>
    ''' Inserts the current field values as a new row within trans. TourStatus and the map columns
    ''' are not in the column list, so the table supplies their values.
    ''' </summary>
    Public Function insTour(ByVal conDB As OleDbConnection, _
                     ByVal trans As OleDbTransaction) As Boolean

        conn = conDB

        sql = "INSERT INTO Tour (Tourjahr, Autor, StartDatum, Beschreibung, Temperatur, Wolken, Regen, " & _
              "Regenquote, Wind, Richtung, VersionBergPkt, VersionSprintPkt, VersionPrämien, VersionAnzfhr) " & _
              "VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)"

        Try
            ' OleDb binds the ? placeholders by position and ignores the @ names. The
            ' Parameters.Add order below must therefore match the column list exactly.
            cmd = New OleDbCommand(sql, conn, trans)
            cmd.Parameters.Clear()
            cmd.Parameters.Add("@Tourjahr", OleDbType.Integer).Value = _Jahr
            cmd.Parameters.Add("@Autor", OleDbType.Integer).Value = _AutBId
            cmd.Parameters.Add("@Datum", OleDbType.DBDate).Value = _StDat
            ' A missing description becomes an empty string, so the parameter always carries a
            ' value.
            cmd.Parameters.Add("@Beschr", OleDbType.Char).Value = If(_Beschr, String.Empty)
            cmd.Parameters.Add("@Temp", OleDbType.Integer).Value = _Temp
            cmd.Parameters.Add("@Wolken", OleDbType.Integer).Value = _Wolken
            cmd.Parameters.Add("@Regen", OleDbType.Integer).Value = _Regen
            cmd.Parameters.Add("@Requote", OleDbType.Integer).Value = _Regenquote
            cmd.Parameters.Add("@Wind", OleDbType.Integer).Value = _Wind
            cmd.Parameters.Add("@Richt", OleDbType.Integer).Value = _WRicht
            cmd.Parameters.Add("@VBergPkt", OleDbType.Integer).Value = _VersBP
            cmd.Parameters.Add("@VSprPkt", OleDbType.Integer).Value = _VersSP
            cmd.Parameters.Add("@VPrämien", OleDbType.Integer).Value = _VersPräm
            cmd.Parameters.Add("@VAnzFhr", OleDbType.Integer).Value = _VersAF

            cmd.ExecuteNonQuery()
            rstFound = True

        Catch Exc As Exception
            rstFound = False
            ' The transaction is rolled back here, so the caller can no longer commit it after a
            ' False result.
            trans.Rollback()
            MsgBox(Exc.ToString)

        End Try

        Return rstFound

    End Function

    ''' <summary>
    ''' Writes every field except the year to the row whose Tourjahr equals _Jahr, so this method
    ''' cannot change the year. With _Jahr still 0, the WHERE targets Tourjahr 0. Unlike insTour, a
    ''' failure does not roll back trans; that is left to the caller.
    ''' </summary>
    Public Function updAll(ByVal conDB As OleDbConnection, _
                    ByVal trans As OleDbTransaction) As Boolean

        sql = "UPDATE Tour SET Autor = ?, StartDatum = ?, Beschreibung = ?, Temperatur = ?, Wolken = ?, Regen = ?, " & _
            "Regenquote = ?, Wind = ?, Richtung = ?, VersionBergPkt = ?, VersionSprintPkt = ?, VersionPrämien = ?, " & _
            "VersionAnzFhr = ? WHERE Tourjahr = " & _Jahr

        Try
            cmd = New OleDbCommand(sql, conDB, trans)
            ' Parameters follow the order of the SET list, as positional binding requires.
            cmd.Parameters.Add("@Autor", OleDbType.Integer).Value = _AutBId
            cmd.Parameters.Add("@Datum", OleDbType.DBDate).Value = _StDat
            cmd.Parameters.Add("@Beschr", OleDbType.Char).Value = If(_Beschr, String.Empty)
            cmd.Parameters.Add("@Temp", OleDbType.Integer).Value = _Temp
            cmd.Parameters.Add("@Wolken", OleDbType.Integer).Value = _Wolken
            cmd.Parameters.Add("@Regen", OleDbType.Integer).Value = _Regen
            cmd.Parameters.Add("@Requote", OleDbType.Integer).Value = _Regenquote
            cmd.Parameters.Add("@Wind", OleDbType.Integer).Value = _Wind
            cmd.Parameters.Add("@Richt", OleDbType.Integer).Value = _WRicht
            cmd.Parameters.Add("@VBergPkt", OleDbType.Integer).Value = _VersBP
            cmd.Parameters.Add("@VSprPkt", OleDbType.Integer).Value = _VersSP
            cmd.Parameters.Add("@VPrämien", OleDbType.Integer).Value = _VersPräm
            cmd.Parameters.Add("@VAnzFhr", OleDbType.Integer).Value = _VersAF
            cmd.ExecuteNonQuery()
            rstFound = True

        Catch Exc As Exception
            rstFound = False
            MsgBox(Exc.ToString)

        End Try

        Return rstFound

    End Function

    ''' <summary>
    ''' Sets a tour's status only when it differs from the stored one. Example: stored 'frg' with
    ''' statKf 'frg' skips the UPDATE and returns True from the read. A different value runs the
    ''' UPDATE and copies statKf into _Stat.
    ''' </summary>
    Public Function updStatus(ByVal conn As OleDbConnection, _
                    ByVal trans As OleDbTransaction, _
                    ByVal tj As Int64, ByVal statKf As String) As Boolean

        ' The read runs outside the Try, so an exception here reaches the caller instead of a
        ' message box.
        sql = "SELECT TourStatus FROM Tour WHERE Tourjahr = " & tj
        cmd = New OleDbCommand(sql, conn, trans)
        rst = cmd.ExecuteReader()
        rstFound = rst.Read()
        If rstFound = True Then
            _Stat = rst.GetString(rst.GetOrdinal("TourStatus"))
        Else
            _Stat = Nothing
        End If
        ' The reader must be closed before the UPDATE because the connection serves no other
        ' command while it is open. The True argument also runs Finalize on this instance.
        Me.Abschließen(True)

        ' VB string comparison treats Nothing as empty. With no row and statKf Nothing or empty,
        ' no UPDATE runs and False is returned. With no row and a non-empty statKf, the UPDATE
        ' runs, touches no row and returns True.
        If _Stat <> statKf Then
            sql = "UPDATE Tour SET TourStatus = ? WHERE Tourjahr = " & tj
            Try
                cmd = New OleDbCommand(sql, conn, trans)
                cmd.Parameters.Add("@Status", OleDbType.Char).Value = If(statKf, String.Empty)
                cmd.ExecuteNonQuery()
                rstFound = True
                _Stat = statKf
            Catch Exc As Exception
                rstFound = False
                trans.Rollback()
                MsgBox(Exc.ToString)
            End Try
        End If

        Return rstFound

    End Function

    ''' <summary>
    ''' Deletes every row of year tj within trans. Returns True even when no row matched, since the
    ''' count from ExecuteNonQuery is not checked. On failure the rollback is left to the caller.
    ''' </summary>
    Public Function delByJahr(ByVal conDB As OleDbConnection, _
                    ByVal trans As OleDbTransaction, ByVal tj As Int64) As Boolean

        sql = "DELETE FROM Tour WHERE Tourjahr = " & tj

        Try
            cmd = New OleDbCommand(sql, conDB, trans)
            cmd.ExecuteNonQuery()
            rstFound = True

        Catch Exc As Exception
            rstFound = False
            MsgBox(Exc.ToString)

        End Try

        Return rstFound

    End Function

#End Region

End Class
