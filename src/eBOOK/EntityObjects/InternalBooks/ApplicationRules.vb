' Plain data holders for internal book entities: template controls and their relations, contact
' directories, dashboards, dashboard filter questions, database connections, email attachments and
' templates, and day-month entries. None has behavior beyond storing properties and one
' convenience constructor. Several classes nest a class of string constants that gives one fixed
' spelling for the external key of each property. Nested enums type the kind and source
' properties. Property defaults decide what a new instance holds before anything fills it.
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects.InternalBooks

Namespace eBook.EntityObjects.InternalBooks

    Public Class CLS_ComplementaryTemplateControlInfo
        ''' <summary>
        ''' Because DataGrid is the first member (value 0), a new control info reports DataGrid
        ''' until ControlType is set.
        ''' </summary>
        Public Enum eTemplateComplementaryControlTypes
            DataGrid
            Label
        End Enum

        ''' <summary>
        ''' None is value 0, so a control whose SourceType is never set reads as having no source,
        ''' and SourceId is then left at 0.
        ''' </summary>
        Public Enum eControlSourceTypes
            None
            Report
            Book
            View
        End Enum

        Public Property Id As Integer
        Public Property ControlType As eTemplateComplementaryControlTypes
        Public Property Name As String
        Public Property Caption As String
        ''' <summary>
        ''' Short limits each coordinate to the range -32768 to 32767; a larger value fails when
        ''' assigned instead of being stored.
        ''' </summary>
        Public Property CoordX As Short
        Public Property CoordY As Short
        Public Property TemplateId As Integer
        Public Property PageIndex As Short
        ''' <summary>
        ''' These defaults give a new control a 100 by 112 size. This lasts until a caller
        ''' overwrites Width and Height, so code that only sets the position still gets a visible
        ''' area.
        ''' </summary>
        Public Property Height As Short = 112
        Public Property Width As Short = 100
        Public Property SourceType As eControlSourceTypes
        Public Property SourceId As Integer
        Public Property TabIndex As Integer
        ''' <summary>
        ''' This list starts as Nothing; a caller must assign a list before adding relations, or Add
        ''' throws a NullReferenceException.
        ''' </summary>
        Public Property Relations As List(Of CLS_ComplementaryTemplateControlRelationInfo)
    End Class

    ''' <summary>
    ''' Pairs a field of the source book with the target prompt it supplies. Instances are held in
    ''' the Relations list of a template control.
    ''' </summary>
    Public Class CLS_ComplementaryTemplateControlRelationInfo
        Public Property BookSourceField As String
        Public Property TargetPrompt As String

        ''' <summary>
        ''' Declaring the two-argument constructor stops VB from generating a parameterless one, so
        ''' this empty one keeps New() available to object initializers and serializers that create
        ''' instances first and set properties afterwards.
        ''' </summary>
        Public Sub New()

        End Sub

        Public Sub New(pBookSourceField As String, pTargetPrompt As String)
            Me.BookSourceField = pBookSourceField
            Me.TargetPrompt = pTargetPrompt
        End Sub
    End Class

End Namespace

