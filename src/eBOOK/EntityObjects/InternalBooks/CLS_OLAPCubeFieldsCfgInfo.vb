' Holds the display settings of one field in an OLAP cube: the owning cube id, field name,
' caption, width, format string, format type and area. The constructor gives defaults. FieldNames
' gives the column name for each property. Values pass through unchanged.
Namespace eBook.EntityObjects.InternalBooks

    Public Class CLS_OLAPCubeFieldsCfgInfo
        ''' <summary>
        ''' Starts the three strings at String.Empty and Width at 112. formatType and area are not
        ''' set, so they start at 0.
        ''' </summary>
        Public Sub New()
            _fieldName = String.Empty
            _caption = String.Empty
            ' The default width whenever a record is built without setting Width. For example, a
            ' new object reports Width = 112 until something assigns another value.
            _width = 112
            _formatString = String.Empty
        End Sub

#Region "Atributos"
        Private _id As Integer
        Private _olapCubeId As Integer
        Private _fieldName As String
        Private _caption As String
        Private _width As Integer
        Private _formatString As String
        ''' <summary>
        ''' formatType and area are bare Integers. No named values are defined for them here, and
        ''' any number is accepted.
        ''' </summary>
        Private _formatType As Integer
        Private _area As Integer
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

        Public Property OLAPCubeId() As Integer
            Get
                Return _olapCubeId
            End Get
            Set(ByVal value As Integer)
                _olapCubeId = value
            End Set
        End Property

        Public Property FieldName() As String
            Get
                Return _fieldName
            End Get
            Set(ByVal value As String)
                _fieldName = value
            End Set
        End Property

        Public Property Caption() As String
            Get
                Return _caption
            End Get
            Set(ByVal value As String)
                _caption = value
            End Set
        End Property

        Public Property Width() As Integer
            Get
                Return _width
            End Get
            Set(ByVal value As Integer)
                _width = value
            End Set
        End Property

        Public Property formatString() As String
            Get
                Return _formatString
            End Get
            Set(ByVal value As String)
                _formatString = value
            End Set
        End Property
        Public Property formatType() As Integer
            Get
                Return _formatType
            End Get
            Set(ByVal value As Integer)
                _formatType = value
            End Set
        End Property
        Public Property area() As Integer
            Get
                Return _area
            End Get
            Set(ByVal value As Integer)
                _area = value
            End Set
        End Property

#End Region '"Propiedades"

        Public Class FieldNames
            ''' <summary>
            ''' The Id property maps to "num_doc". Several other column names are lower case
            ''' ("fieldname", "caption", "width"), so match them exactly as written.
            ''' </summary>
            Public Const Id As String = "num_doc"
            Public Const OLAPCubeId As String = "OLAPCubeId"
            Public Const FieldName As String = "fieldname"
            Public Const Caption As String = "caption"
            Public Const Width As String = "width"
            Public Const formatString As String = "formatString"
            Public Const formatType As String = "formatType"
            Public Const area As String = "area"
        End Class
    End Class

End Namespace
