' Pairs an activity-type id with its name, read from the NUM_DOC and DescrTipo columns.
Namespace eBook.EntityObjects.InternalBooks
Public Class CLS_ScheduleActivityTypeInfo

    Public Class FieldName
        Public Const Id As String = "NUM_DOC"
        Public Const Name As String = "DescrTipo"
    End Class

    Public Property Id As Integer

    Public Property Name As String = String.Empty

End Class
End Namespace
