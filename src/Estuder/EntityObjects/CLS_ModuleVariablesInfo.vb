' Describes one variable of a module: its name, description, data type, mode and creation date.
' Attributes from System.ComponentModel set how a property grid shows each property: a display
' name, a category, a help text, visible and editable. A nested class lists the upper-case column
' names, and each maps one-to-one to a property of the same meaning.
Imports System.ComponentModel

Namespace Estuder.EntityObjects
    Public Class CLS_ModuleVariablesInfo

        Public Class FieldName
            Public Const ModuleName As String = "MODULE_NAME"
            Public Const VariableName As String = "VAR_NAME"
            Public Const Description As String = "VAR_DESC"
            Public Const Type As String = "VAR_TYPE"
            Public Const CreateDate As String = "CREATE_DATE"
            Public Const Mode As String = "VAR_MODE"
        End Class

        ''' <summary>
        ''' The attribute order differs between properties, but order has no effect on how they are
        ''' read.
        ''' </summary>
        <DisplayName("Nombre del Modulo")>
        <Browsable(True)>
        <[ReadOnly](False)>
        <DesignOnly(False)>
        <Bindable(False)>
        <Category("Datos")>
        <Description("Indica el nombre del modulo de minetra.")>
        Public Property ModuleName As String

        <Browsable(True)>
        <Category("Datos")>
        <DesignOnly(False)>
        <DisplayName("Nombre de Variable")>
        <[ReadOnly](False)>
        <Bindable(False)>
        <Description("Indica el nombre de la variable para minetra.")>
        Public Property VariableName As String

        <DisplayName("Descripcion")>
        <Category("Datos")>
        <Browsable(True)>
        <DesignOnly(False)>
        <[ReadOnly](False)>
        <Bindable(False)>
        <Description("Indica la descripcion de la variable.")>
        Public Property Description As String

        <DisplayName("Tipo de dato")>
        <Browsable(True)>
        <Category("Datos")>
        <[ReadOnly](False)>
        <Bindable(False)>
        <DesignOnly(False)>
        <Description("Indica el tipo de dato de la variable de minetra.")>
        Public Property Type As String

        ''' <summary>
        ''' The only property in the "Fecha" category, so a grid sorted by category shows it apart
        ''' from the rest.
        ''' </summary>
        <Browsable(True)>
        <[ReadOnly](False)>
        <Bindable(False)>
        <DesignOnly(False)>
        <Category("Fecha")>
        <Description("indica la fecha de creacion del regitro.")>
        <DisplayName("Fecha de creacion")>
        Public Property CreateDate As Date

        ''' <summary>
        ''' Stored as free text; nothing here restricts it to input or output values.
        ''' </summary>
        <DisplayName("Modalidad")>
        <[ReadOnly](False)>
        <Bindable(False)>
        <Browsable(True)>
        <DesignOnly(False)>
        <Category("Datos")>
        <Description("Indica si l a variable es de entrada o salida")>
        Public Property Mode As String

    End Class
End Namespace
