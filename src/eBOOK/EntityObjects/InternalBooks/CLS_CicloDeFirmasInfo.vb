Namespace eBook.EntityObjects.InternalBooks
''' <summary>
''' Settings of a signing cycle defined in a book: its kind, cancel and discard options, schedule,
''' batch signing, returns, and the reports to print.
''' </summary>
Public Class CLS_CicloDeFirmasInfo

    ''' <summary>
    '''<DevTipoCampo>
    '''autoincremental
    '''</DevTipoCampo>
    '''<DevDescripcion>
    ''' Indica el identificador único para identificar cada ciclo de firma.
    '''</DevDescripcion>
    ''' </summary>
    Property Id As Integer

    ''' <summary>
    '''<DevTipoCampo>
    '''cadena
    '''</DevTipoCampo>
    '''<DevDescripcion>
    ''' Clave del ciclo de firma.
    '''</DevDescripcion>
    ''' </summary>
    Property Clave As String

    ''' <summary>
    '''<DevTipoCampo>
    '''cadena
    '''</DevTipoCampo>
    '''<DevDescripcion>
    ''' Nombre del ciclo de Firma.
    '''</DevDescripcion>
    ''' </summary>
    Property Nombre As String

    ''' <summary>
    '''<DevTipoCampo>
    '''cadena
    '''</DevTipoCampo>
    '''<DevDescripcion>
    ''' Descripción del ciclo de firma.
    '''</DevDescripcion>
    ''' </summary>
    Property Descripcion As String

    ''' <summary>
    '''<DevTipoCampo>
    '''entera
    '''</DevTipoCampo>
    '''<DevDescripcion>
    ''' Indica el ID del libro donde se definió el ciclo de Firma.
    '''</DevDescripcion>
    ''' </summary>
    Property BookId As Integer

    ''' <summary>
    ''' Stored in column TipoDeCiclo. When never set, it is Mancomunada, the enum's zero value.
    ''' </summary>
    Public Property TipodeCiclo As eTipoDeCiclo

    ''' <summary>
    '''<DevTipoCampo>
    '''entero
    '''</DevTipoCampo>
    '''<DevDescripcion>
    ''' Si el ciclo de firma permite que el statu sde los documentos puedan pasar a CANCELADO en lugar de DESCARTADO.
    '''</DevDescripcion>
    ''' </summary>
    Property PermitirCancelar As Integer

    ''' <summary>
    '''<DevTipoCampo>
    '''entero
    '''</DevTipoCampo>
    '''<DevDescripcion>
    ''' Para seleccionar si el ciclo de firma permite que el status de los documentos puedan pasar a DESCARTADO en lugar de CANCELADO.
    '''</DevDescripcion>
    ''' </summary>
    Property PermitirDescartar As Integer

    ''' <summary>
    '''<DevTipoCampo>
    '''entero
    '''</DevTipoCampo>
    '''<DevDescripcion>
    ''' Indica si el proceso es terminal del ciclo 
    '''</DevDescripcion>
    ''' </summary>
    Property ProcesoTerminalCiclo As Integer

    ''' <summary>
    '''<DevTipoCampo>
    '''Booleano
    '''</DevTipoCampo>
    '''<DevDescripcion>
    ''' Indica si el ciclo tiene configurado un calendario de firmas
    '''</DevDescripcion>
    ''' </summary>
    Property UseSchedule As Boolean

    ''' <summary>
    '''<DevTipoCampo>
    '''entero
    '''</DevTipoCampo>
    '''<DevDescripcion>
    ''' Identificador del calendaio vinculado al paso
    '''</DevDescripcion>
    ''' </summary>
    Property ScheduleId As Integer

    ''' <summary>
    '''<DevTipoCampo>
    '''Booleano
    '''</DevTipoCampo>
    '''<DevDescripcion>
    ''' Indica si la firma se realizará por lotes
    '''</DevDescripcion>
    ''' </summary>
    Property ActivarFirmaLote As Boolean

    ''' <summary>
    '''<DevTipoCampo>
    '''Booleano
    '''</DevTipoCampo>
    '''<DevDescripcion>
    ''' Finaliza proceso automaticamente al recibir el mismo libro en paralelo
    '''</DevDescripcion>
    ''' </summary>
    Property AutoFinalizaProceso As Boolean

    ''' <summary>
    '''<DevTipoCampo>
    '''entero
    '''</DevTipoCampo>
    '''<DevDescripcion>
    ''' Indica el reporte a imprimir por el lote
    '''</DevDescripcion>
    ''' </summary>
    Property ReporteLotes As Integer

    ''' <summary>
    '''<DevTipoCampo>
    '''Booleano
    '''</DevTipoCampo>
    '''<DevDescripcion>
    ''' Indica si activa devolución
    '''</DevDescripcion>
    ''' </summary>
    Property ActivaDevolucion As Boolean

    ''' <summary>
    '''<DevTipoCampo>
    '''entero
    '''</DevTipoCampo>
    '''<DevDescripcion>
    ''' Indica el reporte a utilizar en la cancelación o devolución de un ciclo 
    '''</DevDescripcion>
    ''' </summary>
    Property ReporteDevolucion As Integer

    ''' <summary>
    '''<DevTipoCampo>
    '''cadena
    '''</DevTipoCampo>
    '''<DevDescripcion>
    ''' Campos a validar para la sustitución de grupos firmantes
    '''</DevDescripcion>
    ''' </summary>
    Property CamposValidacionSustitucion As String

    Public Class FieldName
        ''' <summary>
        ''' The nested class here is FieldName, singular. Id is stored in NUM_DOC.
        ''' </summary>
        Public Const Id As String = "NUM_DOC"
        Public Const Clave As String = "Clave"
        Public Const Nombre As String = "Nombre"
        Public Const Descripcion As String = "Descripcion"
        Public Const BookId As String = "BookId"
        Public Const TipoDeCiclo As String = "TipoDeCiclo"
        ''' <summary>
        ''' PermitirCancelar, PermitirDescartar and ProcesoTerminalCiclo are Integer, unlike the
        ''' Boolean settings below. On a new instance they are 0 and the Boolean ones are False.
        ''' </summary>
        Public Const PermitirCancelar As String = "PermitirCancelar"
        Public Const PermitirDescartar As String = "PermitirDescartar"
        Public Const ProcesoTerminalCiclo As String = "ProcesoTerminalCiclo"

        Public Const UseSchedule As String = "UseSchedule"

        Public Const ScheduleId As String = "ScheduleId"

        Public Const ActivarFirmaLote As String = "ActivarFirmaLote"

        Public Const AutoFinalizaProceso As String = "AutoFinalizaProceso"

        ''' <summary>
        ''' This column name is singular, unlike the property ReporteLotes.
        ''' </summary>
        Public Const ReporteLote As String = "ReporteLote"

        Public Const ActivaDevolucion As String = "ActivaDevolucion"

        Public Const ReporteDevolucion As String = "ReporteDevolucion"

        ''' <summary>
        ''' CamposValidacionSustitucion keeps all its fields in one string, and it is Nothing until
        ''' set.
        ''' </summary>
        Public Const CamposValidacionSustitucion As String = "CamposValidacionSustitucion"

    End Class


    ''' <summary>
    ''' The members take default values in order: Mancomunada 0, Jerarquica 1, FlujoDeTrabajo 2. If
    ''' TipoDeCiclo stores these numbers, reordering or inserting members changes what stored rows
    ''' mean.
    ''' </summary>
    Public Enum eTipoDeCiclo
        Mancomunada
        Jerarquica
        FlujoDeTrabajo
    End Enum

End Class
End Namespace
