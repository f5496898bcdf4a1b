' Two classes here. OEXSys sits in front of a DataManager: it passes facility queries through,
' copies the manager's NoEU text after each query, and relays the manager's NoFacilitiesToDownload
' event. GetFiles builds a new CclsCodes and has ShutDown binary-serialize it to MyCodes.bin.
' QueryManager runs SQL text over OleDb into a caller's DataSet. A serializable structure holds
' the fields of one logged error.
Option Strict On
Imports System.IO
Imports System.Windows
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Security
Imports OracleOEX.OEX.Common
Imports System.Data.OleDb

Public Class OEXSys
    Public Event NoFacilitiesToDownload(ByVal Msg As String)
    ''' <summary>
    ''' Backs NoEU. It starts empty and is overwritten from oDM.NoEU after every GetFacilities call,
    ''' so it reflects only the latest query.
    ''' </summary>
    Private strNoEU As String = ""
    ''' <summary>
    ''' WithEvents lets oDM_NoFacilitiesToDownload handle this manager's event. Each OEXSys creates
    ''' its own manager.
    ''' </summary>
    Public WithEvents oDM As DataManager = New DataManager
    ''' <summary>
    ''' Set only in GetFiles, immediately before ShutDown serializes it.
    ''' </summary>
    Private oCodes As CclsCodes
    Private oBDM As CclsCodesDM
    Public Property NoEU() As String
        Get
            NoEU = strNoEU
        End Get
        Set(ByVal Value As String)
            strNoEU = Value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other overload, this one does not clear oDM.NoEU before querying, so what NoEU
    ''' receives depends on whether GetFacilityMaster_A sets it.
    ''' </summary>
    Public Function GetFacilities(ByVal sReportYear As String, ByVal sFaclWhere As String, ByVal sPath As String, ByVal sExtension As String, ByVal bXSD As Boolean, ByVal sAirsID As String) As DataSet
        Try
            Dim dsData As DataSet = oDM.GetFacilityMaster_A(sReportYear, sFaclWhere, sPath, sExtension, bXSD, sAirsID)
            NoEU = oDM.NoEU
            Return dsData
        Catch exc As Exception
            Throw exc
        End Try
    End Function
    Public Function GetFacilities(ByVal sReportYear As String, ByVal sFaclWhere As String, ByVal sEUWhere As String, ByVal sPath As String, ByVal sExtension As String, ByVal bXSD As Boolean, ByVal sAIRsID As String) As DataSet
        Try
            Dim dsData As DataSet
            ' Clearing first keeps a value left by an earlier query from being read back as this
            ' query's result.
            oDM.NoEU = ""
            dsData = oDM.GetFacilityMaster(sReportYear, sFaclWhere, sEUWhere, sPath, sExtension, bXSD, sAIRsID)
            NoEU = oDM.NoEU
            Return dsData
        Catch exc As Exception
            Throw exc
        End Try
    End Function
    Public Function GetFiles(ByVal sPath As String) As Boolean
        Try
            ' A fresh object on every call, so the file always holds a newly built CclsCodes.
            oCodes = New CclsCodes()
            ShutDown(sPath)
            ' ShutDown logs a write error and throws it on, so a failed write returns False here.
            Return True
        Catch exc As Exception
            ' Any exception, including one from the CclsCodes constructor, becomes False with no
            ' further detail to the caller.
            Return False
        End Try
    End Function
    Public Function GetComboTables() As DataSet
        Try
            Return oDM.GetComboTables()
        Catch exc As Exception
            Throw exc
        End Try
    End Function

    ''' <summary>
    ''' The path is joined with a literal backslash: "C:\data" gives "C:\data\MyCodes.bin", while a
    ''' trailing backslash in sPath gives a doubled one.
    ''' </summary>
    Public Sub ShutDown(ByVal sPath As String)
        Try
            Dim serializer As IFormatter = New BinaryFormatter
            Dim fn As String = sPath + "\MyCodes.bin"
            ' FileMode.Create overwrites any earlier MyCodes.bin, and FileShare.None keeps other
            ' opens out while it is written; Using closes it when the write fails too.
            Using fs As Stream = New FileStream(fn, FileMode.Create, FileAccess.Write, FileShare.None)
                serializer.Serialize(fs, oCodes)
            End Using
        Catch exc As Exception
            LogExceptions(exc)
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' If logging or the first message box throws, a second box reports that new error instead of
    ''' the original.
    ''' </summary>
    Public Sub LogExceptions(ByVal exc As Exception)
        Dim LogErrorObj As New CclsLogErrorEvent
        Try
            LogErrorObj.LogErr(exc)
            MessageBox.Show("The EAOR-OEX application has generated the following error: " + vbCrLf + exc.Message, _
                            "EAOR Application", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch e As Exception
            MessageBox.Show("The EAOR-OEX application generated a criticial the following critical error: " + e.Message, _
                            "EAOR Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            LogErrorObj = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Relays the message unchanged, so callers subscribe to OEXSys rather than to the manager.
    ''' </summary>
    Private Sub oDM_NoFacilitiesToDownload(ByVal Msg As String) Handles oDM.NoFacilitiesToDownload
        RaiseEvent NoFacilitiesToDownload(Msg)
    End Sub
