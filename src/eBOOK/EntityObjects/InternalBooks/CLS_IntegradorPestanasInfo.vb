' Holds one configuration record as plain get/set properties. The record ties a named page to a
' book, a view, an order position and a relation that is either one-to-one or one-to-many through
' a named field. The nested FieldName class gives the column name for each property, so code that
' reads or writes records looks names up there instead of using the property names. No property
' checks or changes a value; callers must keep them consistent.
Namespace eBook.EntityObjects.InternalBooks

    Public Class CLS_IntegradorPestanasInfo
        ''' <summary>
        ''' Sets three of the four string fields to String.Empty so they read as empty rather than
        ''' Nothing. _campoPadreRelacional is not set here and stays Nothing until assigned. Every
        ''' Integer starts at 0 and RelationType starts at OneToOne, its zero value.
        ''' </summary>
        Public Sub New()
            _pageName = String.Empty
            _pageDescription = String.Empty
            _relationFieldName = String.Empty
        End Sub

#Region "Atributos"
        Private _id As Integer
        Private _bookId As Integer
        Private _pageName As String
        Private _pageDescription As String
        ''' <summary>
        ''' Defaults to OneToOne because that member has the value 0.
        ''' </summary>
        Private _relationType As eRelationType
        Private _relationFieldName As String
        Private _idConfiguracion As Integer
        Private _viewId As Integer
        Private _orderIndex As Integer
        ''' <summary>
        ''' The only string field the constructor leaves as Nothing.
        ''' </summary>
        Private _campoPadreRelacional As String

#End Region '"Atributos"

#Region "Propiedades"
        Public Property Id() As Integer
            Get
                Return _id
            End Get
            Set(ByVal value As Integer)
                _id = value
            End Set
        End Property
        Public Property BookId() As Integer
            Get
                Return _bookId
            End Get
            Set(ByVal value As Integer)
                _bookId = value
            End Set
        End Property
        Public Property PageName() As String
            Get
                Return _pageName
            End Get
            Set(ByVal value As String)
                _pageName = value
            End Set
        End Property
        Public Property PageDescription() As String
            Get
                Return _pageDescription
            End Get
            Set(ByVal value As String)
                _pageDescription = value
            End Set
        End Property
        Public Property RelationType() As eRelationType
            Get
                Return _relationType
            End Get
            Set(ByVal value As eRelationType)
                _relationType = value
            End Set
        End Property
        ''' <summary>
        ''' Its column is named "RelationField", not "RelationFieldName"; use
        ''' FieldName.RelationFieldName rather than the property name.
        ''' </summary>
        Public Property RelationFieldName() As String
            Get
                Return _relationFieldName
            End Get
            Set(ByVal value As String)
                _relationFieldName = value
            End Set
        End Property
        Public Property IdConfiguracion() As Integer
            Get
                Return _idConfiguracion
            End Get
            Set(ByVal value As Integer)
                _idConfiguracion = value
            End Set
        End Property
        Public Property ViewId() As Integer
            Get
                Return _viewId
            End Get
            Set(ByVal value As Integer)
                _viewId = value
            End Set
        End Property
        Public Property OrderIndex() As Integer
            Get
                Return _orderIndex
            End Get
            Set(ByVal value As Integer)
                _orderIndex = value
            End Set
        End Property

        Public Property CampoPadreRelacional() As String
            Get
                Return _campoPadreRelacional
            End Get
            Set(ByVal value As String)
                _campoPadreRelacional = value
            End Set
        End Property

#End Region '"Propiedades"

#Region "Enumeraciones"
        ''' <summary>
        ''' Members take the implicit values 0 and 1 in declaration order, so inserting or
        ''' reordering members changes the number each name maps to.
        ''' </summary>
        Public Enum eRelationType
            OneToOne
            OneToMany
        End Enum

#End Region '"Enumeraciones"

#Region "Constantes"
        ''' <summary>
        ''' Const values are compiled into the code that uses them, so changing one here needs those
        ''' callers rebuilt.
        ''' </summary>
        Public Class FieldName
            ''' <summary>
            ''' The Id property maps to the column "num_doc", not "Id".
            ''' </summary>
            Public Const Id As String = "num_doc"
            Public Const BookId As String = "BookId"
            Public Const PageName As String = "PageName"
            Public Const PageDescription As String = "PageDescription"
            Public Const RelationType As String = "RelationType"
            Public Const RelationFieldName As String = "RelationField"
            Public Const IdConfiguracion As String = "IdConfiguracion"
            Public Const ViewId As String = "ViewId"
            Public Const OrderIndex As String = "OrderIndex"
            Public Const CampoPadreRelacional As String = "CampoPadreRelacional"
        End Class

#End Region '"Constantes"
    End Class


End Namespace
