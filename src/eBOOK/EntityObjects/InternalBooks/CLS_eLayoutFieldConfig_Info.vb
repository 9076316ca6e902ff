Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects

Namespace eBook.EntityObjects.InternalBooks
	''' <summary>
	''' Objeto de transferencia para definicion de campos en documentos de eLayout
	''' </summary>
	''' <remarks>
	''' Nombre de campos de un documento
	''' </remarks>
	Public Class CLS_eLayoutFieldConfig_Info
		' Id eLayoutFieldConfig
		Public Property Id As Integer

		' Id eLayoutBookConfig
		Public Property eLayoutBookConfigId As Integer

		' Nombre del campo
        Public Property FieldName As String

		' Posicion de inicio para extraer el valor del campo
		Public Property ValueIndex As Integer

		' Longitud del valor del campo
        Public Property ValueLenght As Integer

		' Marca el campo como obligatorio
		Public Property IsMandatory As Boolean

#Region " Informacion extendida "

        ''' <summary> Nombre de los campos de la tabla eLayoutFieldConfig </summary>
        Public Class FieldNames
            ''' <summary> Id - Tipo: System.Integer </summary>
            Public Const Id As String = "NUM_DOC"

            ''' <summary> eLayoutBookConfigId - Tipo: System.Integer </summary>
            Public Const eLayoutBookConfigId As String = "eLayoutBookConfigId"

            ''' <summary> FieldName - Tipo: System.String </summary>
            Public Const FieldName As String = "FieldName"

            ''' <summary> ValueIndex - Tipo: System.Integer </summary>
            Public Const ValueIndex As String = "ValueIndex"

            ''' <summary> ValueLenght - Tipo: System.Integer </summary>
            Public Const ValueLenght As String = "ValueLenght"

            ''' <summary> IsMandatory - Tipo: System.Boolean </summary>
            Public Const IsMandatory As String = "IsMandatory"

        End Class

#End Region

	End Class

End Namespace
