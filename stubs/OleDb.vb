' Stand-in for System.Data.OleDb and the MSDAORA Oracle provider, which can't be had off Windows
' (Mono's OleDb throws NotImplementedException). Only the members the program calls are here; they
' hand on to MariaDB in Oracle mode through MySqlConnector. Compiled off Windows only (see the vbproj).
Imports System.Text.RegularExpressions
Imports MySqlConnector

Namespace Global.System.Data.OleDb

    ''' <summary>
    ''' Keeps the OLE DB connection string: Data Source is the server as host:port, User ID and
    ''' Password are MariaDB's, and ARMS is the default schema.
    ''' </summary>
    Public Class OleDbConnection
        Implements IDisposable

        Private strConnectionString As String = ""
        Friend oConnection As MySqlConnection

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Public Property ConnectionString() As String
            Get
                Return strConnectionString
            End Get
            Set(ByVal Value As String)
                strConnectionString = Value
            End Set
        End Property

        ''' <summary>
        ''' Provider and any keyword other than Data Source, User ID and Password are ignored. The
        ''' database is always ARMS, whatever the string names.
        ''' </summary>
        Public Sub Open()
            Dim oOleDb As New Global.System.Data.Common.DbConnectionStringBuilder
            oOleDb.ConnectionString = strConnectionString
            Dim aSource() As String = oOleDb("Data Source").ToString.Split(":"c)
            Dim oMaria As New MySqlConnectionStringBuilder
            oMaria.Server = aSource(0)
            If aSource.Length > 1 Then oMaria.Port = CUInt(aSource(1))
            oMaria.UserID = oOleDb("User ID").ToString
            oMaria.Password = oOleDb("Password").ToString
            oMaria.Database = "ARMS"
            oConnection = New MySqlConnection(oMaria.ConnectionString)
            oConnection.Open()
            ' The session is switched to MariaDB's Oracle mode on every Open. Without it, Oracle
            ' syntax in the program's queries would fail, and empty strings would not read back as
            ' NULL the way Oracle treats them.
            Using cmd As New MySqlCommand("SET SESSION sql_mode = 'ORACLE,EMPTY_STRING_IS_NULL'", oConnection)
                cmd.ExecuteNonQuery()
            End Using
        End Sub

        Public Sub Close()
            If oConnection IsNot Nothing Then oConnection.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            If oConnection IsNot Nothing Then oConnection.Dispose()
            oConnection = Nothing
        End Sub
    End Class

    Public Class OleDbCommand
        Private oConnection As OleDbConnection
        Private strCommandText As String
        Private eCommandType As CommandType = CommandType.Text

        Public Property Connection() As OleDbConnection
            Get
                Return oConnection
            End Get
            Set(ByVal Value As OleDbConnection)
                oConnection = Value
            End Set
        End Property

        Public Property CommandText() As String
            Get
                Return strCommandText
            End Get
            Set(ByVal Value As String)
                strCommandText = Value
            End Set
        End Property

        Public Property CommandType() As CommandType
            Get
                Return eCommandType
            End Get
            Set(ByVal Value As CommandType)
                eCommandType = Value
            End Set
        End Property
    End Class

    Public Class OleDbDataAdapter
        Private oSelect As OleDbCommand

        Public Property SelectCommand() As OleDbCommand
            Get
                Return oSelect
            End Get
            Set(ByVal Value As OleDbCommand)
                oSelect = Value
            End Set
        End Property

        ''' <summary>
        ''' Fills (or adds to) the named table as Oracle's provider does: column names upper-cased,
        ''' a name taken twice kept as NAME1, rows left unchanged. A column of NULLs is text.
        ''' </summary>
        Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            ' If a table of that name already has a primary key, a fetched row with the same key
            ' is still added as a new row and breaks the constraint. The library's adapter
            ' refreshes the existing row instead.
            Dim oTable As DataTable = dataSet.Tables(srcTable)
            If oTable Is Nothing Then oTable = dataSet.Tables.Add(srcTable)
            Dim iRows As Integer = 0
            ' This needs a connection already opened, because oConnection stays Nothing until
            ' Open. The library's adapter opens a closed connection for the fill and closes it
            ' afterwards. CommandType is never read, so the rewritten text always runs as plain
            ' SQL.
            Using cmd As New MySqlCommand(OracleToMariaDB(oSelect.CommandText), oSelect.Connection.oConnection)
                Using rdr As MySqlDataReader = cmd.ExecuteReader()
                    Dim aColumns(rdr.FieldCount - 1) As DataColumn
                    Dim lstNames As New Global.System.Collections.Generic.List(Of String)
                    For i As Integer = 0 To rdr.FieldCount - 1
                        Dim strName As String = rdr.GetName(i).ToUpperInvariant()
                        Dim strUnique As String = strName
                        Dim iSuffix As Integer = 0
                        While lstNames.Contains(strUnique)
                            iSuffix += 1
                            strUnique = strName & iSuffix
                        End While
                        lstNames.Add(strUnique)
                        aColumns(i) = oTable.Columns(strUnique)
                        If aColumns(i) Is Nothing Then
                            Dim tField As Type = rdr.GetFieldType(i)
                            If tField Is Nothing OrElse tField Is GetType(DBNull) OrElse tField Is GetType(Object) Then tField = GetType(String)
                            aColumns(i) = oTable.Columns.Add(strUnique, tField)
                        End If
                    Next
                    While rdr.Read()
                        Dim oRow As DataRow = oTable.NewRow()
                        For i As Integer = 0 To rdr.FieldCount - 1
                            oRow(aColumns(i)) = rdr.GetValue(i)
                        Next
                        oTable.Rows.Add(oRow)
                        oRow.AcceptChanges()
                        iRows += 1
                    End While
                End Using
            End Using
            Return iRows
        End Function

        ''' <summary>
        ''' MariaDB's Oracle mode lacks two forms the program's SQL uses: Key, reserved there, is
        ''' quoted; and the top level's (+) outer joins become LEFT JOINs, the outer-joined item
        ''' leaving the FROM list and its (+) conditions the WHERE.
        ''' </summary>
        Friend Shared Function OracleToMariaDB(ByVal sSQL As String) As String
            Dim aParts() As String = Regex.Split(sSQL, "('(?:[^']|'')*')")
            For i As Integer = 0 To aParts.Length - 1 Step 2
                aParts(i) = Regex.Replace(aParts(i), "\bKey\b", "`Key`", RegexOptions.IgnoreCase)
            Next
            sSQL = String.Join("", aParts)

            Dim strTop As String = TopLevel(sSQL)
            Dim mFrom As Match = Regex.Match(strTop, "\bFROM\b", RegexOptions.IgnoreCase)
            Dim mWhere As Match = Regex.Match(strTop, "\bWHERE\b", RegexOptions.IgnoreCase)
            If Not mFrom.Success OrElse Not mWhere.Success OrElse Not Regex.IsMatch(sSQL, "\(\s*\+\s*\)") Then Return sSQL
            Dim iEnd As Integer = sSQL.Length
            Dim mEnd As Match = Regex.Match(strTop.Substring(mWhere.Index), "\b(ORDER\s+BY|GROUP\s+BY|UNION)\b", RegexOptions.IgnoreCase)
            If mEnd.Success Then iEnd = mWhere.Index + mEnd.Index

            ' The WHERE's top-level conditions; the AND of a BETWEEN stays in its condition.
            Dim lstConditions As New Global.System.Collections.Generic.List(Of String)
            Dim iStart As Integer = mWhere.Index + 5
            Dim blnBetween As Boolean = False
            For Each mWord As Match In Regex.Matches(strTop.Substring(0, iEnd), "\b(AND|BETWEEN)\b", RegexOptions.IgnoreCase)
                If mWord.Index < iStart Then Continue For
                If mWord.Value.ToUpperInvariant() = "BETWEEN" Then
                    blnBetween = True
                ElseIf blnBetween Then
                    blnBetween = False
                Else
                    lstConditions.Add(sSQL.Substring(iStart, mWord.Index - iStart))
                    iStart = mWord.Index + 3
                End If
            Next
            lstConditions.Add(sSQL.Substring(iStart, iEnd - iStart))

            Dim lstAliases As New Global.System.Collections.Generic.List(Of String)
            Dim lstJoins As New Global.System.Collections.Generic.List(Of String)
            Dim lstWhere As New Global.System.Collections.Generic.List(Of String)
            For Each strCondition As String In lstConditions
                Dim mOuter As Match = Regex.Match(strCondition, "(\w+)\s*\.\s*\w+\s*\(\s*\+\s*\)")
                If mOuter.Success Then
                    Dim strAlias As String = mOuter.Groups(1).Value.ToUpperInvariant()
                    Dim strOn As String = Regex.Replace(strCondition, "\(\s*\+\s*\)", "").Trim()
                    Dim iAlias As Integer = lstAliases.IndexOf(strAlias)
                    If iAlias < 0 Then
                        lstAliases.Add(strAlias)
                        lstJoins.Add(strOn)
                    Else
                        lstJoins(iAlias) &= " AND " & strOn
                    End If
                Else
                    lstWhere.Add(strCondition.Trim())
                End If
            Next

            ' The FROM list's items, split at top-level commas; each is known by its last word.
            Dim lstFrom As New Global.System.Collections.Generic.List(Of String)
            Dim lstOuter As New Global.System.Collections.Generic.List(Of String)(New String(lstAliases.Count - 1) {})
            iStart = mFrom.Index + 4
            For i As Integer = iStart To mWhere.Index
                If i = mWhere.Index OrElse strTop(i) = ","c Then
                    Dim strItem As String = sSQL.Substring(iStart, i - iStart).Trim()
                    Dim iAlias As Integer = lstAliases.IndexOf(Regex.Match(strItem, "(\w+)$").Value.ToUpperInvariant())
                    If iAlias < 0 Then lstFrom.Add(strItem) Else lstOuter(iAlias) = strItem
                    iStart = i + 1
                End If
            Next

            Dim sbSQL As New Global.System.Text.StringBuilder(sSQL.Substring(0, mFrom.Index))
            sbSQL.Append("FROM (").Append(String.Join(", ", lstFrom)).Append(")")
            For i As Integer = 0 To lstAliases.Count - 1
                sbSQL.Append(" LEFT JOIN ").Append(lstOuter(i)).Append(" ON ").Append(lstJoins(i))
            Next
            sbSQL.Append(" WHERE ").Append(String.Join(" AND ", lstWhere)).Append(" ").Append(sSQL.Substring(iEnd))
            Return sbSQL.ToString()
        End Function

        ''' <summary>
        ''' The statement with string literals and everything inside parentheses blanked out, so
        ''' that a search finds only the top level's words, at the same positions.
        ''' </summary>
        Private Shared Function TopLevel(ByVal sSQL As String) As String
            Dim aChars() As Char = sSQL.ToCharArray()
            Dim iDepth As Integer = 0
            Dim blnQuoted As Boolean = False
            For i As Integer = 0 To aChars.Length - 1
                Dim c As Char = aChars(i)
                If c = "'"c Then
                    blnQuoted = Not blnQuoted
                ElseIf Not blnQuoted AndAlso c = "("c Then
                    iDepth += 1
                ElseIf Not blnQuoted AndAlso c = ")"c Then
                    iDepth -= 1
                    Continue For
                End If
                If blnQuoted OrElse iDepth > 0 OrElse c = "'"c Then aChars(i) = " "c
            Next
            Return New String(aChars)
        End Function
    End Class
End Namespace
