Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects

Namespace eBook.EntityObjects.InternalBooks

	''' <summary>
	''' Objeto de transferencia para la información de notas documentos para ciclo de firma.
	''' </summary>
	Public Class CLS_iCicloFirmaDocNotasInfo

        ''' <summary>
        ''' Id del documento (controlado por el motor de BD)
        ''' </summary>
        Public Property Id As Integer

        ''' <summary>
        ''' Held as Double, like CicloId in CLS_iCicloFirmaAnticipoInfo.
        ''' CLS_iDigitalizador_DoctosInfo keeps its CicloId as Integer, so convert the value when
        ''' comparing ids across these objects.
        ''' </summary>
        Public Property IdCiclo As Double

        Public Property BookIdDoc As Double

        Public Property IdDocumento As Double

        Public Property ClaveUsuario As String

        Public Property Nota As String

        ''' <summary>
        ''' This is a Boolean, but Cancelado in CLS_iCicloFirmaAnticipoDETInfo is an Integer with 1
        ''' for true and 0 for false. Read and write each column with its own type.
        ''' </summary>
        Public Property Cancelado As Boolean

#Region " Informacion extendida "

		''' <summary> Nombre de los campos de la tabla iCicloFirmaDocNotas </summary>
		Public Class FieldNames

			''' <summary> Id - Tipo: System.Integer </summary>
			Public Const Id As String = "Num_Doc"

            ''' <summary>
            ''' IdCiclo - tipo : System.Double
            ''' </summary>
            Public Const IdCiclo As String = "IdCiclo"

            ''' <summary>
            ''' BookIdDoc - tipo : System.Double
            ''' </summary>
            Public Const BookIdDoc As String = "BookIdDoc"

            ''' <summary>
            ''' IdDocumento - tipo : System.Double
            ''' </summary>
            Public Const IdDocumento As String = "IdDocumento"

            ''' <summary>
            ''' ClaveUsuario - tipo : System.String
            ''' </summary>
            Public Const ClaveUsuario As String = "ClaveUsuario"

            ''' <summary>
            ''' Nota - tipo : System.String
            ''' </summary>
            Public Const Nota As String = "Nota"

            ''' <summary>
            ''' Cancelado - tipo : System.Boolean
            ''' </summary>
            Public Const Cancelado As String = "Cancelado"


        End Class

#End Region

	End Class

End Namespace
