Imports System.Configuration
Imports System.IO
Imports MySqlConnector

''' <summary>
''' Puts the rows of arms-rows.sql in the ARMS stand-in (stubs/), reached as ConStringEAOR names it.
''' </summary>
Friend Module ArmsDb
    Friend Sub PutRows()
        Dim oOleDb As New Common.DbConnectionStringBuilder
        oOleDb.ConnectionString = ConfigurationManager.AppSettings("ConStringEAOR")
        Dim aSource() As String = oOleDb("Data Source").ToString.Split(":"c)
        Dim oMaria As New MySqlConnectionStringBuilder
        oMaria.Server = aSource(0)
        oMaria.Port = CUInt(aSource(1))
        oMaria.UserID = oOleDb("User ID").ToString
        oMaria.Password = oOleDb("Password").ToString
        Using oConnection As New MySqlConnection(oMaria.ConnectionString)
            oConnection.Open()
            Dim strRows As String = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "arms-rows.sql"))
            Using cmd As New MySqlCommand(strRows, oConnection)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub
End Module
