' Defines a signer group: its key and name, a hierarchical order, the cycle and workflow step it
' belongs to, a filter, a digitizer directory, and a set of Boolean switches for the actions the
' group may take. FieldName supplies the column for each property.
Namespace eBook.EntityObjects.InternalBooks
Public Class CLS_GruposFirmantesInfo

    Public Class FieldName
        Public Const Id As String = "NUM_DOC"
        Public Const Clave As String = "Clave"
        Public Const Nombre As String = "Nombre"
        Public Const Descripcion As String = "Descripcion"
        Public Const OrdenJerarquico As String = "OrdenJerarquico"
        Public Const CicloId As String = "CicloId"
        Public Const PasoFlujoTrabajo As String = "PasoFlujoTrabajo"
        Public Const FiltroId As String = "FiltroId"
        Public Const DirDigitalizador As String = "DirDigitalizador"
        ''' <summary>
        ''' Each Activar flag is an independent Boolean, and nothing in this class makes one depend
        ''' on another.
        ''' </summary>
        Public Const ActivarFirma As String = "ActivarFirma"
        Public Const ActivarCancelar As String = "ActivarCancelar"
        Public Const ActivarDescartar As String = "ActivarDescartar"
        Public Const ActivarAnticipar As String = "ActivarAnticipar"
        Public Const ActivarSustitucion As String = "ActivarSustitucion"
        ''' <summary>
        ''' The constant is named DeleteDigiFile but its column is DigiFileDelete, so search for
        ''' both spellings when renaming.
        ''' </summary>
        Public Const DeleteDigiFile As String = "DigiFileDelete"

    End Class

    Public Property Id As Integer
    Public Property Clave As String
    Public Property Nombre As String
    Public Property Descripcion As String
    Public Property OrdenJerarquico As Integer
    Public Property CicloId As Integer
    Public Property PasoFlujoTrabajo As Integer
    Public Property FiltroId As Integer
    Public Property DirDigitalizador As String
    Public Property ActivarFirma As Boolean
    Public Property ActivarCancelar As Boolean
    Public Property ActivarDescartar As Boolean
    Public Property ActivarAnticipar As Boolean
    Public Property ActivarSustitucion As Boolean
    Public Property DeleteDigiFile As Boolean

End Class
End Namespace
