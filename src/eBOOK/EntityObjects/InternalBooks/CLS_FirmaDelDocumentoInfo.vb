' Holds one signature on a document: who signed (Iniciales), when, under which signer group and
' cycle, the stored FirmaEncriptada text, and whether it was later cancelled or returned. The
' nested FieldName class names the column behind each property, so a property and its column must
' be renamed together.
Namespace eBook.EntityObjects.InternalBooks
Public Class CLS_FirmaDelDocumentoInfo

    Public Class FieldName
        ''' <summary>
        ''' Id is keyed by the NUM_DOC column, not a column named Id, and most classes here use that
        ''' same spelling.
        ''' </summary>
        Public Const Id As String = "NUM_DOC"
        Public Const FechaFirmado As String = "FechaFirmado"
        Public Const Iniciales As String = "Iniciales"
        Public Const GrupoFirmante As String = "GrupoFirmante"
        ''' <summary>
        ''' The constant docId with column IdDocumento backs the DocId property, and Ciclo likewise
        ''' reads IdCiclo.
        ''' </summary>
        Public Const docId As String = "IdDocumento"
        Public Const Ciclo As String = "IdCiclo"
        Public Const FirmaEncriptada As String = "FirmaEncriptada"
        Public Const Cancelada As String = "Cancelada"
        Public Const FechaCancelacion As String = "FechaCancelacion"
        Public Const GrupoOrden As String = "GrupoOrden"
        Public Const DocumentoBookId As String = "DocumentoBookId"
        Public Const Devuelto As String = "Devuelto"
        Public Const FechaDevolucion As String = "FechaDevolucion"
    End Class
    Public Property Id As Integer
    Public Property FechaFirmado As Date
    Public Property Iniciales As String
    Public Property GrupoFirmante As Integer
    Public Property DocId As Integer
    Public Property Ciclo As Integer
    Public Property FirmaEncriptada As String
    Public Property Cancelada As Integer
    ''' <summary>
    ''' Date is a value type, so FechaCancelacion holds the default Date rather than Nothing when no
    ''' value is set.
    ''' </summary>
    Public Property FechaCancelacion As Date
    Public Property GrupoOrden As Integer
    Public Property DocumentoBookId As Integer
    Public Property Devuelto As Boolean
    Public Property FechaDevolucion As Date

End Class
End Namespace
