' Describes how one notification is configured: the process and code it belongs to, its sending
' method and sender, its email template, the table and detail fields to show, a sending rule
' string, and its recipient list. FieldName gives the stored field name for each scalar property.
Namespace eBOOK.EntityObjects.InternalBooks
    ''' <summary>
    ''' Representa la entidad de configuración de las notificaciones
    ''' </summary>
    Public Class CLS_Notificacion_Info

#Region "Properties"
        Public Property Id As Integer
        Public Property NotificationCode As String
        Public Property ProcessCode As String
        Public Property Name As String
        Public Property Description As String
        Public Property SendingMethod As eSendingMethod
        Public Property EmailTemplateName As String
        Public Property VariableId As Integer
        Public Property AttachResult As Boolean
        Public Property TableFields As String
        Public Property Sender As String
        Public Property TableFieldsdetails As String
        Public Property GroupFieldDetails As String
        Public Property NumberFieldsToDisplay As Integer
        Public Property SendingRule As String
        ''' <summary>
        ''' This list is not initialized, so it is Nothing on a new instance until it is assigned.
        ''' FieldName has no constant for it.
        ''' </summary>
        Public Property Destinatarios As List(Of CLS_DestinatariosNotificacion_Info)
#End Region

#Region "Subclasses, structures"
        Public Class FieldName
            ''' <summary>
            ''' Id is stored under NUM_DOC, as in the integrator classes. Every other constant here
            ''' repeats its property name exactly.
            ''' </summary>
            Public Const Id As String = "NUM_DOC"
            Public Const NotificationCode As String = "NotificationCode"
            Public Const ProcessCode As String = "ProcessCode"
            Public Const Name As String = "Name"
            Public Const Description As String = "Description"
            Public Const SendingMethod As String = "SendingMethod"
            Public Const EmailTemplateName As String = "EmailTemplateName"
            Public Const VariableId As String = "VariableId"
            Public Const AttachResult As String = "AttachResult"
            Public Const TableFields As String = "TableFields"
            Public Const Sender As String = "Sender"
            Public Const TableFieldsdetails As String = "TableFieldsdetails"
            Public Const GroupFieldDetails As String = "GroupFieldDetails"
            Public Const NumberFieldsToDisplay As String = "NumberFieldsToDisplay"
            Public Const SendingRule As String = "SendingRule"
        End Class

        ''' <summary>
        ''' NINGUNO has value 0, so it is the SendingMethod of any new instance until one is
        ''' assigned.
        ''' </summary>
        Public Enum eSendingMethod
            NINGUNO
            MINETRA
            SENDGRID
            TELLME
        End Enum
#End Region

    End Class
End Namespace
