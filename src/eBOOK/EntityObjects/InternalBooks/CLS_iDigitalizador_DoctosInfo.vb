Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects

Namespace eBook.EntityObjects.InternalBooks

	''' <summary>
	''' Objeto de transferencia para la información de documentos digitalizados.
	''' </summary>
    Public Class CLS_iDigitalizador_DoctosInfo

        ''' <summary>
        ''' Id del documento (controlado por el motor de BD)
        ''' </summary>
        Public Property Id As Integer

        ''' <summary>
        ''' In FieldNames this constant comes after GrupoFirmanteId. Columns are tied to properties
        ''' by name, not by declaration order.
        ''' </summary>
        Public Property Descripcion As String

        ''' <summary>
        ''' Integer here, while CicloId and GrupoFirmanteId in CLS_iCicloFirmaAnticipoInfo are
        ''' Double. Cast the values before joining records of the two types.
        ''' </summary>
        Public Property CicloId As Integer

        Public Property GrupoFirmanteId As Integer

        Public Property ArchivoDir As String

        ''' <summary>
        ''' Kept as text, not a number. Parse it before adding, sorting or comparing sizes, or "10"
        ''' sorts before "9".
        ''' </summary>
        Public Property FileSize As String

        ''' <summary>
        ''' Typed Double, matching the System.Double noted for the FileData column in FieldNames.
        ''' Change both together if the type changes.
        ''' </summary>
        Public Property FileData As Double

        Public Property DocId As Integer

        Public Property BookId As Integer

        Public Property FileType As String

        Public Property FileName As String

        Public Property FileDeleted As Boolean

#Region " Informacion extendida "

		''' <summary> Nombre de los campos de la tabla iDigitalizador_Doctos </summary>
		Public Class FieldNames

			''' <summary> Id - Tipo: System.Integer </summary>
			Public Const Id As String = "Num_Doc"

			''' <summary> CicloId - Tipo: System.Integer </summary>
			Public Const CicloId As String = "CicloId"

			''' <summary> GrupoFirmanteId - Tipo: System.Integer </summary>
			Public Const GrupoFirmanteId As String = "GrupoFirmanteId"

            ''' <summary> Descripcion - Tipo: System.String </summary>
            Public Const Descripcion As String = "Descripcion"

            ''' <summary>
            ''' ArchivoDir - Tipo: System.String
            ''' </summary>
            Public Const ArchivoDir As String = "ArchivoDir"

            ''' <summary>
            ''' FileSize - Tipo: System.String
            ''' </summary>
            Public Const FileSize As String = "FileSize"

            ''' <summary>
            ''' FileData - Tipo: System.Double
            ''' </summary>
            Public Const FileData As String = "FileData"

            ''' <summary>
            ''' DocId - Tipo: System.Integer
            ''' </summary>
            Public Const DocId As String = "DocId"

            ''' <summary>
            ''' BookId - Tipo: System.Integer
            ''' </summary>
            Public Const BookId As String = "BookId"

            ''' <summary>
            ''' FileType - Tipo: System.String
            ''' </summary>
            Public Const FileType As String = "FileType"

            ''' <summary>
            ''' FileName - Tipo: System.String
            ''' </summary>
            Public Const FileName As String = "FileName"

            ''' <summary>
            ''' FileDeleted - Tipo: System.Boolean
            ''' </summary>
            Public Const FileDeleted As String = "FileDeleted"

        End Class

#End Region

	End Class

End Namespace
