' Keeps two path strings, one for attachments and one for conversion, in a serializable object
' whose properties read and write the backing fields without checks.
Imports System
<Serializable()> Public Class CclsOEXAppState
    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so a getter never returns Nothing before a
    ''' set.
    ''' </summary>
    Private sAttachmentPath As String = ""
    Private strPathConvert As String = ""

    Public Property PathAttachment() As String
        Get
            Return sAttachmentPath
        End Get
        Set(ByVal Value As String)
            sAttachmentPath = Value
        End Set
    End Property

    Public Property PathConvert() As String
        Get
            Return strPathConvert
        End Get

        Set(ByVal Value As String)
            strPathConvert = Value
        End Set
    End Property

End Class
