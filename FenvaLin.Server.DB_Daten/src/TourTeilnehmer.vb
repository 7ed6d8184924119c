' Holds one row of the TourTeilnehmer table (a rider's entry for one tour year: team, start
' number, role flags, weight, yearly form and a start priority) in private fields and moves it to
' and from the database over OleDb. Some select methods fill the fields from one matching row and
' close the reader at once. The list selects instead leave their reader in the shared rst field,
' so the caller steps through the rows with readNextAll or readNextFhrIdLst and then calls
' Abschließen. Insert and update methods write field values or arguments through the caller's
' connection and transaction. Exceptions are caught, shown in a message box and reported through
' the shared rstFound flag.
Option Explicit On
Public Class TourTeilnehmer
    Private conn As OleDb.OleDbConnection
    Private dbAllgemein As New Allgemein
    Private sql As String
    Private cmd As OleDb.OleDbCommand
    ''' <summary>
    ''' Reader shared by every select method; the list selects leave it open so readNextAll and
    ''' readNextFhrIdLst can continue on it, and Abschließen closes it.
    ''' </summary>
    Private rst As OleDb.OleDbDataReader
    ''' <summary>
    ''' Result flag reused by every method as its Boolean return value; each call overwrites it, so
    ''' rely only on the return value of the call just made.
    ''' </summary>
    Private rstFound As Boolean
    Private _TTId As Long
    Private _Jahr As Short
    Private _TeamId As Long
    Private _FahrerId As Long
    Private _StartNr As Short
    Private _RoChf As Boolean
    Private _RoAdj As Boolean
    Private _RoSpr As Boolean
    Private _RoSpH As Boolean
    Private _RoKlt As Boolean
    Private _RoAus As Boolean
    Private _RoVrf As Boolean
    Private _RoTmp As Boolean
    Private _RoZtf As Boolean
    Private _RoWT As Boolean
    ''' <summary>
    ''' Stored as Short although the Gewicht property exposes Single; rows loaded from the database
    ''' fill it through a byte read, so loaded values lie in 0 to 255.
    ''' </summary>
    Private _GewAkt As Short
    Private _JForm As Single
    ''' <summary>
    ''' Zero here also stands for a NULL VorrangStart column, because both full readers map NULL to
    ''' 0.
    ''' </summary>
    Private _VorrSt As Integer

