Namespace CHK_NET.EntityObjects
    ''' <summary>
    ''' Holds one project's settings: server, database, user and password for each connected
    ''' database, plus naming and license links. String properties start as String.Empty, except
    ''' Exe_Version, which has no initializer and is Nothing on a new instance. CreationDate starts
    ''' at 1/1/1900, not Date.MinValue, so a check for an unset creation date must compare with New
    ''' Date(1900, 1, 1).
    ''' </summary>
    Public Class CLS_ProjectInfo

        ''' <summary>
        ''' Column names for a project row. Most keys are the property name in upper case, but the
        ''' mapping is not complete. ClientId, ConfigurationName, ImageName, IdSerial, Comment, the
        ''' Library properties and the Estuder properties have no key here. The key for ExeVersion
        ''' goes to the property Exe_Version, whose name differs from the constant's.
        ''' </summary>
        Public Class FieldName
            ''' <summary>
            ''' Id and CreationDate map to CVE_ENC and FHA_ALTA, not to upper-case copies of their
            ''' own names. ProjectId has its own key, PROJECTID, which is separate from Id.
            ''' </summary>
            Public Const Id As String = "CVE_ENC"
            Public Const CreationDate As String = "FHA_ALTA"
            Public Const ProjectId As String = "PROJECTID"
            Public Const ProjectKey As String = "PROJECTKEY"
            Public Const ProjectCode As String = "PROJECTCODE"
            Public Const ProjectName As String = "PROJECTNAME"
            Public Const EbookDatabase As String = "EBOOKDATABASE"
            Public Const EbookPassword As String = "EBOOKPASSWORD"
            Public Const EbookServer As String = "EBOOKSERVER"
            Public Const EbookUser As String = "EBOOKUSER"
            ''' <summary>
            ''' These four Config keys have no matching property on CLS_ProjectInfo, so their values
            ''' cannot be placed into an instance of it directly.
            ''' </summary>
            Public Const ConfigDatabase As String = "CONFIGDATABASE"
            Public Const ConfigPassword As String = "CONFIGPASSWORD"
            Public Const ConfigServer As String = "CONFIGSERVER"
            Public Const ConfigUser As String = "CONFIGUSER"
            ''' <summary>
            ''' These keys pair with PasswordServer, PasswordDatabase, PasswordUser and
            ''' PasswordPassword. The last one is the login password of that database, which is why
            ''' the word is doubled.
            ''' </summary>
            Public Const PasswordDatabase As String = "PASSWORDDATABASE"
            Public Const PasswordPassword As String = "PASSWORDPASSWORD"
            Public Const PasswordServer As String = "PASSWORDSERVER"
            Public Const PasswordUser As String = "PASSWORDUSER"
            ''' <summary>
            ''' These keys map to the MinetraServer, MinetraUser, MinetraPassword and
            ''' MinetraDatabase properties.
            ''' </summary>
            Public Const MinetraDatabase As String = "MINETRADATABASE"
            Public Const MinetraPassword As String = "MINETRAPASSWORD"
            Public Const MinetraServer As String = "MINETRASERVER"
            Public Const MinetraUser As String = "MINETRAUSER"

            '********************************/
            'Fecha de Creación: 09/24/2019
            'Descripción: Id del Objeto licencia que le corresponde al proyecto
            '********************************/
            Public Const LicenseObjectId As String = "LICENSEOBJECTID"
            ''' <summary>
            ''' The LicenseObjectId property above is a String that starts as String.Empty, not an
            ''' Integer, so its value is not limited to numbers.
            ''' </summary>
            Public Const LicenseSerial As String = "LICENSESERIAL"

            '********************************/
            'Fecha de Creación: 01/14/2020
            'Descripción: Consecutivo
            '********************************/
            Public Const Consecutivo As String = "CONSECUTIVO"

            '********************************/
            'Fecha de Creación: 01/14/2020
            'Descripción: Version del EXE
            '********************************/
            Public Const ExeVersion As String = "EXE_VERSION"
        End Class

        '********************************/
        'Fecha de Creación: 18/01/2009
        'Descripción: Id del proyecto
        '********************************/
        Public Property Id As Integer

        '********************************/
        'Fecha de Creación: 18/01/2009
        'Descripción: Id del cliente
        '********************************/
        Public Property ClientId As Integer

        '********************************/
        'Fecha de Creación: 19/08/2009
        'Descripción: Servidor de la base de datos de contraseñas
        '********************************/
        Public Property PasswordServer As String = String.Empty

        '********************************/
        'Fecha de Creación: 19/08/2009
        'Descripción: Servidor de la base de datos de Estuder
        '********************************/
        Public Property EstuderServer As String = String.Empty

        '********************************/
        'Fecha de Creación: 19/08/2009
        'Descripción: Servidor de la base de datos de Ebook
        '********************************/
        Public Property EbookServer As String = String.Empty

        '********************************/
        'Fecha de Creación: 19/08/2009
        'Descripción: Base de datos de contraseñas
        '********************************/
        Public Property PasswordDatabase As String = String.Empty

        '********************************/
        'Fecha de Creación: 19/08/2009
        'Descripción: Base de datos de Estuder
        '********************************/
        Public Property EstuderDatabase As String = String.Empty

        '********************************/
        'Fecha de Creación: 19/08/2009
        'Descripción: Base de datos de Ebook
        '********************************/
        Public Property EbookDatabase As String = String.Empty

        '********************************/
        'Fecha de Creación: 19/08/2009
        'Descripción: Usuario de la base de datos de contraseñas
        '********************************/
        Public Property PasswordUser As String = String.Empty

        '********************************/
        'Fecha de Creación: 19/08/2009
        'Descripción: Usuario de la base de datos de Estuder
        '********************************/
        Public Property EstuderUser As String = String.Empty

        '********************************/
        'Fecha de Creación: 19/08/2009
        'Descripción: Usuario de la base de datos de Ebook
        '********************************/
        Public Property EbookUser As String = String.Empty

        '********************************/
        'Fecha de Creación: 19/08/2009
        'Descripción: Contraseña de la base de datos de contraseñas
        '********************************/
        Public Property PasswordPassword As String = String.Empty

        '********************************/
        'Fecha de Creación: 19/08/2009
        'Descripción: Contraseña de la base de datos de Estuder
        '********************************/
        Public Property EstuderPassword As String = String.Empty

        '********************************/
        'Fecha de Creación: 19/08/2009
        'Descripción: Contraseña de la base de datos de Ebook
        '********************************/
        Public Property EbookPassword As String = String.Empty

        '********************************/
        'Fecha de Creación: 17/03/2010
        'Descripción: Nombre de la configuracion
        '********************************/
        Public Property ConfigurationName As String = String.Empty

        '********************************/
        'Fecha de Creación: 19/08/2009
        'Descripción: Fecha de creación
        '********************************/
        Public Property CreationDate As Date = New Date(1900, 1, 1)

        '********************************/
        'Fecha de Creación: 19/08/2009
        'Descripción: Nombre de la imagen
        '********************************/
        Public Property ImageName As String = String.Empty

        '********************************/
        'Fecha de Creación: 19/08/2009
        'Descripción: Id del serial
        '********************************/
        Public Property IdSerial As Integer

        '********************************/
        'Fecha de Creación: 02/16/2012
        'Descripción: Comentario
        '********************************/
        Public Property Comment As String = String.Empty

        '********************************/
        'Fecha de Creación: 02/16/2012
        'Descripción: Llave del proyecto
        '********************************/
        Public Property ProjectKey As String = String.Empty

        '********************************/
        'Fecha de Creación: 02/16/2012
        'Descripción: Categoría de la biblioteca
        '********************************/
        Public Property LibraryCategory As Integer

        '********************************/
        'Fecha de Creación: 02/16/2012
        'Descripción: Precio de la biblioteca
        '********************************/
        Public Property LibraryPrice As Decimal

        '********************************/
        'Fecha de Creación: 02/16/2012
        'Descripción: Nombre de la biblioteca
        '********************************/
        Public Property LibraryName As String = String.Empty

        '********************************/
        'Fecha de Creación: 02/08/2022
        'Descripción: Versión del exe
        '********************************/
        Public Property Exe_Version As String

        '********************************/
        'Fecha de Creación: 09/24/2019
        'Descripción: Id del Objeto licencia que le corresponde al proyecto
        '********************************/
        Public Property LicenseObjectId As String = String.Empty

        '********************************/
        'Fecha de Creación: 01/21/2020
        'Descripción: Serial de la Licencia
        '********************************/
        Public Property LicenseSerial As String = String.Empty

        '********************************/
        'Fecha de Creación: 09/07/2010
        'Descripción: Nombre del Proyecto
        '********************************/
        Public Property ProjectName As String = String.Empty

        '********************************/
        'Fecha de Creación: 09/07/2010
        'Descripción: Código del Proyecto
        '********************************/
        Public Property ProjectCode As String = String.Empty

        '*************************************************************************
        'Fecha de Creación: 02/28/2014
        'Descripción: Servidor de la Base de Datos de LORVAVEX.MINETRA Transcripciones.
        '*************************************************************************
        Public Property MinetraServer As String = String.Empty

        '*************************************************************************
        'Fecha de Creación: 02/28/2014
        'Descripción: Usuario de la Base de Datos de LORVAVEX.MINETRA Transcripciones.
        '*************************************************************************
        Public Property MinetraUser As String = String.Empty

        '*************************************************************************
        'Fecha de Creación: 02/28/2014
        'Descripción: Contraseña de la Base de Datos de LORVAVEX.MINETRA Transcripciones.
        '*************************************************************************
        Public Property MinetraPassword As String = String.Empty

        '*************************************************************************
        'Fecha de Creación: 02/28/2014
        'Descripción: Nombre de la Base de Datos de LORVAVEX.MINETRA Transcripciones.
        '*************************************************************************
        Public Property MinetraDatabase As String = String.Empty

        '********************************/
        'Fecha de Creación: 19/08/2009
        'Descripción: Consecutivo
        '********************************/
        Public Property Consecutivo As Integer

    End Class
End Namespace
