' Carries one contact user record, tied to ClientId, as auto-properties. A nested FieldName class
' gives a string constant for each property.
Namespace eBook.EntityObjects.DefaultBooks

Public Class CLS_ContactUserInfo
    Public Property Id As Integer
    Public Property ClientId As Integer
    Public Property IsActive As Boolean
    Public Property IsWhoDecides As Boolean
    ''' <summary>
    ''' Most String properties start as String.Empty, so a fresh instance reads them as empty text
    ''' rather than Nothing.
    ''' </summary>
    Public Property City As String = String.Empty
    Public Property District As String = String.Empty
    Public Property Email As String = String.Empty
    ''' <summary>
    ''' Extension is an Integer while FaxExtension is a String, so an unset Extension reads 0 and
    ''' cannot be told from an explicit 0.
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
    ''' DirectoryCode, Empresa and Notas have no initializer, unlike the String properties above, so
    ''' they stay Nothing until assigned.
    ''' </summary>
    Public Property DirectoryCode As String
    Public Property Empresa As String
    Public Property Notas As String
    ''' <summary>
    ''' AdminUser is an Integer, not a Boolean like IsActive; nothing here limits its values, and it
    ''' starts at 0.
    ''' </summary>
    Public Property AdminUser As Integer
    Public Property ClaveCliente As String = String.Empty
    ''' <summary>
    ''' The explicit False equals the Boolean default, which IsActive and IsWhoDecides get without
    ''' it.
    ''' </summary>
    Public Property EnvioAutomatico As Boolean = False


    Public Class FieldName

        ''' <summary>
        ''' Id maps to lower-case "num_doc"; every other constant here equals its property's name.
        ''' </summary>
        Public Const Id As String = "num_doc"
        Public Const ClientId As String = "ClientId"
        Public Const IsActive As String = "IsActive"
        Public Const IsWhoDecides As String = "IsWhoDecides"
        Public Const City As String = "City"
        Public Const District As String = "District"
        Public Const Email As String = "Email"
        Public Const Extension As String = "Extension"
        Public Const Fax As String = "Fax"
        Public Const FaxExtension As String = "FaxExtension"
        Public Const Name As String = "Name"
        Public Const Password As String = "Password"
        Public Const Position As String = "Position"
        Public Const PostCode As String = "PostCode"
        Public Const StateId As String = "StateId"
        Public Const Street As String = "Street"
        Public Const Telephone As String = "Telephone"
        Public Const Telephone2 As String = "Telephone2"
        Public Const UserName As String = "UserName"
        Public Const DirectoryCode As String = "DirectoryCode"
        Public Const Empresa As String = "Empresa"
        Public Const Notas As String = "Notas"
        Public Const AdminUser As String = "AdminUser"
        Public Const ClaveCliente As String = "ClaveCliente"
        Public Const EnvioAutomatico As String = "EnvioAutomatico"

    End Class

End Class
End Namespace
