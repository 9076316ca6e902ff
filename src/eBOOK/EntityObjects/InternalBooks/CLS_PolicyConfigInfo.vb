' Describes one policy configuration: code, name, active or inactive status, book id, template id,
' the running folio counter and an accounting system id. System.ComponentModel attributes on most
' properties control how a property grid or data-binding surface shows them: category, display
' name, description and read-only state. FieldName maps each property to a column name, several of
' which differ from the property names. The object only stores values; the folio counter changes
' only when a caller assigns it.
Imports System.ComponentModel

Namespace eBook.EntityObjects.InternalBooks


    Public Class CLS_PolicyConfigInfo

        ''' <summary>
        ''' Starts Code and Name at String.Empty. Status is not set, so it begins as Inactivo, its
        ''' zero value, and a new configuration is inactive until set.
        ''' </summary>
        Public Sub New()
            _code = String.Empty
            _name = String.Empty
        End Sub

#Region "Atributos"
        Private _id As Integer
        Private _code As String
        Private _name As String
        Private _status As eStatus
        Private _bookId As Integer
        Private _templateId As Integer
        Private _actualFolio As Long
        ''' <summary>
        ''' AccountingSystemId, unlike the other properties, carries no ComponentModel attributes,
        ''' so a property grid lists it under its default category and lets the user edit it.
        ''' </summary>
        Private _accountingSystemId As Integer
#End Region 'Atributos

#Region "Propiedades"

        ''' <summary>
        ''' ReadOnly(True) makes designers and property grids show the value as not editable. The
        ''' setter still works from code. Bindable(True) marks the property as suitable for data
        ''' binding.
        ''' </summary>
        <Category("Datos"), Bindable(True), Browsable(True), _
        DesignOnly(False), [ReadOnly](True), _
        Description("Indica el id de la configuración.")> _
        Public Property Id() As Integer
            Get
                Return _id
            End Get
            Set(ByVal value As Integer)
                _id = value
            End Set
        End Property

        <Category("Datos"), Bindable(True), Browsable(True), _
       DesignOnly(False), [ReadOnly](True), _
       Description("Indica la clave de la configuración.")> _
        Public Property Code() As String
            Get
                Return _code
            End Get
            Set(ByVal value As String)
                _code = value
            End Set
        End Property

        <Category("Datos"), Bindable(True), Browsable(True), _
        DesignOnly(False), [ReadOnly](True), _
        DisplayName("Nombre"), _
        Description("Indica el id de la configuración.")> _
        Public Property Name() As String
            Get
                Return _name
            End Get
            Set(ByVal value As String)
                _name = value
            End Set
        End Property

        <Category("Datos"), Bindable(True), Browsable(True), _
        DesignOnly(False), [ReadOnly](True), _
        DisplayName("Estatus"), _
        Description("Indica el estatus de la configuración.")> _
        Public Property Status() As eStatus
            Get
                Return _status
            End Get
            Set(ByVal value As eStatus)
                _status = value
            End Set
        End Property

        <Category("Datos"), Bindable(True), Browsable(True), _
        DesignOnly(False), [ReadOnly](True), _
        DisplayName("IdBook"), _
        Description("Indica el id del book que se captura en esta configuración.")> _
        Public Property BookId() As Integer
            Get
                Return _bookId
            End Get
            Set(ByVal value As Integer)
                _bookId = value
            End Set
        End Property

        <Category("Datos"), Bindable(True), Browsable(True), _
        DesignOnly(False), [ReadOnly](True), _
        DisplayName("IdPlantilla"), _
        Description("Indica el id de la plantilla que usa esta configuración.")> _
        Public Property TemplateId() As Integer
            Get
                Return _templateId
            End Get
            Set(ByVal value As Integer)
                _templateId = value
            End Set
        End Property

        ''' <summary>
        ''' The grid shows this as "SiguienteFolio" while the column is "FolioAct_Grupo". Using Long
        ''' lets the counter pass the Integer maximum.
        ''' </summary>
        <Category("Datos"), Bindable(True), Browsable(True), _
       DesignOnly(False), [ReadOnly](True), _
      DisplayName("SiguienteFolio"), _
      Description("Indica el folio actual que lleva la configuracion.")> _
        Public Property ActualFolio() As Long
            Get
                Return _actualFolio
            End Get
            Set(ByVal value As Long)
                _actualFolio = value
            End Set
        End Property

        ''' <summary>
        ''' Identificador del sistema de contabilidad
        ''' </summary>
        ''' <remarks>
        ''' Se usara un valor entero.
        ''' </remarks>
        Public Property AccountingSystemId() As Integer
            Get
                Return _accountingSystemId
            End Get
            Set(ByVal value As Integer)
                _accountingSystemId = value
            End Set
        End Property
#End Region '"Propiedades"

#Region "Enumeraciones"
        ''' <summary>
        ''' Inactivo is 0 and Activo is 1. Reordering them would swap the meaning of stored numbers
        ''' and of the default status.
        ''' </summary>
        Public Enum eStatus
            Inactivo
            Activo
        End Enum
#End Region '"Enumeraciones"

#Region "Constantes"

        Public Class FieldName
            ''' <summary>
            ''' Several columns differ from the property names: Name is "Nombre", Status is
            ''' "Estatus", BookId is "Book", TemplateId is "Plantilla" and ActualFolio is
            ''' "FolioAct_Grupo".
            ''' </summary>
            Public Const Id As String = "Num_doc"
            Public Const Code As String = "Code"
            Public Const Name As String = "Nombre"
            Public Const Status As String = "Estatus"
            Public Const BookId As String = "Book"
            Public Const TemplateId As String = "Plantilla"
            Public Const ActualFolio As String = "FolioAct_Grupo"
            Public Const AccountingSystemId As String = "AccountingSystemId"
        End Class

#End Region '"Constantes"

    End Class

End Namespace
