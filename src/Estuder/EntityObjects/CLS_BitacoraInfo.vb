' Describes one log entry: a nested class holds the stored column names for its properties, and an
' enum classifies the entry. Queries can use the constants, since several columns do not share the
' property's name.
Namespace Estuder.EntityObjects

    Public Class CLS_BitacoraInfo

        ''' <summary>
        ''' Column names for each property. Most differ from the property name, for example UserId
        ''' is stored as "UserBita" and Message as "DescBita", so row mapping must go through these
        ''' constants rather than the property names.
        ''' </summary>
        Public Class FieldName
            Public Const Id As String = "Id"
            Public Const UserId As String = "UserBita"
            Public Const CreationDate As String = "FhaBita"
            Public Const LogType As String = "TipoBita"
            Public Const Message As String = "DescBita"
            Public Const Station As String = "NetBita"
            Public Const ModuBita As String = "ModuBita"
            Public Const FormBita As String = "FormBita"
            Public Const UsriniBita As String = "UsriniBita"
            Public Const ElmtBita As String = "ElmtBita"
            Public Const Version As String = "Version"
            Public Const UsrNameBita As String = "UsrNameBita"
            Public Const SCC As String = "SCC"
            Public Const SendAttempts As String = "SendAttempts"
            Public Const Enviado As String = "Enviado"
        End Class

        ''' <summary>
        ''' Members are numbered from 1 and no member has the value 0.
        ''' </summary>
        Public Enum eType
            Login = 1
            Logout = 2
            EnterMenuOption = 3
            ExitMenuOption = 4
            SystemConfiguration = 5
            Process = 6
            GeneralError = 7
            FirmaDeDocumento = 8
            ClickABoton = 9
            Execute = 10
            Backup = 11
            Satellites = 12
            Chk_Version = 13
            Bitacora = 14
            Form = 15
        End Enum

        Public Property Id As Int32
        Public Property UserId As Int32
        Public Property CreationDate As Date
        ''' <summary>
        ''' A new instance leaves this at 0, which matches no member of eType until a value is
        ''' assigned.
        ''' </summary>
        Public Property LogType As eType
        Public Property Message As String
        Public Property Station As String
        Public Property ModuBita As String
        Public Property FormBita As String
        Public Property UsriniBita As String
        Public Property ElmtBita As Int32
        Public Property Version As String
        Public Property UsrNameBita As String
        Public Property SCC As Boolean
        Public Property SendAttempts As Integer
        Public Property Enviado As Boolean

    End Class
End Namespace
