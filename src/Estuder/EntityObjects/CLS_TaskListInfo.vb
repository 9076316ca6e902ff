' Describes one task list for data binding and property-grid display. Each property carries
' System.ComponentModel attributes that a designer or grid reads for its label, category and help
' text, and the nested FieldName class supplies a field-name string for each property.
' FieldName.Id has the same value as CLS_TaskItemInfo.FieldName.TaskListId, which is the field
' that ties items to their list.
Imports System
Imports System.CodeDom.Compiler
Imports System.runTime.InteropServices
Imports System.ComponentModel

Namespace Estuder.EntityObjects

Public Class CLS_TaskListInfo
    Inherits Object

    ''' <summary>
    ''' Each property repeats the same attribute set: Browsable and Bindable expose it to grids and
    ''' binding, Category groups it under Data, DisplayName sets the shown label and Description the
    ''' help text. ReadOnly(True) only blocks editing in a property grid; the setter stays public,
    ''' so code can still assign the value.
    ''' </summary>
    <Bindable(True), _
     Browsable(True), _
     Category("Data"), _
     DesignOnly(False), _
     Description("Indica el id de la lista de tareas"), _
     DisplayName("Id"), _
     [ReadOnly](True)> _
    Public Property Id() As Integer

    <Bindable(True), _
     Browsable(True), _
     Category("Data"), _
     DesignOnly(False), _
     Description("Indica la clave de la tarea"), _
     DisplayName("Clave"), _
     [ReadOnly](True)> _
    Public Property Code() As String = String.Empty

    
    <Bindable(True), _
     Browsable(True), _
     Category("Data"), _
     DesignOnly(False), _
     Description("Indica el nombre de la lista de tareas"), _
     DisplayName("Nombre"), _
     [ReadOnly](True)> _
    Public Property Name() As String = String.Empty

    
    <Bindable(True), _
     Browsable(True), _
     Category("Data"), _
     DesignOnly(False), _
     Description("Indica la descripción de la lista de tareas"), _
     DisplayName("Descripcion"), _
     [ReadOnly](True)> _
    Public Property Description() As String = String.Empty

    
    ''' <summary>
    ''' This is a Boolean here, while CLS_TaskItemInfo.EnabledStatus is an Integer.
    ''' </summary>
    <Bindable(True), _
     Browsable(True), _
     Category("Data"), _
     DesignOnly(False), _
     Description("Indica si la lista está habilitada o deshabilitada"), _
     DisplayName("Activa"), _
     [ReadOnly](True)> _
    Public Property EnabledStatus() As Boolean

    
    ''' <summary>
    ''' Has no initializer, so it stays DateTime.MinValue until it is set.
    ''' </summary>
    <Bindable(True), _
     Browsable(True), _
     Category("Data"), _
     DesignOnly(False), _
     Description("Indica la fecha de creación de la lista de tareas"), _
     DisplayName("FechaCreacion"), _
     [ReadOnly](True)> _
    Public Property CreationDate() As DateTime

    
    <Bindable(True), _
     Browsable(True), _
     Category("Data"), _
     DesignOnly(False), _
     Description("Indica el usuario que creó la lista de tareas"), _
     DisplayName("UsuarioCreacion"), _
     [ReadOnly](True)> _
    Public Property CreationUser() As String = String.Empty


    <Bindable(True), _
     Browsable(True), _
     Category("Data"), _
     DesignOnly(False), _
     Description("Indica el paso en el cual se encuentra la ejecución de la lista de tareas"), _
     DisplayName("PasoActual"), _
     [ReadOnly](True)> _
    Public Property CurrentStep() As Integer


    ''' <summary>
    ''' Set explicitly to False, which is the same value a Boolean gets by default.
    ''' </summary>
    <Bindable(True), _
     Browsable(True), _
     Category("Data"), _
     DesignOnly(False), _
     Description("Indica si la lista de tareas debe ejecutarse sin la pantalla de interacción con el usuario."), _
     DisplayName("ModoSilecionso"), _
     [ReadOnly](True)> _
    Public Property IsSilenceMode() As Boolean = False


    
    ''' <summary>
    ''' The values follow the stored names rather than the property names; for example, Name maps to
    ''' TaskList_Name and CreationDate maps to Create_Date.
    ''' </summary>
    Public Class FieldName
        Public Const Id As String = "TaskList_Id"
        Public Const Code As String = "Code"
        Public Const Name As String = "TaskList_Name"
        Public Const Description As String = "Description"
        Public Const EnabledStatus As String = "Enabled_Status"
        Public Const CreationDate As String = "Create_Date"
        Public Const CreationUser As String = "Create_User"
        Public Const CurrentStep As String = "Current_Step"
        Public Const IsSilenceMode As String = "Silence_Mode"
    End Class
End Class
End Namespace
