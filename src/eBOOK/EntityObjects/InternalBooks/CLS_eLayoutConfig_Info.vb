Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects

Namespace eBook.EntityObjects.InternalBooks
	''' <summary>
	''' Objeto de transferencia para la configuracion de eLayout
	''' </summary>
	''' <remarks>
	''' Formato del archivo de eLayout
	''' </remarks>
	Public Class CLS_eLayoutConfig_Info
		' Id eLayourConfig
		Public Property Id As Integer

		' Nombre de la configuracion
		Public Property Name As String

		' Descripcion de la configuracion
		Public Property Description As String

		' Extensiond el archivo
		Public Property FileExtention As String

		' Tipo de separacion de registros
		Public Property SeparationType As Integer

		' Caracter separador
		Public Property Separator As String

		' Caracter fin de linea
		Public Property EndLine As String

		' Caracter decimal
		Public Property DecimalSeparator As String


#Region " Informacion extendida "

        ''' <summary> Nombre de los campos de la tabla eLayoutConfig </summary>
        Public Class FieldNames
            ''' <summary> Id - Tipo: System.Integer </summary>
            Public Const Id As String = "NUM_DOC"

            ''' <summary> Name - Tipo: System.String </summary>
            Public Const Name As String = "Name"

            ''' <summary> Description - Tipo: System.String </summary>
            Public Const Description As String = "Description"

            ''' <summary> FileExtention - Tipo: System.String </summary>
            Public Const FileExtention As String = "FileExtention"

            ''' <summary> SeparationType - Tipo: System.Integer </summary>
            Public Const SeparationType As String = "SeparationType"

            ''' <summary> Separator - Tipo: System.String </summary>
            Public Const Separator As String = "Separator"

            ''' <summary> EndLine - Tipo: System.String </summary>
            Public Const EndLine As String = "EndLine"

            ''' <summary> DecimalSeparator - Tipo: System.String </summary>
            Public Const DecimalSeparator As String = "DecimalSeparator"

        End Class

#End Region

        ''' <summary>
        ''' Tipos de separadores
        ''' </summary>
        Public Enum SeparationTypes
			''' <summary> Separador </summary>
			Separador = 0

			''' <summary> Longitud fija </summary>
			Longitud = 1

		End Enum

	End Class

End Namespace
