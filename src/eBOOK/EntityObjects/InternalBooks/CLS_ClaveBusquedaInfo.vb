' Holds a search key with its description and TipoPolizaSAT value; FieldNames gives the database
' column name for each property, which here is the same as the property name.
Namespace eBook.EntityObjects.InternalBooks
Public Class CLS_ClaveBusquedaInfo
    Public Property CveBusqueda As String
    Public Property Descripcion As String
    Public Property TipoPolizaSAT As String

    Public Class FieldNames
        Public Const CveBusqueda As String = "CveBusqueda"
        Public Const Descripcion As String = "Descripcion"
        Public Const CveEquivContpaq As String = "CveEquivContpaq"
        Public Const TipoPolizaSAT As String = "TipoPolizaSAT"
    End Class

End Class
End Namespace
