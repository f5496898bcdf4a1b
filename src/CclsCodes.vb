' Loads every lookup code table once through CclsCodesDM and keeps two sets of it: a revised set,
' and a current set that starts as a deep copy of the revised one. Callers read single tables by
' name through the dtp properties. They filter the SIC, SCC and pollutant tables of each set
' through DataViews. The constructor runs the load, so a new instance either has its tables at
' once or throws. The data manager and the views are excluded from serialization while the
' datasets and filter strings are kept, so after deserialization the views are Nothing until
' MakeDV rebuilds them; MakeDV also resets the current set to a copy of the revised one.
Imports System
Imports System.Data

<Serializable()> Public Class CclsCodes
    'Responsible for getting codes and their data for use in combos,lookups, datagrid companies, ect..
    'Made to be used in one session..dataviews wont be able to be serialized
    <NonSerialized()> Private oDM As CclsCodesDM
    ''' <summary>
    ''' Revised code set, filled by GetCodes from the data manager. It is the source for the current
    ''' set and for all REV views, and MakeSICString adds its ID_String column here.
    ''' </summary>
    Private dsREVCodes As DataSet
    ''' <summary>
    ''' Current code set. GetCodes and MakeDV set it to a DataSet.Copy of the revised set, so it
    ''' holds its own tables and rows, and edits in one set do not reach the other.
    ''' </summary>
    Private dsCURCodes As DataSet
    ''' <summary>
    ''' Each view is bound to the DataTable object that existed when it was made, so it must be
    ''' rebuilt whenever its dataset is replaced.
    ''' </summary>
    <NonSerialized()> Private oDVRevSIC As DataView
    <NonSerialized()> Private oDVRevSCC As DataView
    <NonSerialized()> Private oDVRevPollutant As DataView
    ''' <summary>
    ''' Filter text is kept as plain strings that, unlike the views, are serialized. The setters
    ''' only store the text and leave the views untouched.
    ''' </summary>
    Private strDVRevSICRowFilter As String
    Private strDVRevSCCRowFilter As String
    Private strDVRevPollutantRowFilter As String
    <NonSerialized()> Private oDVCurSIC As DataView
    <NonSerialized()> Private oDVCurSCC As DataView
    <NonSerialized()> Private oDVCurPollutant As DataView
    Private strDVCurSICRowFilter As String
    Private strDVCurSCCRowFilter As String
    Private strDVCurPollutantRowFilter As String
    Public Sub New()
        ' Uses the parameterless data manager, so the connection is whatever QueryManager's own
        ' parameterless constructor sets up. A load failure in GetCodes propagates out of New, and
        ' its Boolean result is discarded.
        oDM = New CclsCodesDM
        GetCodes()
    End Sub

    ''' <summary>
    ''' Assigning a new dataset does not rebuild the views or the current set. Call MakeDV
    ''' afterwards: it adds ID_String to the new SCC table if needed, recopies the current set and
    ''' recreates all six views.
    ''' </summary>
    Public Property dspREVCodes() As Dataset
        Get
            Return dsREVCodes
        End Get
        Set(ByVal Value As Dataset)
            dsREVCodes = Value

        End Set
    End Property

    'store code tables in a data table and pass them back to caller
    Public ReadOnly Property dtpREVStates() As DataTable
        Get
            ' Each dtp property looks up its table by name on every call and returns the live
            ' table, not a copy, so a caller's edits land in the revised set. A name with no table
            ' gives Nothing, and a Nothing dataset raises NullReferenceException.
            Return dspREVCodes.Tables("statecode")
        End Get
    End Property
    Public ReadOnly Property dtpREVCounties() As DataTable
        Get
            Return dspREVCodes.Tables("counties")
        End Get
    End Property
    Public ReadOnly Property dtpREVControlEquipmentMethod() As DataTable
        Get
            Return dspREVCodes.Tables("controlequipmentmethod")
        End Get
    End Property
    Public ReadOnly Property dtpREVEmisMethod() As DataTable
        Get
            Return dspREVCodes.Tables("emismethodcode")
        End Get
    End Property
    Public ReadOnly Property dtpREVGovermentFacility() As DataTable
        Get
            Return dspREVCodes.Tables("govermentfacility")
        End Get
    End Property
    Public ReadOnly Property dtpREVType() As DataTable
        Get
            Return dspREVCodes.Tables("typecode")
        End Get
    End Property
    Public ReadOnly Property dtpREVStatus() As DataTable
        Get
            Return dspREVCodes.Tables("statuscode")
        End Get
    End Property
    Public ReadOnly Property dtpREVSIC() As DataTable
        Get
            Return dspREVCodes.Tables("siccode")
        End Get
    End Property
    Public ReadOnly Property dtpREVPollClass() As DataTable
        Get
            Return dspREVCodes.Tables("pollclasscode")
        End Get
    End Property
    Public ReadOnly Property dtpREVPollutants() As DataTable
        Get
            Return dspREVCodes.Tables("pollutant_code")
        End Get
    End Property
    Public ReadOnly Property dtpREVOfficeCounty() As DataTable
        Get
            Return dspREVCodes.Tables("officecountycode")
        End Get
    End Property
    Public ReadOnly Property dtpREVOffice() As DataTable
        Get
            Return dspREVCodes.Tables("officecode")
        End Get
    End Property
    Public ReadOnly Property dtpREVEUClass() As DataTable
        Get
            Return dspREVCodes.Tables("euclasscode")
        End Get
    End Property
    Public ReadOnly Property dtpREVEPASCC() As DataTable
        Get
            Return dspREVCodes.Tables("epascccodes")
        End Get
    End Property
    Public ReadOnly Property dtpREVEmissionPointTypes() As DataTable
        Get
            Return dspREVCodes.Tables("emissionpointtypes")
        End Get
    End Property
    Public ReadOnly Property dtpREVMedia() As DataTable
        Get
            Return dspREVCodes.Tables("media_codes")
        End Get
    End Property

    ''' <summary>
    ''' The setters let a caller substitute its own view, but GetCodes and MakeDV overwrite whatever
    ''' was set.
    ''' </summary>
    Public Property dvRevSIC() As DataView
        Get
            Return oDVRevSIC
        End Get
        Set(ByVal Value As DataView)
            oDVRevSIC = Value
        End Set
    End Property

    Public Property dvRevSCC() As DataView
        Get
            Return oDVRevSCC
        End Get
        Set(ByVal Value As DataView)
            oDVRevSCC = Value
        End Set
    End Property

    Public Property dvRevPollutant() As DataView
        Get
            Return oDVRevPollutant
        End Get
        Set(ByVal Value As DataView)
            oDVRevPollutant = Value
        End Set
    End Property

  
    ''' <summary>
    ''' Reading this returns only the stored text; it may differ from dvRevSIC.RowFilter if the
    ''' caller set the view directly.
    ''' </summary>
    Public Property RowFilterdvRevSIC() As String
        Get
            Return strDVRevSICRowFilter
        End Get
        Set(ByVal Value As String)
            strDVRevSICRowFilter = Value
        End Set
    End Property

    Public Property RowFilterdvRevSCC() As String
        Get
            Return strDVRevSCCRowFilter
        End Get
        Set(ByVal Value As String)
            strDVRevSCCRowFilter = Value
        End Set
    End Property

    Public Property RowFilterdvRevPollutant() As String
        Get
            Return strDVRevPollutantRowFilter
        End Get
        Set(ByVal Value As String)
            strDVRevPollutantRowFilter = Value
        End Set
    End Property

    ''' <summary>
    ''' The same rules apply as for dspREVCodes. MakeDV discards a dataset assigned here by
    ''' recopying the revised set over it.
    ''' </summary>
    Public Property dspCURCodes() As Dataset
        Get
            Return dsCURCodes
        End Get
        Set(ByVal Value As Dataset)
            dsCURCodes = Value

        End Set
    End Property

    'store code tables in a data table and pass them back to caller
    Public ReadOnly Property dtpCURStates() As DataTable
        Get
            ' These mirror the REV properties over the current set, so the table returned can
            ' differ from its REV counterpart once either set is edited.
            Return dspCURCodes.Tables("statecode")
        End Get
    End Property
    Public ReadOnly Property dtpCURCounties() As DataTable
        Get
            Return dspCURCodes.Tables("counties")
        End Get
    End Property
    Public ReadOnly Property dtpCURControlEquipmentMethod() As DataTable
        Get
            Return dspCURCodes.Tables("controlequipmentmethod")
        End Get
    End Property
    Public ReadOnly Property dtpCUREmisMethod() As DataTable
        Get
            Return dspCURCodes.Tables("emismethodcode")
        End Get
    End Property
    Public ReadOnly Property dtpCURGovermentFacility() As DataTable
        Get
            Return dspCURCodes.Tables("govermentfacility")
        End Get
    End Property
    Public ReadOnly Property dtpCURType() As DataTable
        Get
            Return dspCURCodes.Tables("typecode")
        End Get
    End Property
    Public ReadOnly Property dtpCURStatus() As DataTable
        Get
            Return dspCURCodes.Tables("statuscode")
        End Get
    End Property
    Public ReadOnly Property dtpCURSIC() As DataTable
        Get
            Return dspCURCodes.Tables("siccode")
        End Get
    End Property
    Public ReadOnly Property dtpCURPollClass() As DataTable
        Get
            Return dspCURCodes.Tables("pollclasscode")
        End Get
    End Property
    Public ReadOnly Property dtpCURPollutants() As DataTable
        Get
            Return dspCURCodes.Tables("pollutant_code")
        End Get
    End Property
    Public ReadOnly Property dtpCUROfficeCounty() As DataTable
        Get
            Return dspCURCodes.Tables("officecountycode")
        End Get
    End Property
    Public ReadOnly Property dtpCUROffice() As DataTable
        Get
            Return dspCURCodes.Tables("officecode")
        End Get
    End Property
    Public ReadOnly Property dtpCUREUClass() As DataTable
        Get
            Return dspCURCodes.Tables("euclasscode")
        End Get
    End Property
    Public ReadOnly Property dtpCUREPASCC() As DataTable
        Get
            Return dspCURCodes.Tables("epascccodes")
        End Get
    End Property
    Public ReadOnly Property dtpCUREmissionPointTypes() As DataTable
        Get
            Return dspCURCodes.Tables("emissionpointtypes")
        End Get
    End Property

    ''' <summary>
    ''' These views wrap tables of dsCURCodes, so filtering or editing through them leaves the REV
    ''' views unaffected.
    ''' </summary>
    Public Property dvCurSIC() As DataView
        Get
            Return oDVCurSIC
        End Get
        Set(ByVal Value As DataView)
            oDVCurSIC = Value
        End Set
    End Property

    Public Property dvCurSCC() As DataView
        Get
            Return oDVCurSCC
        End Get
        Set(ByVal Value As DataView)
            oDVCurSCC = Value
        End Set
    End Property

    Public Property dvCurPollutant() As DataView
        Get
            Return oDVCurPollutant
        End Get
        Set(ByVal Value As DataView)
            oDVCurPollutant = Value
        End Set
    End Property


    Public Property RowFilterdvCurSIC() As String
        Get
            Return strDVCurSICRowFilter
        End Get
        Set(ByVal Value As String)
            strDVCurSICRowFilter = Value
        End Set
    End Property

    Public Property RowFilterdvCurSCC() As String
        Get
            Return strDVCurSCCRowFilter
        End Get
        Set(ByVal Value As String)
            strDVCurSCCRowFilter = Value
        End Set
    End Property

    Public Property RowFilterdvCurPollutant() As String
        Get
            Return strDVCurPollutantRowFilter
        End Get
        Set(ByVal Value As String)
            strDVCurPollutantRowFilter = Value
        End Set
    End Property

    'Populate dropdowns and listboxes
    Private Function GetCodes() As Boolean
        Try
            ' Order matters: the revised set must be loaded before it is copied, and each view is
            ' made only after the table it wraps exists in its set.
            dspREVCodes = oDM.GetCodeTables
            ' DataSet.Copy duplicates both structure and rows, so the CUR views below wrap tables
            ' separate from the REV ones.
            dspCURCodes = dspREVCodes.Copy
            dvRevSIC = CreateDataViews(dspREVCodes.Tables("siccode"))
            dvRevSCC = CreateDataViews(dspREVCodes.Tables("epascccodes"))
            dvRevPollutant = CreateDataViews(dspREVCodes.Tables("pollutant_code"))
            dvCurSIC = CreateDataViews(dspCURCodes.Tables("siccode"))
            dvCurSCC = CreateDataViews(dspCURCodes.Tables("epascccodes"))
            dvCurPollutant = CreateDataViews(dspCURCodes.Tables("pollutant_code"))
            ' True is returned only on success; a failure leaves through the rethrow below, never
            ' as False.
            Return True
        Catch e As Exception
            ' A failed read must not leave an object with no code tables behind.
            Throw (e)
        End Try
    End Function

    ''' <summary>
    ''' Resynchronises the object with dsREVCodes by ensuring the SCC string key column exists,
    ''' resetting the current set and recreating all six views; this is also how the views return
    ''' after deserialization. With no Return statement, it returns False or throws.
    ''' </summary>
    Public Function MakeDV() As Boolean
        ' MakeSICString adds one column. This guard runs it only while the SCC table does not
        ' already have nine columns, so a repeated MakeDV call does not try to add ID_String
        ' again.
        If dspREVCodes.Tables("epascccodes").Columns.Count <> 9 Then
            MakeSICString()
        End If
        ' This replaces the current set with a fresh copy of the revised set, ID_String included,
        ' so any edits held in the current set are dropped. All six views are rebuilt afterwards
        ' because the old ones still point at the replaced tables.
        dspCURCodes = dspREVCodes.Copy
        dvRevSIC = CreateDataViews(dspREVCodes.Tables("siccode"))
        dvRevSCC = CreateDataViews(dspREVCodes.Tables("epascccodes"))
        dvRevPollutant = CreateDataViews(dspREVCodes.Tables("pollutant_code"))
        dvCurSIC = CreateDataViews(dspCURCodes.Tables("siccode"))
        dvCurSCC = CreateDataViews(dspCURCodes.Tables("epascccodes"))
        dvCurPollutant = CreateDataViews(dspCURCodes.Tables("pollutant_code"))
    End Function
    'helper function to create dataviews
    Private Function CreateDataViews(ByVal oDT As DataTable) As DataView
        Try
            ' A new view starts with no RowFilter or Sort; the stored filter strings are not
            ' applied here.
            Return New DataView(oDT)
        Catch e As Exception
            Throw (e)
        End Try
    End Function
    'helper function to Make String For SCC due to mismatched unique id between dropdown and grid
    Public Function MakeSICString() As Boolean
        Try
            ' Adds ID_String as a String column to the revised SCC table and fills it with each
            ' row's ID through ToString, so an ID of 42 becomes the text "42" beside the original
            ' value.
            Dim dcStrSIC As DataColumn = New DataColumn("ID_String", System.Type.GetType("System.String"))
            Dim DR As DataRow
            ' Columns.Add throws if ID_String already exists. The empty Catch swallows that and
            ' any other error, and with no Return the method yields False whether or not it
            ' succeeded.
            dspREVCodes.Tables("epascccodes").Columns.Add(dcStrSIC)
            For Each DR In dspREVCodes.Tables("epascccodes").Rows
                DR("ID_String") = DR("ID").ToString
            Next
            ' AcceptChanges marks the filled rows Unchanged so the new values are not pending
            ' edits. It commits every pending change in this table, not only these.
            dspREVCodes.Tables("epascccodes").AcceptChanges()
        Catch e As Exception
        End Try
    End Function
End Class
