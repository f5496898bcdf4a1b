Imports System.IO
Imports System.Xml.Serialization

Namespace OEX.Common
    ''' <summary>
    ''' Logs an error to OEXErrorLog.xml beside the program: the log already there is read back and
    ''' the new entry appended to its errArray before the whole log is saved again.
    ''' </summary>
    Public Class CclsLogErrorEvent
        Public Sub LogErr(ByVal exc As Exception)
            Dim strLogFile As String = Application.StartupPath & "\OEXErrorLog.xml"
            Dim oSerializer As New XmlSerializer(GetType(CclsCustomErros))
            Dim oLog As New CclsCustomErros
            If File.Exists(strLogFile) Then
                Using fs As New FileStream(strLogFile, FileMode.Open, FileAccess.Read, FileShare.Read)
                    oLog = CType(oSerializer.Deserialize(fs), CclsCustomErros)
                End Using
            End If

            Dim oErr As New structLoggedError
            oErr.UserName = Environment.UserName
            oErr.ErrorTime = Now.ToString()
            oErr.Source = exc.Source
            oErr.Message = exc.Message
            oErr.StackTrace = exc.StackTrace

            If oLog.errArray Is Nothing Then
                ReDim oLog.errArray(0)
            Else
                ReDim Preserve oLog.errArray(oLog.errArray.Length)
            End If
            oLog.errArray(oLog.errArray.Length - 1) = oErr

            Using fs As New FileStream(strLogFile, FileMode.Create, FileAccess.Write, FileShare.None)
                oSerializer.Serialize(fs, oLog)
            End Using
        End Sub
    End Class
End Namespace
