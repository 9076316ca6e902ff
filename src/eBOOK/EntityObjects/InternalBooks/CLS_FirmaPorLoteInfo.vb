' Describes a batch of signatures, identified by ClaveLote and FolioLote, with its signing date,
' cycle and step, plus its per-document rows in Detalle. FieldName lists columns only for the
' scalar properties.
Namespace eBook.EntityObjects.InternalBooks
Public Class CLS_FirmaPorLoteInfo

    Public Class FieldName
        Public Const Id As String = "NUM_DOC"
        Public Const ClaveLote As String = "ClaveLote"
        Public Const DescripcionLote As String = "DescripcionLote"
        Public Const FechaFirmado As String = "FechaFirmado"
        Public Const FolioLote As String = "FolioLote"
        Public Const CicloFirmaId As String = "CicloFirmaId"
        Public Const Paso As String = "Paso"
    End Class
    Public Property Id As Integer
    Public Property ClaveLote As String
    Public Property DescripcionLote As String
    Public Property FechaFirmado As Date
    Public Property FolioLote As Integer
    Public Property CicloFirmaId As Integer
    Public Property Paso As Integer
    ''' <summary>
    ''' Detalle has no column constant and stays Nothing until a caller assigns a list.
    ''' </summary>
    Public Property Detalle As List(Of CLS_FirmasPorLoteDETInfo)

End Class
End Namespace
