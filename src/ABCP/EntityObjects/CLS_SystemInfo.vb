' Holds one system entry, with its code, description and working path, plus FieldName strings for
' each field; no property has an initializer, so all the strings start as Nothing.
Namespace ABCP.EntityObjects
    Public Class CLS_SystemInfo
#Region "-- Properties --"
        Public Property Id() As Integer
        Public Property Code() As String
        Public Property Description() As String
        Public Property WorkingPath() As String
#End Region
#Region "-- Constants --"
        Public Class FieldName
            Public Const Id As String = "ID"
            Public Const Code As String = "CVESIS99"
            Public Const Description As String = "DESSIS99"
            Public Const WorkingPath As String = "DIRTRA99"
        End Class
#End Region
    End Class
End Namespace
