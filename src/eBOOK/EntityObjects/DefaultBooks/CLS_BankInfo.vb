' Carries a bank's id, key, short name and legal name. The nested FieldName constants give the
' column name paired with each property, with Id paired with NUM_DOC.
Imports LORVAVEX.MINETRA.CoreFoundation.Common.EntityObjects

Namespace eBook.EntityObjects.DefaultBooks
Public Class CLS_BankInfo
    'Propiedades
    Public Property Id As Integer
    Public Property Clave As String
    Public Property NombreCorto As String
    Public Property RazonSocial As String

#Region "FieldName"
    Public Class FieldName
        Public Const Id As String = "NUM_DOC"
        Public Const Clave As String = "Clave"
        Public Const NombreCorto As String = "NombreCorto"
        Public Const RazonSocial As String = "RazonSocial"
    End Class
#End Region

End Class
End Namespace
