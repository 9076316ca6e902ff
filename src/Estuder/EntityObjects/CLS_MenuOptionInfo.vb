' Describes one menu option: its parent menu, its type, the file it runs with the file's data, and
' the audit dates and users. A nested class lists the column names for the persisted properties.
Namespace Estuder.EntityObjects
    Public Class CLS_MenuOptionInfo
        ''' <summary>
        ''' MenuId is stored as "IdPadre01", ItemType as "Tipo01" and FileFullPath as "archivo01".
        ''' Icon, the dates, the users, FileSize and FileData have no constant here.
        ''' </summary>
        Public Class FieldName
            Public Const Id As String = "Id"
            Public Const MenuId As String = "IdPadre01"
            Public Const TypeId As String = "Tipo01"
            Public Const ShortDescription As String = "DescCt01"
            Public Const LongDescription As String = "DescLg01"
            Public Const Parameters As String = "Param01"
            Public Const UrlDocumentation As String = "UrlDocumentation"
            Public Const FileFullPath As String = "archivo01"
            Public Const ProgramCode As String = "ProgramCode"
            Public Const Clave As String = "Clave01"
        End Class
        Public Property Id As Int32
        Public Property MenuId As Int32
        Public Property ItemType As Int32
        Public Property FileFullPath As String = String.Empty
        Public Property ShortDescription As String = String.Empty
        Public Property LongDescription As String = String.Empty
        Public Property Parameters As String = String.Empty
        Public Property Icon As Byte()
        ''' <summary>
        ''' Property initializers run when each instance is built. The three dates take that day's
        ''' date at midnight, so an unset date looks like a real one.
        ''' </summary>
        Public Property CreationDate As Date = Today
        Public Property ModificationDate As Date = Today
        Public Property CreationUser As String = String.Empty
        Public Property ModificationUser As String = String.Empty
        Public Property FileDate As Date = Today
        Public Property FileSize As Int32
        Public Property FileData As Byte()
        Public Property UrlDocumentation As String = String.Empty
        Public Property ProgramCode As String
        Public Property Clave As String = String.Empty
    End Class
End Namespace
