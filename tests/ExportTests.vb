Imports System.IO

''' <summary>
''' The export as the main window's OK runs it, through OEXSys.GetFacilities, on the rows of
''' arms-rows.sql; each file is read back.
''' </summary>
Public Class ExportTests
    ' What the form builds when only its defaults are set (AOR Required Yes).
    Private Const DefaultCriteria As String = "(ARMS.ARMS_FACILITIES.AOR_REQUIRED = 'Y' OR ARMS.ARMS_FACILITIES.AOR_REQUIRED IS NULL) "

    Private Shared Function NewFolder() As String
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    End Function

    Private Shared Function Values(ByVal ds As DataSet, ByVal strTable As String, ByVal strColumn As String) As String()
        Dim lst As New List(Of String)
        If ds.Tables(strTable) IsNot Nothing Then
            For Each oRow As DataRow In ds.Tables(strTable).Rows
                lst.Add(oRow(strColumn).ToString)
            Next
        End If
        lst.Sort()
        Return lst.ToArray()
    End Function

    <Fact>
    Public Sub Export_WritesOneArmFilePerFacilityWithItsRowsAndListsTheOneWithoutEUs()
        ArmsDb.PutRows()
        Dim strFolder As String = NewFolder()
        Dim oSys As New OEXSys
        oSys.GetFacilities("2025", DefaultCriteria, strFolder & "\", "ARM", True, "")

        Assert.Equal({"0130001.ARM", "0150002.ARM"}, Directory.GetFiles(strFolder).Select(Function(s) Path.GetFileName(s)).OrderBy(Function(s) s).ToArray())
        Assert.Equal(" Facility ID = 0170003" & vbCrLf, oSys.NoEU)

        Dim strFile As String = Path.Combine(strFolder, "0130001.ARM")
        Assert.Contains("<xs:schema", File.ReadAllText(strFile))
        Dim ds As New DataSet
        ds.ReadXml(strFile)
        Assert.Equal({"2025"}, Values(ds, "submission", "REPORT_YR"))
        Assert.Equal({"AIR"}, Values(ds, "submission", "MEDIA_CODE"))
        Assert.Equal({"0130001"}, Values(ds, "facility", "FACILITY_ID"))
        Assert.Equal({"01701"}, Values(ds, "site", "ZIP5"))
        Assert.Equal({"FACILITY CONTACT", "OWNER/AUTHORIZED REPRESENTATIVE"}, Values(ds, "contact", "CONTACT_TYPE"))
        Assert.Equal({"", "Ann"}, Values(ds, "contact", "FNAME"))
        Assert.Equal({"2011"}, Values(ds, "sic", "SIC_NAME"))
        ' EU 002 has no emission point: Oracle's outer join keeps it.
        Assert.Equal({"001", "002"}, Values(ds, "eu", "EU_NBR"))
        Assert.Equal({"", "5"}, Values(ds, "eu", "EMISSION_POINT_TYPE"))
        ' The SCC and pollutant rows are completed from the AOR rows of the year passed (2025), not 2024's.
        Assert.Equal({"123.5"}, Values(ds, "scc", "ANNUALPROCESS"))
        Assert.Equal({"4.25"}, Values(ds, "pollutant", "ANNUALEMIS"))
        Assert.Equal({"0.5"}, Values(ds, "pollutant", "OZONE"))
        Assert.Null(ds.Tables("pollutant").Columns("ACT_ANN_EMIS_FORMULASS"))
        ' The PSD permit and the unexpired project permit; the expired one is left out.
        Assert.Equal({"01-00001", "PSD-1"}, Values(ds, "permitnbrs", "PERMIT_NBR"))
        Assert.Equal({"Y"}, Values(ds, "operatingschedule", "OPERATEDDURINGYEAR"))
        Assert.Equal({"BAG"}, Values(ds, "control_equip", "CONTROL_EQUIP_CODE"))
        Assert.Equal({"1.0"}, Values(ds, "version", "APVERSION"))
        Assert.Equal({"OEX"}, Values(ds, "version", "IDKEY"))
        Assert.Equal({"Y"}, Values(ds, "Marked_Pollutant", "FL_CAP"))
        ' The worksheet rows come from the pollutant's tab-separated formula cells, a line feed between rows.
        Dim oSheet As DataRow = ds.Tables("worksheet").Rows(0)
        Assert.Equal(2, ds.Tables("worksheet").Rows.Count)
        Dim oSheet2 As DataRow = ds.Tables("worksheet").Rows(1)
        Assert.Equal({"2", "w1", "g10"}, {oSheet2("ID_ROW"), oSheet2("C1VALUE"), oSheet2("C10FORMULA")}.Select(Function(o) o.ToString).ToArray())
        Assert.Equal({"1", "v1", "v10", "f1", "f9", "f10"}, {oSheet("POLLUTANT_FKID"), oSheet("C1VALUE"), oSheet("C10VALUE"), oSheet("C1FORMULA"), oSheet("C9FORMULA"), oSheet("C10FORMULA")}.Select(Function(o) o.ToString).ToArray())

        Dim ds2 As New DataSet
        ds2.ReadXml(Path.Combine(strFolder, "0150002.ARM"))
        Assert.Equal({"0150002"}, Values(ds2, "facility", "FACILITY_ID"))
        Assert.Equal({"Kiln"}, Values(ds2, "eu", "EU_NAME"))
        ' A SIC code of fewer than four digits is padded with zeros.
        Assert.Equal({"0211"}, Values(ds2, "sic", "SIC_NAME"))
        Assert.Equal({}, Values(ds2, "permitnbrs", "PERMIT_NBR"))
    End Sub

    <Fact>
    Public Sub Export_WithNoMatchingFacility_RaisesTheNoFacilitiesEventAndWritesNothing()
        ArmsDb.PutRows()
        Dim strFolder As String = NewFolder()
        Dim oSys As New OEXSys
        Dim strMessage As String = Nothing
        AddHandler oSys.NoFacilitiesToDownload, Sub(Msg As String) strMessage = Msg
        oSys.GetFacilities("2025", "ARMS.ARMS_FACILITIES.AIRSID = '0199999' ", strFolder & "\", "ARM", True, "0199999")
        Assert.Equal("There are no Facilities to download with the set criteria.", strMessage)
        Assert.Empty(Directory.GetFiles(strFolder))
    End Sub
End Class
