Imports System.IO

''' <summary>
''' Puts the rows of arms-rows.sql in the ARMS stand-in (stubs/) through the program's own
''' QueryManager, so they land where ConStringEAOR points.
''' </summary>
Friend Module ArmsDb
    Friend Sub PutRows()
        Dim strRows As String = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "arms-rows.sql"))
        Call New QueryManager().GetDTable(strRows, New DataSet, "rows")
    End Sub
End Module
