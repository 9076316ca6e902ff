Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects

Namespace eBook.EntityObjects.InternalBooks

    ''' <summary>
    ''' Objeto de transferencia para la información de detalles de anticipo para ciclo de firma.
    ''' </summary>
    Public Class CLS_iCicloFirmaAnticipoDETInfo

        ''' <summary>
        ''' Id del documento detalle anticipo (controlado por el motor de BD)
        ''' </summary>
        Public Property Id As Integer

        ''' <summary>
        ''' Id de cancelado (controlado por LORVAVEX)1 es verdadero y 0 es falso
        ''' </summary>
        Public Property Cancelado As Integer

        ''' <summary>
        ''' Id del documento (controlado por el motor de BD)
        ''' </summary>
        Public Property IdDocto As Double
        ''' <summary>
        ''' IdLibro de minetra
        ''' </summary>
        Public Property BookNumId As Double
        ''' <summary>
        ''' folio serie del documento
        ''' </summary>
        Public Property FolioSerieAnticipo As Double
        ''' <summary>
        ''' Estatus procesado.
        ''' </summary>
        Public Property Procesado As Integer

#Region " Informacion extendida "

        ''' <summary> Nombre de los campos de la tabla iCicloFirmaAnticipoDET </summary>
        Public Class FieldNames
            ''' <summary> Id - Tipo: System.Integer </summary>
            Public Const Id As String = "Num_Doc"

            ''' <summary> Cancelado - Tipo: System.Integer </summary>
            Public Const Cancelado As String = "Cancelado"

            ''' <summary> IdDocto - Tipo: System.Double </summary>
            Public Const IdDocto As String = "IdDocto"

            ''' <summary> BookNumId - Tipo: System.Double </summary>
            Public Const BookNumId As String = "BookNumId"
            ''' <summary>FolioSerieAnticipo - Tipo: System.Double</summary>
            Public Const FolioSerieAnticipo As String = "FolioSerieAnticipo"
            ''' <summary>Procesado - Tipo : System.Int32</summary>
            Public Const Procesado As String = "Procesado"
        End Class

#End Region
    End Class
End Namespace
