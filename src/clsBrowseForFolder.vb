''' <summary>
''' Presents the shell folder picker with a few settings and keeps the chosen path. It inherits
''' FolderNameEditor to reach that class's protected nested FolderBrowser type and its style and
''' start-folder enums, which it maps from its own public eStyle and eStartLocation values. Callers
''' set Style, StartLocation and Description, then call ShowDialog, which copies those three fields
''' onto one dialog object kept for the instance's life and stores DirectoryPath for Foldername. An
''' exception in ShowDialog goes to LogExceptions, which logs it and shows a message box instead of
''' passing it on.
''' </summary>
Public Class clsBrowseForFolder
    Inherits System.Windows.Forms.Design.FolderNameEditor

    ''' <summary>
    ''' Keeps its zero default until Style is set; each set replaces it rather than combining, so
    ''' setting RestrictToFilesystem and then ShowTextBox leaves only ShowTextBox.
    ''' </summary>
    Private mStyle As System.Windows.Forms.Design.FolderNameEditor.FolderBrowserStyles
    ''' <summary>
    ''' Its zero default is Desktop, the same folder StartLocation's Case Else falls back to.
    ''' </summary>
    Private mStartLocation As System.Windows.Forms.Design.FolderNameEditor.FolderBrowserFolder
    ''' <summary>
    ''' Stays Nothing if Description is never set, and ShowDialog hands that on unchanged.
    ''' </summary>
    Private strDescription As String
    Private strFolderName As String

    ''' <summary>
    ''' Created with the instance and reused by every ShowDialog call, with the settings reapplied
    ''' each time.
    ''' </summary>
    Private dlgFolder As New System.Windows.Forms.Design.FolderNameEditor.FolderBrowser

    'Enumeration for specifying the browse style
    Public Enum eStyle
        BrowseForComputer
        BrowseForEverything
        BrowseForPrinter
        RestrictToDomain
        RestrictToFilesystem
        RestrictToSubfolders
        ShowTextBox
    End Enum

    'Enumeration for specifying the start location 
    Public Enum eStartLocation
        Desktop
        Favorites
        MyComputer
        MyDocuments
        MyPictures
        NetAndDialUpConnections
        NetworkNeighborhood
        Printers
        Recent
        SendTo
        StartMenu
        Templates
    End Enum

    'Folder selected in the dialog
    Public ReadOnly Property Foldername() As String
        Get
            ' Nothing until ShowDialog has run; assigned only from the dialog's DirectoryPath.
            Return strFolderName
        End Get
    End Property

    Public WriteOnly Property Style() As eStyle
        Set(ByVal Value As eStyle)
            ' eStyle is not a flags enum and each member has its own case, so Case Else is reached
            ' only by a cast value such as 7 and gives BrowseForEverything.
            Select Case Value
                Case eStyle.BrowseForComputer
                    mStyle = System.Windows.Forms.Design.FolderNameEditor.FolderBrowserStyles.BrowseForComputer

                Case eStyle.BrowseForEverything
                    mStyle = System.Windows.Forms.Design.FolderNameEditor.FolderBrowserStyles.BrowseForEverything

                Case eStyle.BrowseForPrinter
                    mStyle = System.Windows.Forms.Design.FolderNameEditor.FolderBrowserStyles.BrowseForPrinter

                Case eStyle.RestrictToDomain
                    mStyle = System.Windows.Forms.Design.FolderNameEditor.FolderBrowserStyles.RestrictToDomain

                Case eStyle.RestrictToFilesystem
                    mStyle = System.Windows.Forms.Design.FolderNameEditor.FolderBrowserStyles.RestrictToFilesystem

                Case eStyle.RestrictToSubfolders
                    mStyle = System.Windows.Forms.Design.FolderNameEditor.FolderBrowserStyles.RestrictToSubfolders

                Case eStyle.ShowTextBox
                    mStyle = System.Windows.Forms.Design.FolderNameEditor.FolderBrowserStyles.ShowTextBox

                Case Else
                    mStyle = System.Windows.Forms.Design.FolderNameEditor.FolderBrowserStyles.BrowseForEverything

            End Select
        End Set
    End Property

    Public WriteOnly Property StartLocation() As eStartLocation
        Set(ByVal Value As eStartLocation)
            ' Every eStartLocation member maps to the folder of the same name; any other cast
            ' value falls back to Desktop.
            Select Case Value
                Case eStartLocation.Desktop

                    mStartLocation = System.Windows.Forms.Design.FolderNameEditor.FolderBrowserFolder.Desktop

                Case eStartLocation.Favorites

                    mStartLocation = System.Windows.Forms.Design.FolderNameEditor.FolderBrowserFolder.Favorites

                Case eStartLocation.MyComputer

                    mStartLocation = System.Windows.Forms.Design.FolderNameEditor.FolderBrowserFolder.MyComputer

                Case eStartLocation.MyDocuments

                    mStartLocation = System.Windows.Forms.Design.FolderNameEditor.FolderBrowserFolder.MyDocuments

                Case eStartLocation.MyPictures

                    mStartLocation = System.Windows.Forms.Design.FolderNameEditor.FolderBrowserFolder.MyPictures

                Case eStartLocation.NetAndDialUpConnections

                    mStartLocation = System.Windows.Forms.Design.FolderNameEditor.FolderBrowserFolder.NetAndDialUpConnections

                Case eStartLocation.NetworkNeighborhood

                    mStartLocation = System.Windows.Forms.Design.FolderNameEditor.FolderBrowserFolder.NetworkNeighborhood

                Case eStartLocation.Printers

                    mStartLocation = System.Windows.Forms.Design.FolderNameEditor.FolderBrowserFolder.Printers

                Case eStartLocation.Recent

                    mStartLocation = System.Windows.Forms.Design.FolderNameEditor.FolderBrowserFolder.Recent

                Case eStartLocation.SendTo

                    mStartLocation = System.Windows.Forms.Design.FolderNameEditor.FolderBrowserFolder.SendTo

                Case eStartLocation.StartMenu

                    mStartLocation = System.Windows.Forms.Design.FolderNameEditor.FolderBrowserFolder.StartMenu

                Case eStartLocation.Templates

                    mStartLocation = System.Windows.Forms.Design.FolderNameEditor.FolderBrowserFolder.Templates

                Case Else

                    mStartLocation = System.Windows.Forms.Design.FolderNameEditor.FolderBrowserFolder.Desktop
            End Select
        End Set
    End Property


    Public WriteOnly Property Description() As String

        Set(ByVal Value As String)
            ' For a String, VB's <> Nothing compares against the empty string, so both Nothing and
            ' "" store Select Directory, e.g. Description = "" shows that prompt.
            If Value <> Nothing Then
                strDescription = Value
            Else
                strDescription = "Select Directory"
            End If

        End Set
    End Property

    ''' <summary>
    ''' Call after the setters, since it reads their fields here; the dialog's result is not
    ''' checked, so Foldername takes DirectoryPath however the dialog was closed.
    ''' </summary>
    Public Sub ShowDialog()
        Try

            With dlgFolder
                .Description = strDescription
                .Style = mStyle
                .StartLocation = mStartLocation
                .ShowDialog()
                strFolderName = .DirectoryPath
            End With

        Catch ex As System.Exception
            ' The exception ends here, so the caller sees only the unchanged or newly set
            ' Foldername.
            LogExceptions(ex)
        End Try

    End Sub
    ''' <summary>
    ''' If LogErr throws, the first message box is skipped and the second shows the logging
    ''' failure's message instead of the original error.
    ''' </summary>
    Private Sub LogExceptions(ByVal exc As Exception)
        ' General exception log function: logs the error and shows its message.
        Dim ClsErrEvents As New CclsLogErrorEvent

        Try
            'CLEAN UP ERROR MSG FOR AOR OUTPUT
            ClsErrEvents.LogErr(exc)
            MessageBox.Show("The EAOR-OEX application has generated the following error: " & vbCrLf & exc.Message, "EAOR Application", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch ex As System.Exception
            MessageBox.Show("The EAOR-OEX application generated a criticial the following critical error: " & ex.Message, "EAOR Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ClsErrEvents = Nothing
        End Try
    End Sub

End Class
