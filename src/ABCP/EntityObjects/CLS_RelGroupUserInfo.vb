' Holds one link between a group and a user, with its status and creation details, plus FieldName
' strings for the stored fields.
Namespace ABCP.EntityObjects
    Public Class CLS_RelGroupUserInfo
#Region "-- Properties --"
        Public Property Id() As Long
        Public Property GroupId() As Integer
        Public Property UserId() As Integer
        Public Property Status() As CLS_RelGroupUserInfo.eStatus
        Public Property CreateDate() As Date
        Public Property CreateUser() As Integer
        ''' <summary>
        ''' ClaveGroup and Iniciales have no FieldName entry, unlike the properties above them.
        ''' </summary>
        Public Property ClaveGroup() As String
        Public Property Iniciales() As String
#End Region
#Region "-- Constants --"
        Public Class FieldName
            Public Const Id As String = "Id"
            Public Const GroupId As String = "Group_Id"
            Public Const UserId As String = "User_Id"
            Public Const Status As String = "Status"
            Public Const CreateDate As String = "Create_Date"
            Public Const CreateUser As String = "Create_User"
        End Class
#End Region
#Region "-- Enumerations --"
        ''' <summary>
        ''' Active takes the implicit value 0 and Inactive takes 1, so a new instance reports Active
        ''' until Status is set.
        ''' </summary>
        Public Enum eStatus As Integer
            Active
            Inactive
        End Enum
#End Region
    End Class


End Namespace
