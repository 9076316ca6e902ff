' Stores a layout as an XML string for a form, along with its layout name, an extra key and a
' default flag, and FieldName holds the matching name strings.
Namespace eBOOK.EntityObjects.InternalBooks
    Public Class CLS_eControlLayout_Info
        Public Property Id As Integer
        Public Property FormName As String
        Public Property LayoutName As String
        Public Property ExtraKey As String
        Public Property LayoutXml As String
        Public Property IsDefault As Boolean

        Public Class FieldName
            ''' <summary>
            ''' Id maps to "NUM_DOC", unlike the other names, which match their properties.
            ''' </summary>
            Public Const Id As String = "NUM_DOC"
            Public Const FormName As String = "FormName"
            Public Const LayoutName As String = "LayoutName"
            Public Const ExtraKey As String = "ExtraKey"
            Public Const LayoutXml As String = "LayoutXml"
            Public Const IsDefault As String = "IsDefault"
        End Class
    End Class
End Namespace
