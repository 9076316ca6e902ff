' Stores the link between a configuration key and a named subset as a flat record. FieldNames
' gives the stored field name for each property, with Id stored under NUM_DOC as in the integrator
' page class.
Namespace eBOOK.EntityObjects.InternalBooks

    ''' <summary>
    '''  Pagina del asistente de integracion
    ''' </summary>
    Public Class CLS_IntegratorSubset_Info

#Region "Properties"
        Public Property Id As Integer
        Public Property ConfigurationKey As String
        Public Property SubsetKey As String
        Public Property SubsetName As String
#End Region

#Region "Subclasses, structures"
        Public Class FieldNames
            Public Const Id As String = "NUM_DOC"
            Public Const ConfigurationKey As String = "ConfigurationKey"
            Public Const SubsetKey As String = "SubsetKey"
            Public Const SubsetName As String = "SubsetName"
        End Class
#End Region

    End Class
End Namespace
