Namespace CHK_NET.EntityObjects
    ''' <summary>
    ''' Holds one license as a plain data object with no behavior. Every String property starts as
    ''' String.Empty, so a new instance never returns Nothing for them. Integer and Boolean
    ''' properties start at 0 and False. The Date properties have no initializer and start at
    ''' Date.MinValue, 1/1/0001, which compares as earlier than any date actually set.
    ''' </summary>
    Public Class CLS_LicenseInfo

        ''' <summary>
        ''' The constructor is empty. Starting values come only from the property initializers.
        ''' </summary>
        Public Sub New()

        End Sub

        '********************************/
        'Fecha de Creación: 29/09/2010
        'Descripción: Id de la licencia
        '********************************/
        Public Property Id As Integer

        '********************************/
        'Fecha de Creación: 29/09/2010
        'Descripción: Serial de la licencia
        '********************************/
        Public Property SerialKey As String = String.Empty

        '********************************/
        'Fecha de Creación: 29/09/2010
        'Descripción: Id del cliente
        '********************************/
        Public Property ClientId As Integer

        '********************************/
        'Fecha de Creación: 29/09/2010
        'Descripción: Fecha de creación de la licencia
        '********************************/
        Public Property CreationDate As Date

        '********************************/
        'Fecha de Creación: 29/09/2010
        'Descripción: Fecha de expiración de la licencia
        '********************************/
        Public Property ExpirationDate As Date

        '********************************/
        'Fecha de Creación: 29/09/2010
        'Descripción: Número máximo de proyectos
        '********************************/
        Public Property MaximumProjects As Integer

        '********************************/
        'Fecha de Creación: 29/09/2010
        'Descripción: Número máximo de usuarios
        '********************************/
        Public Property MaximumUsers As Integer

        '********************************/
        'Fecha de Creación: 29/09/2010
        'Descripción: Estatus de la licencia
        '********************************/
        Public Property Status As eStatus

        '********************************/
        'Fecha de Creación: 29/09/2010
        'Descripción: Fecha de verificación
        '********************************/
        Public Property VerificationDate As Date

        '********************************/
        'Fecha de Creación: 29/09/2010
        'Descripción: Tipo de licencia
        '********************************/
        Public Property LicenseType As eType

        '********************************/
        'Fecha de Creación: 02/24/2012
        'Descripción: Clave de la licencia
        '********************************/
        Public Property LicenseKey As String = String.Empty

        '********************************/
        'Fecha de Creación: 09/02/2012
        'Descripción: Es Inicial?
        '********************************/
        Public Property Initial As Boolean

        '********************************/
        'Fecha de Creación: 03/22/2012
        'Descripción: Código de seguridad
        '********************************/
        Public Property SecurityCode As String = String.Empty

        '********************************/
        'Fecha de Creación: 11/08/2012
        'Descripción: Correo Electrónico
        '********************************/
        Public Property Email As String = String.Empty

        '********************************/
        'Fecha de Creación: 03/22/2012
        'Descripción: Pregunta Secreta
        '********************************/
        Public Property SecretQuestion As String = String.Empty

        '********************************/
        'Fecha de Creación: 03/22/2012
        'Descripción: Respuesta Secreta
        '********************************/
        Public Property SecretAnswer As String = String.Empty

        '********************************/
        'Fecha de Creación: 02/08/2022
        'Descripción: Es Biblioteca?
        '********************************/
        Public Property IsLibrary As Boolean

        '********************************/
        'Fecha de Creación: 02/08/2022
        'Descripción: Nombre de la biblioteca
        '********************************/
        Public Property LibraryName As String = String.Empty

        '********************************/
        'Fecha de Creación: 02/08/2022
        'Descripción: Comentario
        '********************************/
        Public Property Comment As String = String.Empty

        '********************************/
        'Fecha de Creación: 02/09/2022
        'Descripción: Es maestra?
        '********************************/
        Public Property IsMaster As Boolean

        '********************************/
        'Fecha de Creación: 02/09/2022
        'Descripción: Tipo de cliente
        '********************************/
        Public Property ClientType As CLS_ClientInfo.eClientType

        ''' <summary>
        ''' Active is the zero value, so Status reads Active on an instance that was never filled
        ''' in, until Status is set. The numbers are explicit, so reordering the members does not
        ''' change them.
        ''' </summary>
        Public Enum eStatus
            Active = 0
            Expired = 1
        End Enum

        ''' <summary>
        ''' Demo is the zero value, so LicenseType reads Demo on a new instance until it is set.
        ''' </summary>
        Public Enum eType
            Demo = 0
            Definitive = 1
        End Enum

    End Class
End Namespace
