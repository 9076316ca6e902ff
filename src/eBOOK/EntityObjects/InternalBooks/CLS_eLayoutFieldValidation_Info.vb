Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects

Namespace eBook.EntityObjects.InternalBooks
	''' <summary>
	''' Objeto de transferencia para la configuracion de las validaciones que se ejecutan a cada campo de un tipo de documento
	''' </summary>
	''' <remarks>
	''' Validaciones de los campos de un documento
	''' </remarks>
	Public Class CLS_eLayoutFieldValidation_Info
		' Id eLayoutFieldValidation
		Public Property Id As Integer

		' Id eLayoutFieldConfig
        Public Property eLayoutFieldConfigId As Integer

		' Nivel de riesgo que identifica la validacion
        Public Property LevelRisk As Double

        ' Mensaje de alerta de la validacion
        Public Property MessageAlert As String


		' Identificador del tipo de comparador que ejecuta la validación
		Public Property ComparatorType As Integer

		' Valor de comparación para ejecutar el comparador
		Public Property ComparatorValue As String

		' Expresion regular con la que se va a evaluar el campo para cumplir con la validacion
        Public Property Regex As String

#Region " Informacion extendida "

        ''' <summary> Nombre de los campos de la tabla eLayoutFieldValidation </summary>
        Public Class FieldNames
            ''' <summary> Id - Tipo: System.Integer </summary>
            Public Const Id As String = "NUM_DOC"

            ''' <summary> eLayoutFieldConfigId - Tipo: System.Integer </summary>
            Public Const eLayoutFieldConfigId As String = "eLayoutFieldConfigId"

            ''' <summary> LevelRisk - Tipo: System.Double </summary>
            Public Const LevelRisk As String = "LevelRisk"

            ''' <summary> MessageAlert - Tipo: System.String </summary>
            Public Const MessageAlert As String = "MessageAlert"

            ''' <summary> ComparatorType - Tipo: System.Integer </summary>
            Public Const ComparatorType As String = "ComparatorType"

            ''' <summary> ComparatorValue - Tipo: System.String </summary>
            Public Const ComparatorValue As String = "ComparatorValue"

            ''' <summary> Regex - Tipo: System.String </summary>
            Public Const Regex As String = "Regex"

        End Class

#End Region

	End Class

End Namespace
