' Holds a semaphore configuration tied to a workspace and a schedule. For each of green, yellow
' and red it keeps its own filter id, report id and description, along with a principal report and
' the UsarAgenda flag. The nested FieldName class gives a string key for every property.
Namespace eBook.EntityObjects.InternalBooks
	Public Class CLS_SemaphoreConfigInfo

		Public Property Id As Integer
		Public Property Code As String
		Public Property Name As String
		Public Property Description As String

		Public Property WorkspaceId As Integer
		Public Property ScheduleId As Integer
		''' <summary>
		''' These come in matching green, yellow and red groups, so adding or renaming a color means
		''' changing a filter id, a report id, a description and their keys together.
		''' </summary>
		Public Property GreenFilterId As Integer
		Public Property YellowFilterId As Integer
		Public Property RedFilterId As Integer

		Public Property ReportGreenId As Integer
		Public Property ReportYellowId As Integer
		Public Property ReportRedId As Integer
		Public Property PrincipalReportId As Integer

		Public Property DescriptionGreen As String
		Public Property DescriptionYellow As String
		Public Property DescriptionRed As String

		Public Property UsarAgenda As Boolean

		Public Class FieldName
			''' <summary>
			''' Id uses the key "NUM_DOC". Code, Name and Description use Spanish names, and the
			''' other properties reuse their own names.
			''' </summary>
			Public Const Id As String = "NUM_DOC"

			Public Const Code As String = "Codigo"
			Public Const Name As String = "Nombre"
			Public Const Description As String = "Descripcion"

			Public Const WorkspaceId As String = "WorkspaceId"
			Public Const ScheduleId As String = "ScheduleId"
			Public Const GreenFilterId As String = "GreenFilterId"
			Public Const YellowFilterId As String = "YellowFilterId"
			Public Const RedFilterId As String = "RedFilterId"

			Public Const ReportGreenId As String = "ReportGreenId"
			Public Const ReportYellowId As String = "ReportYellowId"
			Public Const ReportRedId As String = "ReportRedId"
			Public Const PrincipalReportId As String = "PrincipalReportId"
			Public Const DescriptionGreen As String = "DescriptionGreen"
			Public Const DescriptionYellow As String = "DescriptionYellow"
			Public Const DescriptionRed As String = "DescriptionRed"
			Public Const UsarAgenda As String = "UsarAgenda"


		End Class
	End Class
End Namespace
