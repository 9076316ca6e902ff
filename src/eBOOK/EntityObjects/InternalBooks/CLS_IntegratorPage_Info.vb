' Holds one page of an integration assistant as a plain data object: its identity, order,
' capture-or-query role, linked book, view and report, and a list of parent-to-child field
' pairings. The nested FieldNames constants give the stored field name for each property. The
' nested enums carry Description attributes with display text for each choice.
Namespace eBOOK.EntityObjects.InternalBooks

    ''' <summary>
    '''  Pagina del asistente de integracion 
    ''' </summary>
    Public Class CLS_IntegratorPage_Info
#Region "Properties"
        Public Property Id As Integer
        Public Property ConfigurationKey As String
        Public Property Name As String
        Public Property Description As String
        Public Property RelationType As eRelationType
        Public Property OrderIndex As Integer
        Public Property PageType As ePageType
        Public Property BookName As String
        Public Property ViewKey As String
        Public Property ReportType As eReportType
        Public Property ReportKey As String
        ''' <summary>
        ''' Starts as an empty list, so pairings can be added without a null check. FieldNames has
        ''' no entry for this property; the column names for its rows are in FieldNames.Details.
        ''' </summary>
        Public Property FieldsRelations As List(Of CLS_FieldRelation_Info) = New List(Of CLS_FieldRelation_Info)
        Public Property ImportExportExcel As Boolean
#End Region

#Region "Subclasses, structures"
        Public Class FieldNames
            ''' <summary>
            ''' The key is stored under NUM_DOC rather than under the property name, unlike every
            ''' other constant in this class.
            ''' </summary>
            Public Const Id As String = "NUM_DOC"
            Public Const ConfigurationKey As String = "ConfigurationKey"
            Public Const Name As String = "Name"
            Public Const Description As String = "Description"
            Public Const RelationType As String = "RelationType"
            Public Const OrderIndex As String = "OrderIndex"
            Public Const PageType As String = "PageType"
            Public Const BookName As String = "BookName"
            Public Const ViewKey As String = "ViewKey"
            Public Const ReportType As String = "ReportType"
            Public Const ReportKey As String = "ReportKey"
            Public Const ImportExportExcel As String = "ImportExportExcel"

            ''' <summary>
            ''' Column names for one FieldsRelations row, one for each property of
            ''' CLS_FieldRelation_Info.
            ''' </summary>
            Public Class Details
                Public Const Id As String = "idDet"
                Public Const ParentFieldName As String = "ParentFieldName"
                Public Const FieldName As String = "FieldName"
            End Class
        End Class

        Public Class CLS_FieldRelation_Info
            Public Property Id As Integer
            Public Property ParentFieldName As String
            Public Property FieldName As String
        End Class

        ''' <summary>
        ''' ONE_TO_ONE has value 0, so it is the RelationType of any new page until it is assigned.
        ''' CAPTURE and REPORT are likewise the defaults for PageType and ReportType.
        ''' </summary>
        Public Enum eRelationType
            <ComponentModel.Description("Uno a Uno")> ONE_TO_ONE
            <ComponentModel.Description("Uno a Muchos")> ONE_TO_MANY
        End Enum

        Public Enum ePageType
            <ComponentModel.Description("Captura")> CAPTURE
            <ComponentModel.Description("Consulta")> QUERY
        End Enum

        Public Enum eReportType
            <ComponentModel.Description("Reporte")> REPORT
            <ComponentModel.Description("Dashboard")> DASHBOARD
            <ComponentModel.Description("Cubo de datos")> OLAPCUBE
        End Enum
#End Region

    End Class
End Namespace
