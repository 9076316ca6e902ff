Namespace CHK_NET.EntityObjects
    ''' <summary>
    ''' Client or reseller record. Strings start empty, CreationDate starts at Date.MinValue and
    ''' ParentId starts at 0 until set.
    ''' </summary>
    Public Class CLS_ClientInfo
#Region "-- Properties --"
        ''' <summary>
        ''' Id has no initializer, so a new record holds 0 until it is assigned, the same as
        ''' ParentId.
        ''' </summary>
        Public Property Id() As Integer
        Public Property Code() As String = String.Empty
        Public Property Name() As String = String.Empty
        Public Property Address() As String = String.Empty
        Public Property Email() As String = String.Empty
        Public Property Password() As String = String.Empty
        Public Property Comments() As String = String.Empty
        Public Property CreationDate() As Date
        Public Property ParentId() As Integer
        Public Property ClientType() As eClientType
        Public Property PhoneNumber() As String = String.Empty
#End Region
#Region "-- Constants --"
        ''' <summary>
        ''' FieldName pairs each property with a column-name string by matching member names;
        ''' nothing in this class reads or writes data by these names.
        ''' </summary>
        Public Class FieldName
            Public Const Id As String = "ID"
            Public Const Code As String = "CVE_CLIENTE"
            Public Const Name As String = "NOMBRE"
            Public Const Address As String = "DIRECCION"
            Public Const Email As String = "CORREO"
            Public Const Password As String = "PASSWORD"
            ''' <summary>
            ''' The Comments property pairs with the column name "COMO", which does not follow its
            ''' property name the way the other entries do.
            ''' </summary>
            Public Const Comments As String = "COMO"
            Public Const CreationDate As String = "FHA_ALTA"
            Public Const ParentId As String = "CVE_PADRE"
            Public Const ClientType As String = "TIPO_CLIENTE"
            Public Const PhoneNumber As String = "TELEFONO"
        End Class
#End Region
#Region "-- Enumerations --"
        ''' <summary>
        ''' Normal is 0, so an unset ClientType reads as Normal rather than Reseller.
        ''' </summary>
        Public Enum eClientType As Integer
            Normal = 0
            ''' <summary>
            ''' Reseller is 1, so a stored value of 1 maps to Reseller; any other Integer still
            ''' converts to eClientType without error, because Visual Basic enums do not check their
            ''' range.
            ''' </summary>
            Reseller = 1
        End Enum
#End Region
    End Class
End Namespace
