' Defines three plain data records, each with a nested FieldName class of string constants that
' give the column name storing each property. None of the classes has behaviour, so the link
' between a property and its column lives only in these constants. Where a constant uses NameOf,
' the column name is the property name itself and follows any rename automatically. A literal must
' be edited by hand when either side changes.
Namespace CORP.EntityObjects
Public Class CLS_BitacoraEstadisticas_Info

#Region " Miembros "

    Public Property Id() As Integer
    Public Property UserId() As Integer
    Public Property CreationDate() As Date
    Public Property LogType() As Estuder.EntityObjects.CLS_BitacoraInfo.eType
    Public Property Message() As String
    Public Property Station() As String
    Public Property ModuBita() As String
    Public Property FormBita() As String
    Public Property UsriniBita() As String
    Public Property ElmtBita() As Integer
    Public Property ProjectId() As Integer
    Public Property Enviado() As Boolean
    Public Property Version() As String
    Public Property SendAttempts() As Integer
    Public Property UsrNameBita() As String
    Public Property License() As String

#End Region

    ''' <summary>
    ''' Five of the sixteen constants are literals that differ from their properties: UserId is
    ''' stored as UserBita, CreationDate as FhaBita, LogType as TipoBita, Message as DescBita and
    ''' Station as NetBita. The other eleven come from NameOf, so Id, for example, resolves to the
    ''' text "Id".
    ''' </summary>
    Public Class FieldName

#Region " Miembros "

        Public Const Id As String = NameOf(CLS_BitacoraEstadisticas_Info.Id)
        Public Const UserId As String = "UserBita"
        Public Const CreationDate As String = "FhaBita"
        Public Const LogType As String = "TipoBita"
        Public Const Message As String = "DescBita"
        Public Const Station As String = "NetBita"
        Public Const ModuBita As String = NameOf(CLS_BitacoraEstadisticas_Info.ModuBita)
        Public Const FormBita As String = NameOf(CLS_BitacoraEstadisticas_Info.FormBita)
        Public Const UsriniBita As String = NameOf(CLS_BitacoraEstadisticas_Info.UsriniBita)
        Public Const ElmtBita As String = NameOf(CLS_BitacoraEstadisticas_Info.ElmtBita)
        Public Const ProjectId As String = NameOf(CLS_BitacoraEstadisticas_Info.ProjectId)
        Public Const Enviado As String = NameOf(CLS_BitacoraEstadisticas_Info.Enviado)
        Public Const Version As String = NameOf(CLS_BitacoraEstadisticas_Info.Version)
        Public Const SendAttempts As String = NameOf(CLS_BitacoraEstadisticas_Info.SendAttempts)
        Public Const UsrNameBita As String = NameOf(CLS_BitacoraEstadisticas_Info.UsrNameBita)
        Public Const License As String = NameOf(CLS_BitacoraEstadisticas_Info.License)

#End Region

    End Class

End Class

Public Class CLS_ProjectGroupPermission_Info
#Region "Miembros"
    Public Property Id As Integer
    Public Property ProjectCode As String
    Public Property GroupCode As String
    Public Property Permit As Boolean
    Public Property License As String
#End Region

    ''' <summary>
    ''' Every constant here is a literal. Id maps to NUM_DOC rather than to a column named after the
    ''' property, and the rest are upper-case column names such as PROJECT_CODE for ProjectCode.
    ''' </summary>
    Public Class FieldName
#Region "Miembros"
        Public Const Id As String = "NUM_DOC"
        Public Const ProjectCode As String = "PROJECT_CODE"
        Public Const GroupCode As String = "GROUP_CODE"
        Public Const Permit As String = "PERMIT"
        Public Const License As String = "LICENSE"
#End Region

    End Class
End Class

Public Class CLS_ProjectPermission_Info
#Region "Miembros"
    Public Property Id As Integer
    Public Property ProjectKey As String
    Public Property Iniciales As String
    Public Property Permit As Boolean
    Public Property License As String
    Public Property Nivel As Integer
    Public Property Replicated As Boolean
#End Region

    ''' <summary>
    ''' These constants are also literal-only and also keyed on NUM_DOC, so renaming a property here
    ''' leaves its column string unchanged.
    ''' </summary>
    Public Class FieldName
#Region "Miembros"
        Public Const Id As String = "NUM_DOC"
        Public Const ProjectKey As String = "PROJECTKEY"
        Public Const Iniciales As String = "INICIALES"
        Public Const Permit As String = "PERMIT"
        Public Const License As String = "LICENSE"
        Public Const Nivel As String = "NIVEL"
        Public Const Replicated As String = "REPLICATED"

#End Region

    End Class

End Class
End Namespace