#Region "Eigenschaften"
    Public Property TTId() As Long
        Get
            Return _TTId
        End Get
        Set(ByVal Value As Long)
            _TTId = Value
        End Set
    End Property
    Public Property TourJahr() As Short
        Get
            Return _Jahr
        End Get
        Set(ByVal Value As Short)
            _Jahr = Value
        End Set
    End Property
    Public Property TeamId() As Long
        Get
            Return _TeamId
        End Get
        Set(ByVal Value As Long)
            _TeamId = Value
        End Set
    End Property
    Public Property FahrerId() As Long
        Get
            Return _FahrerId
        End Get
        Set(ByVal Value As Long)
            _FahrerId = Value
        End Set
    End Property
    Public Property StartNr() As Short
        Get
            Return _StartNr
        End Get
        Set(ByVal Value As Short)
            _StartNr = Value
        End Set
    End Property
    Public Property RolleChef() As Boolean
        Get
            Return _RoChf
        End Get
        Set(ByVal Value As Boolean)
            _RoChf = Value
        End Set
    End Property
    Public Property RoAdjudant() As Boolean
        Get
            Return _RoAdj
        End Get
        Set(ByVal Value As Boolean)
            _RoAdj = Value
        End Set
    End Property
    Public Property RoZeitfahrer() As Boolean
        Get
            Return _RoZtf
        End Get
        Set(ByVal Value As Boolean)
            _RoZtf = Value
        End Set
    End Property
    Public Property RoSprinter() As Boolean
        Get
            Return _RoSpr
        End Get
        Set(ByVal Value As Boolean)
            _RoSpr = Value
        End Set
    End Property
    Public Property RoSprHelfer() As Boolean
        Get
            Return _RoSpH
        End Get
        Set(ByVal Value As Boolean)
            _RoSpH = Value
        End Set
    End Property
    Public Property RoKletterer() As Boolean
        Get
            Return _RoKlt
        End Get
        Set(ByVal Value As Boolean)
            _RoKlt = Value
        End Set
    End Property
    Public Property RoAusreisser() As Boolean
        Get
            Return _RoAus
        End Get
        Set(ByVal Value As Boolean)
            _RoAus = Value
        End Set
    End Property
    Public Property RoVerfolger() As Boolean
        Get
            Return _RoVrf
        End Get
        Set(ByVal Value As Boolean)
            _RoVrf = Value
        End Set
    End Property
    Public Property RoTempo() As Boolean
        Get
            Return _RoTmp
        End Get
        Set(ByVal Value As Boolean)
            _RoTmp = Value
        End Set
    End Property
    Public Property RoWT() As Boolean
        Get
            Return _RoWT
        End Get
        Set(ByVal Value As Boolean)
            _RoWT = Value
        End Set
    End Property
    Public Property Gewicht() As Single
        Get
            Return _GewAkt
        End Get
        Set(ByVal Value As Single)
            ' CShort rounds to the nearest whole number, with halves going to the even neighbour:
            ' 71.5 becomes 72 and 72.5 also becomes 72. A value outside the Short range raises an
            ' OverflowException.
            _GewAkt = CShort(Value)
        End Set
    End Property
    Public Property FormJahr() As Single
        Get
            Return _JForm
        End Get
        Set(ByVal Value As Single)
            _JForm = Value
        End Set
    End Property
    Public Property VorrangStart() As Integer
        Get
            Return _VorrSt
        End Get
        Set(ByVal Value As Integer)
            _VorrSt = Value
        End Set
    End Property
#End Region

