' Holds a training entry for a program, with its description, project number and version, and a
' training video address.
Namespace Chk_Net.EntityObjects

    Public Class CLS_TrainingSatelliteInfo

        Public Sub New()

        End Sub

#Region " Properties "

        Public Property ProgramCode As String
        Public Property Description As String
        ''' <summary>
        ''' Stored as a String, unlike the Date properties elsewhere, so this class does no date
        ''' parsing or checking.
        ''' </summary>
        Public Property CreationDate As String
        Public Property TrainingProject As Integer
        Public Property TrainingProjectVersion As String
        Public Property UrlTrainingVideo As String

#End Region

    End Class

End Namespace
