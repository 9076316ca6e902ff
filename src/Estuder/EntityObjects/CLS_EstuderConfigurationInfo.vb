' Holds the system-wide settings: client identity, images, SMTP mail, backup, proxy, log retention
' and statistics options. A nested class lists the stored column name for each value. Several
' property names differ from their column names, so mapping has to pair each property with its
' constant by meaning, not by name. Most string properties start as String.Empty, but a few start
' as Nothing, and callers must check these for Nothing before use.
Namespace Estuder.EntityObjects
    Public Class CLS_EstuderConfigurationInfo
        ''' <summary>
        ''' These two names are the initial values of ImageName and LogoFileName, so a new instance
        ''' refers to these files until a stored value replaces them.
        ''' </summary>
        Public Const DefaultImageName As String = "minetra.jpg"
        Public Const DefaultLogoName As String = "logoMinetra.png"
        ''' <summary>
        ''' Column names. Pairs that differ include RazonSocial with CompanyName ("Empresa"), Image
        ''' with ImageBytes ("Imagen"), AdministratorEmail with AdminEmail and
        ''' BackupNotificationDays with BackupDays ("RespDias"). Theme has no constant here.
        ''' </summary>
        Public Class FieldName

            Public Const Id As String = "Id"
            Public Const ClientName As String = "Nombre"
            Public Const ClientAddress As String = "Direccion"
            Public Const CompanyName As String = "Empresa"
            Public Const ImageName As String = "NombreImg"
            Public Const ImageBytes As String = "Imagen"
            Public Const SmtpServer As String = "SmtpServer"
            Public Const SmtpPort As String = "SmtpPort"
            Public Const SmtpLogin As String = "SmtpLogin" 'corresponde a la cuenta que se usará para el envio de correos eletrónicos
            Public Const SmtpPassword As String = "SmtpPass" 'contraseña de la cuenta que se usará para el envio de correos eléctronicos
            Public Const SmtpSSL As String = "SmtpSSL"
            Public Const AdminEmail As String = "AdminEmail"
            Public Const BackupNotification As String = "RespAvisos" 'Corresponde a: notificar reponsable de backup
            Public Const BackupDays As String = "RespDias" 'Corresponde a: Días sin backup.
            Public Const BackupDirectory As String = "RespDirect"
            Public Const BackupFrecuency As String = "BackupFrecuency"
            Public Const LogoFileName As String = "LogoFileName"
            Public Const LogoFileData As String = "LogoFileData"
            Public Const IsProxy As String = "IsProxy"
            Public Const ProxyServer As String = "ProxyServer"
            Public Const ProxyPort As String = "ProxyPort"
            Public Const ProxyDomain As String = "ProxyDomain"
            Public Const ProxyLogin As String = "ProxyLogin"
            Public Const ProxyPassword As String = "ProxyPass"
            Public Const IsTraining As String = "IsTraining"
            Public Const LastProductionProjectId As String = "LastProductionProjectId"
            Public Const OptionTypeId As String = "OptionTypeId"
            Public Const UserName As String = "UserName"
            Public Const CultureFormat As String = "CultureFormat"
            Public Const BitacoraDays As String = "BitacoraDays"
            Public Const BitacoraStorage As String = "BitacoraStorage"

            Public Const SendingMethod As String = "SendingMethod"

            Public Const ApiKey As String = "ApiKey"
            Public Const Sender As String = "Sender"
            Public Const SendStatistics As String = "SendStatistics"
        End Class

        Public Property OptionTypeId As Int32
        Public Property Id As Int32
        Public Property ClientName As String = String.Empty
        Public Property ClientAddress As String = String.Empty
        Public Property RazonSocial As String = String.Empty
        Public Property ImageName As String = DefaultImageName
        ''' <summary>
        ''' Nothing until loaded; no default image bytes are set, only the file name.
        ''' </summary>
        Public Property Image As Byte()
        ''' <summary>
        ''' SmtpServer, ProxyServer, ProxyDomain, CultureFormat, UserName and Theme have no
        ''' initializer, so they start as Nothing, unlike the other strings here.
        ''' </summary>
        Public Property SmtpServer As String
        Public Property SmtpPort As Integer
        Public Property SmtpLogin As String = String.Empty
        Public Property SmtpPass As String = String.Empty
        Public Property SmtpSSL As Boolean
        Public Property AdministratorEmail As String = String.Empty
        Public Property BackupNotification As Boolean
        Public Property BackupNotificationDays As Integer
        Public Property BackupDirectory As String = String.Empty
        ''' <summary>
        ''' Nunca is 0, the default of the enum, so a new instance has BackupFrecuency set to Nunca.
        ''' </summary>
        Public Enum backupsFrecuency As Integer
            Nunca = 0
            Siempre = 1
            PorDia = 2
        End Enum
        Public Property BackupFrecuency As backupsFrecuency
        Public Property CultureFormat As String
        Public Property LogoFileName As String = DefaultLogoName
        Public Property LogoFileData As Byte()
        Public Property IsProxy As Boolean
        Public Property ProxyServer As String
        Public Property ProxyPort As Integer
        Public Property ProxyDomain As String
        Public Property ProxyLogin As String = String.Empty
        Public Property ProxyPass As String = String.Empty
        Public Property IsTraining As Boolean
        ''' <summary>
        ''' Both start at -1 rather than 0, so a new instance can be told apart from one that holds
        ''' zero.
        ''' </summary>
        Public Property BitacoraDays As Integer = -1
        Public Property BitacoraStorage As Integer = -1
        Public Property LastProductionProjectId As Int32
        Public Property UserName As String
        Public Property Theme As String 'Indica el tema utilizado por el sistema.
        Public Property SendingMethod As String = String.Empty
        Public Property ApiKey As String = String.Empty
        Public Property Sender As String = String.Empty
        Public Property SendStatistics As Boolean
    End Class
End Namespace
