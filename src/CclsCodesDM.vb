' Builds the dataset of lookup code tables by running one SQL query per table through a
' QueryManager, passing a fixed table name with each. Most queries return only codes not yet
' discontinued, alias columns to names such as Key and Value, and add a constant zero PK column.
' The same dataset is passed into every GetDTable call and reassigned from its result, so each
' query builds on the earlier ones. CclsCodes uses the parameterless constructor and then reads
' the tables by these names.
Imports System
Imports System.Data

Public Class CclsCodesDM
    'DataManager for Codes
    Dim oQM As New QueryManager
    Public Sub New()
    End Sub
    Public Sub New(ByVal sConnection As String)
        oQM = New QueryManager(sConnection)
    End Sub
    Public Sub New(ByVal qm As QueryManager)
        oQM = qm
    End Sub
    'Get code table get codes for lookups,comboxes,ect.
    Public Function GetCodeTables() As DataSet
        Dim dsCodeTables As DataSet
        dsCodeTables = New DataSet

        Dim strTable As String = "statuscode"

        ' A code counts as active when discontinued is null, empty or later than sysdate. The same
        ' test recurs in most queries below.
        dsCodeTables = _
        oQM.GetDTable("SELECT ARMS_STATUS_ID Key, " & _
                      "Description Value, 0 As PK " & _
                      "From arms.arms_status_codes " & _
                      "WHERE discontinued is null OR discontinued = '' or " & _
                      "discontinued > sysdate", dsCodeTables, strTable)

        strTable = "counties"

        dsCodeTables = _
        oQM.GetDTable("SELECT 0 AS PK, " & _
        "''||COUNTY_ID Key, " & _
        "NAME Value " & _
        "FROM bis_lib.county_codes cc, " & _
        "arms.county_boundary_codes cbc WHERE 1 = 1 " & _
        "AND cc.county_id = cbc.cc_county_id AND " & _
        "( cbc.discontinued is null OR cbc.discontinued = '' or " & _
        "cbc.discontinued > sysdate) ORDER BY county_id", dsCodeTables, strTable)

        strTable = "pollclasscode"

        dsCodeTables = _
        oQM.GetDTable("SELECT 0 as PK, " & _
                             "poll_class_id Key, " & _
                             "description Value FROM " & _
                             "arms.poll_class_codes pc " & _
                             "WHERE (discontinued IS NULL OR discontinued = '' or " & _
                             "discontinued > sysdate) ORDER BY key", dsCodeTables, strTable)

        strTable = "govermentfacility"

        dsCodeTables = _
        oQM.GetDTable("SELECT 0 as PK, " & _
        "GOVT_FAC_ID Key, " & _
        "DESCRIPTION Value " & _
        "FROM arms.govt_fac_codes WHERE " & _
        "(discontinued IS NULL OR discontinued = '' " & _
        "or discontinued > sysdate) order by GOVT_FAC_ID", dsCodeTables, strTable)

        strTable = "statecode"
        ' This table has no discontinued filter, and its columns are PK_KEY, Value and Description
        ' rather than Key and Value, so bindings must use those names.
        dsCodeTables = _
        oQM.GetDTable("SELECT 0 as PK_KEY, sc.state_id " & _
        "Value, sc.Name Description " & _
        "FROM bis_lib.state_codes sc order by sc.state_id", dsCodeTables, strTable)

        strTable = "euclasscode"

        ' Only classes R and U are returned.
        dsCodeTables = _
        oQM.GetDTable("SELECT 0 AS PK, " & _
        "EU_CLASS_ID Key, " & _
        "DESCRIPTION Value " & _
        "FROM arms.eu_class_codes WHERE (EU_Class_ID = 'R' or " & _
        "EU_Class_ID = 'U') AND (discontinued" & _
        " IS NULL OR discontinued = ''  or discontinued " & _
        "> sysdate) ", dsCodeTables, strTable)

        strTable = "emissionpointtypes"
        ' The WHERE clause gives every row SOURCE_ID 'P', so Key is the same on all rows until the
        ' loop below renumbers it.
        dsCodeTables = oQM.GetDTable("SELECT  " & _
                                     "0 AS PK_ID_EPT, " & _
                                     "SOURCE_ID Key, Description value " & _
                                     "FROM arms.type_codes WHERE Source_ID = 'P' " & _
                                     "AND (discontinued IS NULL OR discontinued = ''  " & _
                                     "or discontinued > sysdate)", dsCodeTables, strTable)


        ' Renumbers Key in the order rows were returned, so three types get keys 1, 2 and 3,
        ' giving each row a distinct key. No AcceptChanges follows, so these rows stay in the
        ' Modified state.
        Dim i As Integer = 1
        Dim ROW As DataRow
        For Each ROW In dsCodeTables.Tables("emissionpointtypes").Rows
            ROW("KEY") = i
            i += 1
        Next
        strTable = "controlequipmentmethod"

        dsCodeTables = _
        oQM.GetDTable("SELECT 0 AS PK, " & _
        "CONTROL_EQUIP_METHOD_ID Key, " & _
        "DESCRIPTION Value " & _
        "FROM arms.control_equip_method_codes " & _
        "WHERE (discontinued IS NULL OR discontinued " & _
        "= '' or discontinued > sysdate) ORDER by " & _
        "CONTROL_EQUIP_METHOD_ID", dsCodeTables, strTable)

        strTable = "emismethodcode"

        ' TRIM lets padded IDs match the eight listed codes; no other emission method is loaded.
        dsCodeTables = _
        oQM.GetDTable("SELECT 0 AS PK, EMIS_METHOD_ID Key, DESCRIPTION Value FROM arms.emis_method_codes " & _
        "where trim(EMIS_METHOD_ID) in ('1','2','3','4','5','1A','3A','3B') " & _
        "AND (discontinued IS NULL OR discontinued = ''" & _
        " or discontinued > sysdate)", dsCodeTables, strTable)

        strTable = "epascccodes"

        ' EPA_SCC_ID is selected twice, as id and ID. MakeSICString in CclsCodes reads ID, and
        ' MakeDV compares this table's column count with nine.
        dsCodeTables = _
        oQM.GetDTable("SELECT 0 AS PK_Key, " & _
        "EPA_SCC_ID id, " & _
        "SCC_Units Units, " & _
        "SCC_DESC1 Scc1, " & _
        "SCC_DESC2 Scc2, " & _
        "SCC_DESC3 Scc3, " & _
        "SCC_DESC4 Scc4, " & _
        "EPA_SCC_ID ID " & _
        "FROM arms.epa_scc_codes " & _
        "WHERE (discontinued IS NULL " & _
        "OR discontinued = '' or discontinued > sysdate) " & _
        "ORDER BY EPA_SCC_ID", dsCodeTables, strTable)

        strTable = "typecode"

        ' Columns here are Value, Type and Description rather than Key and Value, and the rows
        ' have no ORDER BY.
        dsCodeTables = _
        oQM.GetDTable("SELECT  0 AS PK_Key, SOURCE_ID Value , " & _
        "TYPE_ID Type, Description Description  FROM " & _
        "arms.type_codes WHERE (discontinued IS NULL OR " & _
        "discontinued = '' or discontinued > sysdate)", dsCodeTables, strTable)

        strTable = "siccode"

        ' The aliases shift the descriptions: description2 comes back as SICKey, description3 as
        ' description2, and description4 as both description3 and description4. Callers see these
        ' alias names, not the source columns.
        dsCodeTables = _
        oQM.GetDTable("SELECT 0 AS PK, sic_id Key, description2" & _
        " SICKey, description3 description2," & _
        " description4 description3, description4 description4" & _
        " FROM arms.sic_codes WHERE (discontinued IS NULL" & _
        " OR discontinued = '' or " & _
        "discontinued > sysdate)", dsCodeTables, strTable)

        strTable = "pollutant_code"

        ' Pollutant, name and cas are the column names the pollutant views in CclsCodes expose,
        ' ordered by POLLUTANT_ID.
        dsCodeTables = _
        oQM.GetDTable("SELECT 0 AS PK_ID, " & _
        " POLLUTANT_ID Pollutant, " & _
        " DESCRIPTION name, " & _
        " CAS_NO as cas " & _
        " FROM ARMS.POLLUTANT_CODES" & _
        " WHERE (discontinued IS NULL " & _
        "OR discontinued = '' or discontinued >" & _
        " sysdate) ORDER by POLLUTANT_ID", dsCodeTables, strTable)

        strTable = "officecountycode"

        ' Key holds the office ID and County holds the county ID, one pair per row.
        dsCodeTables = _
        oQM.GetDTable("SELECT 0 AS PK, AOC_ARMS_OFFICE_ID Key, " & _
        "CC_COUNTY_ID County FROM " & _
        "arms.arms_office_county_codes WHERE (discontinued " & _
        "IS NULL OR discontinued = '' or " & _
        "discontinued > sysdate) ", dsCodeTables, strTable)

        strTable = "officecode"
        ' City is a literal empty string, not read from the table.
        dsCodeTables = oQM.GetDTable("SELECT 0 AS PK, " & _
        "ARMS_OFFICE_ID Key, description Code, " & _
        "'' City FROM arms.arms_office_codes " & _
        "WHERE (discontinued IS NULL " & _
        "OR discontinued = '' or discontinued > sysdate) ", dsCodeTables, strTable)

        Return dsCodeTables
    End Function
    'Helper function for debugging dataset
    Public Shared Sub PrintDV2(ByVal oDV As DataView)
        ' Takes its column count from the view's underlying table and walks each row of the view
        ' over every column index without changing any data.
        Dim oRow As DataRowView
        Dim oDT As DataTable
        oDT = oDV.Table
        Dim i As Integer
        For Each oRow In oDV
            For i = 0 To oDT.Columns.Count - 1
            Next
        Next
    End Sub
    'helper function to print datatable
    Public Shared Sub PrintDT2(ByVal oDT As DataTable)
        ' Walks each row of the table over every column index without changing any data.
        Dim oRow As DataRow
        Dim i As Integer
        For Each oRow In oDT.Rows
            For i = 0 To oDT.Columns.Count - 1
            Next
        Next
    End Sub

End Class
