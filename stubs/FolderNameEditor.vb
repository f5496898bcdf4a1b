' Stand-in for System.Design's System.Windows.Forms.Design.FolderNameEditor, whose folder browser
' Mono leaves unimplemented (FolderBrowser.ShowDialog throws NotImplementedException). Only what
' clsBrowseForFolder names is here; FolderBrowser hands on to System.Windows.Forms.FolderBrowserDialog.
' Compiled off Windows only (see the vbproj).
Namespace Global.System.Windows.Forms.Design

    Public Class FolderNameEditor

        Protected Enum FolderBrowserStyles
            BrowseForComputer
            BrowseForEverything
            BrowseForPrinter
            RestrictToDomain
            RestrictToFilesystem
            RestrictToSubfolders
            ShowTextBox
        End Enum

        Protected Enum FolderBrowserFolder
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

        Protected NotInheritable Class FolderBrowser
            Private strDescription As String = ""
            Private strDirectoryPath As String = ""
            Private eStyle As FolderBrowserStyles
            Private eStartLocation As FolderBrowserFolder

            Public Property Description() As String
                Get
                    Return strDescription
                End Get
                Set(ByVal Value As String)
                    strDescription = Value
                End Set
            End Property

            Public Property Style() As FolderBrowserStyles
                Get
                    Return eStyle
                End Get
                Set(ByVal Value As FolderBrowserStyles)
                    eStyle = Value
                End Set
            End Property

            Public Property StartLocation() As FolderBrowserFolder
                Get
                    Return eStartLocation
                End Get
                Set(ByVal Value As FolderBrowserFolder)
                    eStartLocation = Value
                End Set
            End Property

            ''' <summary>
            ''' The folder chosen at the last OK; empty after Cancel.
            ''' </summary>
            Public ReadOnly Property DirectoryPath() As String
                Get
                    Return strDirectoryPath
                End Get
            End Property

            ''' <summary>
            ''' Style and StartLocation are stored but ShowDialog never reads them, unlike
            ''' System.Design's folder browser, which passes them on to the shell's folder dialog.
            ''' </summary>
            Public Function ShowDialog() As DialogResult
                Using dlg As New FolderBrowserDialog
                    dlg.Description = strDescription
                    Dim eResult As DialogResult = dlg.ShowDialog()
                    If eResult = DialogResult.OK Then strDirectoryPath = dlg.SelectedPath Else strDirectoryPath = ""
                    Return eResult
                End Using
            End Function
        End Class
    End Class
End Namespace
