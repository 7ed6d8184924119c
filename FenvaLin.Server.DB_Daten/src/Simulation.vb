' Reads and writes rows of the Simulation table over OleDb and keeps the current row's values in
' private fields that the properties expose. The select methods either open a reader, leave it in
' the public field rst and let the matching readNext function step through it one row per call, or
' read the first row at once and return whether it existed. The insert and update methods take
' their column values from the same fields, so a caller sets the properties first and then calls
' insSim or an upd method. Every call overwrites the shared conn, sql, cmd, rst and rstFound, so
' one instance serves one operation at a time. Exceptions are caught and shown with MsgBox instead
' of being thrown; a failure shows up only as a False return.
Imports OleDb

''' <summary>
''' Das ist die Klasse 'Simulation' mit allen Methoden zur Verarbeitung der Daten aus der Tabelle 'Simulation'
''' </summary>
Public Class Simulation
	'zur besseren Koordination der Anweisungen
	Private conn As OleDb.OleDbConnection
	''' <summary>
	''' Used only by methods that begin their own transaction; methods with a trans parameter use
	''' the parameter, which hides this field.
	''' </summary>
	Private trans As OleDb.OleDbTransaction
	Private dbBenutzer As New Benutzer
	Private sql As String
	Private cmd As OleDb.OleDbCommand
	''' <summary>
	''' Reader left open by the select methods; readNextSplr, readNextAll and readNextName advance
	''' it, and Abschließen closes it.
	''' </summary>
	Public rst As OleDb.OleDbDataReader
	''' <summary>
	''' Holds the outcome of the latest read or command and becomes each function's return value.
	''' </summary>
	Private rstFound As Boolean

	'für die Verarbeitung der SimDaten local halten, 
	'daher die Anbindung an die Felder der Tabelle 'Simulation'
	Private _SimId As Long
	Private _SimName As String
	Private _TourJahr As Short
	Private _TeamJahr As Short
	Private _EFlfdTag As Short
	Private _StatStr As String
	Private _StatSplr As String
	Private _StatUmw As String
	Private _StatTeam As String
	Private _StatSim As String
	Private _LeiterName As String
	Private _LeiterId As Long
	Private _LastUpdD As Date
	Private _LastUpdT As Date
	Private _Aktion As String
	Private _Temp As Short
	Private _Wolken As Short
	Private _Regen As Short
	Private _Regenquote As Short
	Private _Wind As Short
	Private _WRicht As Short
	Private _VersionSW As Short
	Private _VersionBW As Short
	Private _VersionPrm As Short
	Private _VersionAnzFhr As Short
	Private _SplrName As String
	Private _SplrId As Long
	Private _BenId As Long


	''' <summary>
	''' Read-only because only readNextAll and readNextName set it from the database.
	''' </summary>
	Public ReadOnly Property SimId() As Long
		Get
			SimId = _SimId
		End Get
	End Property

	Public Property Name() As String
		Get
			Name = _SimName
		End Get
		Set(ByVal Value As String)
			_SimName = Value
		End Set
	End Property

	Public Property TourJahr() As Short
		Get
			' The ToString result is converted back to Short on return, so the stored number comes
			' out unchanged.
			TourJahr = _TourJahr.ToString
		End Get
		Set(ByVal Value As Short)
			_TourJahr = Value
		End Set
	End Property

	Public Property TeamJahr() As Short
		Get
			TeamJahr = _TeamJahr.ToString
		End Get
		Set(ByVal Value As Short)
			_TeamJahr = Value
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

	Public Property StatusStrecke() As String
		Get
			StatusStrecke = _StatStr
		End Get
		Set(ByVal Value As String)
			_StatStr = Value
		End Set
	End Property

	Public Property StatusSpieler() As String
		Get
			StatusSpieler = _StatSplr
		End Get
		Set(ByVal Value As String)
			_StatSplr = Value
		End Set
	End Property

	Public Property StatusUmwelt() As String
		Get
			StatusUmwelt = _StatUmw
		End Get
		Set(ByVal Value As String)
			_StatUmw = Value
		End Set
	End Property

	Public Property StatusTeam() As String
		Get
			StatusTeam = _StatTeam
		End Get
		Set(ByVal Value As String)
			_StatTeam = Value
		End Set
	End Property

	Public Property StatusSim() As String
		Get
			StatusSim = _StatSim
		End Get
		Set(ByVal Value As String)
			_StatSim = Value
		End Set
	End Property

	Public Property LeiterId() As Long
		Get
			LeiterId = _LeiterId
		End Get
		Set(ByVal Value As Long)
			_LeiterId = Value
		End Set
	End Property

	Public Property LeiterName() As String
		Get
			LeiterName = _LeiterName
		End Get
		Set(ByVal Value As String)
			_LeiterName = Value
		End Set
	End Property

	Public ReadOnly Property LastUpdD() As String
		Get
			' Formats with the current culture's short date pattern; a null SimLastAktivD column
			' was stored as Date.MinValue and is formatted like any other date.
			LastUpdD = _LastUpdD.ToString("d")
		End Get
	End Property

	Public ReadOnly Property LastUpdT() As String
		Get
			' Formats with the current culture's short time pattern, the counterpart of LastUpdD.
			LastUpdT = _LastUpdT.ToString("t")
		End Get
	End Property

	Public Property Aktion() As String
		Get
			Aktion = _Aktion
		End Get
		Set(ByVal Value As String)
			_Aktion = Value
		End Set
	End Property

	Public Property Temperatur() As Short
		Get
			Temperatur = _Temp
		End Get
		Set(ByVal Value As Short)
			_Temp = Value
		End Set
	End Property

	Public Property Wolken() As Short
		Get
			Wolken = _Wolken
		End Get
		Set(ByVal Value As Short)
			_Wolken = Value
		End Set
	End Property

	Public Property Regen() As Short
		Get
			Regen = _Regen
		End Get
		Set(ByVal Value As Short)
			_Regen = Value
		End Set
	End Property

	Public Property Regenquote() As Short
		Get
			Regenquote = _Regenquote
		End Get
		Set(ByVal Value As Short)
			_Regenquote = Value
		End Set
	End Property

	Public Property Wind() As Short
		Get
			Wind = _Wind
		End Get
		Set(ByVal Value As Short)
			_Wind = Value
		End Set
	End Property

	Public Property WindRichtung() As Short
		Get
			WindRichtung = _WRicht
		End Get
		Set(ByVal Value As Short)
			_WRicht = Value
		End Set
	End Property

	Public Property VersionSW() As Short
		Get
			VersionSW = _VersionSW
		End Get
		Set(ByVal Value As Short)
			_VersionSW = Value
		End Set
	End Property

	Public Property VersionBW() As Short
		Get
			VersionBW = _VersionBW
		End Get
		Set(ByVal Value As Short)
			_VersionBW = Value
		End Set
	End Property

	Public Property VersionPrm() As Short
		Get
			VersionPrm = _VersionPrm
		End Get
		Set(ByVal Value As Short)
			_VersionPrm = Value
		End Set
	End Property

	Public Property VersionAnzFhr() As Short
		Get
			VersionAnzFhr = _VersionAnzFhr
		End Get
		Set(ByVal Value As Short)
			_VersionAnzFhr = Value
		End Set
	End Property

	''' <summary>
	''' Filled only by readNextSplr, together with SpielerName and BenId.
	''' </summary>
	Public ReadOnly Property SpielerId() As Long
		Get
			SpielerId = _SplrId
		End Get
	End Property

	Public ReadOnly Property SpielerName() As String
		Get
			SpielerName = _SplrName
		End Get
	End Property

	Public ReadOnly Property BenId() As Long
		Get
			BenId = _BenId
		End Get
	End Property

	''' <summary>
	''' Closes the open reader so the connection can run other commands; with mitFinalize set it
	''' also calls Finalize on this instance.
	''' </summary>
	Public Sub Abschließen(ByVal mitFinalize As Boolean)
		' rst stays Nothing until a select method has opened a reader.
		If Not (rst Is Nothing) Then
			rst.Close()
		End If
		If mitFinalize Then
			Me.Finalize()
		End If
	End Sub

	'Auswahl der Spieler einer Sim über SimId
	Public Sub SelSplrById(ByVal conDB As OleDbConnection, ByVal simId As Long)
		' Selects one row per player of the simulation, joining Spieler to Benutzer for the name
		' and sorting by that name; the rows are then read with readNextSplr.
		conn = conDB
		Try
			' simId is a Long and is written into the SQL text as a plain number.
			sql = "SELECT Simulation.SimName, Spieler.SpielerId, Benutzer.BenutzerId, Benutzer.Name " & _
				"FROM Simulation INNER JOIN (Spieler INNER JOIN Benutzer ON Spieler.BenutzerId = Benutzer.BenutzerId) ON Simulation.SimId = Spieler.SimId " & _
				"WHERE Simulation.SimId = " & simId & _
				" ORDER BY Benutzer.Name"
			cmd = New OleDb.OleDbCommand(sql, conn)
			rst = cmd.ExecuteReader
		Catch ex As Exception
			MsgBox(ex.ToString)
		End Try
	End Sub

	''' <summary>
	''' Copies one player row into the player fields per call, so a caller loops with While
	''' readNextSplr() after SelSplrById; if rst was never opened, the resulting exception is caught
	''' and the function returns False.
	''' </summary>
	Public Function readNextSplr() As Boolean
		Try
			' Returns False after the last row and clears the player fields. An exception
			' leaves the fields as they were and returns False.
			rstFound = rst.Read
			If rstFound = True Then
				' The columns are read as Int32 and widened into the Long fields.
				_BenId = rst.GetInt32(rst.GetOrdinal("BenutzerId"))
				_SimName = rst.GetString(rst.GetOrdinal("SimName"))
				_SplrId = rst.GetInt32(rst.GetOrdinal("SpielerId"))
				' The selected Name column is the Benutzer name, so SpielerName holds the user's
				' name.
				_SplrName = rst.GetString(rst.GetOrdinal("Name"))
			Else
				_BenId = 0
				_SimName = vbNullString
				_SplrId = 0
				_SplrName = vbNullString
			End If
		Catch ex As Exception
			rstFound = False
			MsgBox(ex.ToString)
		End Try
		readNextSplr = rstFound
	End Function

	''' <summary>
	''' Reads the simulation's name, tour year and weather values at once and returns True when a
	''' row with this id exists; the reader is left open in rst.
	''' </summary>
	Public Function SelWetterById(ByVal conDB As OleDbConnection, ByVal simId As Long) As Boolean
		conn = conDB
		Try
			sql = "SELECT SimName, SimTourJahr, Wolken, Regenstärke, RegenQuote, Windstärke, WIndrichtung, Temperatur " & _
				"FROM Simulation " & _
				"WHERE Simulation.SimId = " & simId
			cmd = New OleDb.OleDbCommand(sql, conn)
			rst = cmd.ExecuteReader
			rstFound = rst.Read
			If rstFound = True Then
				_SimName = rst.GetString(rst.GetOrdinal("SimName"))
				_TourJahr = rst.GetInt16(rst.GetOrdinal("SimTourJahr"))
				' A null Temperatur counts as "no weather stored": all six weather fields become
				' 0. Only Temperatur is tested, and the other five columns are read as typed
				' values whenever it is present.
				If Not rst.IsDBNull(rst.GetOrdinal("Temperatur")) Then
					_Temp = rst.GetInt16(rst.GetOrdinal("Temperatur"))
					' Wolken, Regenstärke and Windstärke are Byte columns and are widened into
					' Short fields.
					_Wolken = rst.GetByte(rst.GetOrdinal("Wolken"))
					_Regen = rst.GetByte(rst.GetOrdinal("Regenstärke"))
					_Regenquote = rst.GetInt16(rst.GetOrdinal("Regenquote"))
					_Wind = rst.GetByte(rst.GetOrdinal("Windstärke"))
					_WRicht = rst.GetInt16(rst.GetOrdinal("Windrichtung"))
				Else
					_Wolken = 0
					_Regen = 0
					_Regenquote = 0
					_Wind = 0
					_WRicht = 0
					_Temp = 0
				End If
			Else
				' No row for this id: the name is cleared and the year and weather values are
				' zeroed, so no values from an earlier simulation remain.
				_SimName = vbNullString
				_TourJahr = 0
				_Wolken = 0
				_Regen = 0
				_Regenquote = 0
				_Wind = 0
				_WRicht = 0
				_Temp = 0
			End If
		Catch ex As Exception
			' An exception can occur after some fields were already set, so the fields may hold a
			' mix of old and new values.
			rstFound = False
			MsgBox(ex.ToString)
		End Try
		SelWetterById = rstFound
	End Function

	''' <summary>
	''' Like SelWetterById, but reads the four version values; the result is True only when the
	''' simulation exists.
	''' </summary>
	Public Function SelVersionById(ByVal conDB As OleDbConnection, ByVal simId As Long) As Boolean
		conn = conDB
		Try
			sql = "SELECT SimName, SimTourJahr, VersionSW, VersionBW, VersionPrm, VersionAnzFhr " & _
				"FROM Simulation " & _
				"WHERE Simulation.SimId = " & simId
			cmd = New OleDb.OleDbCommand(sql, conn)
			rst = cmd.ExecuteReader
			rstFound = rst.Read
			If rstFound = True Then
				_SimName = rst.GetString(rst.GetOrdinal("SimName"))
				_TourJahr = rst.GetInt16(rst.GetOrdinal("SimTourJahr"))
				_VersionSW = rst.GetInt16(rst.GetOrdinal("VersionSW"))
				_VersionBW = rst.GetInt16(rst.GetOrdinal("VersionBW"))
				_VersionPrm = rst.GetInt16(rst.GetOrdinal("VersionPrm"))
				_VersionAnzFhr = rst.GetInt16(rst.GetOrdinal("VersionAnzFhr"))
			Else
				_SimName = vbNullString
				_TourJahr = 0
				_VersionSW = 0
				_VersionBW = 0
				_VersionPrm = 0
				_VersionAnzFhr = 0
			End If
		Catch ex As Exception
			rstFound = False
			MsgBox(ex.ToString)
		End Try
		SelVersionById = rstFound
	End Function

	'komplette Auswahl einer Sim über SimId, Auswertung mit readNextAll()
	Public Sub SelAllById(ByVal conDB As OleDbConnection, ByVal simId As Long)
		' Opens a reader for readNextAll; the inner join on SimLeiter means a simulation whose
		' leader has no Benutzer row returns no row at all.
		conn = conDB
		Try
			sql = "SELECT Simulation.*,Benutzer.Name " & _
				"FROM Simulation INNER JOIN Benutzer ON Simulation.SimLeiter = Benutzer.BenutzerId " & _
				"WHERE Simulation.SimId = " & simId
			cmd = New OleDb.OleDbCommand(sql, conn)
			rst = cmd.ExecuteReader
		Catch ex As Exception
			MsgBox(ex.ToString)
		End Try
	End Sub

	'Auswahl einer Sim über SimName, Auswertung mit readNextAll()
	Public Sub SelAllByName(ByVal conDB As OleDbConnection, ByVal simName As String, ByVal trans As OleDbTransaction)
		' Exact name match through a positional parameter, run inside the caller's transaction so
		' it sees uncommitted changes from that transaction; a Nothing name is sent as an empty
		' string.
		conn = conDB
		Try
			sql = "SELECT Simulation.*,Benutzer.Name " & _
				"FROM Simulation INNER JOIN Benutzer ON Simulation.SimLeiter = Benutzer.BenutzerId " & _
				"WHERE Simulation.SimName = ?"
			cmd = New OleDb.OleDbCommand(sql, conn, trans)
			' OleDb binds ? placeholders by position, so the parameter name is ignored and only
			' the order of Add calls counts.
			cmd.Parameters.Add("@simName", OleDb.OleDbType.Char).Value = If(simName, String.Empty)
			rst = cmd.ExecuteReader
		Catch ex As Exception
			MsgBox(ex.ToString)
		End Try
	End Sub

	''' <summary>
	''' Copies every column of the next row into the fields; like readNextSplr it returns False and
	''' resets the fields after the last row.
	''' </summary>
	Public Function readNextAll() As Boolean
		Try
			rstFound = rst.Read
			If rstFound = True Then
				_SimId = rst.GetInt32(rst.GetOrdinal("SimId"))
				_SimName = rst.GetString(rst.GetOrdinal("SimName"))
				_TourJahr = rst.GetInt16(rst.GetOrdinal("SimTourJahr"))
				_TeamJahr = rst.GetInt16(rst.GetOrdinal("SimTeamJahr"))
				_StatStr = rst.GetString(rst.GetOrdinal("StatusStrecke"))
				_StatSplr = rst.GetString(rst.GetOrdinal("StatusSpieler"))
				_StatUmw = rst.GetString(rst.GetOrdinal("StatusUmwelt"))
				_StatTeam = rst.GetString(rst.GetOrdinal("StatusTeam"))
				_StatSim = rst.GetString(rst.GetOrdinal("StatusSim"))
				_LeiterName = rst.GetString(rst.GetOrdinal("Name"))
				If Not rst.IsDBNull(rst.GetOrdinal("SimLastAktivD")) Then
					' The value goes through ToShortDateString and is parsed back, which drops the
					' time part: 14:30 on a given day becomes midnight of that day.
					_LastUpdD = CType(rst.GetDateTime(rst.GetOrdinal("SimLastAktivD")).ToShortDateString, Date)
				Else
					'wenn nicht angegeben, dann Defaultwert minValue
					_LastUpdD = Date.MinValue
				End If
				If Not rst.IsDBNull(rst.GetOrdinal("SimLastAktivT")) Then
					' Only the short-time text survives the round trip, so seconds are lost
					' whenever the culture's pattern leaves them out.
					_LastUpdT = CType(rst.GetDateTime(rst.GetOrdinal("SimLastAktivT")).ToShortTimeString, Date)
				Else
					'wenn nicht angegeben, dann Defaultwert minValue
					_LastUpdT = Date.MinValue
				End If
				_Aktion = rst.GetString(rst.GetOrdinal("Aktion"))
				' EFoAktTag is a Byte column and is widened into the Short field.
				_EFlfdTag = rst.GetByte(rst.GetOrdinal("EFoAktTag"))
				_VersionSW = rst.GetInt16(rst.GetOrdinal("VersionSW"))
				_VersionBW = rst.GetInt16(rst.GetOrdinal("VersionBW"))
				_VersionPrm = rst.GetInt16(rst.GetOrdinal("VersionPrm"))
				_VersionAnzFhr = rst.GetInt16(rst.GetOrdinal("VersionAnzFhr"))
			Else
				' _StatSplr and _Aktion are not reset here and keep the values of the last row
				' read.
				_SimId = 0
				_SimName = vbNullString
				_TourJahr = 0
				_TeamJahr = 0
				_StatStr = vbNullString
				_StatUmw = vbNullString
				_StatTeam = vbNullString
				_StatSim = vbNullString
				_LeiterName = vbNullString
				_LastUpdD = Date.MinValue
				_LastUpdT = Date.MinValue
				_EFlfdTag = 0
				_VersionSW = 0
				_VersionBW = 0
				_VersionPrm = 0
				_VersionAnzFhr = 0
			End If
		Catch ex As Exception
			rstFound = False
			MsgBox(ex.ToString)
		End Try
		readNextAll = rstFound
	End Function

	'Einlesen des Namens zur Überprüfung im Bezug zum aktuellen Namen, Auswertung mit readNextName()
	Public Sub SelNameByName(ByVal conDB As OleDbConnection, ByVal simName As String)
		' The appended % makes this a prefix search: "Tour" matches "Tour A" and "Tourneu", sorted
		' by name; a Nothing name becomes just "%", which matches every name.
		conn = conDB
		Try
			sql = "SELECT SimName, SimId FROM Simulation WHERE SimName LIKE ? ORDER BY SimName"
			cmd = New OleDb.OleDbCommand(sql, conn)
			cmd.Parameters.Add("@simName", OleDb.OleDbType.Char).Value = simName & "%"
			rst = cmd.ExecuteReader
		Catch ex As Exception
			MsgBox(ex.ToString)
		End Try
	End Sub

	''' <summary>
	''' Steps through the SelNameByName result one row per call, filling SimId and SimName.
	''' </summary>
	Public Function readNextName() As Boolean
		Try
			rstFound = rst.Read
			If rstFound = True Then
				_SimId = rst.GetInt32(rst.GetOrdinal("SimId"))
				_SimName = rst.GetString(rst.GetOrdinal("SimName"))
			Else
				_SimId = 0
				_SimName = vbNullString
				' Unlike the other read functions, this one closes the reader itself after the
				' last row, so the caller needs no Abschließen afterwards.
				rst.Close()
			End If
		Catch ex As Exception
			rstFound = False
			MsgBox(ex.ToString)
		End Try
		readNextName = rstFound
	End Function

	''' <summary>
	''' Reads the five status columns with year and name at once and returns True when the
	''' simulation exists; no row clears all seven fields.
	''' </summary>
	Public Function SelStatiById(ByVal conDB As OleDbConnection, ByVal simId As Long) As Boolean
		conn = conDB
		Try
			sql = "SELECT SimTourJahr, SimName, StatusStrecke, StatusSpieler, StatusUmwelt, StatusTeam, StatusSim " & _
				"FROM Simulation WHERE SimId = " & simId
			cmd = New OleDb.OleDbCommand(sql, conn)
			rst = cmd.ExecuteReader
			rstFound = rst.Read
			If rstFound = True Then
				_TourJahr = rst.GetInt16(rst.GetOrdinal("SimTourJahr"))
				_StatStr = rst.GetString(rst.GetOrdinal("StatusStrecke"))
				_StatSplr = rst.GetString(rst.GetOrdinal("StatusSpieler"))
				_StatUmw = rst.GetString(rst.GetOrdinal("StatusUmwelt"))
				_StatTeam = rst.GetString(rst.GetOrdinal("StatusTeam"))
				_StatSim = rst.GetString(rst.GetOrdinal("StatusSim"))
				_SimName = rst.GetString(rst.GetOrdinal("SimName"))
			Else
				_TourJahr = 0
				_StatStr = vbNullString
				_StatSplr = vbNullString
				_StatUmw = vbNullString
				_StatTeam = vbNullString
				_StatSim = vbNullString
				_SimName = vbNullString
			End If
		Catch ex As Exception
			MsgBox(ex.ToString)
		End Try
		SelStatiById = rstFound
	End Function

	''' <summary>
	''' Returns True if at least one simulation has this tour year; only the first row is read, and
	''' the id itself is not copied to any field.
	''' </summary>
	Public Function SelTestByJahr(ByVal conDB As OleDbConnection, ByVal tj As Long) As Boolean
		conn = conDB
		Try
			sql = "SELECT SimId FROM Simulation WHERE SimTourJahr = " & tj
			cmd = New OleDb.OleDbCommand(sql, conn)
			rst = cmd.ExecuteReader
			rstFound = rst.Read
		Catch ex As Exception
			MsgBox(ex.ToString)
		End Try
		SelTestByJahr = rstFound
	End Function

	'Einfügen einer Simulation
	Public Function insSim(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction) As Boolean
		' Inserts a row from the current field values, with Aktion fixed to "angelegt"; the new
		' SimId is generated by the database and is not read back into _SimId.
		conn = conDB
		sql = "INSERT INTO Simulation (SimName, SimTourJahr, SimTeamJahr, SimLeiter, Aktion, VersionSW, VersionBW, " & _
			"VersionPrm, VersionAnzFhr) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?)"
		Try
			cmd = New OleDb.OleDbCommand(sql, conn, trans)
			cmd.Parameters.Clear()
			cmd.Parameters.Add("@simName", OleDb.OleDbType.Char).Value = _SimName
			' The Short year fields are sent as Integer parameters; the order of the nine Add
			' calls must match the nine ? in the column list.
			cmd.Parameters.Add("@simJahr", OleDb.OleDbType.Integer).Value = _TourJahr
			cmd.Parameters.Add("@simTmJahr", OleDb.OleDbType.Integer).Value = _TeamJahr
			cmd.Parameters.Add("@simLtr", OleDb.OleDbType.Integer).Value = _LeiterId
			cmd.Parameters.Add("@simAkt", OleDb.OleDbType.Char).Value = "angelegt"
			cmd.Parameters.Add("@simVSW", OleDb.OleDbType.SmallInt).Value = _VersionSW
			cmd.Parameters.Add("@simVBW", OleDb.OleDbType.SmallInt).Value = _VersionBW
			cmd.Parameters.Add("@simVPrm", OleDb.OleDbType.SmallInt).Value = _VersionPrm
			cmd.Parameters.Add("@simVAnzFhr", OleDb.OleDbType.SmallInt).Value = _VersionAnzFhr
			cmd.ExecuteNonQuery()
			rstFound = True
		Catch ex As Exception
			rstFound = False
			' On failure the caller's transaction is rolled back here, so after a False return the
			' caller must not commit or roll it back again.
			trans.Rollback()
			MsgBox(ex.ToString)
		End Try
		insSim = rstFound
	End Function

	Public Function updName(ByVal conDB As OleDbConnection, ByVal simId As Long) As Boolean
		' One Now value is used for both columns, so the date and time written always belong to
		' the same moment.
		Dim jetzt As System.DateTime = Now
		conn = conDB
		' Date and time go into the SQL as quoted text in the current culture's short formats, the
		' same text that readNextAll later parses back.
		sql = "UPDATE Simulation SET SimName = ?, SimLastAktivD = '" & jetzt.ToShortDateString & "', SimLastAktivT = '" & jetzt.ToShortTimeString & "', Aktion = 'Name geändert' " & _
			"WHERE SimId = " & simId
		Try
			' Opens and commits its own transaction, so the connection passed in must not already
			' have an open transaction.
			trans = conn.BeginTransaction
			cmd = New OleDb.OleDbCommand(sql, conn, trans)
			cmd.Parameters.Add("@simName", OleDb.OleDbType.Char).Value = If(_SimName, String.Empty)
			cmd.ExecuteNonQuery()
			rstFound = True
			'Commit nur bei gültiger Transaktion
			If Not trans.Connection Is Nothing Then
				trans.Commit()
			End If
			'Verbindung zur Datenbank abbauen
			Allgemein.conn.Close()
		Catch ex As Exception
			rstFound = False
			trans.Rollback()
			MsgBox(ex.ToString)
		End Try
		updName = rstFound
	End Function

	''' <summary>
	''' Writes _StatSplr plus the caller's action text under the caller's transaction; on success
	''' the action is kept in _Aktion, and committing is left to the caller.
	''' </summary>
	Public Function updStatSplr(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction, ByVal simId As Long, ByVal aktion As String) As Boolean
		Dim jetzt As System.DateTime = Now
		conn = conDB
		sql = "UPDATE Simulation SET StatusSpieler = ?, SimLastAktivD = '" & jetzt.ToShortDateString & "', SimLastAktivT = '" & jetzt.ToShortTimeString & "', Aktion = ? " & _
			"WHERE SimId = " & simId
		Try
			cmd = New OleDb.OleDbCommand(sql, conn, trans)
			cmd.Parameters.Add("@statSplr", OleDb.OleDbType.Char).Value = If(_StatSplr, String.Empty)
			cmd.Parameters.Add("@aktion", OleDb.OleDbType.Char).Value = If(aktion, String.Empty)
			cmd.ExecuteNonQuery()
			rstFound = True
			' Stored only after the update succeeded, so Aktion reflects what the row holds.
			_Aktion = aktion
		Catch ex As Exception
			rstFound = False
			trans.Rollback()
			MsgBox(ex.ToString)
		End Try
		updStatSplr = rstFound
	End Function

	''' <summary>
	''' Same pattern as updStatSplr, but for StatusTeam from _StatTeam.
	''' </summary>
	Public Function updStatTeam(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction, ByVal simId As Long, ByVal aktion As String) As Boolean
		Dim jetzt As System.DateTime = Now
		conn = conDB
		sql = "UPDATE Simulation SET StatusTeam = ?, SimLastAktivD = '" & jetzt.ToShortDateString & "', SimLastAktivT = '" & jetzt.ToShortTimeString & "', Aktion = ? " & _
			"WHERE SimId = " & simId
		Try
			cmd = New OleDb.OleDbCommand(sql, conn, trans)
			cmd.Parameters.Add("@statTeam", OleDb.OleDbType.Char).Value = If(_StatTeam, String.Empty)
			cmd.Parameters.Add("@aktion", OleDb.OleDbType.Char).Value = If(aktion, String.Empty)
			cmd.ExecuteNonQuery()
			rstFound = True
			_Aktion = aktion
		Catch ex As Exception
			rstFound = False
			trans.Rollback()
			MsgBox(ex.ToString)
		End Try
		updStatTeam = rstFound
	End Function

	''' <summary>
	''' Same pattern as updStatSplr, but for StatusSim from _StatSim.
	''' </summary>
	Public Function updStatSim(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction, ByVal simId As Long, ByVal aktion As String) As Boolean
		Dim jetzt As System.DateTime = Now
		conn = conDB
		sql = "UPDATE Simulation SET StatusSim = ?, SimLastAktivD = '" & jetzt.ToShortDateString & "', SimLastAktivT = '" & jetzt.ToShortTimeString & "', Aktion = ? " & _
			"WHERE SimId = " & simId
		Try
			cmd = New OleDb.OleDbCommand(sql, conn, trans)
			cmd.Parameters.Add("@statSim", OleDb.OleDbType.Char).Value = If(_StatSim, String.Empty)
			cmd.Parameters.Add("@aktion", OleDb.OleDbType.Char).Value = If(aktion, String.Empty)
			cmd.ExecuteNonQuery()
			rstFound = True
			_Aktion = aktion
		Catch ex As Exception
			rstFound = False
			trans.Rollback()
			MsgBox(ex.ToString)
		End Try
		updStatSim = rstFound
	End Function

	Public Function updWetter(ByVal conDB As OleDbConnection, ByVal simId As Long) As Boolean
		Dim jetzt As System.DateTime = Now
		_StatSim = "OK"
		' StatusUmwelt is a parameter, while the weather numbers are written as quoted literals
		' taken from the fields set through the weather properties.
		sql = "UPDATE Simulation SET StatusUmwelt = ?, SimLastAktivD = '" & jetzt.ToShortDateString & "', SimLastAktivT = '" & jetzt.ToShortTimeString & "', " & _
			"Temperatur = '" & _Temp & "', Wolken = '" & _Wolken & "', Regenstärke = '" & _Regen & "', Regenquote = '" & _Regenquote & "', " & _
			"Windstärke = '" & _Wind & "', Windrichtung = '" & _WRicht & "', Aktion = 'Wetter angepasst' " & _
			"WHERE SimId = " & simId
		Try
			' The transaction is begun on the conn field while the command uses conDB, so both
			' must be the same connection for the command to run in that transaction.
			trans = conn.BeginTransaction
			cmd = New OleDb.OleDbCommand(sql, conDB, trans)
			cmd.Parameters.Add("@statUmw", OleDb.OleDbType.Char).Value = If(_StatUmw, String.Empty)
			cmd.ExecuteNonQuery()
			rstFound = True
			'Commit nur bei gültiger Transaktion
			If Not trans.Connection Is Nothing Then
				trans.Commit()
			End If
		Catch ex As Exception
			rstFound = False
			trans.Rollback()
			MsgBox(ex.ToString)
		End Try
		updWetter = rstFound
	End Function

	Public Function updPrämien(ByVal conDB As OleDbConnection, ByVal simId As Long) As Boolean
		Dim jetzt As System.DateTime = Now
		' Updates VersionSW, VersionBW and VersionPrm only; VersionAnzFhr stays as stored.
		sql = "UPDATE Simulation SET VersionSW = '" & _VersionSW & "', SimLastAktivD = '" & jetzt.ToShortDateString & "', SimLastAktivT = '" & jetzt.ToShortTimeString & "', " & _
			"VersionBW = '" & _VersionBW & "', VersionPrm = '" & _VersionPrm & "', Aktion = 'Prämien angepasst' " & _
			"WHERE SimId = " & simId
		Try
			' Begins the transaction on the conn field like updWetter, so a previous call must
			' have set conn to the same connection as conDB.
			trans = conn.BeginTransaction
			cmd = New OleDb.OleDbCommand(sql, conDB, trans)
			cmd.ExecuteNonQuery()
			rstFound = True
			'Commit nur bei gültiger Transaktion
			If Not trans.Connection Is Nothing Then
				trans.Commit()
			End If
		Catch ex As Exception
			rstFound = False
			trans.Rollback()
			MsgBox(ex.ToString)
		End Try
		updPrämien = rstFound
	End Function

	Public Function updEtpEnde(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction, ByVal simId As Long) As Boolean
		' Saves the stage day counter and the weather fields at the end of a stage, inside the
		' caller's transaction; it writes no activity date or time.
		sql = "UPDATE Simulation SET EFoAktTag = '" & _EFlfdTag & "', " & _
			"Temperatur = '" & _Temp & "', Wolken = '" & _Wolken & "', Regenstärke = '" & _Regen & "', Regenquote = '" & _Regenquote & "', " & _
			"Windstärke = '" & _Wind & "', Windrichtung = '" & _WRicht & "', Aktion = 'Sicherung Etappenende' " & _
			"WHERE SimId = " & simId
		Try
			cmd = New OleDb.OleDbCommand(sql, conDB, trans)
			cmd.ExecuteNonQuery()
			rstFound = True
		Catch ex As Exception
			' Unlike the other write methods, this one does not roll back, so on False the caller
			' decides what happens to the transaction.
			rstFound = False
			MsgBox(ex.ToString)
		End Try
		updEtpEnde = rstFound
	End Function

	Public Function delSim(ByVal conDB As OleDbConnection, ByVal trans As OleDbTransaction, ByVal simId As Long) As Boolean
		conn = conDB
		' The number of affected rows is not checked, so an id with no row still returns True.
		sql = "DELETE FROM Simulation WHERE SimId = " & simId
		Try
			cmd = New OleDb.OleDbCommand(sql, conn, trans)
			cmd.ExecuteNonQuery()
			rstFound = True
		Catch ex As Exception
			rstFound = False
			' As in insSim, a failure rolls back the caller's transaction before returning False.
			trans.Rollback()
			MsgBox(ex.ToString)
		End Try
		delSim = rstFound
	End Function
End Class
