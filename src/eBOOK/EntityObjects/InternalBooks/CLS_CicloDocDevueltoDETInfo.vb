Namespace eBook.EntityObjects.InternalBooks
''' <summary>
''' One detail row of a returned document. Instances go into Detalle of CLS_CicloDocDevueltoInfo.
''' </summary>
Public Class CLS_CicloDocDevueltoDETInfo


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
    ''' Identificador del documento devuelto
    '''</DevDescripcion>
    ''' </summary>
    Property IdDocto As Double

    ''' <summary>
    '''<DevTipoCampo>
    '''numerico
    '''</DevTipoCampo>
    '''<DevDescripcion>
    '''Identificador del libro
    '''</DevDescripcion>
    ''' </summary>
    Property BookNumId As Double

    ''' <summary>
    '''<DevTipoCampo>
    '''Numerico
    '''</DevTipoCampo>
    '''<DevDescripcion>
    '''Indica si el documento se cancela
    '''</DevDescripcion>
    ''' </summary>
    Property Cancelado As Integer

    ''' <summary>
    '''<DevTipoCampo>
    '''Numerico
    '''</DevTipoCampo>
    '''<DevDescripcion>
    ''' Folio de la serie devuelta
    '''</DevDescripcion>
    ''' </summary>
    Property FolioSerieDevuelto As Double

    ''' <summary>
    ''' These constants are column names. Id maps to NUM_DOC and the rest match their property
    ''' names. IdDocto, BookNumId and FolioSerieDevuelto are Double, which keeps whole numbers exact
    ''' only up to 2^53.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "NUM_DOC"
        Public Const IdDocto As String = "IdDocto"
        Public Const BookNumId As String = "BookNumId"
        Public Const Cancelado As String = "Cancelado"
        Public Const FolioSerieDevuelto As String = "FolioSerieDevuelto"
    End Class

End Class
End Namespace
