' Records one entry in a document's signature history. It has the same shape as
' CLS_FirmaDelDocumentoInfo, except that it stores FechaVisto instead of FechaFirmado, adds
' OrdenPaso, and has no FechaDevolucion.
Namespace eBook.EntityObjects.InternalBooks
Public Class CLS_HistorialDeFirmasInfo

    Public Class FieldName
        Public Const Id As String = "NUM_DOC"
        Public Const FechaVisto As String = "FechaVisto"
        Public Const Iniciales As String = "Iniciales"
        Public Const GrupoFirmante As String = "GrupoFirmante"
        ''' <summary>
        ''' As in the signed-document class, DocId maps to IdDocumento and Ciclo maps to IdCiclo.
        ''' </summary>
        Public Const docId As String = "IdDocumento"
        Public Const Ciclo As String = "IdCiclo"
        Public Const FirmaEncriptada As String = "FirmaEncriptada"
        Public Const Cancelada As String = "Cancelada"
        Public Const FechaCancelacion As String = "FechaCancelacion"
        Public Const GrupoOrden As String = "GrupoOrden"
        Public Const DocumentoBookId As String = "DocumentoBookId"
        Public Const OrdenPaso As String = "OrdenPaso"
        Public Const Devuelto As String = "Devuelto"
    End Class
    Public Property Id As Integer
    Public Property FechaVisto As Date
    Public Property Iniciales As String
    Public Property GrupoFirmante As Integer
    Public Property DocId As Integer
    Public Property Ciclo As Integer
    Public Property FirmaEncriptada As String
    ''' <summary>
    ''' Cancelada is an Integer and Devuelto a Boolean, the same types as in
    ''' CLS_FirmaDelDocumentoInfo, so code that maps both classes can share the same conversions.
    ''' </summary>
    Public Property Cancelada As Integer
    Public Property FechaCancelacion As Date
    Public Property GrupoOrden As Integer
    Public Property DocumentoBookId As Integer
    Public Property OrdenPaso As Integer
    Public Property Devuelto As Boolean

End Class
End Namespace
