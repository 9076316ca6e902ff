' Holds the product version, and new instances carry it in EstuderVersion by default.
Namespace Estuder.EntityObjects
    Public Class CLS_ProductInfo

        Public Const ProductVersion As String = "5.2.3.7"

        Public Const Field_Id As String = "Id"
        Public Const Field_EstuderVersion As String = "EstuderVersion"

        Public Property Id As Long
        Public Property EstuderVersion As String = ProductVersion


    End Class
End Namespace
