Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects

Namespace eBook.EntityObjects.InternalBooks

	''' <summary>
	''' Objeto de transferencia para la información anticipos para ciclo de firma.
	''' </summary>
	Public Class CLS_iCicloFirmaAnticipoInfo

		''' <summary>
		''' Id del documento (controlado por el motor de BD)
		''' </summary>
		Public Property Id As Integer

		''' <summary>
		''' Iniciales del usuario que realizó el anticipo
		''' </summary>
		Public Property Iniciales As String


        ''' <summary>
        ''' Motivo o razón del aticipo
        ''' </summary>
        Public Property MotivoAnticipo As String

        ''' <summary>
        ''' Fecha en que se realizó el anticipo
        ''' </summary>
        Public Property FechaAnticipo As Date

        ''' <summary>
        ''' Identificador del ciclo de firma.
        ''' </summary>
        Public Property CicloId As Double
        ''' <summary>
        ''' Identificador del grupo firmante.
        ''' </summary>
        Public Property GrupoFirmanteId As Double
        ''' <summary>
        ''' Identificador del orden del paso origen.
        ''' </summary>
        Public Property OrdenPasoOrigen As Double
        ''' <summary>
        ''' Identificador del orden del paso destino.
        ''' </summary>
        Public Property OrdenPasoDestino As Double
        ''' <summary>
        ''' Clave de la serie del documento
        ''' </summary>
        Public Property ClaveSerie As String
        ''' <summary>
        ''' Folio de la serie del documento
        ''' </summary>
        Public Property FolioSerie As Double
        ''' <summary>
        ''' descripcion del anticipo
        ''' </summary>
        Public Property DescripcionAnticipo As String

        ''' <summary>
        ''' Colección de detalles del documento.
        ''' </summary>
        Public Property Detalle As List(Of CLS_iCicloFirmaAnticipoDETInfo)

#Region " Informacion extendida "

        ''' <summary> Nombre de los campos de la tabla iCicloFirmaAnticipo </summary>
        Public Class FieldNames

            ''' <summary> Id - Tipo: System.Integer </summary>
            Public Const Id As String = "Num_Doc"

            ''' <summary> Iniciales - Tipo: System.String </summary>
            Public Const Iniciales As String = "Iniciales"

            ''' <summary> MotivoAnticipo - Tipo: System.String </summary>
            Public Const MotivoAnticipo As String = "MotivoAnticipo"

            ''' <summary> FechaAnticipo - Tipo: System.DateTime </summary>
            Public Const FechaAnticipo As String = "FechaAnticipo"
            ''' <summary>
            ''' CicloId- Tipo: System.Double
            ''' </summary>
            Public Const CicloId As String = "CicloId"
            ''' <summary>
            ''' GrupoFirmanteId - Tipo: System.Double
            ''' </summary>
            Public Const GrupoFirmanteId As String = "GrupoFirmanteId"
            ''' <summary>
            ''' OrdenPasoOrigen - Tipo: System.Double
            ''' </summary>
            Public Const OrdenPasoOrigen As String = "OrdenPasoOrigen"
            ''' <summary>
            ''' OrdenPasoDestino - Tipo: System.Double
            ''' </summary>
            Public Const OrdenPasoDestino As String = "OrdenPasoDestino"
            ''' <summary>
            ''' ClaveSerie - Tipo: System.String
            ''' </summary>
            Public Const ClaveSerie As String = "ClaveSerie"
            ''' <summary>
            ''' FolioSerie - Tipo: System.Double
            ''' </summary>
            Public Const FolioSerie As String = "FolioSerie"
            ''' <summary>
            ''' DescripcionAnticipo - Tipo: System.String
            ''' </summary>
            Public Const DescripcionAnticipo As String = "DescripcionAnticipo"

        End Class

#End Region

	End Class

End Namespace
