' Holds one catalog configuration record tied to a tree configuration; the nested constants give
' each property's database column name, so data access code avoids literal strings.
Namespace eBook.EntityObjects.InternalBooks
Public Class CLS_CatalogoConfigInfo

    Public Property Id As Integer

    Public Property Name As String

    Public Property Code As String

    Public Property Description As String

    Public Property IdTreeConfig As Integer
    Public Property IdCatalog As Integer
    Public Property DigitosCta As Integer
    Public Property IsCuentaContable As Double

    ''' <summary>
    ''' Column names match the property names except for Id, which is stored in the Num_Doc column.
    ''' </summary>
    Public Class DataBaseFieldName
        Public Const Id As String = "Num_Doc"
        Public Const Name As String = "Name"
        Public Const Code As String = "Code"
        Public Const Description As String = "Description"
        Public Const IdTreeConfig As String = "IdTreeConfig"
        Public Const IdCatalog As String = "IdCatalog"
        Public Const DigitosCta As String = "DigitosCta"
        Public Const IsCuentaContable As String = "IsCuentaContable"
    End Class
End Class
End Namespace
