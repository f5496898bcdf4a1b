<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGetFacility
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If

        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents cboReportDate As System.Windows.Forms.ComboBox
    Friend WithEvents cboCompTrackingCode As System.Windows.Forms.ComboBox
    Friend WithEvents cboFaclStatus As System.Windows.Forms.ComboBox
    Friend WithEvents cboOffice As System.Windows.Forms.ComboBox
    Friend WithEvents cboCounty As System.Windows.Forms.ComboBox
    Friend WithEvents cboEUClassification As System.Windows.Forms.ComboBox
    Friend WithEvents cboEUStatus As System.Windows.Forms.ComboBox
    Friend WithEvents grpAORRequired As System.Windows.Forms.GroupBox
    Friend WithEvents rbtnAORReqNo As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnAORReqYes As System.Windows.Forms.RadioButton
    Friend WithEvents grpTitleV As System.Windows.Forms.GroupBox
    Friend WithEvents rbtnTitleVNo As System.Windows.Forms.RadioButton
    Friend WithEvents lblCompliance As System.Windows.Forms.Label
    Friend WithEvents lblFaclstatus As System.Windows.Forms.Label
    Friend WithEvents lblOffice As System.Windows.Forms.Label
    Friend WithEvents lblAirsID As System.Windows.Forms.Label
    Friend WithEvents txtAIRSID As System.Windows.Forms.TextBox
    Friend WithEvents lblCounty As System.Windows.Forms.Label
    Friend WithEvents lblReportDate As System.Windows.Forms.Label
    Friend WithEvents txtEUNumber As System.Windows.Forms.TextBox
    Friend WithEvents grpEUInfo As System.Windows.Forms.GroupBox
    Friend WithEvents lblEUClass As System.Windows.Forms.Label
    Friend WithEvents lblEUStatus As System.Windows.Forms.Label
    Friend WithEvents lblEUNumber As System.Windows.Forms.Label
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents rbtnTitleVYes As System.Windows.Forms.RadioButton
    Friend WithEvents gbFacilityQuery As System.Windows.Forms.GroupBox
    Friend WithEvents rbtnOzoneSipFaclNo As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnOzoneSipFaclYes As System.Windows.Forms.RadioButton
    Friend WithEvents grpOzoneSip As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtBrowser As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoARMS As System.Windows.Forms.RadioButton
    Friend WithEvents rdoXML As System.Windows.Forms.RadioButton
    Friend WithEvents gbXSD As System.Windows.Forms.GroupBox
    Friend WithEvents rdoNoShowXSD As System.Windows.Forms.RadioButton
    Friend WithEvents rdoShowXSD As System.Windows.Forms.RadioButton
    Friend WithEvents cmdSerializeCode As System.Windows.Forms.Button
    Friend WithEvents OleDbConnection1 As System.Data.OleDb.OleDbConnection
    Friend WithEvents AppInfo As System.Windows.Forms.Label


    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim configurationAppSettings As System.Configuration.AppSettingsReader = New System.Configuration.AppSettingsReader()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmGetFacility))
        Me.gbFacilityQuery = New System.Windows.Forms.GroupBox()
        Me.grpOzoneSip = New System.Windows.Forms.GroupBox()
        Me.rbtnOzoneSipFaclNo = New System.Windows.Forms.RadioButton()
        Me.rbtnOzoneSipFaclYes = New System.Windows.Forms.RadioButton()
        Me.grpAORRequired = New System.Windows.Forms.GroupBox()
        Me.rbtnAORReqNo = New System.Windows.Forms.RadioButton()
        Me.rbtnAORReqYes = New System.Windows.Forms.RadioButton()
        Me.grpTitleV = New System.Windows.Forms.GroupBox()
        Me.rbtnTitleVNo = New System.Windows.Forms.RadioButton()
        Me.rbtnTitleVYes = New System.Windows.Forms.RadioButton()
        Me.lblCompliance = New System.Windows.Forms.Label()
        Me.lblFaclstatus = New System.Windows.Forms.Label()
        Me.cboCompTrackingCode = New System.Windows.Forms.ComboBox()
        Me.cboFaclStatus = New System.Windows.Forms.ComboBox()
        Me.lblOffice = New System.Windows.Forms.Label()
        Me.lblAirsID = New System.Windows.Forms.Label()
        Me.cboOffice = New System.Windows.Forms.ComboBox()
        Me.txtAIRSID = New System.Windows.Forms.TextBox()
        Me.lblCounty = New System.Windows.Forms.Label()
        Me.lblReportDate = New System.Windows.Forms.Label()
        Me.cboCounty = New System.Windows.Forms.ComboBox()
        Me.cboReportDate = New System.Windows.Forms.ComboBox()
        Me.RadioButton5 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.txtEUNumber = New System.Windows.Forms.TextBox()
        Me.cboEUClassification = New System.Windows.Forms.ComboBox()
        Me.cboEUStatus = New System.Windows.Forms.ComboBox()
        Me.grpEUInfo = New System.Windows.Forms.GroupBox()
        Me.lblEUClass = New System.Windows.Forms.Label()
        Me.lblEUStatus = New System.Windows.Forms.Label()
        Me.lblEUNumber = New System.Windows.Forms.Label()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.txtBrowser = New System.Windows.Forms.TextBox()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdSerializeCode = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rdoXML = New System.Windows.Forms.RadioButton()
        Me.rdoARMS = New System.Windows.Forms.RadioButton()
        Me.gbXSD = New System.Windows.Forms.GroupBox()
        Me.rdoNoShowXSD = New System.Windows.Forms.RadioButton()
        Me.rdoShowXSD = New System.Windows.Forms.RadioButton()
        Me.OleDbConnection1 = New System.Data.OleDb.OleDbConnection()
        Me.AppInfo = New System.Windows.Forms.Label()
        Me.gbFacilityQuery.SuspendLayout()
        Me.grpOzoneSip.SuspendLayout()
        Me.grpAORRequired.SuspendLayout()
        Me.grpTitleV.SuspendLayout()
        Me.grpEUInfo.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.gbXSD.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbFacilityQuery
        '
        Me.gbFacilityQuery.Controls.Add(Me.grpOzoneSip)
        Me.gbFacilityQuery.Controls.Add(Me.grpAORRequired)
        Me.gbFacilityQuery.Controls.Add(Me.grpTitleV)
        Me.gbFacilityQuery.Controls.Add(Me.lblCompliance)
        Me.gbFacilityQuery.Controls.Add(Me.lblFaclstatus)
        Me.gbFacilityQuery.Controls.Add(Me.cboCompTrackingCode)
        Me.gbFacilityQuery.Controls.Add(Me.cboFaclStatus)
        Me.gbFacilityQuery.Controls.Add(Me.lblOffice)
        Me.gbFacilityQuery.Controls.Add(Me.lblAirsID)
        Me.gbFacilityQuery.Controls.Add(Me.cboOffice)
        Me.gbFacilityQuery.Controls.Add(Me.txtAIRSID)
        Me.gbFacilityQuery.Controls.Add(Me.lblCounty)
        Me.gbFacilityQuery.Controls.Add(Me.lblReportDate)
        Me.gbFacilityQuery.Controls.Add(Me.cboCounty)
        Me.gbFacilityQuery.Controls.Add(Me.cboReportDate)
        Me.gbFacilityQuery.Location = New System.Drawing.Point(0, 0)
        Me.gbFacilityQuery.Name = "gbFacilityQuery"
        Me.gbFacilityQuery.Size = New System.Drawing.Size(368, 248)
        Me.gbFacilityQuery.TabIndex = 0
        Me.gbFacilityQuery.TabStop = False
        Me.gbFacilityQuery.Text = CType(configurationAppSettings.GetValue("gbFacilityQuery.Text", GetType(System.String)), String)
        '
        'grpOzoneSip
        '
        Me.grpOzoneSip.Controls.Add(Me.rbtnOzoneSipFaclNo)
        Me.grpOzoneSip.Controls.Add(Me.rbtnOzoneSipFaclYes)
        Me.grpOzoneSip.Location = New System.Drawing.Point(240, 200)
        Me.grpOzoneSip.Name = "grpOzoneSip"
        Me.grpOzoneSip.Size = New System.Drawing.Size(120, 40)
        Me.grpOzoneSip.TabIndex = 8
        Me.grpOzoneSip.TabStop = False
        Me.grpOzoneSip.Text = CType(configurationAppSettings.GetValue("grpOzoneSip.Text", GetType(System.String)), String)
        '
        'rbtnOzoneSipFaclNo
        '
        Me.rbtnOzoneSipFaclNo.Location = New System.Drawing.Point(62, 16)
        Me.rbtnOzoneSipFaclNo.Name = "rbtnOzoneSipFaclNo"
        Me.rbtnOzoneSipFaclNo.Size = New System.Drawing.Size(40, 16)
        Me.rbtnOzoneSipFaclNo.TabIndex = 1
        Me.rbtnOzoneSipFaclNo.Text = CType(configurationAppSettings.GetValue("rbtnOzoneSipFaclNo.Text", GetType(System.String)), String)
        '
        'rbtnOzoneSipFaclYes
        '
        Me.rbtnOzoneSipFaclYes.Location = New System.Drawing.Point(14, 16)
        Me.rbtnOzoneSipFaclYes.Name = "rbtnOzoneSipFaclYes"
        Me.rbtnOzoneSipFaclYes.Size = New System.Drawing.Size(48, 16)
        Me.rbtnOzoneSipFaclYes.TabIndex = 0
        Me.rbtnOzoneSipFaclYes.Text = CType(configurationAppSettings.GetValue("rbtnOzoneSipFaclYes.Text", GetType(System.String)), String)
        '
        'grpAORRequired
        '
        Me.grpAORRequired.Controls.Add(Me.rbtnAORReqNo)
        Me.grpAORRequired.Controls.Add(Me.rbtnAORReqYes)
        Me.grpAORRequired.Location = New System.Drawing.Point(128, 200)
        Me.grpAORRequired.Name = "grpAORRequired"
        Me.grpAORRequired.Size = New System.Drawing.Size(104, 40)
        Me.grpAORRequired.TabIndex = 7
        Me.grpAORRequired.TabStop = False
        Me.grpAORRequired.Text = CType(configurationAppSettings.GetValue("grpAORRequired.Text", GetType(System.String)), String)
        '
        'rbtnAORReqNo
        '
        Me.rbtnAORReqNo.Location = New System.Drawing.Point(49, 15)
        Me.rbtnAORReqNo.Name = "rbtnAORReqNo"
        Me.rbtnAORReqNo.Size = New System.Drawing.Size(40, 17)
        Me.rbtnAORReqNo.TabIndex = 1
        Me.rbtnAORReqNo.Text = CType(configurationAppSettings.GetValue("rbtnAORReqNo.Text", GetType(System.String)), String)
        '
        'rbtnAORReqYes
        '
        Me.rbtnAORReqYes.Checked = True
        Me.rbtnAORReqYes.Location = New System.Drawing.Point(8, 16)
        Me.rbtnAORReqYes.Name = "rbtnAORReqYes"
        Me.rbtnAORReqYes.Size = New System.Drawing.Size(48, 16)
        Me.rbtnAORReqYes.TabIndex = 0
        Me.rbtnAORReqYes.TabStop = True
        Me.rbtnAORReqYes.Text = CType(configurationAppSettings.GetValue("rbtnAORReqYes.Text", GetType(System.String)), String)
        '
        'grpTitleV
        '
        Me.grpTitleV.Controls.Add(Me.rbtnTitleVNo)
        Me.grpTitleV.Controls.Add(Me.rbtnTitleVYes)
        Me.grpTitleV.Location = New System.Drawing.Point(16, 200)
        Me.grpTitleV.Name = "grpTitleV"
        Me.grpTitleV.Size = New System.Drawing.Size(96, 40)
        Me.grpTitleV.TabIndex = 6
        Me.grpTitleV.TabStop = False
        Me.grpTitleV.Text = CType(configurationAppSettings.GetValue("grpTitleV.Text", GetType(System.String)), String)
        '
        'rbtnTitleVNo
        '
        Me.rbtnTitleVNo.Location = New System.Drawing.Point(48, 16)
        Me.rbtnTitleVNo.Name = "rbtnTitleVNo"
        Me.rbtnTitleVNo.Size = New System.Drawing.Size(40, 16)
        Me.rbtnTitleVNo.TabIndex = 1
        Me.rbtnTitleVNo.Text = CType(configurationAppSettings.GetValue("rbtnTitleVNo.Text", GetType(System.String)), String)
        '
        'rbtnTitleVYes
        '
        Me.rbtnTitleVYes.Location = New System.Drawing.Point(8, 16)
        Me.rbtnTitleVYes.Name = "rbtnTitleVYes"
        Me.rbtnTitleVYes.Size = New System.Drawing.Size(48, 16)
        Me.rbtnTitleVYes.TabIndex = 0
        Me.rbtnTitleVYes.Text = CType(configurationAppSettings.GetValue("rbtnTitleVYes.Text", GetType(System.String)), String)
        '
        'lblCompliance
        '
        Me.lblCompliance.Location = New System.Drawing.Point(16, 149)
        Me.lblCompliance.Name = "lblCompliance"
        Me.lblCompliance.Size = New System.Drawing.Size(160, 16)
        Me.lblCompliance.TabIndex = 5
        Me.lblCompliance.Text = CType(configurationAppSettings.GetValue("lblCompliance.Text", GetType(System.String)), String)
        '
        'lblFaclstatus
        '
        Me.lblFaclstatus.Location = New System.Drawing.Point(16, 102)
        Me.lblFaclstatus.Name = "lblFaclstatus"
        Me.lblFaclstatus.Size = New System.Drawing.Size(100, 16)
        Me.lblFaclstatus.TabIndex = 4
        Me.lblFaclstatus.Text = CType(configurationAppSettings.GetValue("lblFaclstatus.Text", GetType(System.String)), String)
        '
        'cboCompTrackingCode
        '
        Me.cboCompTrackingCode.ItemHeight = 13
        Me.cboCompTrackingCode.Location = New System.Drawing.Point(16, 168)
        Me.cboCompTrackingCode.Name = "cboCompTrackingCode"
        Me.cboCompTrackingCode.Size = New System.Drawing.Size(320, 21)
        Me.cboCompTrackingCode.TabIndex = 5
        '
        'cboFaclStatus
        '
        Me.cboFaclStatus.ItemHeight = 13
        Me.cboFaclStatus.Location = New System.Drawing.Point(16, 118)
        Me.cboFaclStatus.Name = "cboFaclStatus"
        Me.cboFaclStatus.Size = New System.Drawing.Size(232, 21)
        Me.cboFaclStatus.TabIndex = 4
        '
        'lblOffice
        '
        Me.lblOffice.Location = New System.Drawing.Point(16, 56)
        Me.lblOffice.Name = "lblOffice"
        Me.lblOffice.Size = New System.Drawing.Size(100, 16)
        Me.lblOffice.TabIndex = 2
        Me.lblOffice.Text = CType(configurationAppSettings.GetValue("lblOffice.Text", GetType(System.String)), String)
        '
        'lblAirsID
        '
        Me.lblAirsID.Location = New System.Drawing.Point(16, 16)
        Me.lblAirsID.Name = "lblAirsID"
        Me.lblAirsID.Size = New System.Drawing.Size(100, 16)
        Me.lblAirsID.TabIndex = 0
        Me.lblAirsID.Text = CType(configurationAppSettings.GetValue("lblAirsID.Text", GetType(System.String)), String)
        '
        'cboOffice
        '
        Me.cboOffice.ItemHeight = 13
        Me.cboOffice.Location = New System.Drawing.Point(16, 74)
        Me.cboOffice.Name = "cboOffice"
        Me.cboOffice.Size = New System.Drawing.Size(152, 21)
        Me.cboOffice.TabIndex = 2
        '
        'txtAIRSID
        '
        Me.txtAIRSID.Location = New System.Drawing.Point(16, 32)
        Me.txtAIRSID.MaxLength = 7
        Me.txtAIRSID.Name = "txtAIRSID"
        Me.txtAIRSID.Size = New System.Drawing.Size(152, 20)
        Me.txtAIRSID.TabIndex = 0
        Me.txtAIRSID.Text = ""
        '
        'lblCounty
        '
        Me.lblCounty.Location = New System.Drawing.Point(216, 58)
        Me.lblCounty.Name = "lblCounty"
        Me.lblCounty.Size = New System.Drawing.Size(40, 16)
        Me.lblCounty.TabIndex = 3
        Me.lblCounty.Text = "County"
        '
        'lblReportDate
        '
        Me.lblReportDate.Location = New System.Drawing.Point(216, 16)
        Me.lblReportDate.Name = "lblReportDate"
        Me.lblReportDate.Size = New System.Drawing.Size(100, 16)
        Me.lblReportDate.TabIndex = 1
        Me.lblReportDate.Text = CType(configurationAppSettings.GetValue("lblReportDate.Text", GetType(System.String)), String)
        '
        'cboCounty
        '
        Me.cboCounty.ItemHeight = 13
        Me.cboCounty.Location = New System.Drawing.Point(216, 74)
        Me.cboCounty.Name = "cboCounty"
        Me.cboCounty.Size = New System.Drawing.Size(121, 21)
        Me.cboCounty.TabIndex = 3
        '
        'cboReportDate
        '
        Me.cboReportDate.ItemHeight = 13
        Me.cboReportDate.Location = New System.Drawing.Point(216, 32)
        Me.cboReportDate.Name = "cboReportDate"
        Me.cboReportDate.Size = New System.Drawing.Size(121, 21)
        Me.cboReportDate.TabIndex = 1
        '
        'RadioButton5
        '
        Me.RadioButton5.Location = New System.Drawing.Point(48, 16)
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.Size = New System.Drawing.Size(40, 24)
        Me.RadioButton5.TabIndex = 2
        Me.RadioButton5.Text = "No"
        '
        'RadioButton2
        '
        Me.RadioButton2.Location = New System.Drawing.Point(8, 16)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(48, 24)
        Me.RadioButton2.TabIndex = 1
        Me.RadioButton2.Text = "Yes"
        '
        'txtEUNumber
        '
        Me.txtEUNumber.Location = New System.Drawing.Point(16, 288)
        Me.txtEUNumber.Name = "txtEUNumber"
        Me.txtEUNumber.TabIndex = 1
        Me.txtEUNumber.Text = ""
        '
        'cboEUClassification
        '
        Me.cboEUClassification.Location = New System.Drawing.Point(16, 72)
        Me.cboEUClassification.Name = "cboEUClassification"
        Me.cboEUClassification.Size = New System.Drawing.Size(231, 21)
        Me.cboEUClassification.TabIndex = 14
        '
        'cboEUStatus
        '
        Me.cboEUStatus.Location = New System.Drawing.Point(144, 288)
        Me.cboEUStatus.Name = "cboEUStatus"
        Me.cboEUStatus.Size = New System.Drawing.Size(208, 21)
        Me.cboEUStatus.TabIndex = 2
        '
        'grpEUInfo
        '
        Me.grpEUInfo.Controls.Add(Me.lblEUClass)
        Me.grpEUInfo.Controls.Add(Me.lblEUStatus)
        Me.grpEUInfo.Controls.Add(Me.lblEUNumber)
        Me.grpEUInfo.Controls.Add(Me.cboEUClassification)
        Me.grpEUInfo.Location = New System.Drawing.Point(0, 256)
        Me.grpEUInfo.Name = "grpEUInfo"
        Me.grpEUInfo.Size = New System.Drawing.Size(368, 96)
        Me.grpEUInfo.TabIndex = 1
        Me.grpEUInfo.TabStop = False
        Me.grpEUInfo.Text = CType(configurationAppSettings.GetValue("grpEUInfo.Text", GetType(System.String)), String)
        '
        'lblEUClass
        '
        Me.lblEUClass.Location = New System.Drawing.Point(16, 56)
        Me.lblEUClass.Name = "lblEUClass"
        Me.lblEUClass.Size = New System.Drawing.Size(152, 16)
        Me.lblEUClass.TabIndex = 20
        Me.lblEUClass.Text = CType(configurationAppSettings.GetValue("lblEUClass.Text", GetType(System.String)), String)
        '
        'lblEUStatus
        '
        Me.lblEUStatus.Location = New System.Drawing.Point(144, 16)
        Me.lblEUStatus.Name = "lblEUStatus"
        Me.lblEUStatus.Size = New System.Drawing.Size(128, 16)
        Me.lblEUStatus.TabIndex = 19
        Me.lblEUStatus.Text = CType(configurationAppSettings.GetValue("lblEUStatus.Text", GetType(System.String)), String)
        '
        'lblEUNumber
        '
        Me.lblEUNumber.Location = New System.Drawing.Point(16, 16)
        Me.lblEUNumber.Name = "lblEUNumber"
        Me.lblEUNumber.Size = New System.Drawing.Size(100, 14)
        Me.lblEUNumber.TabIndex = 0
        Me.lblEUNumber.Text = CType(configurationAppSettings.GetValue("lblEUNumber.Text", GetType(System.String)), String)
        '
        'btnClear
        '
        Me.btnClear.Location = New System.Drawing.Point(16, 488)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.TabIndex = 21
        Me.btnClear.Text = CType(configurationAppSettings.GetValue("btnClear.Text", GetType(System.String)), String)
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(192, 488)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.TabIndex = 23
        Me.btnOk.Text = CType(configurationAppSettings.GetValue("btnOk.Text", GetType(System.String)), String)
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(280, 488)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 24
        Me.btnCancel.Text = CType(configurationAppSettings.GetValue("btnCancel.Text", GetType(System.String)), String)
        '
        'txtBrowser
        '
        Me.txtBrowser.Location = New System.Drawing.Point(16, 368)
        Me.txtBrowser.Name = "txtBrowser"
        Me.txtBrowser.Size = New System.Drawing.Size(256, 20)
        Me.txtBrowser.TabIndex = 15
        Me.txtBrowser.Text = CType(configurationAppSettings.GetValue("txtBrowser.Text", GetType(System.String)), String)
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(280, 368)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.TabIndex = 16
        Me.btnBrowse.Text = CType(configurationAppSettings.GetValue("btnBrowse.Text", GetType(System.String)), String)
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 352)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(288, 16)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = CType(configurationAppSettings.GetValue("Label1.Text", GetType(System.String)), String)
        '
        'cmdSerializeCode
        '
        Me.cmdSerializeCode.Location = New System.Drawing.Point(104, 488)
        Me.cmdSerializeCode.Name = "cmdSerializeCode"
        Me.cmdSerializeCode.TabIndex = 22
        Me.cmdSerializeCode.Text = CType(configurationAppSettings.GetValue("cmdSerializeCode.Text", GetType(System.String)), String)
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdoXML)
        Me.GroupBox1.Controls.Add(Me.rdoARMS)
        Me.GroupBox1.Location = New System.Drawing.Point(0, 392)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(368, 40)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = CType(configurationAppSettings.GetValue("GroupBox1.Text", GetType(System.String)), String)
        '
        'rdoXML
        '
        Me.rdoXML.Location = New System.Drawing.Point(120, 16)
        Me.rdoXML.Name = "rdoXML"
        Me.rdoXML.Size = New System.Drawing.Size(48, 16)
        Me.rdoXML.TabIndex = 18
        Me.rdoXML.Text = CType(configurationAppSettings.GetValue("rdoXML.Text", GetType(System.String)), String)
        '
        'rdoARMS
        '
        Me.rdoARMS.Checked = True
        Me.rdoARMS.Location = New System.Drawing.Point(16, 16)
        Me.rdoARMS.Name = "rdoARMS"
        Me.rdoARMS.Size = New System.Drawing.Size(56, 16)
        Me.rdoARMS.TabIndex = 17
        Me.rdoARMS.TabStop = True
        Me.rdoARMS.Text = CType(configurationAppSettings.GetValue("rdoARMS.Text", GetType(System.String)), String)
        '
        'gbXSD
        '
        Me.gbXSD.Controls.Add(Me.rdoNoShowXSD)
        Me.gbXSD.Controls.Add(Me.rdoShowXSD)
        Me.gbXSD.Location = New System.Drawing.Point(0, 440)
        Me.gbXSD.Name = "gbXSD"
        Me.gbXSD.Size = New System.Drawing.Size(368, 40)
        Me.gbXSD.TabIndex = 7
        Me.gbXSD.TabStop = False
        Me.gbXSD.Text = CType(configurationAppSettings.GetValue("gbXSD.Text", GetType(System.String)), String)
        '
        'rdoNoShowXSD
        '
        Me.rdoNoShowXSD.Location = New System.Drawing.Point(120, 16)
        Me.rdoNoShowXSD.Name = "rdoNoShowXSD"
        Me.rdoNoShowXSD.Size = New System.Drawing.Size(120, 16)
        Me.rdoNoShowXSD.TabIndex = 20
        Me.rdoNoShowXSD.Text = CType(configurationAppSettings.GetValue("rdoNoShowXSD.Text", GetType(System.String)), String)
        '
        'rdoShowXSD
        '
        Me.rdoShowXSD.Checked = True
        Me.rdoShowXSD.Location = New System.Drawing.Point(16, 16)
        Me.rdoShowXSD.Name = "rdoShowXSD"
        Me.rdoShowXSD.Size = New System.Drawing.Size(80, 16)
        Me.rdoShowXSD.TabIndex = 19
        Me.rdoShowXSD.TabStop = True
        Me.rdoShowXSD.Text = CType(configurationAppSettings.GetValue("rdoShowXSD.Text", GetType(System.String)), String)
        '
        'OleDbConnection1
        '
        Me.OleDbConnection1.ConnectionString = CType(configurationAppSettings.GetValue("ConStringEAOR", GetType(System.String)), String)
        '
        'AppInfo
        '
        Me.AppInfo.Location = New System.Drawing.Point(8, 528)
        Me.AppInfo.Name = "AppInfo"
        Me.AppInfo.Size = New System.Drawing.Size(352, 23)
        Me.AppInfo.TabIndex = 25
        '
        'frmGetFacility
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(368, 558)
        Me.Controls.Add(Me.AppInfo)
        Me.Controls.Add(Me.gbXSD)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdSerializeCode)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.cboEUStatus)
        Me.Controls.Add(Me.txtEUNumber)
        Me.Controls.Add(Me.txtBrowser)
        Me.Controls.Add(Me.gbFacilityQuery)
        Me.Controls.Add(Me.grpEUInfo)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmGetFacility"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = CType(configurationAppSettings.GetValue("frmGetFacility.Text", GetType(System.String)), String)
        Me.gbFacilityQuery.ResumeLayout(False)
        Me.grpOzoneSip.ResumeLayout(False)
        Me.grpAORRequired.ResumeLayout(False)
        Me.grpTitleV.ResumeLayout(False)
        Me.grpEUInfo.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.gbXSD.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
