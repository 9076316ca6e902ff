' Describes a visual menu by key, name, description, image name and image bytes. It also holds the
' list of CLS_MenuVisualBotonInfo buttons placed on it. FieldName lists columns for only the
' scalar text and id properties.
Namespace eBook.EntityObjects.InternalBooks

    Public Class CLS_MenuVisualInfo

        ''' <summary>
        ''' Sets nothing, so Botones and Imagen start as Nothing. A caller must assign a list before
        ''' adding buttons.
        ''' </summary>
        Public Sub New()

        End Sub

#Region "Atributos"
        Private _id As Integer
        Private _clave As String
        Private _nombre As String
        Private _descripcion As String
        Private _nombreImagen As String
        ''' <summary>
        ''' Arrays are reference types: the getter returns and the setter keeps the caller's own
        ''' array, so later changes to it show through this object.
        ''' </summary>
        Private _imagen As Byte()
        Private _botones As List(Of CLS_MenuVisualBotonInfo)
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

        Public Property Clave() As String
            Get
                Return _clave
            End Get
            Set(ByVal value As String)
                _clave = value
            End Set
        End Property

        Public Property Nombre() As String
            Get
                Return _nombre
            End Get
            Set(ByVal value As String)
                _nombre = value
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

        Public Property NombreImagen() As String
            Get
                Return _nombreImagen
            End Get
            Set(ByVal value As String)
                _nombreImagen = value
            End Set
        End Property

        Public Property Imagen() As Byte()
            Get
                Return _imagen
            End Get
            Set(ByVal value() As Byte)
                _imagen = value
            End Set
        End Property

        ''' <summary>
        ''' Returns and stores the list reference itself, so adding to the returned list changes
        ''' this menu's buttons.
        ''' </summary>
        Public Property Botones() As List(Of CLS_MenuVisualBotonInfo)
            Get
                Return _botones
            End Get
            Set(ByVal value As List(Of CLS_MenuVisualBotonInfo))
                _botones = value
            End Set
        End Property

#End Region '"Propiedades"

#Region "Constantes"

        ''' <summary>
        ''' Has no constants for Imagen or Botones, so those two values are not among the column
        ''' names listed here.
        ''' </summary>
        Public Class FieldName
            Public Const Id As String = "NUM_DOC"
            Public Const Clave As String = "Clave"
            Public Const Nombre As String = "Nombre"
            Public Const Descripcion As String = "Descripcion"
            Public Const NombreImagen As String = "NombreImagen"
        End Class

#End Region '"Constantes"

    End Class

End Namespace
