''' <summary>
''' Exposes one public array of structLoggedError entries, unallocated until assigned.
''' </summary>
Public Class CclsCustomErros
    Public errArray() As structLoggedError
End Class
