' Holds CveDepartamento and Descripcion, both starting as Nothing; FieldNames has a constant only
' for CveDepartamento.
Namespace eBook.EntityObjects.DefaultBooks
Public Class CLS_DepartamentoInfo

    Public Property CveDepartamento As String
    Public Property Descripcion As String


    Public Class FieldNames
        Public Const CveDepartamento As String = "CveDepartamento"
    End Class

End Class
End Namespace
