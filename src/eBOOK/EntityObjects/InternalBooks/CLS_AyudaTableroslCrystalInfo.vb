' Holds only three string constants, Clave, Descripcion and IdFiltro, each equal to its own name,
' and no properties.
Imports DevExpress.XtraEditors
Imports LORVAVEX.MINETRA.CoreFoundation.Common.Extensions
Namespace eBook.EntityObjects.InternalBooks
Public Class CLS_AyudaTableroslCrystalInfo

    Public Class FieldNames
        Public Const Clave As String = "Clave"
        Public Const Descripcion As String = "Descripcion"
        Public Const IdFiltro As String = "IdFiltro"
    End Class

End Class
End Namespace
