' Describes one run of a process: its execution key, process code, start and end times, caption,
' description, success flag, attached files, ten general text slots and a project id. Each run
' carries a list of detail rows of the nested field-relation type, each with its own execution key
' and twenty text slots. FieldName and its nested Details class hold a string name for each
' property, so code that reads or writes these values by name can use constants instead of
' literals. Nothing here validates or links the values; the types only carry data.
Namespace eBOOK.EntityObjects.InternalBooks
    Public Class CLS_ResultadoProceso_Info
        Public Sub New()

        End Sub
        ''' <summary>
        ''' Sets only ProcessCode, and StartDate, EndDate and FieldsRelations still take their
        ''' initialiser values, as with the empty constructor.
        ''' </summary>
        Public Sub New(ProcessCode As String)
            Me.ProcessCode = ProcessCode
        End Sub
#Region "Properties"
        Public Property Id As Integer
        Public Property ExecutionKey As String
        Public Property ProcessCode As String
        ''' <summary>
        ''' Evaluated when the object is created, so StartDate holds the construction time unless a
        ''' caller overwrites it.
        ''' </summary>
        Public Property StartDate As Date = Date.Now
        ''' <summary>
        ''' Date is a value type, so an instance never given an end time holds Date.MinValue here
        ''' rather than Nothing.
        ''' </summary>
        Public Property EndDate As Date = Date.MinValue
        Public Property Caption As String
        Public Property Description As String
        Public Property SuccessExecution As Boolean
        Public Property AttachedFiles As String
        Public Property Data0 As String
        Public Property Data1 As String
        Public Property Data2 As String
        Public Property Data3 As String
        Public Property Data4 As String
        Public Property Data5 As String
        Public Property Data6 As String
        Public Property Data7 As String
        Public Property Data8 As String
        Public Property Data9 As String
        Public Property ProjectId As Integer
        ''' <summary>
        ''' Created empty for every instance, so detail rows can be added without a null check,
        ''' though the setter still lets a caller replace it with Nothing.
        ''' </summary>
        Public Property FieldsRelations As List(Of CLS_FieldRelation_Info) = New List(Of CLS_FieldRelation_Info)
#End Region
#Region "Embedded Structure"
        ''' <summary>
        ''' One detail row of a run, and nothing in this class ties DetExecutionKey to the parent's
        ''' ExecutionKey.
        ''' </summary>
        Public Class CLS_FieldRelation_Info
            Public Sub New()

            End Sub
            Public Property Id As Integer
            Public Property DetExecutionKey As String
            Public Property DetData0 As String
            Public Property DetData1 As String
            Public Property DetData2 As String
            Public Property DetData3 As String
            Public Property DetData4 As String
            Public Property DetData5 As String
            Public Property DetData6 As String
            Public Property DetData7 As String
            Public Property DetData8 As String
            Public Property DetData9 As String
            Public Property DetData10 As String
            Public Property DetData11 As String
            Public Property DetData12 As String
            Public Property DetData13 As String
            Public Property DetData14 As String
            Public Property DetData15 As String
            Public Property DetData16 As String
            Public Property DetData17 As String
            Public Property DetData18 As String
            Public Property DetData19 As String
        End Class
#End Region
#Region "Nombre de Campos"
        Public Class FieldName
            ''' <summary>
            ''' Id maps to "NUM_DOC" rather than "Id", the same name used for Id in the other
            ''' FieldName classes here.
            ''' </summary>
            Public Const Id As String = "NUM_DOC"
            Public Const ExecutionKey As String = "ExecutionKey"
            Public Const ProcessCode As String = "ProcessCode"
            Public Const StartDate As String = "StartDate"
            Public Const EndDate As String = "EndDate"
            Public Const Caption As String = "Caption"
            Public Const Description As String = "Description"
            Public Const SuccessExecution As String = "SuccessExecution"
            Public Const AttachedFiles As String = "AttachedFiles"
            Public Const Data0 As String = "Data0"
            Public Const Data1 As String = "Data1"
            Public Const Data2 As String = "Data2"
            Public Const Data3 As String = "Data3"
            Public Const Data4 As String = "Data4"
            Public Const Data5 As String = "Data5"
            Public Const Data6 As String = "Data6"
            Public Const Data7 As String = "Data7"
            Public Const Data8 As String = "Data8"
            Public Const Data9 As String = "Data9"
            Public Const ProjectId As String = "ProjectId"

            Public Class Details
                ''' <summary>
                ''' The detail Id maps to "idDet", which differs from the parent's "NUM_DOC", so the
                ''' two Id names stay distinct.
                ''' </summary>
                Public Const Id As String = "idDet"
                Public Const DetExecutionKey As String = "DetExecutionKey"
                Public Const DetData0 As String = "DetData0"
                Public Const DetData1 As String = "DetData1"
                Public Const DetData2 As String = "DetData2"
                Public Const DetData3 As String = "DetData3"
                Public Const DetData4 As String = "DetData4"
                Public Const DetData5 As String = "DetData5"
                Public Const DetData6 As String = "DetData6"
                Public Const DetData7 As String = "DetData7"
                Public Const DetData8 As String = "DetData8"
                Public Const DetData9 As String = "DetData9"
                Public Const DetData10 As String = "DetData10"
                Public Const DetData11 As String = "DetData11"
                Public Const DetData12 As String = "DetData12"
                Public Const DetData13 As String = "DetData13"
                Public Const DetData14 As String = "DetData14"
                Public Const DetData15 As String = "DetData15"
                Public Const DetData16 As String = "DetData16"
                Public Const DetData17 As String = "DetData17"
                Public Const DetData18 As String = "DetData18"
                Public Const DetData19 As String = "DetData19"
            End Class
        End Class
#End Region
    End Class
End Namespace
