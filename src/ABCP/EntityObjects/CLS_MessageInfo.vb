' Holds one message record as plain auto-properties, with a nested FieldName class of field-name
' strings and two enums for the message kind and its read state. The class has no behaviour of its
' own. Code that fills or saves an instance must pair each property with its FieldName constant by
' hand, and the names do not always match: MessageType pairs with Type, and NeedReadConfirmation
' pairs with RequireConfirmation.
Namespace ABCP.EntityObjects
    Public Class CLS_MessageInfo
#Region "-- Properties --"
        Public Property Id() As Integer
        ''' <summary>
        ''' Defaults to eMessageType.Message because that member has value 0, which is the default
        ''' of an unset Integer-based enum.
        ''' </summary>
        Public Property MessageType() As CLS_MessageInfo.eMessageType
        ''' <summary>
        ''' A new instance starts with Status Read, not New, because Read is 0, so code that creates
        ''' an unread message has to set New explicitly.
        ''' </summary>
        Public Property Status() As eStatus
        Public Property DestinationId() As Integer
        ''' <summary>
        ''' The string properties in this class have no initializer and stay Nothing until assigned,
        ''' unlike most strings in the user classes.
        ''' </summary>
        Public Property SenderName() As String
        Public Property CreationDate() As Date
        Public Property CreationHour() As String
        Public Property InitialDate() As Date
        Public Property FinalDate() As Date
        ''' <summary>
        ''' The single Message string has no FieldName entry of its own. FieldName instead lists
        ''' five separate lines, MessageLine1 to MessageLine5, so any joining or splitting between
        ''' them happens outside this class.
        ''' </summary>
        Public Property Message As String
        Public Property SenderId() As Integer
        Public Property NeedReadConfirmation() As Boolean
        Public Property Asunto() As String
        Public Property Ubicacion() As String
        Public Property ScheduleCode() As String
        Public Property ActivityId() As Integer
        Public Property HTMLField() As String
        Public Property IdConfirmationMessage() As Integer
        Public Property DestinoMails() As String
        Public Property IdHelp1() As Integer
        Public Property IdHelp2() As Integer
        Public Property IdHelp3() As Integer
        Public Property Ayuda1() As String
        Public Property Ayuda2() As String
        Public Property Ayuda3() As String
        Public Property InitialHour() As String
#End Region
#Region "-- Constants --"
        ''' <summary>
        ''' Holds constant strings only, and no property reads them, so keeping them in step with
        ''' the properties above is manual.
        ''' </summary>
        Public Class FieldName
            Public Const Id As String = "ID"
            Public Const Type As String = "MTIPO__77"
            Public Const Status As String = "MSTATUS77"
            Public Const DestinationId As String = "MCVEDES77"
            Public Const SenderName As String = "MNOMORI77"
            Public Const CreationDate As String = "MFHACAP77"
            Public Const CreationHour As String = "MHRACAP77"
            Public Const InitialDate As String = "MFHAINI77"
            Public Const FinalDate As String = "MFHAFIN77"
            Public Const MessageLine1 As String = "MLINEA177"
            Public Const MessageLine2 As String = "MLINEA277"
            Public Const MessageLine3 As String = "MLINEA377"
            Public Const MessageLine4 As String = "MLINEA477"
            Public Const MessageLine5 As String = "MLINEA577"
            Public Const SenderId As String = "MSENDER77"
            Public Const RequireConfirmation As String = "MCONFIRM77"
            Public Const Asunto As String = "mAsunto"
            Public Const Ubicacion As String = "mUbicacion"
            Public Const ScheduleCode As String = "ScheduleCode"
            Public Const ActivityId As String = "ActivityId"
            Public Const HTMLField As String = "HTMLField"
            Public Const IdConfirmationMessage As String = "MCIDCONFIRM77"
            Public Const DestinoMails As String = "DestinoMails"

            Public Const IdHelp1 As String = "IdHelp1"
            Public Const IdHelp2 As String = "IdHelp2"
            Public Const IdHelp3 As String = "IdHelp3"
            Public Const Ayuda1 As String = "Ayuda1"
            Public Const Ayuda2 As String = "Ayuda2"
            Public Const Ayuda3 As String = "Ayuda3"
            Public Const InitialHour As String = "MHORAINI"
        End Class
#End Region
#Region "-- Enumerations --"

        Public Enum eMessageType As Integer
            Message = 0
            Flag = 1
        End Enum

        Public Enum eStatus As Integer
            Read = 0
            [New] = 1
        End Enum
#End Region

    End Class
End Namespace
