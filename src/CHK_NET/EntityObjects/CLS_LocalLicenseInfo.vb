Namespace CHK_NET.EntityObjects
    ''' <summary>
    ''' Local counterpart of CLS_LicenseInfo, with a project link and its own property names
    ''' (LicenseId, MaxProjects, MaxUsers, LastVerification, LicenseCode). No property has an
    ''' initializer. ProjectName, LicenseCode and ProductVersion are Nothing on a new instance, not
    ''' String.Empty, so calling a String method on them before they are set throws
    ''' NullReferenceException.
    ''' </summary>
    Public Class CLS_LocalLicenseInfo

        ''' <summary>
        ''' One key per property of the stored record. Changing a value means entries written under
        ''' the old key are no longer found under the new one. Every key must stay distinct from the
        ''' others in this class.
        ''' </summary>
        Public Class FieldName
            Public Const LicenseId As String = "FIELD01"
            Public Const ClientId As String = "FIELD02"
            Public Const ClientType As String = "FIELD03"
            Public Const ProjectId As String = "FIELD04"
            Public Const ProjectName As String = "FIELD05"
            Public Const ExpirationDate As String = "FIELD06"
            Public Const MaxProjects As String = "FIELD07"
            Public Const MaxUsers As String = "FIELD08"
            Public Const LicenseStatus As String = "FIELD09"
            Public Const LastVerification As String = "FIELD10"
            Public Const LicenseType As String = "FIELD11"
            Public Const LicenseCode As String = "FIELD12"
            Public Const IsLibrary As String = "FIELD13"
            Public Const ProductVersion As String = "FIELD14"
            ''' <summary>
            ''' Enabled uses FIELD16. FIELD15 is not assigned in this class, so the numbers are not
            ''' contiguous.
            ''' </summary>
            Public Const Enabled As String = "FIELD16"
        End Class

        '********************************/
        'Fecha de Creación: 29/09/2010
        'Descripción: Id de la licencia
        '********************************/
        Public Property LicenseId As Integer

        '********************************/
        'Fecha de Creación: 29/09/2010
        'Descripción: Id del cliente
        '********************************/
        Public Property ClientId As Integer

        '********************************/
        'Fecha de Creación: 02/08/2022
        'Descripción: Tipo de cliente
        '********************************/
        Public Property ClientType As CLS_ClientInfo.eClientType

        '********************************/
        'Fecha de Creación: 29/09/2010
        'Descripción: Id del proyecto
        '********************************/
        Public Property ProjectId As Integer

        '********************************/
        'Fecha de Creación: 04/05/2023
        'Descripción: Nombre del proyecto
        '********************************/
        Public Property ProjectName As String

        '********************************/
        'Fecha de Creación: 29/09/2010
        'Descripción: Fecha de expiración de la licencia
        '********************************/
        Public Property ExpirationDate As Date

        '********************************/
        'Fecha de Creación: 29/09/2010
        'Descripción: Número máximo de proyectos
        '********************************/
        Public Property MaxProjects As Integer

        '********************************/
        'Fecha de Creación: 29/09/2010
        'Descripción: Número máximo de usuarios
        '********************************/
        Public Property MaxUsers As Integer

        '********************************/
        'Fecha de Creación: 29/09/2010
        'Descripción: Estatus de la licencia
        '********************************/
        Public Property LicenseStatus As CLS_LicenseInfo.eStatus

        '********************************/
        'Fecha de Creación: 29/09/2010
        'Descripción: Fecha de verificación
        '********************************/
        Public Property LastVerification As Date

        '********************************/
        'Fecha de Creación: 29/09/2010
        'Descripción: Tipo de licencia
        '********************************/
        Public Property LicenseType As CLS_LicenseInfo.eType

        '********************************/
        'Fecha de Creación: 02/24/2012
        'Descripción: Clave de la licencia
        '********************************/
        Public Property LicenseCode As String

        '********************************/
        'Fecha de Creación: 02/08/2022
        'Descripción: Es Biblioteca?
        '********************************/
        Public Property IsLibrary As Boolean

        '********************************/
        'Fecha de Creación: 02/08/2022
        'Descripción: Versión del producto
        '********************************/
        Public Property ProductVersion As String

        '********************************/
        'Fecha de Creación: 02/08/2022
        'Descripción: Habilitado?
        '********************************/
        Public Property Enabled As Boolean

    End Class
End Namespace
