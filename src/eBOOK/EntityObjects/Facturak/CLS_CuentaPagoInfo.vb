' Holds a payment-account record (Id, Clave, Descripcion, CuentaContable) and string keys for its
' fields. The key for Id is NUM_DOC; the other keys match their property names.
Namespace eBook.EntityObjects.Facturak
Public Class CLS_CuentaPagoInfo

    Public Class FieldName
        Inherits Object


        Public Const Id As String = "NUM_DOC"
        Public Const Clave As String = "Clave"
        Public Const Descripcion As String = "Descripcion"
        Public Const CuentaContable As String = "CuentaContable"

    End Class

    Public Property Id As Integer
    Public Property Clave As String
    Public Property Descripcion As String
    Public Property CuentaContable As String

End Class
End Namespace