End Class

Public Class QueryManager
    Private strConnectionString As String
    Public Sub New()
        Try
            ' the connection string is read from the "ConStringEAOR" key in the application configuration
            strConnectionString = System.Configuration.ConfigurationManager.AppSettings("ConStringEAOR")
        Catch exc As Exception
            ' On failure the connection string stays Nothing and the object is still constructed,
            ' so a later GetDTable fails when opening the connection.
            LogExceptions(exc)
        End Try
    End Sub
    Public Sub New(ByVal sConnection As String)
        strConnectionString = sConnection
    End Sub

    ''' <summary>
    ''' Fills the table named strTable in the caller's dsDT and returns that same DataSet. sSQL runs
    ''' as plain text exactly as given.
    ''' </summary>
    Public Function GetDTable(ByVal sSQL As String, ByVal dsDT As DataSet, ByVal strTable As String) As DataSet
        Dim dbConnection As OleDbConnection = New OleDbConnection(strConnectionString)
        Try
            Dim dbAdapter As OleDbDataAdapter = New OleDbDataAdapter
            With dbConnection
                .Open()
            End With
            With dbAdapter
                .SelectCommand = New OleDbCommand
                .SelectCommand.Connection = dbConnection
                .SelectCommand.CommandText = sSQL
                .SelectCommand.CommandType = CommandType.Text
            End With
            ' If dsDT already has a table named strTable, the rows are added to it rather than
            ' replacing it.
            dbAdapter.Fill(dsDT, strTable)
            dbConnection.Close()
            ' Setting Nothing after Close makes the Finally skip Dispose on success; on an
            ' exception the Finally disposes the connection.
            dbConnection = Nothing
            Return dsDT
        Catch exc As Exception
            Throw exc
        Finally
            If Not IsNothing(dbConnection) Then
                dbConnection.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Same behaviour as OEXSys.LogExceptions; here it is private and used only by the
    ''' parameterless constructor.
    ''' </summary>
    Private Sub LogExceptions(ByVal exc As Exception)
        Dim LogErrorObj As New CclsLogErrorEvent
        Try
            LogErrorObj.LogErr(exc)
            MessageBox.Show("The EAOR-OEX application has generated the following error: " + vbCrLf + exc.Message, _
                            "EAOR Application", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch e As Exception
            MessageBox.Show("The EAOR-OEX application generated a criticial the following critical error: " + e.Message, _
                            "EAOR Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            LogErrorObj = Nothing
        End Try
    End Sub
End Class

''' <summary>
''' Structure used to log errors
''' </summary>
<Serializable()> _
Public Structure structLoggedError
    Dim UserName As String
    ''' <summary>
    ''' Held as text, so its format is whatever the code filling it chooses.
    ''' </summary>
    Dim ErrorTime As String
    Dim Source As String
    Dim Message As String
    Dim StackTrace As String
End Structure
