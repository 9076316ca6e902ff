' Holds one active-user record: the user, start date, section and a Double capture Id.
' DataBaseFieldNames maps Id to NUM_DOC and maps every other field to its own name.
Imports System.Xml.Serialization
Namespace eBook.EntityObjects.InternalBooks
Public Class CLS_ActiveUsersEntity

    Public Class DataBaseFieldNames
        Public Const Id As String = "NUM_DOC"
        Public Const UsuarioActivo As String = "UsuarioActivo"
        Public Const FechaDeInicio As String = "FechaDeInicio"
        Public Const Seccion As String = "Seccion"
        Public Const IdCaptura As String = "IdCaptura"

    End Class

    Public Property Id As Integer
    Public Property UsuarioActivo As String 'Usuario que se encuentra operando en el sistema
    Public Property FechaDeInicio As Date 'Fecha de inicio
    Public Property Seccion As String
    Public Property IdCaptura As Double

End Class
End Namespace
