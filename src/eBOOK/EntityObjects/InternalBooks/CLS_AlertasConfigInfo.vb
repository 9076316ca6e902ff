' Holds one alert setting: title, value, instructions, an Integer Activo value and the owning
' process Id. DataBaseFieldNames keys each field by its property name, except Id, which maps to
' Num_Doc.
Imports System.Xml.Serialization
Namespace eBook.EntityObjects.InternalBooks
Public Class CLS_AlertasConfigInfo

    Public Class DataBaseFieldNames

        Public Const Id As String = "Num_Doc"
        Public Const Titulo As String = "Titulo"
        Public Const Valor As String = "Valor"
        Public Const Instrucciones As String = "Instrucciones"
        Public Const Activo As String = "Activo"
        Public Const IdProceso As String = "IdProceso"


        'Aqui puede continuar incluyendo atributos o metodos si asi lo desea
    End Class

    Public Property Id As Integer
    Public Property IdProceso As Integer
    Public Property Activo As Integer
    Public Property Instrucciones As String
    Public Property Valor As String
    Public Property Titulo As String

End Class
End Namespace
