Namespace eBOOK.EntityObjects.InternalBooks
    ''' <summary>
    ''' Representa la entidad de configuración de las acciones que se realizan en un proceso
    ''' </summary>
    Public Class CLS_ProcesoModulo_Info

#Region "Properties"
        Public Property Id As Integer
        Public Property Code As String
        Public Property Name As String
        Public Property Description As String
        Public Property ModuleName As String
#End Region

#Region "Subclasses, structures"
        ''' <summary>
        ''' This class is named FieldName, singular, as in CLS_Notificacion_Info. The integration
        ''' entities use FieldNames.
        ''' </summary>
        Public Class FieldName
            ''' <summary>
            ''' Id maps to column NUM_DOC. The other constants equal their property names.
            ''' </summary>
            Public Const Id As String = "NUM_DOC"
            Public Const Code As String = "Code"
            Public Const Name As String = "Name"
            Public Const Description As String = "Description"
            Public Const ModuleName As String = "ModuleName"
        End Class
#End Region

    End Class
End Namespace
