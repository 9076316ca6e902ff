' Describes one button of a visual menu: its key, name, text, kind, focus colour, X/Y position and
' an option id. CLS_MenuVisualInfo collects these objects in its Botones list. Every property
' stores and returns its value unchanged. The nested FieldName class gives the column name for
' each property. Both enums are declared inside the class, so outside code refers to them as
' CLS_MenuVisualBotonInfo.eTipoBoton and CLS_MenuVisualBotonInfo.eColorFoco.
Namespace eBook.EntityObjects.InternalBooks

    Public Class CLS_MenuVisualBotonInfo

        ''' <summary>
        ''' Sets nothing, so strings start as Nothing, Integers as 0, TipoBoton as Boton and
        ''' ColorFoco as Morado, the zero members of their enums.
        ''' </summary>
        Public Sub New()

        End Sub

#Region "Atributos"

        Private _id As Integer
        ''' <summary>
        ''' A plain Integer. Nothing here checks it against the Id of any CLS_MenuVisualInfo, so
        ''' keeping the two in step is up to the caller.
        ''' </summary>
        Private _idMenuVisual As Integer
        Private _clave As String
        Private _nombre As String
        Private _descripcion As String
        Private _tipoBoton As eTipoBoton
        Private _colorFoco As eColorFoco
        ''' <summary>
        ''' The coordinates take any Integer, including negative values. No range is enforced.
        ''' </summary>
        Private _coordenadaX As Integer
        Private _coordenadaY As Integer
        Private _idOpcion As Integer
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

        Public Property IdMenuVisual() As Integer
            Get
                Return _idMenuVisual
            End Get
            Set(ByVal value As Integer)
                _idMenuVisual = value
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

        Public Property TipoBoton() As eTipoBoton
            Get
                Return _tipoBoton
            End Get
            Set(ByVal value As eTipoBoton)
                _tipoBoton = value
            End Set
        End Property

        Public Property ColorFoco() As eColorFoco
            Get
                Return _colorFoco
            End Get
            Set(ByVal value As eColorFoco)
                _colorFoco = value
            End Set
        End Property

        Public Property CoordenadaX() As Integer
            Get
                Return _coordenadaX
            End Get
            Set(ByVal value As Integer)
                _coordenadaX = value
            End Set
        End Property

        Public Property CoordenadaY() As Integer
            Get
                Return _coordenadaY
            End Get
            Set(ByVal value As Integer)
                _coordenadaY = value
            End Set
        End Property

        Public Property IdOpcion() As Integer
            Get
                Return _idOpcion
            End Get
            Set(ByVal value As Integer)
                _idOpcion = value
            End Set
        End Property

#End Region '"Propiedades"

#Region "Enumeraciones"

        ''' <summary>
        ''' Implicit values are Boton 0, Foco 1 and Link 2. Reordering or inserting members changes
        ''' those numbers.
        ''' </summary>
        Public Enum eTipoBoton
            Boton
            Foco
            Link
        End Enum

        ''' <summary>
        ''' Values run from Morado 0 to Naranja 7 in declaration order. A new button therefore
        ''' defaults to Morado.
        ''' </summary>
        Public Enum eColorFoco
            Morado
            Rosa
            Amarillo
            Azul
            Gris
            Verde
            Rojo
            Naranja
        End Enum

#End Region '"Enumeraciones"

#Region "Constantes"

        Public Class FieldName
            ''' <summary>
            ''' The Id property is stored under "NUM_DOC", not "Id".
            ''' </summary>
            Public Const Id As String = "NUM_DOC"
            Public Const IdMenuVisual As String = "IdMenuVisual"
            Public Const Clave As String = "Clave"
            Public Const Nombre As String = "Nombre"
            Public Const Descripcion As String = "Descripcion"
            Public Const TipoBoton As String = "TipoBoton"
            Public Const ColorFoco As String = "ColorFoco"
            Public Const CoordenadaX As String = "CoordenadaX"
            Public Const CoordenadaY As String = "CoordenadaY"
            Public Const IdOpcion As String = "IdOpcion"
        End Class

#End Region '"Constantes"

    End Class

End Namespace
