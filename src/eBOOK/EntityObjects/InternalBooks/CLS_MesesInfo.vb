' Pairs each month column name with its on-screen label, matched by member name between FieldNames
' and FormNames.
Namespace eBook.EntityObjects.InternalBooks

    Public Class CLS_MesesInfo


#Region "Constantes"

        Public Class FieldNames
            Public Const NumeroMes As String = "NumeroMes"
            Public Const NombreMes As String = "NombreMes"

        End Class

        Public Class FormNames
            Public Const NumeroMes As String = "Número De Mes"
            Public Const NombreMes As String = "Nombre De Mes"
        End Class

#End Region 'Constantes

    End Class

End Namespace
