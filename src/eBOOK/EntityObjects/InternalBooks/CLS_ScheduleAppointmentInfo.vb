' Holds one schedule appointment as properties, with a nested class of column names and an
' enumeration of statuses. Several property initializers run at each construction: assigned user
' and supervisor take the current global user's login, the modification date takes the current
' time and the start date takes today at midnight. Other dates start at Date.MinValue, and the
' status starts at the enumeration's first member.
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects.InternalBooks

Namespace eBook.EntityObjects.InternalBooks
Public Class CLS_ScheduleAppointmentInfo
    Public Class FieldName
        Public Const Id As String = "num_doc"
        Public Const CreationDate As String = "fha_alta"
        Public Const ActivityTypeName As String = "TipoActividad"
        Public Const Comment As String = "Comentario"
        Public Const AssignedUser As String = "UsuarioAsignado"
        Public Const Supervisor As String = "Supervisor"
        Public Const Help1 As String = "Ayuda1"
        Public Const HelpId1 As String = "IdHelp1"
        Public Const Help2 As String = "Ayuda2"
        Public Const HelpId2 As String = "IdHelp2"
        Public Const Help3 As String = "Ayuda3"
        Public Const HelpId3 As String = "IdHelp3"
        Public Const SubActivityTypeName As String = "SubTipoAct"
        Public Const HighPriority As String = "AltaPrioridad"
        Public Const ModificationDate As String = "FechaCambio"
        Public Const StartDate As String = "FechaInicio"
        Public Const ReprogDate As String = "FechaReprog"
        Public Const EstimatedDate As String = "FechaEstimada"
        Public Const OriginalDate As String = "FechaOriginal"
        Public Const EndDate As String = "FechaTerminacion"
        Public Const CancelationDate As String = "FechaCancelacion"
        Public Const StartHour As String = "HoraInicio"
        ''' <summary>
        ''' Column name for the StartMinute property; the constant's name ends in an s, but the
        ''' property's name does not.
        ''' </summary>
        Public Const StartMinutes As String = "MinutosInicio"
        Public Const StatusId As String = "Estatus"

        Public Const ScheduleConfigCode As String = "ScheduleConfigCode"
        Public Const Notify As String = "Notify"
        ''' <summary>
        ''' The Resultado property is kept in the NoUsado1 column.
        ''' </summary>
        Public Const Resultado As String = "NoUsado1"
        Public Const Supervisor2 As String = "Supervisor2"
        Public Const AsignadoPor As String = "AsignadoPor"
        Public Const Meta As String = "Meta"
        Public Const Enterado As String = "Enterado"
        Public Const AllDay As String = "AllDay"
        Public Const Location As String = "Location"
        Public Const PercentComplete As String = "PercentComplete"
        Public Const ReminderInfo As String = "ReminderInfo"
        Public Const Type As String = "Type"
    End Class

    ''' <summary>
    ''' Members take implicit values New = 0, Programmed = 1, InCurse = 2, Finished = 3 and
    ''' Cancelled = 4, so a new instance's StatusId is New, and reordering the members changes these
    ''' numbers.
    ''' </summary>
    Public Enum eStatus
        [New]
        Programmed
        InCurse
        Finished
        Cancelled
    End Enum

    ''' <summary>
    ''' Protected, so derived classes can set the id directly without going through the property.
    ''' </summary>
    Protected m_Id As Int64

    Public Property Id As Int64
        Get
            Return m_Id
        End Get
        Set(value As Int64)
            m_Id = value
        End Set
    End Property

    Public Property CreationDate As System.DateTime
    Public Property ActivityTypeName As String = String.Empty
    Public Property Comment As String = String.Empty
    ''' <summary>
    ''' Evaluated once per construction, so the value is whatever login the global user holds at
    ''' that moment; later changes to the global leave existing instances unchanged.
    ''' </summary>
    Public Property AssignedUser As String = LORVAVEX.PROCNASA.GLOBAL.gUsuario.Login
    Public Property Supervisor As String = LORVAVEX.PROCNASA.GLOBAL.gUsuario.Login
    Public Property Help1 As String = String.Empty
    Public Property HelpId1 As Integer
    Public Property Help2 As String = String.Empty
    Public Property HelpId2 As Integer
    Public Property Help3 As String = String.Empty
    Public Property HelpId3 As Integer
    Public Property SubActivityTypeName As String = String.Empty
    ''' <summary>
    ''' Held as text, not Boolean, with "No" as its default.
    ''' </summary>
    Public Property HighPriority As String = "No"
    Public Property ModificationDate As Date = Now
    ''' <summary>
    ''' Today's date with the time cut to 00:00:00: an instance built at 14:35 gets that same day at
    ''' midnight. The hour and minute are held separately, as integers.
    ''' </summary>
    Public Property StartDate As Date = New Date(Now.Year, Now.Month, Now.Day, 0, 0, 0)
    ''' <summary>
    ''' These dates have no initializer, so they start at Date.MinValue.
    ''' </summary>
    Public Property ReprogDate As Date
    Public Property EstimatedDate As Date
    Public Property OriginalDate As Date
    Public Property EndDate As Date
    Public Property CancelationDate As Date
    Public Property StartHour As Integer
    Public Property StartMinute As Integer
    Public Property StatusId As eStatus

    ''' <summary>
    ''' Starts as Nothing, as do the other string properties below that have no initializer.
    ''' </summary>
    Public Property ScheduleConfigCode As String
    Public Property Notify As Boolean

    Public Property Resultado As String
    Public Property Supervisor2 As String
    Public Property AsignadoPor As String
    Public Property Meta As String
    Public Property Enterado As String
    ''' <summary>
    ''' AllDay, Location, PercentComplete, ReminderInfo and Type get explicit starting values, so a
    ''' new instance reports False, empty text and 0.
    ''' </summary>
    Public Property AllDay As Boolean = False
    Public Property Location As String = String.Empty
    Public Property PercentComplete As Integer = 0
    Public Property ReminderInfo As String = String.Empty
    Public Property Type As Integer = 0
End Class 'CLS_ScheduleAppointmentInfo
End Namespace
