' Holds one schedule configuration as properties, with a nested class of column names for mapping
' data rows. Only the Id property carries component-model attributes, which control how a property
' grid shows it. ToString returns Name, so lists and combo boxes that display objects through
' ToString show the configuration's name.
Namespace eBook.EntityObjects.InternalBooks
Public Class CLS_ScheduleConfigInfo
    Public Class DatabaseFieldName
        Public Const Id As String = "NUM_DOC"
        Public Const Code As String = "Code"
        Public Const Name As String = "Name"
        Public Const Description As String = "Description"
        Public Const BookId As String = "BookId"
        Public Const Help1Id As String = "Help1Id"
        Public Const Help2Id As String = "Help2Id"
        Public Const Help3Id As String = "Help3Id"
        Public Const IsPublic As String = "IsPublic"
        Public Const ViewName As String = "ViewName"
        Public Const SeguimientoAlTerminar As String = "SeguimientoAlTerminar"
        Public Const Notificar As String = "Notificar"
        Public Const CampoFiltroHelp2 As String = "CampoFiltroHelp2"
        Public Const ValorFiltroHelp2 As String = "ValorFiltroHelp2"
        Public Const FiltroCadenaHelp2 As String = "FiltroCadenaHelp2"
        Public Const ReportId1 As String = "ReportId1"
        Public Const ReportId2 As String = "ReportId2"
        Public Const ReportId3 As String = "ReportId3"
        Public Const MailTemplateId1 As String = "MailTemplateId1"
        Public Const MailTemplateId2 As String = "MailTemplateId2"
        Public Const MailTemplateId3 As String = "MailTemplateId3"
        Public Const EsAvanzada As String = "EsAvanzada"
    End Class

    ''' <summary>
    ''' A property grid shows Id under the "Datos" category with this Spanish description text;
    ''' Bindable(False) marks it as not meant for data binding, and ReadOnly(False) keeps it
    ''' editable in the grid.
    ''' </summary>
    <System.ComponentModel.Description("Indica el id de la configuracion de la agenda.")>
    <System.ComponentModel.Bindable(False)>
    <System.ComponentModel.Browsable(True)>
    <System.ComponentModel.Category("Datos")>
    <System.ComponentModel.ReadOnly(False)>
    <System.ComponentModel.DisplayName("Id")>
    <System.ComponentModel.DesignOnly(False)>
    Public Property Id As Integer

    ''' <summary>
    ''' Code, Name and Description start as String.Empty rather than Nothing.
    ''' </summary>
    Public Property Code As String = String.Empty

    Public Property Name As String = String.Empty

    Public Property Description As String = String.Empty

    Public Property BookId As Integer
    Public Property Help1Id As Integer
    Public Property Help2Id As Integer
    Public Property Help3Id As Integer

    Public Property IsPublic As Boolean

    Public Property ViewName As String = String.Empty
    Public Property SeguimientoAlTerminar As Boolean
    Public Property Notificar As Boolean
    ''' <summary>
    ''' The three Help2 filter strings have no initializer, so they start as Nothing, unlike
    ''' ViewName above.
    ''' </summary>
    Public Property CampoFiltroHelp2 As String
    Public Property ValorFiltroHelp2 As String
    Public Property FiltroCadenaHelp2 As String

    ''' <summary>
    ''' Report and mail-template ids start at 0 when unassigned.
    ''' </summary>
    Public Property ReportId1 As Integer
    Public Property ReportId2 As Integer
    Public Property ReportId3 As Integer

    Public Property MailTemplateId1 As Integer
    Public Property MailTemplateId2 As Integer
    Public Property MailTemplateId3 As Integer

    ''' <summary>
    ''' Held as a String, not a Boolean, so whatever text the column holds is kept as is.
    ''' </summary>
    Public Property EsAvanzada As String

    ''' <summary>
    ''' Returns Name unchanged, so a display shows empty text while Name is String.Empty, and
    ''' Nothing if Name has been set to Nothing.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Name
    End Function
End Class
End Namespace
