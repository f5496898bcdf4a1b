Imports System.IO
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The main window as the program opens it: its lists, years, saved folder, Clear, the file-type
''' pairing and the criteria its OK builds. Nothing here raises a message box.
''' </summary>
Public Class MainWindowTests

    ''' <summary>
    ''' Items are sorted by their display text, so the assertions don't depend on the order in which
    ''' the form fills a list.
    ''' </summary>
    Private Shared Function Items(ByVal cbo As ComboBox) As String()
        Dim lst As New List(Of String)
        For Each oItem As Object In cbo.Items
            lst.Add(cbo.GetItemText(oItem))
        Next
        lst.Sort()
        Return lst.ToArray()
    End Function

    Private Shared Sub Pick(ByVal cbo As ComboBox, ByVal strText As String)
        ' FindStringExact gives -1 when no item matches. That leaves nothing selected, so a
        ' misspelt name quietly picks nothing.
        cbo.SelectedIndex = cbo.FindStringExact(strText)
    End Sub

    <Fact>
    Public Sub Start_ShowsVersionReportYearsAndTheListsFromArms()
        ArmsDb.PutRows()
        Using f As New frmGetFacility
            f.Show()
            Assert.Equal("Platform: Oracle ARMS Version: 1.0", f.AppInfo.Text)
            ' The form's own connection reads ConStringEAOR too, so it reaches the ARMS database.
            f.OleDbConnection1.Open()
            f.OleDbConnection1.Close()
            ' The expected years follow the clock: this year and the six before it, newest first.
            ' In 2025, for example, the list runs from 2025 down to 2019.
            Dim aYears(6) As String
            For i As Integer = 0 To 6
                aYears(i) = CStr(Now.Year - i)
            Next
            Assert.Equal(aYears, f.cboReportDate.Items.Cast(Of String)().ToArray())
            Assert.Equal(CStr(Now.Year), f.cboReportDate.Text)
            Assert.Equal({"Northeast Office", "Southwest Office"}, Items(f.cboOffice))
            Assert.Equal({"ADAMS", "BLAIR"}, Items(f.cboCounty))
            Assert.Equal({"ACTIVE", "ACTIVE or CONSTRUCTION", "CONSTRUCTION", "INACTIVE"}, Items(f.cboFaclStatus))
            Assert.Equal({"MAJOR", "MINOR"}, Items(f.cboCompTrackingCode))
            Assert.Equal({"ACTIVE", "ACTIVE OR CONSTRUCTION", "CONSTRUCTION", "INACTIVE"}, Items(f.cboEUStatus))
            Assert.Equal({"REGULATED", "Regulated and Unregulated", "UNREGULATED"}, Items(f.cboEUClassification))
            ' Office and EU status start with no selection, so they add no criterion until the
            ' user picks one.
            Assert.Equal(-1, f.cboOffice.SelectedIndex)
            Assert.Equal(-1, f.cboEUStatus.SelectedIndex)
        End Using
    End Sub

    <Fact>
    Public Sub OutputFolder_IsSavedOnCloseAndShownAtTheNextStart()
        ArmsDb.PutRows()
        Dim strState As String = Application.StartupPath & "\OEXFile.bin"
        ' Unreadable contents in OEXFile.bin must leave the folder box empty (checked below)
        ' rather than stop the start.
        File.WriteAllText(strState, "not a saved state")
        Dim strFolder As String = Path.GetTempPath()
        Using f As New frmGetFacility
            f.Show()
            Assert.Equal("", f.txtBrowser.Text)
            f.txtBrowser.Text = strFolder
            ' Closing the form saves the folder. The second form must show it again and enable OK.
            f.Close()
        End Using
        Using f As New frmGetFacility
            f.Show()
            Assert.Equal(strFolder, f.txtBrowser.Text)
            Assert.True(f.btnOk.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub Clear_PutsEveryCriterionBackToItsDefault()
        ArmsDb.PutRows()
        Using f As New frmGetFacility
            f.Show()
            f.txtAIRSID.Text = "0130001"
            f.txtEUNumber.Text = "001"
            Pick(f.cboOffice, "Northeast Office")
            Pick(f.cboCounty, "ADAMS")
            Pick(f.cboFaclStatus, "ACTIVE")
            Pick(f.cboCompTrackingCode, "MAJOR")
            Pick(f.cboEUStatus, "ACTIVE")
            Pick(f.cboEUClassification, "REGULATED")
            f.rbtnTitleVYes.Checked = True
            f.rbtnOzoneSipFaclNo.Checked = True
            f.rdoXML.Checked = True

            f.btnClear.PerformClick()

            Assert.Equal("", f.txtAIRSID.Text)
            Assert.Equal("", f.txtEUNumber.Text)
            For Each cbo As ComboBox In {f.cboOffice, f.cboCounty, f.cboFaclStatus, f.cboCompTrackingCode, f.cboEUStatus, f.cboEUClassification}
                Assert.Equal(-1, cbo.SelectedIndex)
                Assert.Equal("", cbo.Text)
            Next
            ' After Clear, AOR Required is back to Yes and neither Title V nor Ozone SIP has a
            ' choice. The file type is back to ARMS with the XSD.
            Assert.True(f.rbtnAORReqYes.Checked)
            Assert.False(f.rbtnTitleVYes.Checked Or f.rbtnTitleVNo.Checked)
            Assert.False(f.rbtnOzoneSipFaclYes.Checked Or f.rbtnOzoneSipFaclNo.Checked)
            Assert.True(f.rdoARMS.Checked And f.rdoShowXSD.Checked)
            Assert.False(f.rdoXML.Checked Or f.rdoNoShowXSD.Checked)
        End Using
    End Sub

    <Fact>
    Public Sub FileType_ArmGoesWithXsdAndXmlWithout()
        ArmsDb.PutRows()
        Using f As New frmGetFacility
            f.Show()
            ' Each pick sets its partner in both directions: XML goes with no XSD, and ARM goes
            ' with XSD.
            f.rdoXML.Checked = True
            Assert.True(f.rdoNoShowXSD.Checked)
            f.rdoShowXSD.Checked = True
            Assert.True(f.rdoARMS.Checked)
            f.rdoNoShowXSD.Checked = True
            Assert.True(f.rdoXML.Checked)
            f.rdoARMS.Checked = True
            Assert.True(f.rdoShowXSD.Checked)
        End Using
    End Sub

    <Fact>
    Public Sub Criteria_FromTheFormNarrowTheExportToTheChosenFacilityAndEU()
        ArmsDb.PutRows()
        Dim strFolder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        Using f As New frmGetFacility
            f.Show()
            f.txtAIRSID.Text = "0130001"
            Pick(f.cboOffice, "Northeast Office")
            Pick(f.cboCounty, "ADAMS")
            Pick(f.cboFaclStatus, "ACTIVE")
            Pick(f.cboCompTrackingCode, "MAJOR")
            f.rbtnTitleVYes.Checked = True
            f.txtEUNumber.Text = "001"
            Pick(f.cboEUStatus, "ACTIVE")
            Pick(f.cboEUClassification, "REGULATED")
            f.rdoXML.Checked = True
            ' MapToObject is not public, so it is called by reflection. It has to run before
            ' BuildOracleSQLCriteria, which builds its clauses from the choices it collects.
            GetType(frmGetFacility).GetMethod("MapToObject", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, Nothing)
            f.BuildOracleSQLCriteria()
            Dim strFacl As String = GetType(frmGetFacility).GetProperty("FaclWhereClause", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f)

            ' Each part is checked on its own because their order isn't asserted. Northeast Office
            ' maps to 'NE', ADAMS to county 3, ACTIVE to 'A', and MAJOR to poll class 'A'. Title V
            ' Yes also accepts NULL.
            For Each strPart As String In {"ARMS.ARMS_FACILITIES.AOC_ARMS_OFFICE_ID = 'NE'", "ARMS.ARMS_FACILITIES.ASCD_ARMS_STATUS_ID = 'A'",
                                           "ARMS.ARMS_FACILITIES.CC_COUNTY_ID = 3", "ARMS.ARMS_FACILITIES.AIRSID = '0130001'",
                                           "(ARMS.ARMS_FACILITIES.TITLE_V = 'Y' OR ARMS.ARMS_FACILITIES.TITLE_V IS NULL)",
                                           "(ARMS.ARMS_FACILITIES.PCC_POLL_CLASS_ID = 'A' OR ARMS.ARMS_FACILITIES.PCC_POLL_CLASS_ID IS NULL)",
                                           "(ARMS.ARMS_FACILITIES.AOR_REQUIRED = 'Y' OR ARMS.ARMS_FACILITIES.AOR_REQUIRED IS NULL)"}
                Assert.Contains(strPart, strFacl)
            Next
            ' Ozone SIP was left unset, so it adds no condition at all.
            Assert.DoesNotContain("OZONE_SIP", strFacl)
            ' The EU clause is compared whole: the number is unquoted, ACTIVE also accepts NULL,
            ' and REGULATED gives class R or U.
            Assert.Equal("AND EU.EU_NUMBER = 001  AND (EU.ASCD_ARMS_STATUS_ID = 'A' OR EU.ASCD_ARMS_STATUS_ID IS NULL)  AND (EU.ECC_EU_CLASS_ID = 'R' OR EU.ECC_EU_CLASS_ID = 'U')", f.EUWhereClause)

            Dim oSys As New OEXSys
            ' This call takes the EU clause as well. XML with False gives the file without an
            ' inline schema.
            oSys.GetFacilities("2025", strFacl, f.EUWhereClause, strFolder & "\", "XML", False, "0130001")
        End Using

        Assert.Equal({"0130001.XML"}, Directory.GetFiles(strFolder).Select(Function(s) Path.GetFileName(s)).ToArray())
        Dim strFile As String = Path.Combine(strFolder, "0130001.XML")
        Assert.DoesNotContain("<xs:schema", File.ReadAllText(strFile))
        Dim ds As New DataSet
        ds.ReadXml(strFile)
        Assert.Equal(1, ds.Tables("eu").Rows.Count)
        ' Only the chosen facility's file is written, and of its EUs only 001 is kept.
        Assert.Equal("001", ds.Tables("eu").Rows(0)("EU_NBR"))
    End Sub
End Class
