' A stand-in for the report viewer's log-on types: it holds the log-on the viewer shows and
' connects to nothing.
Namespace CrystalDecisions.Shared

    Public Class ConnectionInfo
        Public Property ServerName As String
        Public Property DatabaseName As String
        Public Property UserID As String
    End Class

    Public Class TableLogOnInfo
        Public ReadOnly Property ConnectionInfo As New ConnectionInfo
    End Class

    Public Class TableLogOnInfos
        Inherits System.Collections.ObjectModel.Collection(Of TableLogOnInfo)
    End Class

End Namespace
