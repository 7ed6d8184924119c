''' <summary>
''' Links teams to a simulation through the SimTeam table and loads team data joined from the Team
''' table. The select methods open the shared reader rst, and readNextNamen or readNextAll must then
''' be called in a loop; each call copies one row into the fields behind the properties, and the
''' method closes the reader itself once rows run out. insSimNeu creates the links for a new
''' simulation with the help of the Team and Simulation helper objects, while updSpielerId,
''' delSpielerId and delSimTeam change or remove links. The write methods run in a caller's
''' transaction and roll it back themselves on error, showing the exception in a message box instead
''' of rethrowing it.
''' </summary>
Public Class SimTeam
    ' den letzten "Datensatz" der Tabelle speichern
    Dim dbAllgemein As New DB_Daten.Allgemein
    ''' <summary>
    ''' Helper objects used by insSimNeu: dbTeam collects the team ids for a year, and dbSimulation
    ''' looks up the simulation id by name.
    ''' </summary>
    Dim dbSimulation As New DB_Daten.Simulation
  Dim dbTeam As New DB_Daten.Team

    'Connection and Command
    Dim conn As OleDb.OleDbConnection
    Dim sql As String
    Dim cmd As OleDb.OleDbCommand
    Dim rst As OleDb.OleDbDataReader
    Dim rstFound As Boolean

  Dim _SimTeamId As Long
  Dim _TourJahr As Integer
    Dim _Sponsor As New ArrayList ' zugeordnete Sponsoren (string)
    Dim _Strategie As Integer         ' Strategie

    Private _Status As String
    Private _SimId As Long
    Private _SpielerId As Long
    Private _TeamId As Long
    Private _TeamName As String
    Private _TeamAbk As String
  Dim _TStartNr As Integer
    Private _Land As String
  Dim _Trikot As New ArrayList
    Dim _Hose As New ArrayList

#Region "Eigenschaften"

    Public Property SimId() As Long
        Get
            Return _SimId
        End Get
        Set(ByVal Value As Long)
            _SimId = Value
        End Set
    End Property

    Public Property SpielerId() As Long
        Get
            Return _SpielerId
        End Get
        Set(ByVal Value As Long)
            _SpielerId = Value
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

    Public Property TeamName() As String
        Get
            Return _TeamName
        End Get
        Set(ByVal Value As String)
            _TeamName = Value
        End Set
    End Property

    Public ReadOnly Property TeamAbk() As String
        Get
            Return _TeamAbk
        End Get
    End Property

  ''' <summary>
  ''' Exposed as a String although the field is an Integer. VB converts implicitly in both
  ''' directions, so assigning text that is not a number throws InvalidCastException.
  ''' </summary>
  Public Property TStartNr() As String
    Get
      Return _TStartNr
    End Get
    Set(ByVal Value As String)
      _TStartNr = Value
    End Set

  End Property
  Public ReadOnly Property Land() As String
    Get
      Return _Land
    End Get
  End Property

  ''' <summary>
  ''' Default indexed property, so obj(i) returns the i-th non-null colour out of Farbe1 to Farbe4,
  ''' in column order. An index at or past the count yields "". Example: with only Farbe1 and Farbe3
  ''' set, obj(1) is the Farbe3 value and obj(2) is "".
  ''' </summary>
  Default Public ReadOnly Property Trikot(ByVal i As Integer) As String
    Get
      If _Trikot.Count > i Then
        Return _Trikot(i)
      Else
        Return ""
      End If
    End Get
  End Property

  ''' <summary>
  ''' Same lookup over Hose1 and Hose2, so it holds at most two entries.
  ''' </summary>
  Public ReadOnly Property Hose(ByVal i As Integer) As String
    Get
      If _Hose.Count > i Then
        Return _Hose(i)
      Else
        Return ""
      End If
    End Get
  End Property

#End Region


