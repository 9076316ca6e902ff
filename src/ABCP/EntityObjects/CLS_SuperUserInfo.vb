' Holds one super user's account, day and hour range, and contact data, with FieldName naming the
' stored field for each value. Its shape matches CLS_UserInfo, except that Id maps to CVE_ENC
' instead of Id and a Telefono field is added.
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects

Namespace ABCP.EntityObjects
    Public Class CLS_SuperUserInfo
#Region "-- Properties --"
        Public Property Id() As Integer
        Public Property Initials() As String = String.Empty
        Public Property Name() As String = String.Empty
        Public Property Login() As String = String.Empty
        Public Property Password() As String = String.Empty
        Public Property PositionId() As Integer
        Public Property Level() As Integer
        ''' <summary>
        ''' InitialDay 1 and FinalDay 31, together with the hour defaults below, give an unset
        ''' instance the widest range: every day number of a month and the whole day from 00:00:00
        ''' to 23:59:59.
        ''' </summary>
        Public Property InitialDay() As Short = 1
        Public Property FinalDay() As Short = 31
        Public Property InitialHour() As New Date(2010, 1, 1, 0, 0, 0)
        Public Property FinalHour() As New Date(2010, 1, 1, 23, 59, 59)
        Public Property Days() As String = String.Empty
        Public Property Email() As String = String.Empty
        Public Property Code() As String = String.Empty
        Public Property ChiefId() As Integer
        Public Property UseMail() As Boolean
        ''' <summary>
        ''' MemberOf has no initializer, so it is Nothing until a list is assigned, and adding to it
        ''' before then throws.
        ''' </summary>
        Public Property MemberOf() As List(Of CLS_RelGroupUserInfo)
        ''' <summary>
        ''' Telefono also starts as Nothing, unlike the other strings here, which start empty.
        ''' </summary>
        Public Property Telefono As String
#End Region
#Region "-- Constants --"
        Public Class FieldName
            Public Const Id As String = "CVE_ENC"
            Public Const Initials As String = "INICPW"
            Public Const Name As String = "NOMBREPW"
            Public Const Login As String = "LOGIN"
            Public Const Password As String = "PASET"
            Public Const PositionId As String = "PUESTO"
            Public Const Level As String = "NIVEL"
            Public Const InitialDay As String = "DIAINI"
            Public Const FinalDay As String = "DIAFIN"
            Public Const InitialHour As String = "HORAINI"
            Public Const FinalHour As String = "HORAFIN"
            Public Const Days As String = "DIAS"
            Public Const Email As String = "EMAIL"
            Public Const Code As String = "CODIGO"
            Public Const ChiefId As String = "IDJEFE"
            Public Const UseEmail As String = "USAR_EMAIL"
            Public Const Telefono As String = "TELEFONO"
        End Class
#End Region
    End Class
End Namespace
