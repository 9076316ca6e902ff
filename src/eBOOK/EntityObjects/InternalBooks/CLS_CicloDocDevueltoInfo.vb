Namespace eBook.EntityObjects.InternalBooks
''' <summary>
''' Header of a document return within a signing cycle, with one row per document in Detalle. On a
''' new instance Detalle is Nothing, so create the list before adding rows. FechaDevolucion starts
''' as DateTime.MinValue, since DateTime cannot be Nothing.
''' </summary>
Public Class CLS_CicloDocDevueltoInfo


    ''' <summary>
    '''<DevTipoCampo>
    '''entero_largo
    '''</DevTipoCampo>
    '''<DevDescripcion>
    '''Identificador.
    '''</DevDescripcion>
    ''' </summary>
    Property Id As Integer

    ''' <summary>
    '''<DevTipoCampo>
    '''numerico
    '''</DevTipoCampo>
    '''<DevDescripcion>
    ''' Identificador del ciclo
    '''</DevDescripcion>
    ''' </summary>
    Property CicloId As Double

    ''' <summary>
    '''<DevTipoCampo>
    '''numerico
    '''</DevTipoCampo>
    '''<DevDescripcion>
    ''' Identificador del grupo firmante que devuelve
    '''</DevDescripcion>
    ''' </summary>
    Property GrupoFirmanteId As Double

    ''' <summary>
    '''<DevTipoCampo>
    '''fecha
    '''</DevTipoCampo>
    '''<DevDescripcion>
    ''' Fecha de devolución
    '''</DevDescripcion>
    ''' </summary>
    Property FechaDevolucion As DateTime

    ''' <summary>
    '''<DevTipoCampo>
    '''cadena
    '''</DevTipoCampo>
    '''<DevDescripcion>
    ''' Iniciales del grupo firmante que devuelve
    '''</DevDescripcion>
    ''' </summary>
    Property Iniciales As String

    ''' <summary>
    '''<DevTipoCampo>
    '''cadena
    '''</DevTipoCampo>
    '''<DevDescripcion>
    '''Motivo de la devolución
    '''</DevDescripcion>
    ''' </summary>
    Property MotivoDevolucion As String

    ''' <summary>
    '''<DevTipoCampo>
    '''entero
    '''</DevTipoCampo>
    '''<DevDescripcion>
    '''Orden del paso  que se envia devolución
    '''</DevDescripcion>
    ''' </summary>
    Property OrdenPasoDestino As Integer

    ''' <summary>
    '''<DevTipoCampo>
    '''entero
    '''</DevTipoCampo>
    '''<DevDescripcion>
    '''Orden del paso  que devuelve
    '''</DevDescripcion>
    ''' </summary>
    Property OrdenPasoOrigen As Integer

    ''' <summary>
    '''<DevTipoCampo>
    '''cadena
    '''</DevTipoCampo>
    '''<DevDescripcion>
    ''' Clave de la serie documental del documento devuelto
    '''</DevDescripcion>
    ''' </summary>
    Property ClaveSerie As String

    ''' <summary>
    '''<DevTipoCampo>
    '''entero
    '''</DevTipoCampo>
    '''<DevDescripcion>
    ''' Folio de la serie documental del documento devuelto
    '''</DevDescripcion>
    ''' </summary>
    Property FolioSerie As Integer

    ''' <summary>
    '''<DevTipoCampo>
    '''cadena
    '''</DevTipoCampo>
    '''<DevDescripcion>
    ''' Descripción de lo devuelto
    '''</DevDescripcion>
    ''' </summary>
    Property DescripcionDevuelto As String

    ''' <summary>
    '''<DevTipoCampo>
    '''cadena
    '''</DevTipoCampo>
    '''<DevDescripcion>
    '''Detalle del documento devuelto
    '''</DevDescripcion>
    ''' </summary>
    Property Detalle As List(Of CLS_CicloDocDevueltoDETInfo)

    ''' <summary>
    ''' Detalle has no column constant here, because its rows carry their own FieldNames in
    ''' CLS_CicloDocDevueltoDETInfo.
    ''' </summary>
    Public Class FieldNames

        ''' <summary>
        ''' This class writes Num_Doc, while other classes write NUM_DOC or num_doc. Keep each
        ''' spelling as it is.
        ''' </summary>
        Public Const Id As String = "Num_Doc"

        Public Const CicloId As String = "CicloId"

        Public Const GrupoFirmanteId As String = "GrupoFirmanteId"

        Public Const FechaDevolucion As String = "FechaDevolucion"

        Public Const Iniciales As String = "Iniciales"

        Public Const MotivoDevolucion As String = "MotivoDevolucion"
        ''' <summary>
        ''' OrdenPasoDestino and OrdenPasoOrigen hold step orders, not ids. Both are 0 on a new
        ''' instance.
        ''' </summary>
        Public Const OrdenPasoDestino As String = "OrdenPasoDestino"
        Public Const OrdenPasoOrigen As String = "OrdenPasoOrigen"

        Public Const ClaveSerie As String = "ClaveSerie"
        ''' <summary>
        ''' FolioSerie is Integer here, while the detail row's FolioSerieDevuelto is Double.
        ''' </summary>
        Public Const FolioSerie As String = "FolioSerie"
        Public Const DescripcionDevolucion As String = "DescripcionDevolucion"

    End Class

End Class
End Namespace
