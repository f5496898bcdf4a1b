<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCodesSerializer
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmsCancel As System.Windows.Forms.Button
    Friend WithEvents txtGetcodes As System.Windows.Forms.TextBox
    Friend WithEvents cmdBrowse As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim configurationAppSettings As System.Configuration.AppSettingsReader = New System.Configuration.AppSettingsReader
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmCodesSerializer))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtGetcodes = New System.Windows.Forms.TextBox()
        Me.cmdBrowse = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmsCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 48)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = CType(configurationAppSettings.GetValue("Label1.Text", GetType(System.String)), String)
        '
        'txtGetcodes
        '
        Me.txtGetcodes.Location = New System.Drawing.Point(112, 16)
        Me.txtGetcodes.Name = "txtGetcodes"
        Me.txtGetcodes.Size = New System.Drawing.Size(320, 20)
        Me.txtGetcodes.TabIndex = 1
        Me.txtGetcodes.Text = CType(configurationAppSettings.GetValue("txtGetcodes.Text", GetType(System.String)), String)
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Location = New System.Drawing.Point(440, 16)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.TabIndex = 2
        Me.cmdBrowse.Text = CType(configurationAppSettings.GetValue("cmdBrowse.Text", GetType(System.String)), String)
        '
        'cmdOK
        '
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(352, 48)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 3
        Me.cmdOK.Text = CType(configurationAppSettings.GetValue("cmdOK.Text", GetType(System.String)), String)
        '
        'cmsCancel
        '
        Me.cmsCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmsCancel.Location = New System.Drawing.Point(440, 48)
        Me.cmsCancel.Name = "cmsCancel"
        Me.cmsCancel.TabIndex = 4
        Me.cmsCancel.Text = CType(configurationAppSettings.GetValue("cmsCancel.Text", GetType(System.String)), String)
        '
        'frmCodesSerializer
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmsCancel
        Me.ClientSize = New System.Drawing.Size(520, 78)
        Me.Controls.Add(Me.cmsCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdBrowse)
        Me.Controls.Add(Me.txtGetcodes)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmCodesSerializer"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Save Codes"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub

End Class
