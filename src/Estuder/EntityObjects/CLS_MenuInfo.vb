' Describes one menu entry, linked to its parent entry through ParentId. A nested class gives the
' stored column name for each persisted property.
Namespace Estuder.EntityObjects
    Public Class CLS_MenuInfo
        ''' <summary>
        ''' Column names end in "00". Description is stored as "Descri00" under the
        ''' OptionDescription constant. IsShortcut, Permit and SystemId have no column constant.
        ''' </summary>
        Public Class FieldName
            Public Const Id As String = "Id"
            Public Const ParentId As String = "IdPadre00"
            Public Const Code As String = "Claves00"
            Public Const OptionName As String = "Opcion00"
            Public Const OptionDescription As String = "Descri00"
            Public Const IsActive As String = "Activa00"
            Public Const ProgramCode As String = "ProgramCode00"
            Public Const UniqueName As String = "UniqueName00"
        End Class
        Public Property Id As Int32
        Public Property ParentId As Int32
        Public Property Code As String = String.Empty
        Public Property OptionName As String = String.Empty
        Public Property Description As String = String.Empty
        Public Property IsActive As Boolean
        Public Property IsShortcut As Boolean
        Public Property Permit As Int32
        Public Property SystemId As Int32
        Public Property ProgramCode As String
        Public Property UniqueName As String = String.Empty
    End Class
End Namespace
