' Describes one report as auto-properties, with FieldsNames holding the string names that go with
' them and eReportType classifying the report.
Namespace eBook.EntityObjects
  Public Class CLS_ReportInfo

#Region "Properties"
    Public Enum eReportType
      ReportesDeUsuario = 0
      ReportesDeLosModulos = 1
      ReportesInternos = 2
    End Enum

    ''' <summary>
    ''' Constant names do not always match the property they sit beside: IsBasic goes with Basico,
    ''' BookWorkSpaceId with BookWorkspaceId ("TABLERO") and IdMailHelp with MailHelpId, so search
    ''' by value when mapping.
    ''' </summary>
    Public Class FieldsNames
      Public Const Id As String = "ID"
      Public Const Name As String = "NOMBRE"
      Public Const Configuration As String = "CADENA"
      Public Const Basico As String = "BASICO"
      Public Const SQLStatement As String = "SENTENCIASQL"
      Public Const ReporteX As String = "REPORTEX"
      Public Const BookWorkspaceId As String = "TABLERO"
      Public Const StoredProcedure As String = "STOREDPROC"
      Public Const IsActive As String = "ESTATUS"
      Public Const IsCommonTemplate As String = "COMMON_TEMPLATE"
      Public Const GenerateXls As String = "GENERATEXLS"
      Public Const GenerateXml As String = "GENERATEXML"
      Public Const MailHelpId As String = "IdHelpMail"
      Public Const Description As String = "Description"
      Public Const ReportType As String = "ReportType"
      Public Const ActualizarPorChk As String = "ActualizarPorChk"
    End Class

    Public Property Id As Integer
    ''' <summary>
    ''' Name is the only string here without an initializer, so a new instance carries Nothing until
    ''' it is set.
    ''' </summary>
    Public Property Name As String
    Public Property Configuration As String = String.Empty
    Public Property IsBasic As Boolean = False
    Public Property SQLStatement As String = String.Empty
    Public Property ReporteX As Boolean = True
    Public Property BookWorkSpaceId As Integer
    Public Property StoredProcedure As String = String.Empty
    Public Property IsActive As Boolean = True
    Public Property IsCommonTemplate As Boolean = False
    Public Property GenerateXls As Boolean
    Public Property GenerateXml As Boolean
    Public Property IdMailHelp As Integer
    Public Property Description As String = String.Empty
    ''' <summary>
    ''' No initializer, so it starts at 0, which is ReportesDeUsuario; ReporteX, IsActive and
    ''' ActualizarPorChk instead start True.
    ''' </summary>
    Public Property ReportType As eReportType

    Public Property ActualizarPorChk As Boolean = True
#End Region

  End Class
End Namespace
