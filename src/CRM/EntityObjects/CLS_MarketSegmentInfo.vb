' Describes a market segment with an id, code, name and description, all strings initialised to
' empty. The nested FieldName class gives the column name for each property.
Option Strict Off


Namespace CRM.EntityObjects

    Public Class CLS_MarketSegmentInfo

        Public Sub New()

        End Sub

#Region " Properties "

        Public Property Id As Long
        Public Property Code As String = String.Empty
        Public Property Name As String = String.Empty
        Public Property Description As String = String.Empty

#End Region

#Region " FieldName "

        ''' <summary>
        ''' Keeps column names beside the properties so callers avoid hard-coded strings.
        ''' </summary>
        Public Class FieldName
            ''' <summary>
            ''' Id is read from a column named num_doc, not Id.
            ''' </summary>
            Public Const Id As String = "num_doc"
            Public Const Code As String = "Code"
            Public Const Name As String = "Name"
            Public Const Description As String = "Description"
        End Class

#End Region

    End Class

End Namespace
