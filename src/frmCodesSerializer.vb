' Lets the user pick a folder, then writes the form's codes object into MyCodes.bin there with
' binary serialization. The browse button fills the text box with the chosen folder. The OK button
' reads the folder back from that text box, not from BrowseFolder, so a path typed by hand works
' too. Any exception goes to the shared logger instead of reaching the user.
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Runtime.Serialization

Public Class frmCodesSerializer
    Inherits System.Windows.Forms.Form

#Region " Objects "

    ''' <summary>
    ''' The OK button writes this object as it is, so its type must be serializable; otherwise
    ''' Serialize throws and the failure is only logged.
    ''' </summary>
    Private oCodes As New CclsCodes
    Private oSys As New OEXSys

#End Region

#Region " Private "
    Private strBrowseFolder As String
#End Region

#Region " Properties "

    Private Property BrowseFolder() As String
        Get
            Return strBrowseFolder
        End Get
        Set(ByVal Value As String)
            strBrowseFolder = Value
        End Set
    End Property

#End Region

#Region " Methods "
    'Show Browse FileFolder Dialog-Box
    Private Sub ShowFolderBrowser()
        Try
            Dim oBrowseForFolder As New clsBrowseForFolder
            With oBrowseForFolder
                .StartLocation = clsBrowseForFolder.eStartLocation.MyComputer
                .Style = clsBrowseForFolder.eStyle.ShowTextBox
                .Description = "Select the location to create the Codes file."
                .ShowDialog()
            End With
            ' In VB an empty string compares equal to Nothing, so an empty result leaves the text
            ' box with its earlier value.
            If oBrowseForFolder.Foldername <> Nothing Then
                Me.txtGetcodes.Text = oBrowseForFolder.Foldername
                BrowseFolder = oBrowseForFolder.Foldername
                ' Example: "C:\Data" becomes "C:\Data\", while "C:\" is left unchanged.
                If Microsoft.VisualBasic.Right(BrowseFolder, 1) <> "\" Then BrowseFolder = BrowseFolder & "\"
            End If
            oBrowseForFolder = Nothing

        Catch ex As Exception
            oSys.LogExceptions(ex)
        End Try
    End Sub
#End Region

#Region " Events "

    Private Sub cmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
        Try
            ' The Finally block restores the cursor whether or not the dialog throws.
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            ShowFolderBrowser()
        Catch exc As Exception
            oSys.LogExceptions(exc)
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Dim binSerializer As IFormatter = New BinaryFormatter
            ' A backslash is always inserted, so "C:\Data" gives "C:\Data\MyCodes.bin".
            Dim strCodesFileName As String = txtGetcodes.Text & "\MyCodes.bin"
            ' FileMode.Create replaces any earlier codes file, and FileShare.None keeps others
            ' from opening it while it is written; Using closes it when the write fails too.
            Using fs As Stream = New FileStream(strCodesFileName, FileMode.Create, FileAccess.Write, FileShare.None)
                binSerializer.Serialize(fs, oCodes)
            End Using
            MessageBox.Show("Code file saved.", "OEX", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' This line runs only after serialization succeeds; on an error the form stays open.
            Me.Close()
        Catch exc As Exception
            oSys.LogExceptions(exc)
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Sub

    Private Sub cmsCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsCancel.Click
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Me.Close()
        Catch exc As Exception
            oSys.LogExceptions(exc)
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Sub
#End Region

End Class
