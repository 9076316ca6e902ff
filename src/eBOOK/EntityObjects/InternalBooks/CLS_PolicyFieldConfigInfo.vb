' Holds one field mapping inside a policy configuration: the field's name, type and section, plus
' flags for group, charge, credit and capture id. DBFieldName gives the column names, several of
' which differ from the property names. Every property stores and returns its value unchanged.
Namespace eBook.EntityObjects.InternalBooks

    ''' <summary>
    ''' Clase que contiene atributos y metodos que hacen refencia a informacion de los campos 
    ''' que se van a mapear y almacenar en la configuracion de polizas.
    ''' </summary>
    Public Class CLS_PolicyFieldConfigInfo
        ''' <summary>
        ''' Starts the three strings at String.Empty. The four flags are not set and start False.
        ''' </summary>
        Public Sub New()
            _fieldName = String.Empty
            _fieldType = String.Empty
            _sectionType = String.Empty
        End Sub

#Region "Atributos"

        Private _id As Integer
        ''' <summary>
        ''' Stored in the column "IdCaptura". The separate flag IsIdCaptura has its own column
        ''' "IsIdCaptura", so take care not to mix the two.
        ''' </summary>
        Private _configurationId As Integer
        Private _fieldName As String
        Private _fieldType As String
        Private _sectionType As String
        Private _isGroup As Boolean
        ''' <summary>
        ''' IsCharge and IsCredit are independent Booleans. Nothing here stops both, or neither,
        ''' from being True.
        ''' </summary>
        Private _isCharge As Boolean
        Private _isCredit As Boolean
        Private _isIdCaptura As Boolean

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

        Public Property ConfigurationId() As Integer
            Get
                Return _configurationId
            End Get
            Set(ByVal value As Integer)
                _configurationId = value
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

        Public Property FieldType() As String
            Get
                Return _fieldType
            End Get
            Set(ByVal value As String)
                _fieldType = value
            End Set
        End Property

        Public Property SectionType() As String
            Get
                Return _sectionType
            End Get
            Set(ByVal value As String)
                _sectionType = value
            End Set
        End Property

        Public Property IsGroup() As Boolean
            Get
                Return _isGroup
            End Get
            Set(ByVal value As Boolean)
                _isGroup = value
            End Set
        End Property

        Public Property IsCharge() As Boolean
            Get
                Return _isCharge
            End Get
            Set(ByVal value As Boolean)
                _isCharge = value
            End Set
        End Property

        Public Property IsCredit() As Boolean
            Get
                Return _isCredit
            End Get
            Set(ByVal value As Boolean)
                _isCredit = value
            End Set
        End Property

        Public Property IsIdCaptura() As Boolean
            Get
                Return _isIdCaptura
            End Get
            Set(ByVal value As Boolean)
                _isIdCaptura = value
            End Set
        End Property

#End Region '"Propiedades"

#Region "Atributos"

        ''' <summary>
        ''' Three constant names differ from their properties (IsGroupField, IsChargeField,
        ''' IsCreditField against IsGroup, IsCharge, IsCredit). Code matching properties to
        ''' constants by member name must handle those three separately.
        ''' </summary>
        Public Class DBFieldName
            ''' <summary>
            ''' The Id property maps to "Num_doc".
            ''' </summary>
            Public Const Id As String = "Num_doc"
            Public Const ConfigurationId As String = "IdCaptura"
            Public Const FieldName As String = "NombreCampo"
            Public Const FieldType As String = "TipoCampo"
            Public Const SectionType As String = "Seccion"
            Public Const IsGroupField As String = "IsGrupo"
            Public Const IsChargeField As String = "IsCargo"
            Public Const IsCreditField As String = "IsAbono"
            Public Const IsIdCaptura As String = "IsIdCaptura"
        End Class

#End Region '"Atributos"

    End Class

End Namespace
