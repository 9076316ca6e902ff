' Configures how a book is shown and edited as a hierarchical tree. It holds the book's key and
' title, the field that links each row to its parent, which actions are allowed (print preview,
' Excel export, moving nodes, add, edit, delete), the list of per-field settings and the account
' code length. The constructor sets defaults, so a new instance allows every action, links rows
' through ParentId and uses 10 account characters. ComponentModel attributes label the properties
' for a property grid, and FieldName holds string keys for them. FieldCfg builds its list on
' demand, so callers can add fields without creating the list first.
Namespace eBook.EntityObjects.InternalBooks
''' <summary>
''' BookId, Code, Title, ParentFieldName and AllowPrintPreview carry ReadOnly(True), so a
''' PropertyGrid shows them as not editable. Their setters are still public, so code can change
''' them. BookCategoryId and IsAccountingCatalog have no designer attributes and appear with default
''' display settings.
''' </summary>
Public Class CLS_BookTreeStructCfgInfo

    ''' <summary>
    ''' Keys match property names except two: Id is stored as lowercase num_doc, and
    ''' AccountCaracterNumber as CaracteresCuenta. FieldCfg has no key here.
    ''' </summary>
    Public Class FieldName
        Public Const Id As String = "num_doc"
        Public Const BookId As String = "BookId"
        Public Const Code As String = "Code"
        Public Const Title As String = "Title"
        Public Const ParentFieldName As String = "ParentFieldName"
        Public Const AllowPrintPreview As String = "AllowPrintPreview"
        Public Const AllowExportExcel As String = "AllowExportExcel"
        Public Const AllowMoveTree As String = "AllowMoveTree"
        Public Const AllowAddNew As String = "AllowAddNew"
        Public Const AllowEdit As String = "AllowEdit"
        Public Const AllowDelete As String = "AllowDelete"
        Public Const BookCategoryId As String = "BookCategoryId"
        Public Const IsAccountingCatalog As String = "IsAccountingCatalog"
        Public Const AccountCaracterNumber As String = "CaracteresCuenta"
    End Class

    ''' <summary>
    ''' Sets defaults so that an unconfigured tree is fully enabled. Id, BookId and BookCategoryId
    ''' stay 0, and IsAccountingCatalog stays False.
    ''' </summary>
    Sub New()

        ' Text properties start empty rather than Nothing, so callers can read them without null
        ' checks.
        Me.Code = String.Empty
        Me.Title = String.Empty
        Me.ParentFieldName = String.Empty

        ' All six permission flags start True, so a caller must clear the ones a book should not
        ' offer.
        Me.AllowAddNew = True
        Me.AllowEdit = True
        Me.AllowDelete = True
        Me.AllowExportExcel = True
        Me.AllowMoveTree = True
        Me.AllowPrintPreview = True

        ' Overwrites the empty value set above, so the effective default parent field is ParentId.
        ' Removing this line would leave it empty.
        Me.ParentFieldName = "ParentId"
        ' The account code length defaults to 10 characters when no other value is assigned.
        Me.AccountCaracterNumber = 10
    End Sub

    Public Property Id As Integer
    ''' <summary>
    ''' Identificador del Book tree struct.
    ''' </summary>
    <ComponentModel.Description("Indica el book que tiene la caracteristica de comportarse como arbol.")>
    <ComponentModel.DisplayName("IdDelBook")>
    <ComponentModel.Category("Data")>
    <ComponentModel.Bindable(True)>
    <ComponentModel.DesignOnly(False)>
    <ComponentModel.Browsable(True)>
    <ComponentModel.ReadOnly(True)>
    Public Property BookId As Integer
    ''' <summary>
    ''' Clave del Arbol Jerarquico.
    ''' </summary>
    <ComponentModel.Description("Indica el la clave de este árbol jerarquico.")>
    <ComponentModel.DisplayName("Clave")>
    <ComponentModel.Category("Data")>
    <ComponentModel.Bindable(True)>
    <ComponentModel.DesignOnly(False)>
    <ComponentModel.Browsable(True)>
    <ComponentModel.ReadOnly(True)>
    Public Property Code As String
    ''' <summary>
    ''' Titulo que se desplegará en la interfase del usuario.
    ''' </summary>
    <ComponentModel.Description("Indica el titulo que se utilizará para el árbol.")>
    <ComponentModel.DisplayName("Título")>
    <ComponentModel.Category("Data")>
    <ComponentModel.Bindable(True)>
    <ComponentModel.DesignOnly(False)>
    <ComponentModel.Browsable(True)>
    <ComponentModel.ReadOnly(True)>
    Public Property Title As String

    ''' <summary>
    ''' Campo utilizado para la relación jerarquica
    ''' </summary>
    <ComponentModel.Description("Indica el nombre del campo que se utilizará como campo padre para realizar la relacion jerarquica entre los elementos..")>
    <ComponentModel.DisplayName("CampoPadre")>
    <ComponentModel.Category("Data")>
    <ComponentModel.Bindable(True)>
    <ComponentModel.DesignOnly(False)>
    <ComponentModel.Browsable(True)>
    <ComponentModel.ReadOnly(True)>
    Public Property ParentFieldName As String

    ''' <summary>
    ''' Funcionalidad adicional de Vista Previa a la Impresión
    ''' </summary>
    <ComponentModel.Description("Indica si el botón de vista previa a la impresión deberá aparecer en el arbol.")>
    <ComponentModel.DisplayName("MostrarBotonVistaPrevia")>
    <ComponentModel.Category("Data")>
    <ComponentModel.Bindable(True)>
    <ComponentModel.DesignOnly(False)>
    <ComponentModel.Browsable(True)>
    <ComponentModel.ReadOnly(True)>
    Public Property AllowPrintPreview As Boolean

    ''' <summary>
    ''' Funcionalidad adicional de Exportar Excel
    ''' </summary>
    <ComponentModel.Description("Indica si el botón de exportar a excel deberá aparecer en la pantalla de este arbol.")>
    <ComponentModel.DisplayName("MostrarBotonExportarAExcel")>
    <ComponentModel.Category("Data")>
    <ComponentModel.Bindable(True)>
    <ComponentModel.DesignOnly(False)>
    <ComponentModel.Browsable(True)>
    <ComponentModel.ReadOnly(False)>
    Public Property AllowExportExcel As Boolean

    ''' <summary>
    ''' Permite mover los nodos del árbol
    ''' </summary>
    <ComponentModel.Description("Indica si los usuarios tendran la posibilidad de mover los nodos del arbol.")>
    <ComponentModel.DisplayName("PermitirMoverNodos")>
    <ComponentModel.Category("Data")>
    <ComponentModel.Bindable(True)>
    <ComponentModel.DesignOnly(False)>
    <ComponentModel.Browsable(True)>
    <ComponentModel.ReadOnly(False)>
    Public Property AllowMoveTree As Boolean

    ''' <summary>
    ''' Permite agregar nuevos elementos al árbol
    ''' </summary>
    <ComponentModel.Description("Indica si el usuario podrá agregar nuevos elementos al arbol.")>
    <ComponentModel.DisplayName("PermitirNuevos")>
    <ComponentModel.Category("Data")>
    <ComponentModel.Bindable(True)>
    <ComponentModel.DesignOnly(False)>
    <ComponentModel.Browsable(True)>
    <ComponentModel.ReadOnly(False)>
    Public Property AllowAddNew As Boolean

    ''' <summary>
    ''' Permite editar los elementos del árbol
    ''' </summary>
    <ComponentModel.Description("Indica si los usuarios podrán editar un elemento del árbol.")>
    <ComponentModel.DisplayName("PermitirEditar")>
    <ComponentModel.Category("Data")>
    <ComponentModel.Bindable(True)>
    <ComponentModel.DesignOnly(False)>
    <ComponentModel.Browsable(True)>
    <ComponentModel.ReadOnly(False)>
    Public Property AllowEdit As Boolean

    ''' <summary>
    ''' Backing store for FieldCfg. It starts as Nothing, and only the getter creates it.
    ''' </summary>
    Private m_FieldCfg As List(Of CLS_BookTreeStructFieldInfo)

    ''' <summary>
    ''' Campos que se mostrarán en el árbol
    ''' </summary>
    <ComponentModel.Description("Indica los campos que se mostrarán en el arbol.")>
    <ComponentModel.DisplayName("CamposDelArbol")>
    <ComponentModel.Category("Data")>
    <ComponentModel.Bindable(True)>
    <ComponentModel.DesignOnly(False)>
    <ComponentModel.Browsable(True)>
    <ComponentModel.ReadOnly(False)>
    Public Property FieldCfg As List(Of CLS_BookTreeStructFieldInfo)
        Get
            ' The first read creates an empty list and keeps it, so later reads return the same
            ' list and items added to it stay there.
            If m_FieldCfg Is Nothing Then
                m_FieldCfg = New List(Of CLS_BookTreeStructFieldInfo)
            End If
            Return m_FieldCfg
        End Get
        Set(ByVal value As List(Of CLS_BookTreeStructFieldInfo))
            ' Assigning Nothing is allowed. The next read then replaces it with a fresh empty
            ' list, and earlier items are dropped.
            m_FieldCfg = value
        End Set
    End Property

    ''' <summary>
    ''' Establece si el registro puede ser eliminado.
    ''' </summary>
    <ComponentModel.Description("Indica si los usuarios podrán eliminar un elemento del árbol.")>
    <ComponentModel.DisplayName("PermitirEliminar")>
    <ComponentModel.Category("Data")>
    <ComponentModel.Bindable(True)>
    <ComponentModel.DesignOnly(False)>
    <ComponentModel.Browsable(True)>
    <ComponentModel.ReadOnly(False)>
    Public Property AllowDelete As Boolean


    ''' <summary>
    ''' Establece la categoria de book
    ''' </summary>
    Public Property BookCategoryId As Integer

    ''' <summary>
    ''' Establece si es el Book es el catálogo de cuentas.
    ''' </summary>
    Public Property IsAccountingCatalog As Boolean


    ''' <summary>
    ''' Cantidad de caracteres de la cuenta contable.
    ''' </summary>
    <ComponentModel.DisplayName("Caracteres Cuenta")>
    <ComponentModel.Category("Data")>
    <ComponentModel.Bindable(True)>
    <ComponentModel.DesignOnly(False)>
    <ComponentModel.Browsable(True)>
    <ComponentModel.ReadOnly(False)>
    <ComponentModel.Description("Indica la cantidad de caracteres o dígitos asignados para la cuenta contable.")>
    Public Property AccountCaracterNumber As Integer


End Class
End Namespace
