' Holds one permission entry, with its index, description and owning system id, plus FieldName
' strings for each field; Description starts as an empty string rather than Nothing.
Namespace ABCP.EntityObjects
    Public Class CLS_PermissionInfo
#Region "-- Properties --"
        Public Property Id() As Integer
        Public Property Index() As Integer
        Public Property Description() As String = String.Empty
        Public Property SystemId() As Integer
#End Region
#Region "-- Constants --"
        Public Class FieldName
            Public Const Id As String = "ID"
            Public Const Index As String = "PERMISO"
            Public Const Description As String = "DESPERMIT"
            Public Const SystemId As String = "CVESIST"
        End Class
#End Region
    End Class
End Namespace
