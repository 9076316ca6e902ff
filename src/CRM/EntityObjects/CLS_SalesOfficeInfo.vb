' Describes a sales office by id, name and description. FieldName maps each property to its
' column.
Namespace CRM.EntityObjects

    Public Class CLS_SalesOfficeInfo

        Public Sub New()

        End Sub

#Region " Properties "

        Public Property Id As Long
        ''' <summary>
        ''' Unlike the CRM entities with initializers, Name and Description start as Nothing.
        ''' </summary>
        Public Property Name As String
        Public Property Description As String

#End Region

#Region " FieldName "

        Public Class FieldName
            Public Const Id As String = "num_doc"
            Public Const Name As String = "Name"
            Public Const Description As String = "Description"
        End Class

#End Region

    End Class

End Namespace
