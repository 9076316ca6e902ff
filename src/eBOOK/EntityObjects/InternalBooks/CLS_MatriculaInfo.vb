' Holds one record of a series, its description and an integer NextFol, with DatabaseFieldNames
' giving the column name for each property. Values pass through unchanged.
Namespace eBook.EntityObjects.InternalBooks

    Public Class CLS_MatriculaInfo

        ''' <summary>
        ''' Nothing is set here, so Serie and Descripcion start as Nothing and both Integers start
        ''' at 0.
        ''' </summary>
        Public Sub New()

        End Sub

#Region "Atributos"

        Private _nextFol As Integer
        Private _descripcion As String
        Private _serie As String
        Private _id As Integer
#End Region '"Atributos"

#Region "Propiedades"

        Public Property NextFol() As Integer
            Get
                Return _nextFol
            End Get
            Set(ByVal value As Integer)
                _nextFol = value
            End Set
        End Property

        Public Property Descripcion() As String
            Get
                Return _descripcion
            End Get
            Set(ByVal value As String)
                _descripcion = value
            End Set
        End Property

        Public Property Serie() As String
            Get
                Return _serie
            End Get
            Set(ByVal value As String)
                _serie = value
            End Set
        End Property

        Public Property Id() As Integer
            Get
                Return _id
            End Get
            Set(ByVal value As Integer)
                _id = value
            End Set
        End Property

#End Region '"Propiedades"
#Region "Constantes"

        Public Class DatabaseFieldNames
            ''' <summary>
            ''' The Id property is stored under "Num_Doc", not "Id".
            ''' </summary>
            Public Const Id As String = "Num_Doc"
            Public Const Serie As String = "Serie"
            Public Const Descripcion As String = "Descripcion"
            Public Const NextFol As String = "NextFol"
        End Class

#End Region '"Constantes"
    End Class

End Namespace
