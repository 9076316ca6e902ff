' Links one sales office to one executive through their integer ids. FieldName gives the column
' names.
Namespace CRM.EntityObjects

    Public Class CLS_SalesOffice_ExecutiveInfo

        Public Sub New()

        End Sub

#Region " Properties "

        Public Property Id As Integer
        Public Property SalesOfficeId As Integer
        Public Property ExecutiveId As Integer

#End Region

#Region " FieldName "

        Public Class FieldName
            ''' <summary>
            ''' The link's own Id reads from num_doc, separate from the two foreign ids.
            ''' </summary>
            Public Const Id As String = "num_doc"
            Public Const SalesOfficeId As String = "SalesOfficeId"
            Public Const ExecutiveId As String = "ExecutiveId"
        End Class

#End Region

    End Class

End Namespace
