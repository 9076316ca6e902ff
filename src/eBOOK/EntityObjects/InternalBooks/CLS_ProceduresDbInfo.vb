' Describes a database procedure entry: code, name, description, the stored procedure name,
' whether it runs in interactive mode and a confirmation message. DataBaseFieldNames maps each
' property to its column name. The object stores these values only and runs nothing itself.
Namespace eBook.EntityObjects.InternalBooks

    ''' <summary>
    ''' Clase que contiene atributos para formatos senillos de procesos con logica de negocio capa BD
    ''' </summary>
    Public Class CLS_ProceduresDbInfo

        ''' <summary>
        ''' Sets nothing, so every string starts as Nothing and InteractiveMode starts False.
        ''' </summary>
        Public Sub New()

        End Sub
#Region "Atributos"
        Private _id As Integer
        Private _code As String
        Private _name As String
        Private _description As String
        ''' <summary>
        ''' Holds the procedure name as plain text. No check or quoting is applied here.
        ''' </summary>
        Private _storedProcedure As String
        Private _interactiveMode As Boolean
        ''' <summary>
        ''' The backing field and the constant both use ConfirmationMessage, but the property is
        ''' named ConfirmationMenssage. Name-based mapping must pair them by hand.
        ''' </summary>
        Private _confirmationMessage As String
#End Region 'Atributos

#Region "Propiedades"
        ''' <summary>Id Procedimiento</summary>
        Public Property Id() As Integer
            Get
                Return _id
            End Get
            Set(ByVal value As Integer)
                _id = value
            End Set
        End Property

        ''' <summary>Código Procedimiento</summary>
        Public Property Code() As String
            Get
                Return _code
            End Get
            Set(ByVal value As String)
                _code = value
            End Set
        End Property

        ''' <summary>Nombre Procedimiento</summary>
        Public Property Name() As String
            Get
                Return _name
            End Get
            Set(ByVal value As String)
                _name = value
            End Set
        End Property

        ''' <summary>Descripción Procedimiento</summary>
        Public Property Description() As String
            Get
                Return _description
            End Get
            Set(ByVal value As String)
                _description = value
            End Set
        End Property

        ''' <summary>Procedimiento Almacenado</summary>
        Public Property StoredProcedure() As String
            Get
                Return _storedProcedure
            End Get
            Set(ByVal value As String)
                _storedProcedure = value
            End Set
        End Property

        ''' <summary>Modo Interactivo</summary>
        Public Property InteractiveMode() As Boolean
            Get
                Return _interactiveMode
            End Get
            Set(ByVal value As Boolean)
                _interactiveMode = value
            End Set
        End Property

        ''' <summary>Mensaje de Confirmación</summary>
        Public Property ConfirmationMenssage() As String
            Get
                Return _confirmationMessage
            End Get
            Set(ByVal value As String)
                _confirmationMessage = value
            End Set
        End Property
#End Region 'Propiedades

#Region "Constantes"
        ''' <summary>Campos nombre dundamenteles</summary>
        Public Class DataBaseFieldNames
            ''' <summary>
            ''' The Id property maps to "NUM_DOC".
            ''' </summary>
            Public Const Id As String = "NUM_DOC"
            Public Const Code As String = "Code"
            Public Const Name As String = "Name"
            Public Const Description As String = "Description"
            Public Const StoredProcedure As String = "StoredProcedure"
            Public Const InteractiveMode As String = "InteractiveMode"
            Public Const ConfirmationMessage As String = "ConfirmationMessage"
        End Class

#End Region 'Constantes
    End Class

End Namespace
