' Describes a status with an id, code, name and description, all strings initialised to empty.
' FieldName maps each property to its column.
Namespace CRM.EntityObjects

    Public Class CLS_StatusInfo

        Public Sub New()

        End Sub

#Region " Properties "

        Public Property Id As Long
        Public Property Code As String = String.Empty
        Public Property Name As String = String.Empty
        Public Property Description As String = String.Empty

#End Region

#Region " FieldName "

        Public Class FieldName
            ''' <summary>
            ''' As elsewhere, Id maps to num_doc rather than Id.
            ''' </summary>
            Public Const Id As String = "num_doc"
            Public Const Code As String = "Code"
            Public Const Name As String = "Name"
            Public Const Description As String = "Description"
        End Class

#End Region

    End Class

End Namespace
