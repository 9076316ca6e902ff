Namespace eBook.EntityObjects
''' <summary>
''' Clase de informacion para el manejo de Tabla de Tablas de Estaticos
''' </summary>
Public Class CLS_TabEstInfo

#Region " Propiedades "
    ''' <summary>
    ''' Identificador unico
    ''' </summary>
    Public Property Id As Integer
    ''' <summary>
    ''' Clave
    ''' </summary>
    Public Property Code As String
    ''' <summary>
    ''' Descripcion
    ''' </summary>
    Public Property Description As String
    ''' <summary>
    ''' Nombre de la tabla interna
    ''' </summary>
    Public Property TableName As String
    ''' <summary>
    ''' Nombre de campo
    ''' </summary>
    Public Property Field1 As String
    ''' <summary>
    ''' Nombre de campo
    ''' </summary>
    Public Property Field2 As String
    ''' <summary>
    ''' Nombre de campo
    ''' </summary>
    Public Property Field3 As String
    ''' <summary>
    ''' Nombre de campo
    ''' </summary>
    Public Property Field4 As String
    ''' <summary>
    ''' Nombre de campo
    ''' </summary>
    Public Property Field5 As String
    ''' <summary>
    ''' Nombre de campo
    ''' </summary>
    Public Property Field6 As String
    ''' <summary>
    ''' Nombre de la columna
    ''' </summary>
    Public Property Header1 As String
    ''' <summary>
    ''' Nombre de la columna
    ''' </summary>
    Public Property Header2 As String
    ''' <summary>
    ''' Nombre de la columna
    ''' </summary>
    Public Property Header3 As String
    ''' <summary>
    ''' Nombre de la columna
    ''' </summary>
    Public Property Header4 As String
    ''' <summary>
    ''' Nombre de la columna
    ''' </summary>
    Public Property Header5 As String
    ''' <summary>
    ''' Nombre de la columna
    ''' </summary>
    Public Property Header6 As String
    ''' <summary>
    ''' Libro con el cual se guardara el estatico como registro en multiples libros
    ''' </summary>
    Public Property MultipleBookId As Integer
    ''' <summary>
    ''' Filtro a aplicar al estatico
    ''' </summary>
    Public Property FilterId As Integer
    ''' <summary>
    ''' Estado
    ''' </summary>
    Public Property Status As eStatus = eStatus.Active

#End Region

#Region " Clases Embebidas "
    ''' <summary>
    ''' Clase con los nombres de los campos.
    ''' </summary>
    Public Class FieldName

        ''' <summary>
        ''' Several column names differ from the property names: Id is "Tab_id", Code is "Clave",
        ''' TableName is "TabNom". Match columns through these constants, not through the property
        ''' names.
        ''' </summary>
        Public Const Id As String = "Tab_id"
        Public Const Code As String = "Clave"
        Public Const Description As String = "Descrip"
        Public Const TableName As String = "TabNom"
        ''' <summary>
        ''' The field columns are stored as Campo1 to Campo6, while the header columns keep the same
        ''' names as their properties.
        ''' </summary>
        Public Const Field1 As String = "Campo1"
        Public Const Field2 As String = "Campo2"
        Public Const Field3 As String = "Campo3"
        Public Const Field4 As String = "Campo4"
        Public Const Field5 As String = "Campo5"
        Public Const Field6 As String = "Campo6"
        Public Const Header1 As String = "Header1"
        Public Const Header2 As String = "Header2"
        Public Const Header3 As String = "Header3"
        Public Const Header4 As String = "Header4"
        Public Const Header5 As String = "Header5"
        Public Const Header6 As String = "Header6"
        ''' <summary>
        ''' MultipleBookId is stored under "BLQMulti", a name unrelated to the property.
        ''' </summary>
        Public Const MultipleBookId As String = "BLQMulti"
        Public Const FilterId As String = "FilterId"
        ''' <summary>
        ''' Stored under "Estatus". Its value follows eStatus, where 0 is inactive and 1 is active,
        ''' and a new object starts as Active.
        ''' </summary>
        Public Const Status As String = "Estatus"
    End Class
#End Region

#Region " Enumeradores "
    ''' <summary>
    ''' Indica el estado del Estatico
    ''' </summary>
    Public Enum eStatus As Integer
        ''' <summary>[0] Inactivo</summary>
        Inactive = 0
        ''' <summary>[1] Activo</summary>
        Active = 1
    End Enum
#End Region

End Class
End Namespace
