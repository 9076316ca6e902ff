' Holds one configuration record: its key, name and description, whether the agenda is used, and
' the book, view and schedule it points at. It also records whether an email button shows and
' keeps paired Sys/No integer values for the add, edit, delete, tracing and tools actions.
' FieldName, declared after the properties, names the column behind each one.
Namespace eBook.EntityObjects.InternalBooks

Public Class CLS_IntegradorConfigInfo

    Public Property Id As Integer
    Public Property Clave As String
    Public Property Nombre As String
    Public Property Descripcion As String
    Public Property UsarAgenda As Boolean
    Public Property BookId As Integer
    Public Property ViewId As Integer
    Public Property ScheduleId As Integer
    Public Property ShowEmailButton As Boolean
    ''' <summary>
    ''' The Sys and No values come in pairs per action and are plain Integers, so any range or
    ''' meaning is set by the code that reads them.
    ''' </summary>
    Public Property SysAdd As Integer
    Public Property NoAdd As Integer
    Public Property SysEdit As Integer
    Public Property NoEdit As Integer
    Public Property SysDelete As Integer
    Public Property NoDelete As Integer
    Public Property SysTracing As Integer
    Public Property NoTracing As Integer
    Public Property SysTools As Integer
    Public Property NoTools As Integer
    Public Property AutoSummaryTypeNum As Boolean

    Public Class FieldName
        ''' <summary>
        ''' The key column is written here in lowercase as num_doc, unlike the NUM_DOC used by the
        ''' other classes.
        ''' </summary>
        Public Const Id As String = "num_doc"
        Public Const Clave As String = "Clave"
        Public Const Nombre As String = "Nombre"
        Public Const Descripcion As String = "Descripcion"
        Public Const UsarAgenda As String = "UsarAgenda"
        Public Const BookId As String = "BookId"
        Public Const ViewId As String = "ViewId"
        Public Const ScheduleId As String = "ScheduleId"
        Public Const ShowEmailButton As String = "ShowEmailButton"
        Public Const SysAdd As String = "SysAdd"
        Public Const NoAdd As String = "NoAdd"
        Public Const SysEdit As String = "SysEdit"
        Public Const NoEdit As String = "NoEdit"
        Public Const SysDelete As String = "SysDelete"
        Public Const NoDelete As String = "NoDelete"
        Public Const SysTracing As String = "SysTracing"
        Public Const NoTracing As String = "NoTracing"
        Public Const SysTools As String = "SysTools"
        Public Const NoTools As String = "NoTools"
        Public Const AutoSummaryTypeNum As String = "AutoSummaryTypeNum"

    End Class

End Class
End Namespace