Namespace eBook.EntityObjects.InternalBooks

    Public Class CLS_ContactDirectoryConfigInfo

        Public Property Id As Integer
        Public Property Code As String
        Public Property Name As String
        Public Property Description As String
        Public Property BookId As Integer
        Public Property IsPublic As Boolean

        ''' <summary>
        ''' Each constant is the external key for the property of the same name. Id maps to the
        ''' upper-case key NUM_DOC, unlike the lower-case num_doc used by the dashboard and database
        ''' connection classes.
        ''' </summary>
        Class FieldName
            Public Const Id = "NUM_DOC"
            Public Const Code As String = "Code"
            Public Const Name As String = "Name"
            Public Const Description As String = "Description"
            Public Const BookId As String = "BookId"
            Public Const IsPublic As String = "IsPublic"
        End Class

    End Class

End Namespace

Namespace eBook.EntityObjects.InternalBooks

    Public Class CLS_DashboardInfo

        ''' <summary>
        ''' Keys are given in mixed case: num_doc, name and description are lower case, while the
        ''' XML and reload keys use Pascal case. Any lookup that compares keys case-sensitively must
        ''' keep these spellings exactly.
        ''' </summary>
        Class FieldName
            Public Const Id = "num_doc"
            Public Const Name As String = "name"
            Public Const Description As String = "description"
            Public Const XMLContent As String = "XMLContent"
            Public Const XMLName As String = "XMLName"
            Public Const UpdateByChk As String = "UpdateByChk"
            Public Const DashboardType As String = "DashboardType"
            Public Const ReloadInterval As String = "ReloadInterval"
        End Class


        Public Property Id As Integer
        ''' <summary>
        ''' String properties start as String.Empty rather than Nothing, so a new dashboard can be
        ''' read or concatenated without null checks.
        ''' </summary>
        Public Property Name As String = String.Empty
        Public Property Description As String = String.Empty
        Public Property XMLContent As String = String.Empty
        Public Property XMLName As String = String.Empty
        ''' <summary>
        ''' True unless cleared, so a dashboard created in code is flagged for UpdateByChk by
        ''' default.
        ''' </summary>
        Public Property UpdateByChk As Boolean = True
        Public Property DashboardType As eDashboardType
        Public Property ReloadInterval As Integer
        ''' <summary>
        ''' DashboardsDeUsuario has value 0 and is therefore the type of any dashboard whose
        ''' DashboardType is never assigned.
        ''' </summary>
        Public Enum eDashboardType
            DashboardsDeUsuario
            DashboardsDeLosModulos
            DashboardsInternos
        End Enum


    End Class

End Namespace

Namespace eBook.EntityObjects.InternalBooks
    Public Class CLS_DashboardQuestionInfo

        ''' <summary>
        ''' Constant names do not all match the property names. Operator pairs with CompareOperator,
        ''' EnviromentVariable with EnvironmentVariable, and Description has no same-named property,
        ''' so code mapping by name alone would not link these.
        ''' </summary>
        Public Class FieldsNames
            Public Const Id As String = "ID"
            Public Const FilterNAme As String = "VARIABLE"
            Public Const Description As String = "DESCRIPCION"
            Public Const FieldType As String = "TIPO_DATO"
            Public Const FieldTable As String = "TABLADATO"
            Public Const FieldName As String = "CAMPO"
            ''' <summary>
            ''' The brackets escape Operator, a VB keyword, so it can be used as a constant name.
            ''' </summary>
            Public Const [Operator] As String = "COMPARATIVO"
            Public Const DefaultValue As String = "DEFVALUE"
            Public Const ReportId As String = "ID_CONF"
            Public Const HelpId As String = "HELPID"
            Public Const EnviromentVariable As String = "ENVIRONMENTVARIABLE"
            Public Const Obligatorio As String = "Obligatorio"
            Public Const SoloLectura As String = "SoloLectura"
            Public Const FiltroPadre As String = "FiltroPadre"
            Public Const AyudaMultiple As String = "AyudaMultiple"
        End Class


        Public Property Id As Integer
        Public Property FilterName As String
        Public Property FilterPrompt As String
        Public Property FieldType As String
        Public Property FieldTable As String
        Public Property FieldName As String
        Public Property CompareOperator As String
        Public Property DefaultValue As String
        Public Property ReportId As Integer
        Public Property HelpId As Integer
        Public Property EnvironmentVariable As Integer
        Public Property SoloLectura As Boolean
        Public Property Obligatorio As Boolean
        ''' <summary>
        ''' This is the only string here that defaults to String.Empty; the other strings start as
        ''' Nothing until loaded.
        ''' </summary>
        Public Property FiltroPadre As String = String.Empty
        Public Property AyudaMultiple As Boolean

    End Class
End Namespace