#Region "Datenbankzugriffe"

    Sub Abschließen(ByVal mitFinalize As Boolean)
        '## Sub wird aufgerufen, wenn das Objekt nicht mehr benötigt wird
        '## bitte die offenen Objekte hier abschließen oder aufräumen
        If rst IsNot Nothing Then rst.Close()
        '## sub von der eigenen instanz unterscheiden!!!

        If mitFinalize Then Finalize()
    End Sub


    ''' <summary>
    ''' Returns only teams of the simulation that have a player assigned (SpielerId above 0). The
    ''' selected columns match what readNextNamen reads, so rows are fetched with that method.
    ''' </summary>
    Function SelSmTmBySimIdSpId(ByVal conDB As OleDb.OleDbConnection, _
                                ByVal simId As Long) As Boolean


        conn = conDB
        rstFound = False
        Try
            ' "& 0" appends the digit, which produces the condition "SpielerId > 0".
            sql = "SELECT Team.TeamId, Team.TeamName, Team.Kurzform, Team.JForm, SimTeam.SpielerId FROM SimTeam INNER JOIN Team ON SimTeam.TeamId = Team.TeamId WHERE SimId = " & simId & " AND SpielerId > " & 0
            cmd = New OleDb.OleDbCommand(sql, conn)
            rst = cmd.ExecuteReader()
        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString)
        End Try
        Return rstFound
    End Function


    ''' <summary>
    ''' Selects all teams of the simulation ordered by abbreviation. On failure rst is set to
    ''' Nothing, so a following readNextNamen fails inside its Try and returns False.
    ''' </summary>
    Sub SelNamenBySimIdSortAbk(ByVal conDB As OleDb.OleDbConnection, _
                               ByVal simId As Long)
        conn = conDB
        Try
        sql = "SELECT Team.TeamId, Team.TeamName, Team.Kurzform, Team.JForm, SimTeam.SpielerId FROM SimTeam INNER JOIN Team ON SimTeam.TeamId = Team.TeamId WHERE SimTeam.SimId = " & simId & " ORDER BY Team.Kurzform"
        cmd = New OleDb.OleDbCommand(sql, conn)
            rst = cmd.ExecuteReader()

        Catch ex As Exception
            rstFound = False
            rst = Nothing
            MsgBox(ex.ToString)
        End Try

    End Sub

    Function readNextNamen() As Boolean
        '## ließt immer die nächsten Datensätze ein ##
        '## beim Einlesen die Zuweisungen zu den Eigenschaften erstellen ##
        Try
            rstFound = rst.Read()
            If rstFound Then
                ' The Int32 values widen into the Long fields.
                _TeamId = rst.GetInt32(rst.GetOrdinal("TeamId"))
                _TeamName = rst.GetString(rst.GetOrdinal("TeamName"))
                _TeamAbk = rst.GetString(rst.GetOrdinal("Kurzform"))
                _SpielerId = rst.GetInt32(rst.GetOrdinal("SpielerId"))
            Else
                ' wenns keine datensätze mehr gibt, muss das lesen der daten unterbunden werden
                _TeamName = Nothing                 ' eigenschaften rücksetzen
                ' _TeamId is not reset in this branch, so TeamId keeps the value from the last row
                ' that was read.
                _TeamAbk = Nothing
                _SpielerId = Nothing
                rstFound = False                    ' ende der daten ist erreicht, keine folgenden mehr lesen
                ' The reader is closed here, so a fully drained loop needs no Abschließen
                ' afterwards. A further call then fails on the closed reader and returns False
                ' through the catch.
                rst.Close()                         ' datenreader freigeben
            End If
        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString)
        End Try
        Return rstFound
    End Function

    ''' <summary>
    ''' Team.* brings in every team column. readNextAll needs the columns Tourjahr, TStartNr,
    ''' Herkunft, Farbe1-4, Hose1-2, Sponsor1-2, Strategie and Status to be present.
    ''' </summary>
    Sub SelAllBySimIdSortAbk(ByVal conDB As OleDb.OleDbConnection, _
                             ByVal simId As Long)
        conn = conDB
        Try
        sql = "SELECT Team.*, SimTeam.SpielerId FROM SimTeam INNER JOIN Team ON SimTeam.TeamId = Team.TeamId WHERE SimTeam.SimId = " & simId & " ORDER BY Team.Kurzform"
        cmd = New OleDb.OleDbCommand(sql, conn)
            rst = cmd.ExecuteReader()

        Catch ex As Exception
            rstFound = False
            ' Closes any reader left open by an earlier select before rst is cleared.
            Abschließen(False)
            rst = Nothing
            MsgBox(ex.ToString)
        End Try
    End Sub

    Function readNextAll() As Boolean
        '## ließt immer die nächsten Datensätze ein ##
        '## beim Einlesen die Zuweisungen zu den Eigenschaften erstellen ##
        Try
            rstFound = rst.Read()
            If rstFound Then
                _TeamId = rst.GetInt32(rst.GetOrdinal("TeamId"))
                _TeamName = rst.GetString(rst.GetOrdinal("TeamName"))
                _TeamAbk = rst.GetString(rst.GetOrdinal("Kurzform"))
                _SpielerId = rst.GetInt32(rst.GetOrdinal("SpielerId"))
                ' #1 in der DBTeam geht nicht!
                _SimTeamId = rst.GetInt32(rst.GetOrdinal("TeamId"))
              ' Read as 16-bit integers, so the columns must be stored as SmallInt.
              _TourJahr = rst.GetInt16(rst.GetOrdinal("Tourjahr"))
              _TStartNr = rst.GetInt16(rst.GetOrdinal("TStartNr"))
                ' Herkunft and Status are read without a null check. A null there throws, and
                ' readNextAll returns False for that row.
                _Land = rst.GetString(rst.GetOrdinal("Herkunft"))
      ' start
                _Trikot.Clear()
                ' The lists are rebuilt for each row and skip null columns, so the indexes are
                ' compacted: for example Farbe2 becomes index 0 when Farbe1 is null.
                If Not rst.IsDBNull(rst.GetOrdinal("Farbe1")) Then _Trikot.Add(rst.GetString(rst.GetOrdinal("Farbe1")))
                If Not rst.IsDBNull(rst.GetOrdinal("Farbe2")) Then _Trikot.Add(rst.GetString(rst.GetOrdinal("Farbe2")))
                If Not rst.IsDBNull(rst.GetOrdinal("Farbe3")) Then _Trikot.Add(rst.GetString(rst.GetOrdinal("Farbe3")))
                If Not rst.IsDBNull(rst.GetOrdinal("Farbe4")) Then _Trikot.Add(rst.GetString(rst.GetOrdinal("Farbe4")))

                _Hose.Clear()
                If Not rst.IsDBNull(rst.GetOrdinal("Hose1")) Then _Hose.Add(rst.GetString(rst.GetOrdinal("Hose1")))
                If Not rst.IsDBNull(rst.GetOrdinal("Hose2")) Then _Hose.Add(rst.GetString(rst.GetOrdinal("Hose2")))

                _Sponsor.Clear()
                If Not rst.IsDBNull(rst.GetOrdinal("Sponsor1")) Then _Sponsor.Add(rst.GetString(rst.GetOrdinal("Sponsor1")))
                If Not rst.IsDBNull(rst.GetOrdinal("Sponsor2")) Then _Sponsor.Add(rst.GetString(rst.GetOrdinal("Sponsor2")))
                ' When Strategie is null, _Strategie is left as it was, so it keeps the value from
                ' the previous row.
                If Not rst.IsDBNull(rst.GetOrdinal("Strategie")) Then _Strategie = rst.GetInt16(rst.GetOrdinal("Strategie"))

                _Status = rst.GetString(rst.GetOrdinal("Status"))
                ' ende
            Else
                ' wenns keine datensätze mehr gibt, muss das lesen der daten unterbunden werden
                _TeamName = Nothing                 ' eigenschaften rücksetzen
                _TeamAbk = Nothing
                _SpielerId = Nothing
                _SimTeamId = Nothing
                _TeamId = Nothing
                _TourJahr = Nothing
                _TStartNr = Nothing
                _Land = Nothing
        ' From here the lists are empty, so Trikot and Hose return "" until the next row is read.
        _Trikot.Clear()
        _Hose.Clear()
        _Sponsor.Clear()
                _Strategie = Nothing
                _Status = Nothing
                rstFound = False                    ' ende der daten ist erreicht, keine folgenden mehr lesen
                ' Once the reader is closed here, the next select must open a new one before
                ' reading again.
                rst.Close()                         ' datenreader freigeben
            End If
        Catch ex As Exception
            rstFound = False
            MsgBox(ex.ToString)
        End Try
        Return rstFound
    End Function

  ''' <summary>
  ''' Runs its steps in a fixed order. It first drains the team reader for the year into tmIds, then
  ''' reads the first simulation matching the name and closes that reader, and only then inserts one
  ''' SimTeam row per collected team. The result is True only if every insert succeeded.
  ''' </summary>
  Function insSimNeu(ByVal conDB As OleDb.OleDbConnection, _
                           ByVal trans As OleDb.OleDbTransaction, _
                           ByVal jahr As Integer, _
                           ByVal name As String) As Boolean
    Dim tmIds As New ArrayList

    conn = conDB
    rstFound = False
    Try

      dbTeam.SelAllByJahr(conn, trans, jahr)

      Do While dbTeam.ReadNextTmId
        tmIds.Add(dbTeam.TeamId)
      Loop

      ' Only the first row returned is used, and its reader is closed immediately so the inserts
      ' can run on the same connection.
      dbSimulation.SelAllByName(conn, name, trans)
      dbSimulation.readNextAll()
      dbSimulation.rst.Close()
      _SimId = dbSimulation.SimId

      Dim i As Short
      Dim teamId As Long

      For i = 0 To tmIds.Count - 1
        ' One insert per team, so three teams found for the year give three SimTeam rows. The
        ' parameters are bound by position: SimID first, then TeamId.
        sql = "INSERT INTO SimTeam (SimID, TeamId) VALUES (?, ?)"
        cmd = New OleDb.OleDbCommand(sql, conn, trans)
        cmd.Parameters.Clear()
        ' simid und team zuordnen ##
        cmd.Parameters.Add("@simId", OleDb.OleDbType.Char).Value = _SimId
        teamId = tmIds(i)
        cmd.Parameters.Add("@teamId", OleDb.OleDbType.Integer).Value = tmIds(i)
        cmd.ExecuteNonQuery()
      Next
      rstFound = True

    Catch ex As Exception
      rstFound = False
      ' The caller's transaction is rolled back here, so after a False result the caller must not
      ' roll back or commit it again.
      trans.Rollback()
      MsgBox(ex.ToString)
    End Try

    Return rstFound
  End Function

    ''' <summary>
    ''' Builds the statement from the current fields, which must be set through the properties or by
    ''' a readNext call beforehand. Example: SimId 5, TeamId 12, SpielerId 3 gives "UPDATE SimTeam
    ''' SET SpielerId = 3 WHERE SimId = 5 AND TeamId = 12".
    ''' </summary>
    Function updSpielerId(ByVal conDB As OleDb.OleDbConnection, _
                          ByVal trans As OleDb.OleDbTransaction) As Boolean

        conn = conDB
        sql = "UPDATE SimTeam SET SpielerId = " & _SpielerId & " WHERE SimId = " & _SimId & " AND TeamId = " & _TeamId
        Try
            cmd = New OleDb.OleDbCommand(sql, conn, trans)
            cmd.ExecuteNonQuery()
            rstFound = True
        Catch ex As Exception
            rstFound = False
            trans.Rollback()
            MsgBox(ex.ToString)
        End Try
        Return rstFound
    End Function

    ''' <summary>
    ''' Sets SpielerId to 0, which the "SpielerId &gt; 0" filter in SelSmTmBySimIdSpId treats as no
    ''' player assigned.
    ''' </summary>
    Function delSpielerId(ByVal conDB As OleDb.OleDbConnection, _
                          ByVal trans As OleDb.OleDbTransaction) As Boolean

        conn = conDB

        sql = "UPDATE SimTeam SET SpielerId = " & 0 & " WHERE SimId = " & _SimId & " AND TeamId = " & _TeamId
        Try
            cmd = New OleDb.OleDbCommand(sql, conn, trans)
            cmd.ExecuteNonQuery()
            rstFound = True
        Catch ex As Exception
            rstFound = False
            trans.Rollback()
            MsgBox(ex.ToString)
        End Try
        Return rstFound
    End Function

    ''' <summary>
    ''' Deletes every link of the simulation held by the given player. With spielerId 0, every
    ''' unassigned team of that simulation is removed.
    ''' </summary>
    Function delSimTeam(ByVal conDB As OleDb.OleDbConnection, _
                        ByVal trans As OleDb.OleDbTransaction, _
                       ByVal simId As Long, _
                        ByVal spielerId As Long) As Boolean

        conn = conDB
        sql = "DELETE FROM SimTeam WHERE SimId = " & simId & " AND SpielerId = " & spielerId
        Try
            cmd = New OleDb.OleDbCommand(sql, conn, trans)
            cmd.ExecuteNonQuery()
            rstFound = True
        Catch ex As Exception
            rstFound = False
            trans.Rollback()
            MsgBox(ex.ToString)
        End Try
        Return rstFound
    End Function


#End Region

End Class
