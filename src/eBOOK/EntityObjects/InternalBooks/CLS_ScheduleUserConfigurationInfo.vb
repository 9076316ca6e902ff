' Holds one user's schedule display settings: the visible hour range, the slot interval, how many
' days ahead to look, and whether expired activities are shown. It also holds duration, text and
' background colors for a base state and four further states, plus grouping, view, snapping,
' calendar placement and permission options. The class only stores values and does no parsing or
' validation. The nested FieldName class gives each setting a string key under the same name as
' its property.
Namespace eBook.EntityObjects.InternalBooks
	Public Class CLS_ScheduleUserConfigurationInfo

		''' <summary>
		''' The start and end hours are kept as plain text, and this class never checks their format
		''' or that the start comes before the end.
		''' </summary>
		Public Property InitialHour As String
		Public Property FinalHour As String
		''' <summary>
		''' Interval, AnticipationDays, SnapToCells and CalendarLocation are unchecked integers, so
		''' zero or negative values are stored as given.
		''' </summary>
		Public Property Interval As Integer
		Public Property AnticipationDays As Integer
		Public Property ViewExpiredActivities As Boolean


		''' <summary>
		''' Each state has a matching set of three colors: duration, text and background. Any color
		''' that is never assigned keeps the default structure value, which equals Color.Empty.
		''' </summary>
		Public Property DurationColor As Drawing.Color
		Public Property TextColor As Drawing.Color
		Public Property BackgroundColor As Drawing.Color

		Public Property DurationInProcessColor As Drawing.Color
		Public Property TextInProcessColor As Drawing.Color
		Public Property BackgroundInProcessColor As Drawing.Color


		Public Property DurationFinishedColor As Drawing.Color
		Public Property TextFinishedColor As Drawing.Color
		Public Property BackgroundFinishedColor As Drawing.Color

		Public Property DurationCancelledColor As Drawing.Color
		Public Property TextCancelledColor As Drawing.Color
		Public Property BackgroundCancelledColor As Drawing.Color


		''' <summary>
		''' The Finalizado set is separate from the Finished set and has its own keys, so the two
		''' can hold different colors.
		''' </summary>
		Public Property DurationFinalizadoColor As Drawing.Color
		Public Property TextFinalizadoColor As Drawing.Color
		Public Property BackgroundFinalizadoColor As Drawing.Color

		''' <summary>
		''' Setting these to 0 matches the Integer default, so they behave like the other integer
		''' settings when nothing is assigned.
		''' </summary>
		Public Property GroupType As Integer = 0
		Public Property ActiveViewType As Integer = 0
		Public Property WorkTimeOnly As Boolean
		Public Property SnapToCells As Integer
		Public Property CalendarLocation As Integer
		Public Property AllowShowMultiSchedule As Boolean
		Public Property AllowScheduleChange As Boolean

		Public Class FieldName


			Public Const InitialHour As String = "HINI"
			Public Const FinalHour As String = "HFIN"
			Public Const Interval As String = "INTER"
			Public Const AnticipationDays As String = "DANT"
			Public Const ViewExpiredActivities As String = "PVEN"


			Public Const DurationColor As String = "CDUR"
			Public Const TextColor As String = "CTEX"
			Public Const BackgroundColor As String = "CFON"


			Public Const DurationInProcessColor As String = "CDURP"
			Public Const TextInProcessColor As String = "CTEXP"
			Public Const BackgroundInProcessColor As String = "CFONP"


			Public Const DurationFinishedColor As String = "CDURT"
			Public Const TextFinishedColor As String = "CTEXT"
			Public Const BackgroundFinishedColor As String = "CFONT"


			Public Const DurationCancelledColor As String = "CDURC"
			Public Const TextCancelledColor As String = "CTEXC"
			Public Const BackgroundCancelledColor As String = "CFONC"


			Public Const DurationFinalizadoColor As String = "CDURF"
			Public Const TextFinalizadoColor As String = "CTEXF"
			Public Const BackgroundFinalizadoColor As String = "CFONF"

			Public Const GroupType As String = "GroupType"
			Public Const ActiveViewType As String = "ActiveViewType"
			Public Const SnapToCells As String = "SnapToCells"
			Public Const WorkTimeOnly As String = "WorkTimeOnly"
			Public Const CalendarLocation As String = "CalendarLocation"
			Public Const AllowShowMultiSchedule As String = "AllowShowMultiSchedule"
			Public Const AllowScheduleChange As String = "AllowScheduleChange"
		End Class
	End Class
End Namespace
