' Maps rows of the SimStand table, keyed by SimId, TTId and EFlfdTag, to one in-memory record and
' back through OleDb. To read, the caller opens a reader with one of the two Sel methods and then
' calls readNextAll in a loop; each call copies the current row into the private fields that the
' properties expose. To write, the caller sets the properties first, and the delete, insert and
' update methods build their SQL from those fields. All methods share the sql, cmd, rst and
' rstFound fields. Errors are shown in a message box and reported to the caller as a False result.
Imports OleDb

Public Class EtpStand
    Dim conn As OleDbConnection
    Dim sql As String
    Dim cmd As OleDbCommand
    Dim rst As OleDbDataReader
    ''' <summary>
    ''' Holds the outcome of the last read or write, and is the value every Boolean method returns.
    ''' </summary>
    Dim rstFound As Boolean

    Private _SimId As Long
    Private _TTId As Long
    ''' <summary>
    ''' Filled with GetByte in readNextAll but sent as SmallInt in insSimStand, so the day values
    ''' that pass through here stay within 0 to 255.
    ''' </summary>
    Private _EFlfdTag As Short
    Private _EtappeId As Long
    Private _GesZeitSek As Double
    Private _GesSprPkt As Double
    Private _GesBrgPkt As Double
    Private _GesPrämie As Single
    Private _RoteStNr As Boolean
    Private _GesPktAggrFhr As Single
    Private _DnaDns As String
    Private _AusZeit As Double
    Private _Gewicht As Single
    Private _Verletzung As Integer
    Private _StartNr As Integer
    Private _VorrStart As Integer
    Private _FormTag As Single

    ''' <summary>
    ''' Incremented once per successful insSimStand call on this instance.
    ''' </summary>
    Dim tlncnt As Integer

    Public Property SimId() As Long
        Get
            SimId = _SimId
        End Get
        Set(ByVal Value As Long)
            _SimId = Value
        End Set
    End Property

    Public Property TTId() As Long
        Get
            TTId = _TTId
        End Get
        Set(ByVal Value As Long)
            _TTId = Value
        End Set
    End Property

    Public Property EFlfdTag() As Short
        Get
            EFlfdTag = _EFlfdTag
        End Get
        Set(ByVal Value As Short)
            _EFlfdTag = Value
        End Set
    End Property

    Public Property EtappeId() As Long
        Get
            EtappeId = _EtappeId
        End Get
        Set(ByVal Value As Long)
            _EtappeId = Value
        End Set
    End Property

    Public Property GesZeitSek() As Double
        Get
            GesZeitSek = _GesZeitSek
        End Get
        Set(ByVal Value As Double)
            _GesZeitSek = Value
        End Set
    End Property

    Public Property GesSprPkt() As Double
        Get
            GesSprPkt = _GesSprPkt
        End Get
        Set(ByVal Value As Double)
            _GesSprPkt = Value
        End Set
    End Property

    Public Property GesBrgPkt() As Double
        Get
            GesBrgPkt = _GesBrgPkt
        End Get
        Set(ByVal Value As Double)
            _GesBrgPkt = Value
        End Set
    End Property

    Public Property GesPrämie() As Single
        Get
            GesPrämie = _GesPrämie
        End Get
        Set(ByVal Value As Single)
            _GesPrämie = Value
        End Set
    End Property

    Public Property RoteStNr() As Boolean
        Get
            RoteStNr = _RoteStNr
        End Get
        Set(ByVal Value As Boolean)
            _RoteStNr = Value
        End Set
    End Property
    Public Property GesPktAggrFhr() As Single

        Get
            GesPktAggrFhr = _GesPktAggrFhr
        End Get
        Set(ByVal Value As Single)
            _GesPktAggrFhr = Value
        End Set
    End Property
    Public Property DnaDns() As String
        Get
            DnaDns = _DnaDns
        End Get
        Set(ByVal Value As String)
            _DnaDns = Value
        End Set
    End Property
    Public Property AusZeit() As Double
        Get
            AusZeit = _AusZeit
        End Get
        Set(ByVal Value As Double)
            _AusZeit = Value
        End Set
    End Property
    Public Property Gewicht() As Single
        Get
            Gewicht = _Gewicht
        End Get
        Set(ByVal Value As Single)
            _Gewicht = Value
        End Set
    End Property
    Public Property Verletzung() As Integer
        Get
            Verletzung = _Verletzung
        End Get
        Set(ByVal Value As Integer)
            _Verletzung = Value
        End Set
    End Property
    Public Property StartNr() As Integer
        Get
            StartNr = _StartNr
        End Get
        Set(ByVal Value As Integer)
            _StartNr = Value
        End Set
    End Property
    Public Property VorrStart() As Integer
        Get
            VorrStart = _VorrStart
        End Get
        Set(ByVal Value As Integer)
            _VorrStart = Value
        End Set
    End Property

    Public Property FormTag() As Single
        Get
            FormTag = _FormTag
        End Get
        Set(ByVal Value As Single)
            _FormTag = Value
        End Set
    End Property


    ''' <summary>
    ''' Closes the reader left open by a Sel method or a readNextAll loop, if one exists.
    ''' </summary>
    Public Sub Abschließen()
        If Not (rst Is Nothing) Then rst.Close()
        Me.Finalize()
    End Sub

    ''' <summary>
    ''' Opens a reader on the rows for one simulation, one TTId and one day, and leaves it in rst
    ''' for readNextAll. The numbers are concatenated into the SQL text. If the query fails, rst
    ''' keeps its previous value (an older reader or Nothing).
    ''' </summary>
    Public Sub SelAllByKey(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction, _
                           ByVal simId As Long, ByVal ttId As Long, ByVal tag As Integer)
        Try
            sql = "SELECT * FROM SimStand" & _
                  " WHERE SimId = " & simId & _
                  " AND TTid = " & ttId & _
                  " AND EFlfdTag = " & tag

            cmd = New OleDbCommand(sql, conDB, trans)
            rst = cmd.ExecuteReader()
        Catch excpt As Exception
            MsgBox(excpt.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Selects every TTId of one simulation and day in ascending GesZeitSek order, so successive
    ''' readNextAll calls return the smallest total time first.
    ''' </summary>
    Public Sub SelAllBySimEtFoSortByZeit(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction, _
                                        ByVal simId As Long, ByVal tag As Integer)
        Try
            sql = "SELECT * FROM SimStand" & _
                  " WHERE SimId = " & simId & _
                  " AND EFlfdTag = " & tag & _
                  " ORDER BY GesZeitSek"

            cmd = New OleDbCommand(sql, conDB, trans)
            rst = cmd.ExecuteReader()
        Catch excpt As Exception
            MsgBox(excpt.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Advances the open reader and copies the row into the fields. Only GesPktAggrFhr, dnadns,
    ''' AusZeit, VorrangStart and FormTag are checked for DBNull; a null in any other column throws,
    ''' which the Catch turns into False. If no Sel method has run, rst is Nothing and the call also
    ''' returns False, which ends a While readNextAll() loop.
    ''' </summary>
    Public Function readNextAll() As Boolean
        Try
            rstFound = rst.Read
            If rstFound Then
                _SimId = rst.GetInt32(rst.GetOrdinal("SimId"))
                _TTId = rst.GetInt32(rst.GetOrdinal("TTId"))
                _EtappeId = rst.GetInt32(rst.GetOrdinal("EtappeId"))
                ' GetByte and GetInt16 require the EFlfdTag, VerlGrad, StartNr and VorrangStart
                ' columns to have exactly those provider types; a wider column type throws here.
                _EFlfdTag = rst.GetByte(rst.GetOrdinal("EFlfdTag"))
                _GesZeitSek = rst.GetDouble(rst.GetOrdinal("GesZeitSek"))
                _GesSprPkt = rst.GetDouble(rst.GetOrdinal("GesSprPkt"))
                _GesBrgPkt = rst.GetDouble(rst.GetOrdinal("GesBrgPkt"))
                ' The database column GesPrämieTT feeds the property GesPrämie.
                _GesPrämie = rst.GetFloat(rst.GetOrdinal("GesPrämieTT"))
                _RoteStNr = rst.GetBoolean(rst.GetOrdinal("RoteStNr"))
                If Not rst.IsDBNull(rst.GetOrdinal("GesPktAggrFhr")) Then
                    _GesPktAggrFhr = rst.GetFloat(rst.GetOrdinal("GesPktAggrFhr"))
                Else
                    _GesPktAggrFhr = 0
                End If
                If Not rst.IsDBNull(rst.GetOrdinal("dnadns")) Then
                    _DnaDns = rst.GetString(rst.GetOrdinal("dnadns"))
                Else
                    _DnaDns = ""
                End If
                If Not rst.IsDBNull(rst.GetOrdinal("AusZeit")) Then
                    _AusZeit = rst.GetDouble(rst.GetOrdinal("AusZeit"))
                Else
                    _AusZeit = 0
                End If
                _Gewicht = rst.GetFloat(rst.GetOrdinal("Gewicht"))
                _Verletzung = rst.GetByte(rst.GetOrdinal("VerlGrad"))
                _StartNr = rst.GetInt16(rst.GetOrdinal("StartNr"))
                If Not rst.IsDBNull(rst.GetOrdinal("VorrangStart")) Then
                    _VorrStart = rst.GetInt16(rst.GetOrdinal("VorrangStart"))
                Else
                    _VorrStart = 0
                End If
                If Not rst.IsDBNull(rst.GetOrdinal("FormTag")) Then
                    _FormTag = rst.GetFloat(rst.GetOrdinal("FormTag"))
                Else
                    _FormTag = 0
                End If

            Else
                ' Past the last row, assigning Nothing sets each numeric field to 0 and _DnaDns to
                ' Nothing rather than "". _EFlfdTag and _RoteStNr are not reset and keep the last
                ' row's values. The write methods turn a Nothing DnaDns into "" through
                ' If(_DnaDns, "").
                _SimId = Nothing
                _TTId = Nothing
                _EtappeId = Nothing
                _GesZeitSek = Nothing
                _GesSprPkt = Nothing
                _GesBrgPkt = Nothing
                _GesPrämie = Nothing
                _DnaDns = Nothing
                _AusZeit = Nothing
                _Gewicht = Nothing
                _Verletzung = Nothing
                _StartNr = Nothing
                _VorrStart = Nothing
                _FormTag = Nothing
            End If
        Catch excpt As Exception
            MsgBox(excpt.ToString)
            rstFound = False
        End Try
        Return rstFound
    End Function
    ''' <summary>
    ''' Deletes the current day and every later day of this simulation for all TTIds. For example,
    ''' _SimId 7 with _EFlfdTag 3 removes days 3, 4, 5 and so on of simulation 7. Returns True even
    ''' when no row matched.
    ''' </summary>
    Public Function delSimStand(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction) As Boolean
        Try
            sql = "DELETE FROM SimStand" & _
                  " WHERE SimId = " & _SimId & _
                  " AND EFlfdTag >= " & _EFlfdTag
            cmd = New OleDbCommand(sql, conDB, trans)
            cmd.ExecuteNonQuery()
            rstFound = True
        Catch excpt As Exception
            MsgBox(excpt.ToString)
            rstFound = False
        End Try
        Return rstFound
    End Function
    ''' <summary>
    ''' Inserts one full row from the fields. The ? markers are bound by position, not by name, so
    ''' the Add calls must stay in the same order as the column list. dnadns, AusZeit, VerlGrad and
    ''' VorrangStart are not listed and receive whatever the table supplies for missing columns.
    ''' </summary>
    Public Function insSimStand(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction) As Boolean
        Try
            sql = "INSERT INTO SimStand" & _
                        " (SimId, TTId, EFlfdTag, EtappeId, GesZeitSek, GesSprPkt, GesBrgPkt, GesPrämieTT" & _
                        ", RoteStNr, GesPktAggrFhr, Gewicht, StartNr, FormTag)" & _
                        " VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)"

            cmd = New OleDbCommand(sql, conDB, trans)
            cmd.Parameters.Clear()
            cmd.Parameters.Add("@simId", OleDbType.Integer).Value = _SimId
            cmd.Parameters.Add("@TTId", OleDbType.Integer).Value = _TTId
            cmd.Parameters.Add("@lfdTag", OleDbType.SmallInt).Value = _EFlfdTag
            cmd.Parameters.Add("@EtpId", OleDbType.Integer).Value = _EtappeId
            cmd.Parameters.Add("@GesZeit", OleDbType.Double).Value = _GesZeitSek
            cmd.Parameters.Add("@SprPkt", OleDbType.Double).Value = _GesSprPkt
            cmd.Parameters.Add("@BrgPkt", OleDbType.Double).Value = _GesBrgPkt
            cmd.Parameters.Add("@GesPräm", OleDbType.Single).Value = _GesPrämie
            cmd.Parameters.Add("@RoteStNr", OleDbType.Boolean).Value = _RoteStNr
            cmd.Parameters.Add("@GesPktAggr", OleDbType.Single).Value = _GesPktAggrFhr
            cmd.Parameters.Add("@Gewicht", OleDbType.Single).Value = _Gewicht
            cmd.Parameters.Add("@StartNr", OleDbType.Integer).Value = _StartNr
            cmd.Parameters.Add("@FormTag", OleDbType.Single).Value = _FormTag
            cmd.ExecuteNonQuery()
            ' Counted only after ExecuteNonQuery has succeeded, so a failed insert does not raise
            ' tlncnt.
            tlncnt += 1
            rstFound = True
        Catch excpt As Exception
            MsgBox(excpt.ToString)
            rstFound = False
        End Try
        Return rstFound
    End Function

    ''' <summary>
    ''' Inserts or updates the row for one TTId on one day. If the row exists, its time, premium,
    ''' sprint and mountain points and weight are set to zero, and DnaDns, AusZeit and StartNr are
    ''' overwritten. Otherwise a row is inserted with only the key, EtappeId, DnaDns, AusZeit and
    ''' StartNr. Returns True when either path completes.
    ''' </summary>
    Public Function insSimStandAuss(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction) As Boolean
        Try
            sql = "SELECT SimId FROM SimStand" & _
          " WHERE SimId = " & _SimId & _
          " AND TTId = " & _TTId & _
          " AND EFlfdTag = " & _EFlfdTag

            cmd = New OleDbCommand(sql, conDB, trans)
            rst = cmd.ExecuteReader()

            ' The reader is only used to test whether the key exists, and it is closed before the
            ' next command is issued on the same connection and transaction.
            If rst.Read Then
                rst.Close()

                ' The zeros and StartNr are written as quoted literals, while DnaDns and AusZeit
                ' go through the two ? markers. Those markers are bound in the order of the Add
                ' calls below, DnaDns first. The WHERE clause uses the SimId property, which
                ' returns _SimId.
                sql = "UPDATE SimStand SET " & _
                      "GesZeitSek = '" & 0 & "', " & _
                      "GesPrämieTT = '" & 0 & "', " & _
                      "GesSprPkt = '" & 0 & "', " & _
                      "GesBrgPkt = '" & 0 & "', " & _
                      "DnaDns = ?, " & _
                      "AusZeit = ?, " & _
                      "Gewicht = '" & 0 & "', " & _
                      "StartNr = '" & _StartNr & "'" & _
          " WHERE SimId = " & SimId & _
          " AND TTId = " & _TTId & _
          " AND EFlfdTag = " & _EFlfdTag

                cmd = New OleDbCommand(sql, conDB, trans)
                ' A DnaDns of Nothing, for example after readNextAll ran past the last row, is
                ' sent as an empty string.
                cmd.Parameters.Add("@DnaDns", OleDbType.Char).Value = If(_DnaDns, "")
                cmd.Parameters.Add("@AusZeit", OleDbType.Double).Value = _AusZeit
                cmd.ExecuteNonQuery()
                rst.Close()
            Else

                rst.Close()
                ' Inserts a row holding only the key, EtappeId, DnaDns, AusZeit and StartNr; none
                ' of the point or time columns are set.
                sql = "INSERT INTO SimStand" & _
                            " (SimId, TTId, EFlfdTag, EtappeId, DnaDns" & _
                            ", AusZeit, StartNr)" & _
                            " VALUES (?, ?, ?, ?, ?, ?, ?)"

                cmd = New OleDbCommand(sql, conDB, trans)
                cmd.Parameters.Clear()
                cmd.Parameters.Add("@simId", OleDbType.Integer).Value = _SimId
                cmd.Parameters.Add("@TTId", OleDbType.Integer).Value = _TTId
                cmd.Parameters.Add("@lfdTag", OleDbType.SmallInt).Value = _EFlfdTag
                cmd.Parameters.Add("@EtpId", OleDbType.Integer).Value = _EtappeId
                cmd.Parameters.Add("@DnaDns", OleDbType.Char).Value = If(_DnaDns, "")
                cmd.Parameters.Add("@AusZeit", OleDbType.Double).Value = _AusZeit
                cmd.Parameters.Add("@StartNr", OleDbType.Integer).Value = _StartNr

                cmd.ExecuteNonQuery()
            End If
            rstFound = True

        Catch excpt As Exception
            MsgBox(excpt.ToString)
            rstFound = False
        End Try
        Return rstFound
    End Function

    ''' <summary>
    ''' Writes _Verletzung into VerlGrad of an existing row. Returns False, and writes nothing, when
    ''' no row matches SimId, TTId and EFlfdTag.
    ''' </summary>
    Public Function updSimStandVl(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction) As Boolean
        Try
            sql = "SELECT SimId FROM SimStand" & _
          " WHERE SimId = " & _SimId & _
          " AND TTId = " & _TTId & _
          " AND EFlfdTag = " & _EFlfdTag

            cmd = New OleDbCommand(sql, conDB, trans)
            rst = cmd.ExecuteReader()

            If rst.Read Then
                rst.Close()

                ' The value goes into the SQL text as a quoted literal rather than as a parameter.
                sql = "UPDATE SimStand SET " & _
                      "VerlGrad = '" & _Verletzung & "'" & _
                " WHERE SimId = " & SimId & _
                " AND TTId = " & _TTId & _
                " AND EFlfdTag = " & _EFlfdTag

                cmd = New OleDbCommand(sql, conDB, trans)
                cmd.ExecuteNonQuery()
                rstFound = True
            Else
                rstFound = False
            End If
            rst.Close()

        Catch excpt As Exception
            MsgBox(excpt.ToString)
            rstFound = False
        End Try
        Return rstFound
    End Function

    ''' <summary>
    ''' Writes _VorrStart into VorrangStart of an existing row. Like updSimStandVl, it returns False
    ''' without writing when the key is absent.
    ''' </summary>
    Public Function updSimStandVr(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction) As Boolean
        Try
            sql = "SELECT SimId FROM SimStand" & _
          " WHERE SimId = " & _SimId & _
          " AND TTId = " & _TTId & _
          " AND EFlfdTag = " & _EFlfdTag

            cmd = New OleDbCommand(sql, conDB, trans)
            rst = cmd.ExecuteReader()

            If rst.Read Then
                rst.Close()

                ' VorrangStart is written as an unquoted number, unlike VerlGrad in updSimStandVl.
                sql = "UPDATE SimStand SET " & _
                      "VorrangStart = " & _VorrStart & _
                " WHERE SimId = " & SimId & _
                " AND TTId = " & _TTId & _
                " AND EFlfdTag = " & _EFlfdTag

                cmd = New OleDbCommand(sql, conDB, trans)
                cmd.ExecuteNonQuery()
                rstFound = True
            Else
                rstFound = False
            End If
            rst.Close()

        Catch excpt As Exception
            MsgBox(excpt.ToString)
            rstFound = False
        End Try
        Return rstFound
    End Function

End Class
