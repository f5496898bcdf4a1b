Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

''' <summary>
''' Save codes: the Codes window, and MyCodes.bin as OEXSys.GetFiles writes it and a caller reads it back.
''' </summary>
Public Class CodesTests

    <Fact>
    Public Sub Codes_OpensTheSaveCodesWindowAndItsCancelClosesIt()
        ' The fixture rows from arms-rows.sql are loaded into ARMS before the window reads its
        ' code lists.
        ArmsDb.PutRows()
        Using f As New frmGetFacility
            f.Show()
            f.cmdSerializeCode.PerformClick()
            ' Single fails the test if the click opened no Codes window, or if another one was
            ' still open.
            Dim fCodes As frmCodesSerializer = Application.OpenForms.OfType(Of frmCodesSerializer)().Single()
            fCodes.cmsCancel.PerformClick()
            ' Cancel has to dispose the window. A window that is only hidden would still report
            ' IsDisposed as False.
            Assert.True(fCodes.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub GetFiles_WritesMyCodesThatReadsBackWithItsViews()
        ArmsDb.PutRows()
        ' Each run gets a fresh random folder, so a MyCodes.bin left by another test can't be read
        ' back here.
        Dim strFolder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        Assert.True(New OEXSys().GetFiles(strFolder))

        Dim oCodes As CclsCodes
        Using fs As New FileStream(Path.Combine(strFolder, "MyCodes.bin"), FileMode.Open)
            ' The file is read back with BinaryFormatter, so CclsCodes has to keep a shape that
            ' this formatter can deserialize.
            oCodes = CType(New BinaryFormatter().Deserialize(fs), CclsCodes)
        End Using
        ' The views are built from the deserialized tables, so dvCurSCC can only be read after
        ' this call.
        oCodes.MakeDV()
        Assert.Equal("10200501", oCodes.dvCurSCC(0)("ID_String"))
        ' This builds the views a second time on the same object, and the assertions below check
        ' that they still hold.
        oCodes.MakeDV()

        ' Discontinued codes are left out; the kept SIC, SCC and pollutant rows are in the views.
        Assert.Equal(1, oCodes.dvRevSIC.Count)
        Assert.Equal("2011", oCodes.dvRevSIC(0)("KEY"))
        Assert.Equal(1, oCodes.dvCurSIC.Count)
        Assert.Equal(9, oCodes.dtpREVEPASCC.Columns.Count)
        Assert.Equal("10200501", oCodes.dvRevSCC(0)("ID_String"))
        Assert.Equal({"CO", "NOX"}, oCodes.dvRevPollutant.Cast(Of DataRowView)().Select(Function(r) r("POLLUTANT").ToString).ToArray())
        Assert.Equal(2, oCodes.dtpREVStatus.Rows.Count)
        Assert.Equal(2, oCodes.dtpREVCounties.Rows.Count)
        Assert.Equal({"R", "U"}, oCodes.dtpREVEUClass.Rows.Cast(Of DataRow)().Select(Function(r) r("KEY").ToString).OrderBy(Function(s) s).ToArray())
        Assert.Equal({"1", "2"}, oCodes.dtpREVEmissionPointTypes.Rows.Cast(Of DataRow)().Select(Function(r) r("KEY").ToString).ToArray())
        Assert.Equal({"1"}, oCodes.dtpREVEmisMethod.Rows.Cast(Of DataRow)().Select(Function(r) r("KEY").ToString).ToArray())
        For Each oTable As DataTable In {oCodes.dtpREVStates, oCodes.dtpREVPollClass, oCodes.dtpREVGovermentFacility, oCodes.dtpREVControlEquipmentMethod,
                                         oCodes.dtpREVType, oCodes.dtpREVOfficeCounty, oCodes.dtpREVOffice}
            Assert.NotEqual(0, oTable.Rows.Count)
        Next
    End Sub

    <Fact>
    Public Sub GetFiles_WhenTheCodeTablesCannotBeRead_ReturnsFalseAndWritesNoFile()
        ArmsDb.PutRows()
        Dim strFolder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        Dim oQM As New QueryManager
        ' The statement goes through GetDTable to the database. Renaming SIC_CODES leaves one code
        ' table that GetFiles cannot read.
        oQM.GetDTable("RENAME TABLE ARMS.SIC_CODES TO ARMS.SIC_CODES_GONE", New DataSet, "rename")
        Try
            Assert.False(New OEXSys().GetFiles(strFolder))
        Finally
            ' The table is renamed back even if the assertion fails, since later tests share the
            ' same ARMS database.
            oQM.GetDTable("RENAME TABLE ARMS.SIC_CODES_GONE TO ARMS.SIC_CODES", New DataSet, "rename")
        End Try
        ' An empty folder shows that the failed call left no file behind, not even a partial
        ' MyCodes.bin.
        Assert.Empty(Directory.GetFiles(strFolder))
    End Sub
End Class
