Imports System.Configuration
Imports System.IO
Imports System.Xml
Imports System.Text
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Binary


''' <summary>
''' Form that gathers facility and emission-unit (EU) filter choices. It turns them into two
''' uppercase SQL WHERE fragments. It passes those, with the output folder, the file extension and
''' the XSD flag, to oSys.GetFacilities. It also keeps the last output folder between runs in a
''' binary state file stored next to the executable.
''' </summary>
Public Class frmGetFacility
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds one query. MapToObject fills it from the controls, BuildOracleSQLCriteria reads it and
    ''' writes the two where-clause fields back, and btnOk_Click passes those fields on. The three
    ''' Int16 fields are tri-state: 0 adds no filter, 1 means Yes and 2 means No.
    ''' </summary>
    Structure EAORFIQB 'Facility Information Query Block
        Dim strAIRSID As String
        Dim strYear As String
        Dim strOffice As String
        Dim strCounty As String
        Dim strFacilityStatus As String
        Dim strComplianceTrackingCode As String
        Dim shtTitleV As Int16
        Dim shtAORRequired As Int16
        Dim shtOzoneSipFacility As Int16
        Dim strEUNumber As String
        Dim strEUStatus As String
        Dim strEUClass As String
        Dim strFaclWhereClause As String
        Dim strEUWhereClause As String
        Dim strExtension As String 'added to allow passing extension to class
        ''' <summary>
        ''' Although named like a Boolean, this is a String holding CStr of a Boolean. The ShowXSD
        ''' property converts it to and from Boolean, so code should read and write it only through
        ''' ShowXSD.
        ''' </summary>
        Dim blnXSD As String 'added to allow passing whether or not to show XSD file
    End Structure

    ''' <summary>
    ''' Output folder for generated files. ShowFolderBrowser and Validate_Path both store it with a
    ''' trailing backslash, so a file name can be appended directly.
    ''' </summary>
    Dim strBrowseFolder As String = ""
    Private Property BrowseFolder() As String
        Get
            Return strBrowseFolder
        End Get
        Set(ByVal Value As String)
            strBrowseFolder = Value
        End Set
    End Property
    ''' <summary>
    ''' Query state shared by MapToObject, MapToForm, BuildOracleSQLCriteria and btnOk_Click. The
    ''' properties below read and write its fields directly, so a property access and a field access
    ''' on the same member refer to the same value.
    ''' </summary>
    Dim oEAOR As EAORFIQB
    ''' <summary>
    ''' Declared WithEvents so that oSys_NoFacilitiesToDownload can handle the
    ''' NoFacilitiesToDownload event raised while GetFacilities runs.
    ''' </summary>
    Private WithEvents oSys As New OEXSys

    Private Property AIRSID() As String
        Get
            Return oEAOR.strAIRSID
        End Get
        Set(ByVal Value As String)
            oEAOR.strAIRSID = Value
        End Set
    End Property

    Private Property ReportYear() As String
        Get
            Return oEAOR.strYear
        End Get
        Set(ByVal Value As String)
            oEAOR.strYear = Value
        End Set
    End Property

    Private Property Office() As String
        Get
            Return oEAOR.strOffice
        End Get
        Set(ByVal Value As String)
            oEAOR.strOffice = Value
        End Set
    End Property

    Private Property County() As String
        Get
            Return oEAOR.strCounty
        End Get
        Set(ByVal Value As String)
            oEAOR.strCounty = Value
        End Set
    End Property

    Private Property FacilityStatus() As String
        Get
            Return oEAOR.strFacilityStatus
        End Get
        Set(ByVal Value As String)
            oEAOR.strFacilityStatus = Value
        End Set
    End Property

    Private Property ComplianceTrackingCode() As String
        Get
            Return oEAOR.strComplianceTrackingCode
        End Get
        Set(ByVal Value As String)
            oEAOR.strComplianceTrackingCode = Value
        End Set
    End Property

    Private Property TitleV() As Int16
        Get
            Return oEAOR.shtTitleV
        End Get
        Set(ByVal Value As Int16)
            oEAOR.shtTitleV = Value
        End Set
    End Property

    Private Property AORRequired() As Int16
        Get
            Return oEAOR.shtAORRequired
        End Get
        Set(ByVal Value As Int16)
            oEAOR.shtAORRequired = Value
        End Set
    End Property

    Private Property OzoneSipFacility() As Int16
        Get
            Return oEAOR.shtOzoneSipFacility
        End Get
        Set(ByVal Value As Int16)
            oEAOR.shtOzoneSipFacility = Value
        End Set
    End Property

    Private Property EUNumber() As String
        Get
            Return oEAOR.strEUNumber
        End Get
        Set(ByVal Value As String)
            oEAOR.strEUNumber = Value
        End Set
    End Property

    Private Property EUStatus() As String
        Get
            Return oEAOR.strEUStatus
        End Get
        Set(ByVal Value As String)
            oEAOR.strEUStatus = Value
        End Set
    End Property

    Private Property EUClassification() As String
        Get
            Return oEAOR.strEUClass
        End Get
        Set(ByVal Value As String)
            oEAOR.strEUClass = Value
        End Set
    End Property

    Private Property FaclWhereClause() As String
        Get
            Return oEAOR.strFaclWhereClause
        End Get
        Set(ByVal Value As String)
            oEAOR.strFaclWhereClause = Value
        End Set
    End Property

    ''' <summary>
    ''' The only public where-clause property. BuildOracleSQLCriteria sets it, and btnOk_Click uses
    ''' whether it is empty to choose which GetFacilities overload to call.
    ''' </summary>
    Public Property EUWhereClause() As String
        Get
            Return oEAOR.strEUWhereClause
        End Get
        Set(ByVal Value As String)
            oEAOR.strEUWhereClause = Value
        End Set
    End Property

    'added to get extension from user
    Private Property Extension() As String
        Get
            Return oEAOR.strExtension
        End Get
        Set(ByVal Value As String)
            oEAOR.strExtension = Value
        End Set
    End Property
    'added to get XSD option
    Private Property ShowXSD() As Boolean
        Get
            ' CBool turns the stored text (for example "True") back into a Boolean. It relies on
            ' MapToObject having set the field through the setter below.
            Return CBool(oEAOR.blnXSD)
        End Get
        Set(ByVal Value As Boolean)
            oEAOR.blnXSD = CStr(Value)
        End Set
    End Property


    ''' <summary>
    ''' Copies the controls into oEAOR after clearing the earlier values. It returns True only when
    ''' every step ran. If the AIRS ID is invalid, it shows a message and Exit Try leaves the
    ''' function, which then returns the default False. In that case every field after the AIRS ID
    ''' keeps the value set by the reset.
    ''' </summary>
    Private Function MapToObject() As Boolean
        Try

            'Clear all variables
            oEAOR.strAIRSID = ""
            oEAOR.strYear = ""
            oEAOR.strOffice = ""
            oEAOR.strCounty = ""
            oEAOR.strFacilityStatus = ""
            oEAOR.strComplianceTrackingCode = ""
            oEAOR.shtTitleV = 0
            oEAOR.shtAORRequired = 0
            oEAOR.shtOzoneSipFacility = 0
            oEAOR.strEUNumber = ""
            oEAOR.strEUStatus = ""
            oEAOR.strEUClass = ""
            oEAOR.strFaclWhereClause = ""
            oEAOR.strEUWhereClause = ""
            oEAOR.strExtension = ""

            ' Accepts only exactly seven numeric characters. For example, "1234567" is stored,
            ' "12345" triggers the message, and an empty box leaves the AIRS ID empty so that no
            ' facility ID filter is built.
            If IsNumeric(txtAIRSID.Text) And Len(txtAIRSID.Text) = 7 Then
                oEAOR.strAIRSID = txtAIRSID.Text
            ElseIf Len(txtAIRSID.Text) > 0 Then
                MessageBox.Show("The AIRS ID must be numeric and seven digits in length")
                Exit Try
            Else
                oEAOR.strAIRSID = ""
            End If


            ' An empty year falls back to the current year, taken from the clock.
            If Len(cboReportDate.Text) = 0 Then
                oEAOR.strYear = Format(DatePart(DateInterval.Year, Now), "")
            Else
                oEAOR.strYear = cboReportDate.Text
            End If

            ' SelectedValue gives the key column that LoadComboMaster bound (for example
            ' PK_ID_COUNTY), not the displayed name. The Text check makes sure a blank combo
            ' contributes nothing.
            If cboCounty.Text <> "" Then
                oEAOR.strCounty = cboCounty.SelectedValue.ToString
            End If

            If cboOffice.Text <> "" Then
                oEAOR.strOffice = CStr(cboOffice.SelectedValue)
            End If

            ' Facility status uses Text rather than SelectedValue because its display and value
            ' columns are both NM_STATUS. BuildOracleSQLCriteria then compares this text against
            ' words such as ACTIVE.
            If cboFaclStatus.Text <> "" Then
                oEAOR.strFacilityStatus = cboFaclStatus.Text
            End If

            If cboCompTrackingCode.Text <> "" Then
                oEAOR.strComplianceTrackingCode = cboCompTrackingCode.SelectedValue.ToString
            End If

            ' Encodes each Yes/No radio pair as 1 (Yes) or 2 (No). When neither button is checked
            ' it stores 0, which BuildOracleSQLCriteria treats as no filter.
            If rbtnAORReqYes.Checked = True Then
                oEAOR.shtAORRequired = 1
            ElseIf rbtnAORReqNo.Checked = True Then
                oEAOR.shtAORRequired = 2
            Else
                oEAOR.shtAORRequired = 0
            End If


            If rbtnOzoneSipFaclYes.Checked = True Then
                oEAOR.shtOzoneSipFacility = 1
            ElseIf rbtnOzoneSipFaclNo.Checked = True Then
                oEAOR.shtOzoneSipFacility = 2
            Else
                oEAOR.shtOzoneSipFacility = 0
            End If

            If rbtnTitleVYes.Checked = True Then
                oEAOR.shtTitleV = 1
            ElseIf rbtnTitleVNo.Checked = True Then
                oEAOR.shtTitleV = 2
            Else
                oEAOR.shtTitleV = 0
            End If

            If txtEUNumber.Text <> "" Then
                oEAOR.strEUNumber = txtEUNumber.Text
            End If

            If cboEUStatus.Text <> "" Then
                oEAOR.strEUStatus = cboEUStatus.SelectedValue.ToString
            End If

            If cboEUClassification.Text <> "" Then
                oEAOR.strEUClass = cboEUClassification.SelectedValue.ToString
            End If

            If rbtnAORReqYes.Checked = True Then
                oEAOR.shtAORRequired = 1
            ElseIf rbtnAORReqNo.Checked = True Then
                oEAOR.shtAORRequired = 2
            Else
                oEAOR.shtAORRequired = 0
            End If


            'By default the extension will depend on the
            'extension radio buttons on the form.
            If rdoXML.Checked = True Then
                oEAOR.strExtension = "XML"
            Else
                oEAOR.strExtension = "ARM"
            End If

            ' The XSD radio buttons are kept in step with the extension buttons by the
            ' CheckedChanged handlers near the end of the class, so XML normally pairs with no
            ' XSD.
            If rdoNoShowXSD.Checked Then
                ShowXSD = False
            Else
                ShowXSD = True
            End If

            Return True

        Catch ex As Exception
            LogExceptions(ex)
        End Try
    End Function


    ''' <summary>
    ''' Reverse of MapToObject: it pushes oEAOR values back into the controls. The AIRS ID is
    ''' written only when it is seven numeric characters. A year that is not four characters shows a
    ''' message and leaves the year combo unchanged. String fields that IsNull reports as empty
    ''' leave their controls untouched.
    ''' </summary>
    Private Function MapToForm() As Integer
        Try

            If IsNumeric(oEAOR.strAIRSID) And Len(oEAOR.strAIRSID) = 7 Then
                txtAIRSID.Text = oEAOR.strAIRSID
            End If

            If Len(oEAOR.strYear) <> 4 Then
                MessageBox.Show("The year must be 4 digits")
            Else
                cboReportDate.Text = oEAOR.strYear
            End If

            If Not IsNull(oEAOR.strOffice) Then
                cboOffice.Text = oEAOR.strOffice
            End If

            If Not IsNull(oEAOR.strCounty) Then
                cboCounty.Text = oEAOR.strCounty
            End If

            If Not IsNull(oEAOR.strFacilityStatus) Then
                cboFaclStatus.Text = oEAOR.strFacilityStatus
            End If

            If Not IsNull(oEAOR.strComplianceTrackingCode) Then
                cboCompTrackingCode.Text = oEAOR.strComplianceTrackingCode
            End If

            If Not IsNull(oEAOR.strEUNumber) Then
                txtEUNumber.Text = oEAOR.strEUNumber
            End If

            If Not IsNull(oEAOR.strEUStatus) Then
                cboEUStatus.Text = oEAOR.strEUStatus
            End If

            If Not IsNull(oEAOR.strEUClass) Then
                cboEUClassification.Text = oEAOR.strEUClass
            End If

            ' The Int16 is converted to its digit string before IsNull sees it. For example, 0
            ' becomes "0", which counts as non-empty, so the inner test for 1 or 2 decides. A
            ' value of 0 selects no radio button.
            If Not IsNull(oEAOR.shtAORRequired) Then
                If oEAOR.shtAORRequired = 1 Then
                    Me.rbtnAORReqYes.Select()
                ElseIf oEAOR.shtAORRequired = 2 Then
                    Me.rbtnAORReqNo.Select()
                End If
            End If


            If Not IsNull(oEAOR.shtTitleV) Then
                If oEAOR.shtTitleV = 1 Then
                    Me.rbtnTitleVYes.Select()
                ElseIf oEAOR.shtTitleV = 2 Then
                    Me.rbtnTitleVNo.Select()
                End If
            End If


            If Not IsNull(oEAOR.shtOzoneSipFacility) Then
                If oEAOR.shtOzoneSipFacility = 1 Then
                    Me.rbtnOzoneSipFaclYes.Select()
                ElseIf oEAOR.shtOzoneSipFacility = 2 Then
                    Me.rbtnOzoneSipFaclNo.Select()
                End If
            End If

        Catch ex As Exception
            LogExceptions(ex)
        End Try
    End Function

    ''' <summary>
    ''' Binds six combos to lookup tables in oDS, naming the table, the display column and the value
    ''' column for each. The table names must match those returned by oSys.GetComboTables.
    ''' </summary>
    Public Function LoadComboMaster(ByVal oDS As DataSet) As Boolean
        Try

            'Office, County, Facility Status, EU Classification, EU Status Compliance Tracking Code
            BindComboBox(cboCompTrackingCode, oDS, "ComplianceTracking", "NM_POLL_CLASS", "PK_ID_POLL_CLASS")
            BindComboBox(cboCounty, oDS, "County_LU", "NM_COUNTY", "PK_ID_COUNTY")
            BindComboBox(cboEUStatus, oDS, "EU_Status_LU", "NM_STATUS", "PK_ID_STATUS")
            BindComboBox(cboEUClassification, oDS, "EU_Class_LU", "NM_EU_CLASS", "PK_ID_EU_CLASS")
            BindComboBox(cboFaclStatus, oDS, "FAC_Status_LU", "NM_STATUS", "NM_STATUS")
            BindComboBox(cboOffice, oDS, "Office", "NM_OFFICE", "PK_ID_OFFICE")


        Catch ex As Exception
            LogExceptions(ex)
        End Try
    End Function

    Dim oDataSet As New DataSet
    ''' <summary>
    ''' Joiner placed between conditions in both where fragments built by BuildOracleSQLCriteria.
    ''' </summary>
    Dim strcc As String = " AND "
    Dim strEmptyValue As String = ""

    ''' <summary>
    ''' Fetches the lookup tables, binds them, blanks every combo's selection, then fills the
    ''' report-year list. frmGetFacility_Load calls it once at start-up.
    ''' </summary>
    Public Sub LoadControls()
        Try
            Dim ctl As Control

            Dim oDS As DataSet = oSys.GetComboTables()
            LoadComboMaster(oDS)

            ' Binding a DataSource selects the first row. Setting SelectedIndex to -1 leaves each
            ' combo blank, so MapToObject sees empty text and adds no filter until the user picks
            ' a value.
            For Each ctl In gbFacilityQuery.Controls
                If TypeOf ctl Is ComboBox Then
                    Dim cbo As ComboBox = CType(ctl, ComboBox)
                    cbo.SelectedIndex = -1
                End If
            Next

            For Each ctl In grpEUInfo.Controls
                If TypeOf ctl Is ComboBox Then
                    Dim cbo As ComboBox = CType(ctl, ComboBox)
                    cbo.SelectedIndex = -1
                End If
            Next

            'Report Date
            cboEUStatus.Text = Nothing
            cboEUStatus.Text = ""

            ' Lists seven years, newest first. If the current year is Y, the items are Y, Y-1,
            ' down to Y-6. Index 0 preselects the current year.
            cboReportDate.Items.Clear()
            Dim intYear As Integer = Year(Now)
            Dim intCount As Integer
            Dim strWindowYear As String
            For intCount = 0 To -6 Step -1
                strWindowYear = CStr(intYear + intCount)
                cboReportDate.Items.Add(strWindowYear)
            Next
            cboReportDate.SelectedIndex = 0

        Catch ex As Exception
            LogExceptions(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets DataSource before DisplayMember and ValueMember so that the members name columns of the
    ''' bound table. It returns True on success. On an exception it logs the error and returns the
    ''' default False.
    ''' </summary>
    Private Function BindComboBox(ByVal cBox As ComboBox, ByVal oDS As DataSet, _
    ByVal Tbl As String, ByVal DisplayMem As String, ByVal sValueMem As String) As Boolean
        Try
            cBox.DataSource = oDS.Tables(Tbl)
            cBox.DisplayMember = DisplayMem
            cBox.ValueMember = sValueMem
            Return True
        Catch ex As Exception
            LogExceptions(ex)
        End Try
    End Function

    ''' <summary>
    ''' Shows the folder picker and copies the chosen folder into both txtBrowser and BrowseFolder.
    ''' A trailing backslash is appended, so "Out" becomes "Out\".
    ''' </summary>
    Private Sub ShowFolderBrowser()
        Try

            Dim oFolder As New clsBrowseForFolder
            With oFolder
                .StartLocation = clsBrowseForFolder.eStartLocation.MyComputer
                .Style = clsBrowseForFolder.eStyle.ShowTextBox
                .Description = "Select the location to create the Arms file."
                .ShowDialog()

                ' In VB, comparing a string with Nothing treats Nothing as an empty string. So a
                ' cancelled or empty selection leaves the previous folder in place.
                If .Foldername <> Nothing Then
                    txtBrowser.Text = .Foldername
                    BrowseFolder = .Foldername

                    If Microsoft.VisualBasic.Right(BrowseFolder, 1) <> "\" Then
                        BrowseFolder = BrowseFolder + "\"
                    End If
                End If
            End With
            oFolder = Nothing
        Catch ex As Exception
            LogExceptions(ex)
        End Try
    End Sub

    'this function is used by the txtAIRSID.Validating event
    Private Function IsInList(ByVal sDigit As String) As Boolean
        Dim iDigit As Integer
        Try
            'Allowed values
            Dim intArray() As Integer = {1, 3, 5, 7, 9}
            For Each iDigit In intArray
                If sDigit = iDigit Then
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception
            LogExceptions(ex)
        End Try
    End Function

    'This function has not been completed.
    Private Function IsDateValid(ByVal dteUsed As Date) As Boolean

        Try
            Dim dteEarly As New Date(1900, 1, 1)
            Dim dteLate As New Date(2100, 12, 31)

        Catch ex As Exception
            LogExceptions(ex)
        End Try

    End Function

    ''' <summary>
    ''' Builds two WHERE fragments from oEAOR and stores them in FaclWhereClause and EUWhereClause,
    ''' rather than returning them; the function result stays empty. Exceptions are rethrown, so the
    ''' Try in btnOk_Click reports them. MapToObject must run first so that no string field is
    ''' Nothing when .Trim is called.
    ''' </summary>
    Public Function BuildOracleSQLCriteria() As String

        Try
            Dim strT As String
            BuildOracleSQLCriteria = ""
            Dim strEUX As String = ""
            Dim strFaclX As String = ""
            Dim strText As String

            ' Prefix that qualifies every facility column.
            strText = "arms.arms_facilities."
            'Office, County, Status, FacilityID Year

            If Trim(oEAOR.strOffice) <> "" Then
                strFaclX = strFaclX & IIf(Trim(strFaclX) = "", "", strcc) & strText & "AOC_ARMS_OFFICE_ID = '" & Trim(Office) & "' "
            End If

            ' The exact combined text "ACTIVE or CONSTRUCTION" is compared case-sensitively and
            ' becomes an OR group of 'C' and 'A'. Otherwise ACTIVE, CONSTRUCTION and INACTIVE are
            ' matched ignoring case and mapped to 'A', 'C' and 'I'. Any other text, including
            ' empty, adds no status condition.
            If oEAOR.strFacilityStatus.Trim <> "ACTIVE or CONSTRUCTION" Then
                If Trim(oEAOR.strFacilityStatus.ToUpper) = "ACTIVE" Then
                    strFaclX = strFaclX & IIf(Trim(strFaclX) = "", "", strcc) & strText & "ASCD_ARMS_STATUS_ID = 'A' "
                End If
                If Trim(oEAOR.strFacilityStatus.ToUpper) = "CONSTRUCTION" Then
                    strFaclX = strFaclX & IIf(Trim(strFaclX) = "", "", strcc) & strText & "ASCD_ARMS_STATUS_ID = 'C' "
                End If
                If Trim(oEAOR.strFacilityStatus.ToUpper) = "INACTIVE" Then
                    strFaclX = strFaclX & IIf(Trim(strFaclX) = "", "", strcc) & strText & "ASCD_ARMS_STATUS_ID = 'I' "
                End If
            Else
                strFaclX = strFaclX & IIf(Trim(strFaclX) = "", "", strcc) & "(" & _
                strText & "ASCD_ARMS_STATUS_ID = 'C' OR " & strText & "ASCD_ARMS_STATUS_ID = 'A')"
            End If

            If Trim(oEAOR.strCounty) <> "" Then
                strFaclX = strFaclX & IIf(Trim(strFaclX) = "", "", strcc) & strText & "CC_COUNTY_ID = " & Trim(oEAOR.strCounty) & " "
            End If

            If Trim(AIRSID) <> "" Then
                strFaclX = strFaclX & IIf(Trim(strFaclX) = "", "", strcc) & strText & "AIRSID = '" & Trim(AIRSID) & "' "
            End If

            ' 0 is skipped. 1 gives 'Y' and 2 gives 'N'. Rows with NULL TITLE_V also match, so
            ' TitleV = 1 yields "(...TITLE_V = 'Y' OR ...TITLE_V IS NULL)".
            If Not Trim(CStr(TitleV)) = "" And _
                Not Trim(CStr(TitleV)) = 0 And _
                Not Trim(CStr(TitleV)) = vbNullString Then
                strT = ""
                If TitleV = 1 Then
                    strT = "Y"
                ElseIf TitleV = 2 Then
                    strT = "N"
                Else
                    strT = ""
                End If
                strFaclX = strFaclX & IIf(Trim(strFaclX) = "", "", strcc) & _
                "(" & strText & "TITLE_V = '" & Trim(strT) & "' "
                strFaclX = strFaclX + "OR " + strText + "TITLE_V IS NULL) "
            End If


            ' The compliance tracking code is quoted and also matches rows where the column is
            ' NULL.
            If Trim(ComplianceTrackingCode) <> "" Then
                strFaclX = strFaclX & IIf(Trim(strFaclX) = "", "", strcc) & "(" & strText & "PCC_POLL_CLASS_ID = '" & Trim(ComplianceTrackingCode) & "' "
                strFaclX = strFaclX + "OR " + strText + "PCC_POLL_CLASS_ID IS NULL) "
            End If

            ' Same encoding as TitleV: 1 gives 'Y' and 2 gives 'N', and NULL rows are also
            ' accepted.
            If Not Trim(CStr(AORRequired)) = "" And _
                Not Trim(CStr(AORRequired)) = 0 And _
                Not Trim(CStr(AORRequired)) = vbNullString Then
                strT = ""
                If AORRequired = 1 Then
                    strT = "Y"
                ElseIf AORRequired = 2 Then
                    strT = "N"
                Else
                    strT = ""
                End If
                strFaclX = strFaclX & IIf(Trim(strFaclX) = "", "", strcc) & _
                "(" & strText & "AOR_REQUIRED = '" & Trim(strT) & "' "
                strFaclX = strFaclX + "OR " + strText + "AOR_REQUIRED IS NULL) "
            End If

            ' Uses two tests rather than three, but 0 is still skipped and 1 or 2 map to 'Y' or
            ' 'N' with NULL accepted.
            If Not Trim(CStr(OzoneSipFacility)) = 0 And _
                Not Trim(CStr(OzoneSipFacility)) = vbNullString Then

                strT = ""
                If OzoneSipFacility = 1 Then
                    strT = "Y"
                ElseIf OzoneSipFacility = 2 Then
                    strT = "N"
                Else
                    strT = ""
                End If
                strFaclX = strFaclX & IIf(Trim(strFaclX) = "", "", strcc) & _
                "(" & strText & "OZONE_SIP = '" & Trim(strT) & "' "
                strFaclX = strFaclX + "OR " + strText + "OZONE_SIP IS NULL) "
            End If

            ' UCase affects the whole fragment, including the quoted values, so every value is
            ' compared in upper case.
            strFaclX = UCase(strFaclX)
            FaclWhereClause = strFaclX
            'EU Number, EU Classification, EU Status
            strFaclX = ""
            strText = ""
            strText = "eu."
            If Trim(EUNumber) <> "" Then
                ' The EU number is not quoted. For example, "005" gives "AND EU.EU_NUMBER = 005"
                ' once trimmed and uppercased.
                strFaclX = strFaclX & " AND " & strText & "EU_NUMBER = " & Trim(EUNumber) & " "
            End If

            If oEAOR.strEUStatus.Trim <> "" Then
                ' Any status other than "B" matches that code or NULL. "B" expands to a group
                ' matching 'A' or 'C', each together with NULL.
                If oEAOR.strEUStatus.Trim <> "B" Then
                    strFaclX = strFaclX & strcc & "(" & strText & "ASCD_ARMS_STATUS_ID = '" & oEAOR.strEUStatus.Trim & "' OR "
                    strFaclX = strFaclX & strText & "ASCD_ARMS_STATUS_ID IS NULL) "
                Else
                    strFaclX = strFaclX & strcc & "((" & strText & "ASCD_ARMS_STATUS_ID = 'A' OR "
                    strFaclX = strFaclX & strText & "ASCD_ARMS_STATUS_ID IS NULL) "
                    strFaclX = strFaclX & " or (" & strText & "ASCD_ARMS_STATUS_ID = 'C' OR "
                    strFaclX = strFaclX & strText & "ASCD_ARMS_STATUS_ID IS NULL)) "
                End If


            End If

            If oEAOR.strEUClass.Trim <> "" Then
                ' Any class other than "B" matches that class or 'U'. "B" gives a group that
                ' matches 'R' or 'U'.
                If oEAOR.strEUClass.Trim <> "B" Then
                    strFaclX = strFaclX & strcc & "(" & strText & "ECC_EU_CLASS_ID = '" & oEAOR.strEUClass.Trim & "' or "
                    strFaclX = strFaclX & strText & "ECC_EU_CLASS_ID = 'U') "
                Else
                    strFaclX = strFaclX & strcc & "((" & strText & "ECC_EU_CLASS_ID = 'R' or "
                    strFaclX = strFaclX & strText & "ECC_EU_CLASS_ID = 'U') "
                    strFaclX = strFaclX & " or (" & strText & "ECC_EU_CLASS_ID = 'U' or "
                    strFaclX = strFaclX & strText & "ECC_EU_CLASS_ID = 'U')) "
                End If
            End If

            ' When no EU criteria were chosen this is empty, and btnOk_Click then calls the
            ' GetFacilities overload without an EU clause.
            strFaclX = UCase(Trim(strFaclX))
            EUWhereClause = strFaclX

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Returns False only when the text has at least one character; an empty string gives True.
    ''' MapToForm uses it to decide whether to overwrite a control.
    ''' </summary>
    Private Function IsNull(ByVal sText As String) As Boolean
        Try
            If Not sText = "" And _
                Not sText = Nothing And _
                sText.Length > 0 Then
                Return False
            End If
            Return True

        Catch ex As Exception
            LogExceptions(ex)
        End Try
    End Function

    ''' <summary>
    ''' Most methods here route errors through this routine, which logs the error with
    ''' CclsLogErrorEvent and shows it in a dialog. If logging or the first dialog fails, a second
    ''' dialog shows that failure instead.
    ''' </summary>
    Private Sub LogExceptions(ByVal exc As Exception)
        Dim oErr As New CclsLogErrorEvent
        Try
            oErr.LogErr(exc)
            MessageBox.Show("The EAOR-OEX application has generated the following error: " & vbCrLf & exc.Message, "EAOR Application", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch ex As Exception
            MessageBox.Show("The EAOR-OEX application generated a criticial the following critical error: " & ex.Message, "EAOR Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            oErr = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Resets every filter on the form. AOR Required is set to Yes rather than to neither, so after
    ''' a clear MapToObject encodes it as 1. The output options go back to ARMS with XSD shown.
    ''' </summary>
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        Try
            Cursor.Current = Cursors.WaitCursor
            txtAIRSID.Text = ""
            cboCompTrackingCode.SelectedIndex = -1
            cboCompTrackingCode.SelectedValue = ""
            cboCompTrackingCode.Text = ""

            txtEUNumber.Text = ""

            cboCounty.SelectedIndex = -1
            cboCounty.SelectedValue = 0
            cboCounty.Text = ""

            cboEUClassification.SelectedIndex = -1
            cboEUClassification.SelectedValue = ""
            cboEUClassification.Text = ""

            cboEUStatus.SelectedIndex = -1
            cboEUStatus.SelectedValue = ""
            cboEUStatus.Text = ""

            cboFaclStatus.SelectedIndex = -1
            cboFaclStatus.SelectedValue = ""
            cboFaclStatus.Text = ""

            cboOffice.SelectedIndex = -1
            cboOffice.SelectedValue = ""
            cboOffice.Text = ""

            rbtnAORReqNo.Checked = False
            rbtnAORReqYes.Checked = True

            rbtnOzoneSipFaclNo.Checked = False
            rbtnOzoneSipFaclYes.Checked = False

            rbtnTitleVNo.Checked = False
            rbtnTitleVYes.Checked = False

            ' Checking rdoARMS and rdoShowXSD together agrees with the pairing kept by their
            ' CheckedChanged handlers.
            rdoARMS.Checked = True
            rdoXML.Checked = False

            rdoShowXSD.Checked = True
            rdoNoShowXSD.Checked = False

        Catch ex As Exception
            LogExceptions(ex)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Set by oSys_NoFacilitiesToDownload while GetFacilities runs. btnOk_Click reads it to skip
    ''' the finish message, then resets it to False for the next run.
    ''' </summary>
    Dim _NoFacilitiesToDownload As Boolean = False

    ''' <summary>
    ''' Runs one extraction: checks the inputs, maps the controls, builds both where fragments,
    ''' calls GetFacilities, then reports the result. An early Exit Sub still passes through
    ''' Finally, which restores the cursor.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try
            Cursor.Current = Cursors.WaitCursor
            ' Clearing the list before the run means the message at the end names only facilities
            ' from this run.
            oSys.NoEU = ""
            If txtBrowser.Text = "" Then
                MessageBox.Show("Please enter a valid path.", "EAOR", MessageBoxButtons.OK)
                Exit Sub
            End If

            ' An EU number is accepted only together with an AIRS ID and must be numeric. Its
            ' three-digit length is only warned about in txtEUNumber_Leave and is not enforced
            ' here.
            If txtEUNumber.Text.Length > 0 And txtAIRSID.Text.Length = 0 Then
                MessageBox.Show("You must enter a Facility ID to select EU's.", "EAOR", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            If txtEUNumber.Text.Length > 0 And Not IsNumeric(txtEUNumber.Text) Then
                MessageBox.Show("Only numbers are allowed in the EU number field and it must be three digits in length", "EAOR", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            MapToObject()
            BuildOracleSQLCriteria()
            ' Uses the overload with an EU clause only when at least one EU criterion produced
            ' text.
            If Len(EUWhereClause) > 0 Then
                'added Extension parameter and ShowXSD option
                oSys.GetFacilities(cboReportDate.Text - 1, FaclWhereClause, EUWhereClause, BrowseFolder, Extension, ShowXSD, AIRSID)
            Else
                'added Extension parameter and ShowXSD option
                oSys.GetFacilities(cboReportDate.Text - 1, FaclWhereClause, BrowseFolder, Extension, ShowXSD, AIRSID)
            End If

            ' The finish text comes from the msgFinish app setting. The facilities without EUs are
            ' appended only when that list is non-empty.
            If Not _NoFacilitiesToDownload Then
                If oSys.oDM.NoEU.Length > 0 Then
                    Dim msgFinish As String = ConfigurationManager.AppSettings("msgFinish")
                    msgFinish = msgFinish & vbCrLf & "The following facilities do not contain any EUs for the selected parameters:" + vbCrLf + vbCrLf + oSys.NoEU
                    MessageBox.Show(msgFinish, "EAOR", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    MessageBox.Show(ConfigurationManager.AppSettings("msgFinish"), "EAOR", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
            _NoFacilitiesToDownload = False
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            LogExceptions(ex)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            Cursor.Current = Cursors.WaitCursor
            Me.Close()
        Catch ex As Exception
            LogExceptions(ex)
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Try
            Cursor.Current = Cursors.WaitCursor
            ShowFolderBrowser()
        Catch ex As Exception
            LogExceptions(ex)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Opens frmCodesSerializer modelessly, so this form stays usable.
    ''' </summary>
    Private Sub cmdSerializeCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSerializeCode.Click
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim f As Form
            f = New frmCodesSerializer
            f.Show()

        Catch ex As Exception
            LogExceptions(ex)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Shows the platform and version from app settings, then disables OK until the output path
    ''' passes validation. It restores the saved state, or creates a new one if loading fails. It
    ''' loads the saved path and the combos, and focuses the AIRS ID box.
    ''' </summary>
    Private Sub frmGetFacility_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim platform As String = ConfigurationManager.AppSettings.Get("Platform")
            Dim Version As String = ConfigurationManager.AppSettings.Get("frmAboutVersion")
            AppInfo.Text = "Platform: " & platform & " Version: " & Version
            btnOk.Enabled = False
            If Not CreateoAppState() Then
                oAppState = New CclsOEXAppState
            End If
            ' Setting the text raises txtBrowser_TextChanged, which enables OK when the restored
            ' path passes Validate_Path.
            txtBrowser.Text = oAppState.PathConvert
            LoadControls()
            txtAIRSID.Select()
        Catch ex As Exception
            LogExceptions(ex)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Application state shared by all instances. It is loaded by CreateoAppState and written by
    ''' SaveAppState to OEXFile.bin in the startup folder.
    ''' </summary>
    Public Shared oAppState As CclsOEXAppState
    ''' <summary>
    ''' Returns True only when the file was opened and deserialised. A missing file, a missing
    ''' folder, or any other failure such as an unreadable or mismatched file returns False, so the
    ''' caller creates a new CclsOEXAppState.
    ''' </summary>
    Public Function CreateoAppState() As Boolean

        Try
            Dim binFmt As IFormatter
            binFmt = New Formatters.Binary.BinaryFormatter
            Try
                ' Using closes the file when it can't be read too, so that the save on closing can write it.
                Using netStream As System.IO.Stream = New FileStream(Application.StartupPath & "\OEXFile.bin", FileMode.Open, FileAccess.Read, FileShare.Read)
                    oAppState = CType(binFmt.Deserialize(netStream), CclsOEXAppState)
                End Using
                Return True
            Catch ex As System.IO.FileNotFoundException
                Return False
            Catch ex As System.IO.DirectoryNotFoundException
                Return False
            End Try
        Catch ex As Exception
            Return False
        End Try
    End Function


    ''' <summary>
    ''' FileMode.Create replaces any earlier file. FileShare.None keeps other readers out while it
    ''' is written. frmGetFacility_Closing calls this after copying the current path into the state.
    ''' </summary>
    Public Sub SaveAppState()
        Try
            Dim binFmt As New BinaryFormatter()
            Dim netStream As New FileStream(Application.StartupPath & "\OEXFile.bin", FileMode.Create, FileAccess.Write, FileShare.None)
            binFmt.Serialize(netStream, oAppState)
            netStream.Close()
        Catch ex As Exception
            LogExceptions(ex)
        End Try
    End Sub

    ''' <summary>
    ''' CheckedChanged fires on both checking and unchecking, so the warning is shown only when No
    ''' becomes checked.
    ''' </summary>
    Private Sub rbtnAORReqNo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnAORReqNo.CheckedChanged
        Dim strWarning As String = "Please be aware that this selection may cause a large number of files to be extracted.  " & _
        "If you are not sure of this selection, please select AOR Required Yes."
        Try
            If rbtnAORReqNo.Checked = True Then
                MessageBox.Show(strWarning, "EAOR", MessageBoxButtons.OK)
            End If
        Catch ex As Exception
            LogExceptions(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Empty input is allowed and means no AIRS ID filter. A non-empty value that fails the length,
    ''' numeric or third-character test shows the same message and clears the box. For example, in
    ''' "1234567" the third character "3" passes, while "1244567" fails.
    ''' </summary>
    Private Sub txtAIRSID_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtAIRSID.Validating
        'If there are seven digits the third digit has to be in the list of allowed value 1,3,5,7,9
        Try
            If Len(txtAIRSID.Text) > 0 Then
                If txtAIRSID.Text.Length = 7 Then
                    If IsNumeric(txtAIRSID.Text) Then
                        'IF the third digit is not in the allowed values raise an error message
                        If Not IsInList(txtAIRSID.Text.Substring(2, 1)) Then
                            MessageBox.Show("The AIRS ID must be 7 digits in length, must be numeric and the third digit must be an odd number.")
                            txtAIRSID.Clear()
                            txtAIRSID.Focus()
                        End If
                    Else
                        MessageBox.Show("The AIRS ID must be 7 digits in length, must be numeric and the third digit must be an odd number.")
                        txtAIRSID.Clear()
                        txtAIRSID.Focus()
                    End If
                Else
                    MessageBox.Show("The AIRS ID must be 7 digits in length, must be numeric and the third digit must be an odd number.")
                    txtAIRSID.Clear()
                    txtAIRSID.Focus()
                End If
            End If

        Catch ex As Exception
            LogExceptions(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only warns. The text is left in place, and btnOk_Click later blocks it only if it is
    ''' non-numeric.
    ''' </summary>
    Private Sub txtEUNumber_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEUNumber.Leave
        Try
            If txtEUNumber.Text.Length > 0 Then
                If Not IsNumeric(txtEUNumber.Text) Or txtEUNumber.Text.Length <> 3 Then
                    MessageBox.Show("Only numbers are allowed in the EU number field and it must be three digits in length")
                End If
            End If
        Catch ex As Exception
            LogExceptions(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Any key press shows a message and blanks the combo, so values can be chosen only from the
    ''' drop-down list. The five handlers below follow the same pattern for their combos.
    ''' </summary>
    Private Sub cboCompTrackingCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboCompTrackingCode.KeyPress
        Try
            MessageBox.Show("Select the tracking code using the down arrow button." & vbCrLf & "Typing is not permitted in the combo boxes")
            cboCompTrackingCode.Text = ""
            cboCompTrackingCode.SelectedIndex = -1
            cboCompTrackingCode.Focus()
        Catch ex As Exception
            LogExceptions(ex)
        End Try
    End Sub

    Private Sub cboFaclStatus_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboFaclStatus.KeyPress
        Try
            MessageBox.Show("Select the facility status using the down arrow button." & vbCrLf & "Typing is not permitted in the combo boxes")
            cboFaclStatus.Text = ""
            cboFaclStatus.SelectedIndex = -1
            cboFaclStatus.Focus()
        Catch ex As Exception
            LogExceptions(ex)
        End Try
    End Sub

    Private Sub cboCounty_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboCounty.KeyPress
        Try
            MessageBox.Show("Select the county using the down arrow button." & vbCrLf & "Typing is not permitted in the combo boxes")
            cboCounty.Text = ""
            cboCounty.SelectedIndex = -1
            cboCounty.Focus()
        Catch ex As Exception
            LogExceptions(ex)
        End Try
    End Sub

    Private Sub cboEUClassification_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboEUClassification.KeyPress
        Try
            MessageBox.Show("Select the emission unit classification using the down arrow button." & vbCrLf & "Typing is not permitted in the combo boxes")
            cboEUClassification.Text = ""
            cboEUClassification.SelectedIndex = -1
            cboEUClassification.Focus()
        Catch ex As Exception
            LogExceptions(ex)
        End Try
    End Sub

    Private Sub cboEUStatus_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboEUStatus.KeyPress
        Try
            MessageBox.Show("Select the emission unit status using the down arrow button." & vbCrLf & "Typing is not permitted in the combo boxes")
            cboEUStatus.Text = ""
            cboEUStatus.SelectedIndex = -1
            cboEUStatus.Focus()
        Catch ex As Exception
            LogExceptions(ex)
        End Try
    End Sub

    Private Sub cboOffice_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboOffice.KeyPress
        Try
            MessageBox.Show("Select your office using the down arrow button." & vbCrLf & "Typing is not permitted in the combo boxes")
            cboOffice.Text = ""
            cboOffice.SelectedIndex = -1
            cboOffice.Focus()
        Catch ex As Exception
            LogExceptions(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Checks only that the text is numeric and four characters long. On failure it blanks the
    ''' combo and returns focus to it.
    ''' </summary>
    Private Sub cboReportDate_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboReportDate.Leave
        Try
            If Not IsNumeric(cboReportDate.Text) Or Not Len(cboReportDate.Text) = 4 Then
                MessageBox.Show("The report date must be numeric, 4 digits in length and between the years 1900 and 2100.")
                cboReportDate.Text = ""
                cboReportDate.SelectedIndex = -1
                cboReportDate.Focus()
            End If
        Catch ex As Exception
            LogExceptions(ex)
        End Try
    End Sub
    ''' <summary>
    ''' The XML output is paired with no XSD. Checking one button of the pair checks its partner
    ''' through the handler below.
    ''' </summary>
    Private Sub rdoXML_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoXML.CheckedChanged
        If rdoXML.Checked = True Then
            rdoNoShowXSD.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' This handler and the one above check each other's buttons. The loop stops because setting
    ''' Checked to a value it already has does not raise CheckedChanged again.
    ''' </summary>
    Private Sub rdoNoShowXSD_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoNoShowXSD.CheckedChanged
        If rdoNoShowXSD.Checked = True Then
            rdoXML.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' The ARMS output is paired with showing the XSD, mirroring the XML pair above.
    ''' </summary>
    Private Sub rdoARMS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoARMS.CheckedChanged
        If rdoARMS.Checked = True Then
            rdoShowXSD.Checked = True
        End If
    End Sub
    Private Sub rdoShowXSD_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoShowXSD.CheckedChanged
        If rdoShowXSD.Checked = True Then
            rdoARMS.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Raised by oSys during GetFacilities. It shows oSys's message and marks the run so that
    ''' btnOk_Click skips the finish message.
    ''' </summary>
    Private Sub oSys_NoFacilitiesToDownload(ByVal Msg As String) Handles oSys.NoFacilitiesToDownload
        _NoFacilitiesToDownload = True
        MessageBox.Show(Msg, "OEX", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Runs only after txtBrowser_Validating accepted the path. It records the path for saving and
    ''' enables OK.
    ''' </summary>
    Private Sub txtBrowser_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBrowser.Validated
        oAppState.PathConvert = txtBrowser.Text
        btnOk.Enabled = True
    End Sub

    ''' <summary>
    ''' Cancelling keeps focus in the path box until the text names an existing folder or is empty.
    ''' </summary>
    Private Sub txtBrowser_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtBrowser.Validating
        If Validate_Path(txtBrowser.Text) Then

        Else
            MessageBox.Show("Please enter a valid path.", "EAOR", MessageBoxButtons.OK)
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Validate_Path disables OK first and this handler re-enables it only on success, so typing a
    ''' path that does not exist leaves OK disabled.
    ''' </summary>
    Private Sub txtBrowser_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBrowser.TextChanged
        If Validate_Path(txtBrowser.Text) Then
            btnOk.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Reads txtBrowser.Text. Returns False only when non-empty text names a folder that does not
    ''' exist, so empty text returns True, and btnOk_Click checks for an empty path separately. On
    ''' success it also stores the path in BrowseFolder with a trailing backslash.
    ''' </summary>
    Private Function Validate_Path(ByVal path As String) As Boolean
        btnOk.Enabled = False
        If txtBrowser.Text.Length > 0 Then
            If Not Directory.Exists(txtBrowser.Text) Then
                Return False
            End If
        End If

        BrowseFolder = txtBrowser.Text
        If Microsoft.VisualBasic.Right(BrowseFolder, 1) <> "\" Then
            BrowseFolder = BrowseFolder + "\"
        End If
        Return True
    End Function

    ''' <summary>
    ''' Saves the current path into the shared state and writes it to disk, so the next
    ''' frmGetFacility_Load restores it.
    ''' </summary>
    Private Sub frmGetFacility_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        oAppState.PathConvert = txtBrowser.Text
        SaveAppState()
    End Sub

End Class
