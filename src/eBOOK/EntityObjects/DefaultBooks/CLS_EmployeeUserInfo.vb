' Holds one employee's user and contact record as a plain property bag, keyed by Id and linked to
' the employee through RFC and NumEmpleado. The nested FieldName class supplies a string constant
' for each property for code that maps to stored fields. Most strings start empty, while
' DirectoryCode, Empresa and Notas start as Nothing.
Namespace eBook.EntityObjects.DefaultBooks
    Public Class CLS_EmployeeUserInfo
        Public Property Id As Integer
        Public Property RFC As String = String.Empty
        Public Property NumEmpleado As String = String.Empty
        Public Property ClientId As Integer
        Public Property IsActive As Boolean
        Public Property IsWhoDecides As Boolean
        Public Property City As String = String.Empty
        Public Property District As String = String.Empty
        Public Property Email As String = String.Empty
        ''' <summary>
        ''' Extension is an Integer and defaults to 0, while FaxExtension is a string that defaults
        ''' to empty.
        ''' </summary>
        Public Property Extension As Integer
        Public Property Fax As String = String.Empty
        Public Property FaxExtension As String = String.Empty
        Public Property Name As String = String.Empty
        Public Property Password As String = String.Empty
        Public Property Position As String = String.Empty
        Public Property PostCode As String = String.Empty
        Public Property StateId As Integer
        Public Property Street As String = String.Empty
        Public Property Telephone As String = String.Empty
        Public Property Telephone2 As String = String.Empty
        Public Property UserName As String = String.Empty
        ''' <summary>
        ''' DirectoryCode, Empresa and Notas have no initializer. They stay Nothing rather than
        ''' empty until assigned.
        ''' </summary>
        Public Property DirectoryCode As String
        Public Property Empresa As String
        Public Property Notas As String
        Public Property AdminUser As Integer
        Public Property ClaveCliente As String = String.Empty
        ''' <summary>
        ''' The explicit False matches a Boolean's default value. IsActive and IsWhoDecides also
        ''' start False.
        ''' </summary>
        Public Property EnvioAutomatico As Boolean = False
        ''' <summary>
        ''' Field-name constants for this class. Each equals its property's name except Id.
        ''' </summary>
        Public Class FieldName
            ''' <summary>
            ''' Id maps to "num_doc", the same field name CLS_EmployeeInfo uses for its Id.
            ''' </summary>
            Public Const Id As String = "num_doc"
            Public Const RFC = "RFC"
            Public Const NumEmpleado = "NumEmpleado"
            Public Const ClientId = "ClientId"
            Public Const IsActive = "IsActive"
            Public Const IsWhoDecides = "IsWhoDecides"
            Public Const City = "City"
            Public Const District = "District"
            Public Const Email = "Email"
            Public Const Extension = "Extension"
            Public Const Fax = "Fax"
            Public Const FaxExtension = "FaxExtension"
            Public Const Name = "Name"
            Public Const Password = "Password"
            Public Const Position = "Position"
            Public Const PostCode = "PostCode"
            Public Const StateId = "StateId"
            Public Const Street = "Street"
            Public Const Telephone = "Telephone"
            Public Const Telephone2 = "Telephone2"
            Public Const UserName = "UserName"
            Public Const DirectoryCode = "DirectoryCode"
            Public Const Empresa = "Empresa"
            Public Const Notas = "Notas"
            Public Const AdminUser = "AdminUser"
            Public Const ClaveCliente = "ClaveCliente"
            Public Const EnvioAutomatico = "EnvioAutomatico"
        End Class
    End Class

End Namespace
