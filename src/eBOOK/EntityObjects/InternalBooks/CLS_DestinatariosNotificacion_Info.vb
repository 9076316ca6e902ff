Namespace eBOOK.EntityObjects.InternalBooks
    ''' <summary>One recipient of a notification (CLS_Notificacion_Info.Destinatarios).</summary>
    Public Class CLS_DestinatariosNotificacion_Info
    End Class
End Namespace