#Region "Datenbankfunktionen"
    ''' <summary>
    ''' Closes the shared reader if one was ever opened; after a list select the caller must call
    ''' this once it has finished iterating. Finalize runs only when True is passed.
    ''' </summary>
    Public Sub Abschließen(Optional ByVal mitFinalize As Boolean = False)
        ' ====== Gibt es einen noch nicht geschlossenen Recordset,
        '        wird er geschlossen.                            ======
        If Not rst Is Nothing Then rst.Close()
        ' ------ Bei übergabe von "True" wird Finalize() aufgerufen ------
        If mitFinalize Then Finalize()
    End Sub

    ''' <summary>
    ''' Opens a reader over all entries of one tour year, ordered by StartNr, and leaves it in rst;
    ''' the caller reads rows with readNextAll or readNextFhrIdLst and then calls Abschließen.
    ''' Unlike the other methods, it runs without a transaction.
    ''' </summary>
    Public Sub SelAllByJahrSortStNr(ByVal conDB As OleDb.OleDbConnection, ByVal jahr As Integer)
        conn = conDB
        Try
            ' OleDb binds each ? placeholder by position, so the order of the Parameters.Add calls
            ' must follow the order of the placeholders; the @ names are not matched against
            ' anything.
            sql = "SELECT * FROM TourTeilnehmer WHERE Jahr = ? ORDER BY StartNr"
            cmd = New OleDb.OleDbCommand(sql, conn)
            cmd.Parameters.Add("@jahr", OleDb.OleDbType.SmallInt).Value = jahr
            rst = cmd.ExecuteReader()

        Catch expl As System.Exception
            MsgBox(expl.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Loads the entry of one rider in one tour year into the fields and returns True if it exists.
    ''' Only the first matching row is read, and the reader is closed before returning. When no row
    ''' matches, every field except the two keys is reset to zero or False, so no values from an
    ''' earlier rider remain.
    ''' </summary>
    Public Function SelAllByFhrIdJahr(ByVal conn As OleDb.OleDbConnection, ByVal trans As OleDb.OleDbTransaction, ByVal fhrId As Long, ByVal jahr As Integer) As Boolean
        Try
            ' ------ Daten in Eigenschaften übertragen ------
            _Jahr = jahr
            _FahrerId = fhrId
            sql = "SELECT * FROM TourTeilnehmer WHERE FahrerId = ?" & _
                    " AND Jahr = ?"
            cmd = New OleDb.OleDbCommand(sql, conn, trans)
            cmd.Parameters.Add("@fhrid", OleDb.OleDbType.Integer).Value = fhrId
            cmd.Parameters.Add("@jahr", OleDb.OleDbType.SmallInt).Value = jahr
            rst = cmd.ExecuteReader()
            rstFound = rst.Read()

            If rstFound Then
                ' ====== Datensatz gefunden - Werte in Eigenschaften übertragen ======
                _TTId = rst.GetInt32(rst.GetOrdinal("TTId"))
                _TeamId = rst.GetInt32(rst.GetOrdinal("TeamId"))
                _StartNr = rst.GetInt16(rst.GetOrdinal("StartNr"))
                _RoChf = rst.GetBoolean(rst.GetOrdinal("RoChef"))
                _RoAdj = rst.GetBoolean(rst.GetOrdinal("RoAdj"))
                _RoSpr = rst.GetBoolean(rst.GetOrdinal("RoSprint"))
                _RoSpH = rst.GetBoolean(rst.GetOrdinal("RoSpHelf"))
                _RoKlt = rst.GetBoolean(rst.GetOrdinal("RoKlett"))
                _RoTmp = rst.GetBoolean(rst.GetOrdinal("RoTempo"))
                _RoVrf = rst.GetBoolean(rst.GetOrdinal("RoVerf"))
                _RoZtf = rst.GetBoolean(rst.GetOrdinal("RoZf"))
                _RoAus = rst.GetBoolean(rst.GetOrdinal("RoAusr"))
                _RoWT = rst.GetBoolean(rst.GetOrdinal("RoWT"))
                ' GewAkt is read as a byte and widened to Short, so a stored weight must fit in 0
                ' to 255.
                _GewAkt = rst.GetByte(rst.GetOrdinal("GewAkt"))
                _JForm = rst.GetFloat(rst.GetOrdinal("JForm"))
                ' A NULL VorrangStart is stored as 0 instead of making GetInt16 throw.
                If Not rst.IsDBNull(rst.GetOrdinal("VorrangStart")) Then
                    _VorrSt = rst.GetInt16(rst.GetOrdinal("VorrangStart"))
                Else
                    _VorrSt = 0
                End If
            Else
                ' ====== kein Datensatz gefunden - Werte in Eigenschaften übertragen ======
                _TTId = 0
                _TeamId = 0
                _StartNr = 0
                _RoChf = False
                _RoAdj = False
                _RoSpr = False
                _RoSpH = False
                _RoKlt = False
                _RoTmp = False
                _RoVrf = False
                _RoZtf = False
                _RoAus = False
                _RoWT = False
                _GewAkt = 0
                _JForm = 0
                _VorrSt = 0
            End If
            ' The reader is closed here, after its values have been copied into the fields.
            Abschließen(False)
        Catch expl As System.Exception
            rstFound = False
            MsgBox(expl.ToString)
        End Try
        Return rstFound
    End Function
    ''' <summary>
    ''' Lighter form of SelAllByFhrIdJahr that fetches only TTId and JForm. It does not store fhrId
    ''' or jahr in the fields, so FahrerId and TourJahr keep whatever they held before.
    ''' </summary>
    Public Function SelTTIdFormByFhrIdJahr(ByVal conn As OleDb.OleDbConnection, ByVal trans As OleDb.OleDbTransaction, ByVal fhrId As Long, ByVal jahr As Integer) As Boolean
        Try
            sql = "SELECT TTid, JForm FROM TourTeilnehmer WHERE FahrerId = ?" & _
                    " AND Jahr = ?"
            cmd = New OleDb.OleDbCommand(sql, conn, trans)
            cmd.Parameters.Add("@fhrid", OleDb.OleDbType.Integer).Value = fhrId
            cmd.Parameters.Add("@jahr", OleDb.OleDbType.SmallInt).Value = jahr
            rst = cmd.ExecuteReader()
            rstFound = rst.Read()

            If rstFound Then
                ' ====== Datensatz gefunden - Werte in Eigenschaften übertragen ======
                _TTId = rst.GetInt32(rst.GetOrdinal("TTId"))
                _JForm = rst.GetFloat(rst.GetOrdinal("JForm"))
            Else
                ' ====== kein Datensatz gefunden - Werte in Eigenschaften übertragen ======
                _TTId = 0
                _JForm = 0
            End If
            Abschließen(False)
        Catch expl As System.Exception
            rstFound = False
            MsgBox(expl.ToString)
        End Try
        Return rstFound
    End Function

    ''' <summary>
    ''' Opens a reader over all entries of one team inside the caller's transaction and leaves it in
    ''' rst for readNextAll or readNextFhrIdLst. The query has no ORDER BY, so the row order is
    ''' whatever the database returns.
    ''' </summary>
    Public Sub SelAllByTmIdSortStNr(ByVal conDB As OleDb.OleDbConnection, ByVal trans As OleDb.OleDbTransaction, ByVal tmId As Long)
        conn = conDB
        Try
            sql = "SELECT * FROM TourTeilnehmer WHERE TeamId = ?"
            cmd = New OleDb.OleDbCommand(sql, conn, trans)
            cmd.Parameters.Add("@tmid", OleDb.OleDbType.Integer).Value = tmId
            rst = cmd.ExecuteReader()
        Catch expl As System.Exception
            MsgBox(expl.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Advances the reader opened by SelAllByJahrSortStNr or SelAllByTmIdSortStNr and copies every
    ''' column of the new row into the fields. It returns False once the rows are exhausted, so the
    ''' usual pattern is a Do While readNextAll() loop followed by Abschließen.
    ''' </summary>
    Public Function readNextAll() As Boolean
        Try
            ' ====== lesen des nächsten Datensatzes ======
            rstFound = rst.Read()
            If rstFound Then
                ' ====== Datensatz gefunden - Werte in Eigenschaften übertragen ======
                _TTId = rst.GetInt32(rst.GetOrdinal("TTId"))
                _Jahr = rst.GetInt16(rst.GetOrdinal("Jahr"))
                _TeamId = rst.GetInt32(rst.GetOrdinal("TeamId"))
                _FahrerId = rst.GetInt32(rst.GetOrdinal("FahrerId"))
                _StartNr = rst.GetInt16(rst.GetOrdinal("StartNr"))
                _RoChf = rst.GetBoolean(rst.GetOrdinal("RoChef"))
                _RoAdj = rst.GetBoolean(rst.GetOrdinal("RoAdj"))
                _RoSpr = rst.GetBoolean(rst.GetOrdinal("RoSprint"))
                _RoSpH = rst.GetBoolean(rst.GetOrdinal("RoSpHelf"))
                _RoKlt = rst.GetBoolean(rst.GetOrdinal("RoKlett"))
                _RoTmp = rst.GetBoolean(rst.GetOrdinal("RoTempo"))
                _RoVrf = rst.GetBoolean(rst.GetOrdinal("RoVerf"))
                _RoZtf = rst.GetBoolean(rst.GetOrdinal("RoZf"))
                _RoAus = rst.GetBoolean(rst.GetOrdinal("RoAusr"))
                _RoWT = rst.GetBoolean(rst.GetOrdinal("RoWT"))
                _GewAkt = rst.GetByte(rst.GetOrdinal("GewAkt"))
                _JForm = rst.GetFloat(rst.GetOrdinal("JForm"))
                If Not rst.IsDBNull(rst.GetOrdinal("VorrangStart")) Then
                    _VorrSt = rst.GetInt16(rst.GetOrdinal("VorrangStart"))
                Else
                    _VorrSt = 0
                End If
            Else
                ' ====== Kein Datensatz gefunden - Werte in Eigenschaften löschen ======
                _TTId = 0
                _Jahr = 0
                _TeamId = 0
                _FahrerId = 0
                _StartNr = 0
                _RoChf = False
                _RoAdj = False
                _RoSpr = False
                _RoSpH = False
                _RoKlt = False
                _RoTmp = False
                _RoVrf = False
                _RoZtf = False
                _RoAus = False
                _RoWT = False
                _GewAkt = 0
                _JForm = 0
                _VorrSt = 0
            End If
        Catch expl As System.Exception
            rstFound = False
            MsgBox(expl.ToString)
        End Try
        ' ------ Rückgabewert der Funktion ------
        Return rstFound
    End Function
    ''' <summary>
    ''' Reads only FahrerId and JForm from the next row, and works on any open reader whose rows
    ''' have both columns, as the SELECT * of both list selects provides. All other fields keep
    ''' their earlier values.
    ''' </summary>
    Public Function readNextFhrIdLst() As Boolean
        Try
            ' ====== lesen des nächsten Datensatzes ======
            rstFound = rst.Read()
            If rstFound Then
                ' ====== Datensatz gefunden - Werte in Eigenschaften übertragen ======
                _FahrerId = rst.GetInt32(rst.GetOrdinal("FahrerId"))
                _JForm = rst.GetFloat(rst.GetOrdinal("JForm"))
            Else
                ' ====== Kein Datensatz gefunden - Werte in Eigenschaften löschen ======
                _FahrerId = 0
                _JForm = 0
            End If
        Catch expl As System.Exception
            rstFound = False
            MsgBox(expl.ToString)
        End Try
        ' ------ Rückgabewert der Funktion ------
        Return rstFound
    End Function
    ''' <summary>
    ''' Inserts a new row from the current field values inside the caller's transaction and returns
    ''' True once the statement has run. TTId, RoWT and VorrangStart are not in the column list, so
    ''' the table supplies those columns, and the TTId field does not receive the new row's key.
    ''' </summary>
    Public Function insAll(ByVal conDB As OleDb.OleDbConnection, ByVal trans As OleDb.OleDbTransaction) As Boolean
        Try
            sql = "INSERT INTO TourTeilnehmer " & _
                "(TeamId, FahrerId, Jahr, StartNr, RoChef, RoAdj, RoSprint, RoSpHelf, RoKlett, RoAusr, RoTempo, " & _
                    "RoVerf, RoZf, GewAkt, JForm) " & _
                "VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)"
            cmd = New OleDb.OleDbCommand(sql, conDB, trans)
            cmd.Parameters.Clear()
            ' Fifteen parameters are added in the same order as the fifteen columns and ? marks; a
            ' missing or swapped Add would shift every later value into the wrong column.
            cmd.Parameters.Add("@tmid", OleDb.OleDbType.Integer).Value = _TeamId
            cmd.Parameters.Add("@fhrid", OleDb.OleDbType.Integer).Value = _FahrerId
            cmd.Parameters.Add("@jahr", OleDb.OleDbType.SmallInt).Value = _Jahr
            ' This parameter carries StartNr; its name has no effect, because binding is by
            ' position.
            cmd.Parameters.Add("@jahr", OleDb.OleDbType.SmallInt).Value = _StartNr
            cmd.Parameters.Add("@rochf", OleDb.OleDbType.Boolean).Value = _RoChf
            cmd.Parameters.Add("@roadj", OleDb.OleDbType.Boolean).Value = _RoAdj
            cmd.Parameters.Add("@rospr", OleDb.OleDbType.Boolean).Value = _RoSpr
            cmd.Parameters.Add("@rosprh", OleDb.OleDbType.Boolean).Value = _RoSpH
            cmd.Parameters.Add("@roberg", OleDb.OleDbType.Boolean).Value = _RoKlt
            cmd.Parameters.Add("@roausr", OleDb.OleDbType.Boolean).Value = _RoAus
            cmd.Parameters.Add("@rotmp", OleDb.OleDbType.Boolean).Value = _RoTmp
            cmd.Parameters.Add("@roverf", OleDb.OleDbType.Boolean).Value = _RoVrf
            cmd.Parameters.Add("@zf", OleDb.OleDbType.Boolean).Value = _RoZtf
            cmd.Parameters.Add("@gew", OleDb.OleDbType.SmallInt).Value = _GewAkt
            cmd.Parameters.Add("@jForm", OleDb.OleDbType.Single).Value = _JForm
            cmd.ExecuteNonQuery()
            ' True means only that no exception occurred.
            rstFound = True
        Catch expl As System.Exception
            MsgBox(expl.ToString)
            rstFound = False
        End Try
        Return rstFound
    End Function

    ''' <summary>
    ''' Sets StartNr on the row with the given TTId, using only the arguments and leaving the fields
    ''' unchanged. A TTId with no row changes nothing and still returns True, because the affected
    ''' row count from ExecuteNonQuery is not checked.
    ''' </summary>
    Public Function updStNrByTTId(ByVal conDB As OleDb.OleDbConnection, ByVal trans As OleDb.OleDbTransaction, ByVal ttId As Long, ByVal startNr As Integer) As Boolean
        ' ====== Aktualisierung der neuen Startnummer im Tour-Teilnehmer-Datensatz ======
        sql = "UPDATE TourTeilnehmer SET StartNr = ? WHERE TTId = ?"
        Try
            cmd = New OleDb.OleDbCommand(sql, conDB, trans)
            ' Values follow the SQL order: the new StartNr first, then the TTId of the WHERE
            ' clause.
            cmd.Parameters.Add("@stnr", OleDb.OleDbType.SmallInt).Value = startNr
            cmd.Parameters.Add("@ttid", OleDb.OleDbType.Integer).Value = ttId
            cmd.ExecuteNonQuery()
            rstFound = True
        Catch expl As System.Exception
            rstFound = False
            MsgBox(expl.ToString)
        End Try
        Return rstFound
    End Function
    ''' <summary>
    ''' Writes only the chief and adjutant flags of one row from the arguments; all other role
    ''' columns stay as they are.
    ''' </summary>
    Public Function updRoChfAdjByTTId(ByVal conDB As OleDb.OleDbConnection, ByVal trans As OleDb.OleDbTransaction, _
                                        ByVal ttId As Long, ByVal rChef As Boolean, ByVal rAdj As Boolean) As Boolean
        ' ====== Aktualisierung der Rollen im Tour-Teilnehmer-Datensatz ======
        sql = "UPDATE TourTeilnehmer SET RoChef = ?, RoAdj = ?" & _
            " WHERE TTId = ?"
        Try
            cmd = New OleDb.OleDbCommand(sql, conDB, trans)
            cmd.Parameters.Add("@rochf", OleDb.OleDbType.Boolean).Value = rChef
            cmd.Parameters.Add("@roadj", OleDb.OleDbType.Boolean).Value = rAdj
            cmd.Parameters.Add("@ttid", OleDb.OleDbType.Integer).Value = ttId
            cmd.ExecuteNonQuery()
            rstFound = True
        Catch expl As System.Exception
            rstFound = False
            MsgBox(expl.ToString)
        End Try
        Return rstFound
    End Function
    ''' <summary>
    ''' Writes eight role flags from the fields to the row whose TTId is in the field, so TTId and
    ''' the flags must be set before the call, for example by loading with SelAllByFhrIdJahr and
    ''' then changing the properties. RoAdj and RoWT are not in the SET list; RoAdj is written by
    ''' updRoChfAdjByTTId.
    ''' </summary>
    Public Function updRoAllByTTId(ByVal conDB As OleDb.OleDbConnection, ByVal trans As OleDb.OleDbTransaction) As Boolean
        ' ====== Aktualisierung der Rollen im Tour-Teilnehmer-Datensatz ======
        sql = "UPDATE TourTeilnehmer SET RoChef = ?" & _
            ", RoSprint = ?" & _
            ", RoSpHelf = ?" & _
            ", RoKlett = ?" & _
            ", RoAusr = ?" & _
            ", RoVerf = ?" & _
            ", RoTempo = ?" & _
            ", RoZf = ?" & _
            " WHERE TTId = ?"
        Try
            cmd = New OleDb.OleDbCommand(sql, conDB, trans)
            ' Parameter order follows this SET list, which differs from insAll: here RoVerf comes
            ' before RoTempo.
            cmd.Parameters.Add("@rochf", OleDb.OleDbType.Boolean).Value = _RoChf
            cmd.Parameters.Add("@rospr", OleDb.OleDbType.Boolean).Value = _RoSpr
            cmd.Parameters.Add("@rosprh", OleDb.OleDbType.Boolean).Value = _RoSpH
            cmd.Parameters.Add("@roberg", OleDb.OleDbType.Boolean).Value = _RoKlt
            cmd.Parameters.Add("@roausr", OleDb.OleDbType.Boolean).Value = _RoAus
            cmd.Parameters.Add("@roverf", OleDb.OleDbType.Boolean).Value = _RoVrf
            cmd.Parameters.Add("@rotmp", OleDb.OleDbType.Boolean).Value = _RoTmp
            cmd.Parameters.Add("@zf", OleDb.OleDbType.Boolean).Value = _RoZtf
            cmd.Parameters.Add("@ttid", OleDb.OleDbType.Integer).Value = _TTId
            cmd.ExecuteNonQuery()
            rstFound = True
        Catch expl As System.Exception
            rstFound = False
            MsgBox(expl.ToString)
        End Try
        Return rstFound
    End Function
    ''' <summary>
    ''' Writes JForm to the row keyed by FahrerId and Jahr, taking all three values from the fields.
    ''' A rider with no entry in that year leaves the table unchanged and still returns True.
    ''' </summary>
    Public Function updLstgByFhrIdTj(ByVal conDB As OleDb.OleDbConnection, ByVal trans As OleDb.OleDbTransaction) As Boolean
        ' ====== Aktualisierung der Leistung für das Tour Jahr im Tour-Teilnehmer-Datensatz ======
        sql = "UPDATE TourTeilnehmer SET JForm = ?" & _
            " WHERE FahrerId = ?" & _
            " AND Jahr = ?"
        Try
            cmd = New OleDb.OleDbCommand(sql, conDB, trans)
            cmd.Parameters.Add("@jForm", OleDb.OleDbType.Single).Value = _JForm
            cmd.Parameters.Add("@fhrid", OleDb.OleDbType.Integer).Value = _FahrerId
            ' _Jahr is widened to Integer and sent as SmallInt, the same way the selects bind the
            ' year.
            cmd.Parameters.Add("@jahr", OleDb.OleDbType.SmallInt).Value = CInt(_Jahr)
            cmd.ExecuteNonQuery()
            rstFound = True
        Catch expl As System.Exception
            rstFound = False
            MsgBox(expl.ToString)
        End Try
        Return rstFound
    End Function
    ''' <summary>
    ''' Deletes the row identified by the current TTId; the result is True even when no row had that
    ''' key.
    ''' </summary>
    Public Function delTT(ByVal conn As OleDb.OleDbConnection, ByVal trans As OleDb.OleDbTransaction) As Boolean
        ' ------ Löschen des Tour-Teilnehmers ------
        sql = "DELETE FROM TourTeilnehmer WHERE TTId = ?"
        Try
            cmd = New OleDb.OleDbCommand(sql, conn, trans)
            cmd.Parameters.Add("@ttid", OleDb.OleDbType.Integer).Value = TTId
            cmd.ExecuteNonQuery()
            rstFound = True
        Catch expl As System.Exception
            rstFound = False
            MsgBox(expl.ToString)
        End Try
        Return rstFound
    End Function
#End Region
End Class
