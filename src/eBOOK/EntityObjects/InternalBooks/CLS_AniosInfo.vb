' Holds only the string constants NumeroAnio, ClaveAnio and DescripcionAnio. The class has no
' properties.
Imports System.Xml.Serialization
Namespace eBook.EntityObjects.InternalBooks
Public Class CLS_AniosInfo


    Public Class FieldNames
        Public Const NumeroAnio As String = "NumeroAnio"
        Public Const ClaveAnio As String = "ClaveAnio"
        Public Const DescripcionAnio As String = "DescripcionAnio"
    End Class

End Class
End Namespace
