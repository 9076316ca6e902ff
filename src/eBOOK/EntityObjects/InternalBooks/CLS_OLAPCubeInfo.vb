' Holds one OLAP cube definition: name, description, report source id, layout file name and two
' permission flags for print preview and Excel export. FieldName maps the properties to column
' names. Values pass through unchanged.
Namespace eBook.EntityObjects.InternalBooks

    Public Class CLS_OLAPCubeInfo
        ''' <summary>
        ''' Starts the three strings at String.Empty. AllowPrintPreview and AllowExportExcel are not
        ''' set, so they start False, and a new cube allows neither until a caller turns them on.
        ''' </summary>
        Public Sub New()
            _name = String.Empty
            _description = String.Empty
            _layoutFileName = String.Empty
        End Sub

#Region "Atributos"
        Private _id As Integer
        Private _name As String
        Private _description As String
        Private _reportSourceId As Integer
        Private _layoutFileName As String
        Private _allowPrintPreview As Boolean
        Private _allowExportExcel As Boolean
#End Region 'Atributos

#Region "Propiedades"
        Public Property Id() As Integer
            Get
                Return _id
            End Get
            Set(ByVal value As Integer)
                _id = value
            End Set
        End Property

        Public Property Name() As String
            Get
                Return _name
            End Get
            Set(ByVal value As String)
                _name = value
            End Set
        End Property

        Public Property Description() As String
            Get
                Return _description
            End Get
            Set(ByVal value As String)
                _description = value
            End Set
        End Property

        Public Property ReportSourceId() As Integer
            Get
                Return _reportSourceId
            End Get
            Set(ByVal value As Integer)
                _reportSourceId = value
            End Set
        End Property
        ''' <summary>
        ''' LayoutFileName has no constant in FieldName, so it is not among the column names listed
        ''' there.
        ''' </summary>
        Public Property LayoutFileName() As String
            Get
                Return _layoutFileName
            End Get
            Set(ByVal value As String)
                _layoutFileName = value
            End Set
        End Property

        Public Property AllowPrintPreview() As Boolean
            Get
                Return _allowPrintPreview
            End Get
            Set(ByVal value As Boolean)
                _allowPrintPreview = value
            End Set
        End Property

        Public Property AllowExportExcel() As Boolean
            Get
                Return _allowExportExcel
            End Get
            Set(ByVal value As Boolean)
                _allowExportExcel = value
            End Set
        End Property

#End Region '"Propiedades"

        Public Class FieldName
            ''' <summary>
            ''' The Id property maps to "num_doc". Name, Description and ReportSourceId use
            ''' lower-case column names.
            ''' </summary>
            Public Const Id As String = "num_doc"
            Public Const Name As String = "name"
            Public Const Description As String = "description"
            Public Const ReportSourceId As String = "reportsourceid"
            Public Const AllowPrintPreview As String = "AllowPrintPreview"
            Public Const AllowExportExcel As String = "AllowExportExcel"
        End Class
    End Class

End Namespace