Namespace eBook.EntityObjects.InternalBooks

    Public Class CLS_DatabaseConnectionInfo

        ''' <summary>
        ''' SQL is the only member and has value 0, so every new connection info already reports SQL
        ''' as its DatabaseType.
        ''' </summary>
        Public Enum eDatabaseType
            SQL = 0
        End Enum

        Class FieldName
            Public Const Id As String = "num_doc"
            Public Const ProgramName As String = "eProgramName"
            Public Const ProgramSectionName As String = "eProgramSectionName"
            Public Const DatabaseType As String = "eDatabaseType"
            Public Const Server As String = "eServer"
            Public Const Database As String = "eDatabase"
            Public Const UserName As String = "eUserName"
            Public Const Password As String = "ePassword"
        End Class


        Public Property Id As Integer
        ''' <summary>
        ''' The string defaults of String.Empty mean an unfilled connection info has blank server,
        ''' database and credential values rather than Nothing.
        ''' </summary>
        Public Property ProgramName As String = String.Empty
        Public Property ProgramSectionName As String = String.Empty
        Public Property DatabaseType As eDatabaseType
        Public Property Server As String = String.Empty
        Public Property Database As String = String.Empty
        Public Property UserName As String = String.Empty
        Public Property Password As String = String.Empty

    End Class
End Namespace

Namespace eBook.EntityObjects.InternalBooks

    Public Class CLS_EmailAttachmentInfo
        Public Enum eAttachmentType
            None
            Report
        End Enum

        Class FieldName
            Public Const Id = "num_doc"
            Public Const TemplateId = "TemplateId"
            Public Const AttachmentType = "AttachmentType"
            Public Const ContentId = "ContentId"
            Public Const FileName = "FileName"
        End Class


        ''' <summary>
        ''' Browsable(False) hides the database id from a PropertyGrid, and ReadOnly(True) blocks
        ''' editing there even when it is shown.
        ''' </summary>
        <System.ComponentModel.Description("Indicates the control's id assigned in database."),
        System.ComponentModel.Category("Datos"),
        System.ComponentModel.Bindable(False),
        System.ComponentModel.ReadOnly(True),
        System.ComponentModel.Browsable(False),
        System.ComponentModel.DesignOnly(False)> Property Id As Integer


        ''' <summary>
        ''' Hidden and read-only like Id, so the link to the owning template cannot be changed
        ''' through a property grid.
        ''' </summary>
        <System.ComponentModel.Description("Indicates the number id of the template assigned."),
        System.ComponentModel.Category("Datos"),
        System.ComponentModel.Bindable(False),
        System.ComponentModel.ReadOnly(True),
        System.ComponentModel.Browsable(False),
        System.ComponentModel.DesignOnly(False)> Property TemplateId As Integer

        ''' <summary>
        ''' Unlike Id and TemplateId, this property and FileName are Browsable and not ReadOnly.
        ''' They are the only attachment fields a property grid lets the user edit.
        ''' </summary>
        <System.ComponentModel.Description("Indica el nombre de la pestaña de encabezado."),
        System.ComponentModel.Category("Datos"),
        System.ComponentModel.Bindable(False),
        System.ComponentModel.ReadOnly(False),
        System.ComponentModel.Browsable(True),
        System.ComponentModel.DesignOnly(False)> Property ContentId As Integer

        <System.ComponentModel.Description("Indica la descripción larga de la página de encabezado."),
        System.ComponentModel.Category("Datos"),
        System.ComponentModel.Bindable(False),
        System.ComponentModel.ReadOnly(False),
        System.ComponentModel.Browsable(True),
        System.ComponentModel.DesignOnly(False)> Property FileName As String = String.Empty

    End Class

End Namespace

