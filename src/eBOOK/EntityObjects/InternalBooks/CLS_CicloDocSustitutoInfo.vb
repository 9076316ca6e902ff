Namespace eBook.EntityObjects.InternalBooks
''' <summary>
''' A request to replace a document in a signing cycle: who asked, from which step, who made the
''' replacement and which document replaced it. The ids and the step order are Double, which keeps
''' whole numbers exact up to 9,007,199,254,740,992.
''' </summary>
Public Class CLS_CicloDocSustitutoInfo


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
    ''' Identificador del libro
    '''</DevDescripcion>
    ''' </summary>
    Property BookId As Double

    ''' <summary>
    '''<DevTipoCampo>
    '''numerico
    '''</DevTipoCampo>
    '''<DevDescripcion>
    ''' Identificador del ciclo
    '''</DevDescripcion>
    ''' </summary>
    Property IdCiclo As Double

    ''' <summary>
    '''<DevTipoCampo>
    '''numerico
    '''</DevTipoCampo>
    '''<DevDescripcion>
    ''' Identificador del grupo firmante que solicita la sustitución
    '''</DevDescripcion>
    ''' </summary>
    Property GrupoFirmanteIdSolicitud As Double

    ''' <summary>
    '''<DevTipoCampo>
    '''cadena
    '''</DevTipoCampo>
    '''<DevDescripcion>
    ''' Iniciales del grupo firmante que solicita la sustitución
    '''</DevDescripcion>
    ''' </summary>
    Property InicialesSolicitante As String

    ''' <summary>
    '''<DevTipoCampo>
    '''numerico
    '''</DevTipoCampo>
    '''<DevDescripcion>
    '''Identificador del documento que se va a sustituir
    '''</DevDescripcion>
    ''' </summary>
    Property IdDoctoSustituido As Double

    ''' <summary>
    '''<DevTipoCampo>
    '''cadena
    '''</DevTipoCampo>
    '''<DevDescripcion>
    '''Motivo de la sustitución
    '''</DevDescripcion>
    ''' </summary>
    Property MotivoSustitucion As String

    ''' <summary>
    '''<DevTipoCampo>
    '''numerico
    '''</DevTipoCampo>
    '''<DevDescripcion>
    '''Orden del paso que se envia la solicitud de sustitución
    '''</DevDescripcion>
    ''' </summary>
    Property OrdenPasoOrigenSustitucion As Double

    ''' <summary>
    '''<DevTipoCampo>
    '''numerico
    '''</DevTipoCampo>
    '''<DevDescripcion>
    '''Identificador del grupo firmante que sustituye
    '''</DevDescripcion>
    ''' </summary>
    Property GrupoFirmanteIdSustituyo As Double

    ''' <summary>
    '''<DevTipoCampo>
    '''cadena
    '''</DevTipoCampo>
    '''<DevDescripcion>
    '''Iniciales del grupo firmante que sustituye
    '''</DevDescripcion>
    ''' </summary>
    Property InicialesSustituyo As String

    ''' <summary>
    '''<DevTipoCampo>
    '''numerico
    '''</DevTipoCampo>
    '''<DevDescripcion>
    '''Identificador del documento sustituto
    '''</DevDescripcion>
    ''' </summary>
    Property IdDoctoSustituto As Double

    ''' <summary>
    '''<DevTipoCampo>
    '''fecha
    '''</DevTipoCampo>
    '''<DevDescripcion>
    ''' Fecha de la sustitución
    '''</DevDescripcion>
    ''' </summary>
    Property FechaSustitucion As Date

    ''' <summary>
    '''<DevTipoCampo>
    '''entero
    '''</DevTipoCampo>
    '''<DevDescripcion>
    ''' Indica si el documento sustituido se descartará
    '''</DevDescripcion>
    ''' </summary>
    Property DescartaDoctoSustituido As Integer

    ''' <summary>
    '''<DevTipoCampo>
    '''entero
    '''</DevTipoCampo>
    '''<DevDescripcion>
    ''' Indica si el documento que se está sustituyendo se encuentra en estado de sustituido
    '''</DevDescripcion>
    ''' </summary>
    Property Sustituido As Integer

    ''' <summary>
    ''' Column names match the property names, except Id, which is stored in Num_Doc.
    ''' </summary>
    Public Class FieldNames

        Public Const Id As String = "Num_Doc"
        Public Const BookId As String = "BookId"

        Public Const IdCiclo As String = "IdCiclo"

        Public Const GrupoFirmanteIdSolicitud As String = "GrupoFirmanteIdSolicitud"

        Public Const InicialesSolicitante As String = "InicialesSolicitante"

        ''' <summary>
        ''' IdDoctoSustituido is the document being replaced, and IdDoctoSustituto below is the one
        ''' replacing it. Swapping the two columns points the record at the wrong document.
        ''' </summary>
        Public Const IdDoctoSustituido As String = "IdDoctoSustituido"

        Public Const MotivoSustitucion As String = "MotivoSustitucion"

        Public Const OrdenPasoOrigenSustitucion As String = "OrdenPasoOrigenSustitucion"

        Public Const GrupoFirmanteIdSustituyo As String = "GrupoFirmanteIdSustituyo"

        Public Const InicialesSustituyo As String = "InicialesSustituyo"
        Public Const IdDoctoSustituto As String = "IdDoctoSustituto"
        ''' <summary>
        ''' An unset FechaSustitucion is Date.MinValue, not Nothing, because Date is a value type.
        ''' </summary>
        Public Const FechaSustitucion As String = "FechaSustitucion"
        ''' <summary>
        ''' Both flags are Integer and start at 0 on a new instance.
        ''' </summary>
        Public Const DescartaDoctoSustituido As String = "DescartaDoctoSustituido"
        Public Const Sustituido As String = "Sustituido"

    End Class

End Class
End Namespace
