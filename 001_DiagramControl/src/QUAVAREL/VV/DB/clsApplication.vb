Namespace QUAVAREL.VV.DB
    ''' <summary>
    ''' Declares no members, so an instance carries no state or behavior of its own.
    ''' </summary>
    Public Class clsApplication
    End Class
End Namespace