Namespace eBook.EntityObjects.InternalBooks

    Public Class CLS_EmailTemplateInfo
        ''' <summary>
        ''' Values start at 1, so a zero-initialised MailTypes variable matches none of the named
        ''' members.
        ''' </summary>
        Public Enum MailTypes
            Minetra = 1
            Integrador = 2
            ValidaNET = 3
            ReciboNET = 4
        End Enum

        Public Property Id As Integer

        ''' <summary>
        ''' Every visible field of the template is ReadOnly(True), so a property grid shows the
        ''' template without allowing edits to it.
        ''' </summary>
        <System.ComponentModel.Description("Nombre"),
        System.ComponentModel.Category("Datos"),
        System.ComponentModel.Bindable(True),
        System.ComponentModel.Browsable(True),
        System.ComponentModel.DisplayName("Nombre"),
        System.ComponentModel.DesignOnly(False),
        System.ComponentModel.ReadOnly(True)> Public Property Name As String = String.Empty

        <System.ComponentModel.Description("Remitente"),
        System.ComponentModel.Category("Datos"),
        System.ComponentModel.Bindable(True),
        System.ComponentModel.Browsable(True),
        System.ComponentModel.DisplayName("Remitente"),
        System.ComponentModel.DesignOnly(False),
        System.ComponentModel.ReadOnly(True)> Public Property EmailSender As String = String.Empty

        <System.ComponentModel.Description("Nombre a Mostrar"),
        System.ComponentModel.Category("Datos"),
        System.ComponentModel.Bindable(True),
        System.ComponentModel.Browsable(True),
        System.ComponentModel.DisplayName("Nombre a Mostrar"),
        System.ComponentModel.DesignOnly(False),
        System.ComponentModel.ReadOnly(True)> Public Property DisplayName As String = String.Empty

        <System.ComponentModel.Description("Asunto"),
        System.ComponentModel.Category("Datos"),
        System.ComponentModel.Bindable(True),
        System.ComponentModel.Browsable(True),
        System.ComponentModel.DisplayName("Asunto"),
        System.ComponentModel.DesignOnly(False),
        System.ComponentModel.ReadOnly(True)> Public Property Subject As String = String.Empty

        ''' <summary>
        ''' Bindable but not Browsable: the body can be data-bound while staying out of the property
        ''' grid.
        ''' </summary>
        <System.ComponentModel.Description("Cuerpo"),
        System.ComponentModel.Category("Datos"),
        System.ComponentModel.Bindable(True),
        System.ComponentModel.Browsable(False),
        System.ComponentModel.DisplayName("Cuerpo del correo"),
        System.ComponentModel.DesignOnly(False),
        System.ComponentModel.ReadOnly(True)> Public Property Body As String = String.Empty

        ''' <summary>
        ''' DesignOnly(True) marks this property, like IdSec, as settable only at design time in
        ''' designer tooling. Browsable(False) also keeps both out of the grid.
        ''' </summary>
        <System.ComponentModel.Description("Seccion del programa"),
        System.ComponentModel.Category("Datos"),
        System.ComponentModel.Bindable(True),
        System.ComponentModel.Browsable(False),
        System.ComponentModel.DisplayName("Seccion del programa"),
        System.ComponentModel.DesignOnly(True),
        System.ComponentModel.ReadOnly(True)> Public Property ProgramSec As String

        <System.ComponentModel.Description("Id de la seccion"),
        System.ComponentModel.Category("Datos"),
        System.ComponentModel.Bindable(True),
        System.ComponentModel.Browsable(False),
        System.ComponentModel.DisplayName("Id de la seccion"),
        System.ComponentModel.DesignOnly(True),
        System.ComponentModel.ReadOnly(True)> Public Property IdSec As Integer

        <System.ComponentModel.Description("Indica si el correo debe usarse mediante el webservice de minetra."),
        System.ComponentModel.Category("Datos"),
        System.ComponentModel.Bindable(True),
        System.ComponentModel.Browsable(True),
        System.ComponentModel.DisplayName("Enviar x WebService"),
        System.ComponentModel.DesignOnly(False),
        System.ComponentModel.ReadOnly(True)> Public Property SendViaMinetraWebService As Boolean

        ''' <summary>
        ''' Both lists start as Nothing and have no designer attributes; callers must assign them
        ''' before adding file paths or recipients.
        ''' </summary>
        Property FilesPath As List(Of String)
        Property Destinatarios As List(Of String)

    End Class

End Namespace

Namespace eBook.EntityObjects.InternalBooks
    Public Class CLS_FechasInfo

        ''' <summary>
        ''' Constant names match the property names one for one, with Id mapped to the upper-case
        ''' key ID.
        ''' </summary>
        Public Class FieldNames
            Public Const Id As String = "ID"
            Public Const Dia As String = "Dia"
            Public Const Mes As String = "Mes"
            Public Const Descripcion As String = "Descripcion"
        End Class

        Public Property Id As Integer
        ''' <summary>
        ''' Stored as plain integers, so nothing in this class limits Dia or Mes to valid calendar
        ''' ranges.
        ''' </summary>
        Public Property Dia As Integer
        Public Property Mes As Integer
        Public Property Descripcion As String

    End Class
End Namespace
