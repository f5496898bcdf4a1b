Imports System.IO
Imports System.Xml.Serialization

Public Class LogTests

    <Fact>
    Public Sub LogErr_AppendsToTheLogBesideTheProgramKeepingEarlierEntries()
        Dim strLog As String = Application.StartupPath & "\OEXErrorLog.xml"
        ' The log is deleted first so that errArray ends up with exactly the two entries logged
        ' below.
        File.Delete(strLog)
        Dim oLog As New CclsLogErrorEvent
        oLog.LogErr(New InvalidOperationException("first"))
        Try
            ' The exception is thrown and caught so that it gets a stack trace naming this test.
            ' The first exception was never thrown, so it has none.
            Throw New ArgumentException("second")
        Catch exc As ArgumentException
            oLog.LogErr(exc)
        End Try

        Dim oRead As CclsCustomErros
        Using fs As New FileStream(strLog, FileMode.Open)
            oRead = CType(New XmlSerializer(GetType(CclsCustomErros)).Deserialize(fs), CclsCustomErros)
        End Using
        Assert.Equal({"first", "second"}, oRead.errArray.Select(Function(e) e.Message).ToArray())
        Assert.Equal(Environment.UserName, oRead.errArray(1).UserName)
        Assert.Contains("LogErr_AppendsToTheLog", oRead.errArray(1).StackTrace)
    End Sub
End Class
