Imports System.ComponentModel

Namespace eBook.EntityObjects.InternalBooks
''' <summary>
''' One column of a book tree structure. TreeCfgId ties it to its tree, and Order places it.
''' FieldName and FieldDescription start as empty strings, not Nothing.
''' </summary>
Public Class CLS_BookTreeStructFieldInfo

    ''' <summary>
    ''' <DevTipoCampo>
    ''' entero
    ''' </DevTipoCampo>
    ''' <DevDescripcion>
    ''' Identificador único.
    ''' </DevDescripcion>
    ''' </summary>
    Property Id As Integer

    ''' <summary>
    ''' ReadOnly(True) only keeps property grids and designers from editing the value; code can
    ''' still set it.
    ''' </summary>
    <Bindable(True)>
    <Browsable(True)>
    <[ReadOnly](True)>
    <Description("Indica el id del arbol al cual pertenece")>
    <DisplayName("IdDelArbol")>
    <DesignOnly(False)>
    <Category("Data")>
    Property TreeCfgId As Integer

    ''' <summary>
    ''' <DevTipoCampo>
    ''' cadena
    ''' </DevTipoCampo>
    ''' <DevDescripcion>
    ''' Indica el nombre del campo.
    ''' </DevDescripcion>
    ''' </summary>
    <Bindable(True)>
    <Browsable(True)>
    <[ReadOnly](True)>
    <Description("Indica el nombre del campo.")>
    <DisplayName("Campo")>
    <DesignOnly(False)>
    <Category("Data")>
    Property FieldName As String = String.Empty

    ''' <summary>
    ''' <DevTipoCampo>
    ''' cadena
    ''' </DevTipoCampo>
    ''' <DevDescripcion>
    ''' Indica la descripción del campo.
    ''' </DevDescripcion>
    ''' </summary>
    <Bindable(True)>
    <Browsable(True)>
    <[ReadOnly](True)>
    <Description("Indica la descripción del campo.")>
    <DisplayName("Descripción")>
    <DesignOnly(False)>
    <Category("Data")>
    Property FieldDescription As String = String.Empty


    ''' <summary>
    ''' <DevTipoCampo>
    ''' entero
    ''' </DevTipoCampo>
    ''' <DevDescripcion>
    ''' Indica el orden de ese campo.
    ''' </DevDescripcion>
    ''' </summary>
    <Bindable(True)>
    <Browsable(True)>
    <[ReadOnly](True)>
    <Description("Indica el orden de este campo.")>
    <DisplayName("Orden")>
    <DesignOnly(False)>
    <Category("Data")>
    Property Order As Integer


    Public Class FieldNames
        Public Const Id As String = "num_doc"
        Public Const TreeCfgId As String = "TreeCfgId"
        Public Const FieldName As String = "FieldName"
        ''' <summary>
        ''' These column names differ from their properties: FieldDescription is stored in FieldDesc
        ''' and Order in ColOrder.
        ''' </summary>
        Public Const FieldDescription As String = "FieldDesc"
        Public Const Order As String = "ColOrder"
    End Class

End Class

End Namespace
