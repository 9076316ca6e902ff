Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects
Namespace eBook.EntityObjects.InternalBooks
	''' <summary>
	''' Objeto de transferencia para configuracion de libros de eLayout
	''' </summary>
	''' <remarks>
	''' Numero de libro, Nombre del libro, etc
	''' </remarks>
	Public Class CLS_eLayoutBookConfig_Info
		' Id eLayoutBookConfig
		Public Property Id As Integer

		' Id de la configuracion de eLayout
        Public Property eLayoutConfigId As Integer

		' Numero de libro
        Public Property BookId As Integer

		' Nombre del libro
        Public Property BookName As String

#Region " Informacion extendida "

        ''' <summary> Nombre de los campos de la tabla eLayoutBookConfig </summary>
        Public Class FieldNames
            ''' <summary> Id - Tipo: System.Integer </summary>
            Public Const Id As String = "NUM_DOC"

            ''' <summary> eLayoutConfigId - Tipo: System.Integer </summary>
            Public Const eLayoutConfigId As String = "eLayoutConfigId"

            ''' <summary> BookId - Tipo: System.Integer </summary>
            Public Const BookId As String = "BookId"

            ''' <summary> BookName - Tipo: System.String </summary>
            Public Const BookName As String = "BookName"

        End Class

#End Region

	End Class

End Namespace
