' Declares the read-write settings that describe a book field, covering its type, layout,
' validation, bindings, formulas and display. Callers can therefore handle a field without
' depending on a concrete class. CLS_TemplateFieldInfo implements each of these properties, most
' of them as plain storage.
Imports Procnasa.Utils.Linq.Extensions
Imports LORVAVEX.MINETRA.CoreFoundation.Common.EntityObjects

Namespace eBook.Interfaces
Public Interface iField
#Region "Propiedades "
    Property Id As Integer
    Property Description As String
    Property SectionType As Char
    Property IsMandatory As Boolean
    Property HelpId As Integer
    Property HelpName As String
    Property ParentField As String
    Property FilterField As String
    Property BindingTable As Integer
    Property BindingBookName As String
    Property BindingField As String
    Property IsKeyField As Boolean
    Property TemplateId As Integer
    ''' <summary>
    ''' CLS_TemplateFieldInfo returns this value trimmed and uppercase, so compare it against
    ''' uppercase text.
    ''' </summary>
    Property FieldType As String
    Property Hide As Boolean
    Property ActualizaChecka As Boolean
    Property IsPassword As Boolean
    Property PasswordTable As Integer
    ''' <summary>
    ''' Declared as Integer, but CLS_TemplateFieldInfo narrows Length and Width to Short, so values
    ''' outside -32768 to 32767 throw there.
    ''' </summary>
    Property Length As Integer
    Property Validation As String
    Property TabIndex As Integer
    Property BaseField As Integer
    Property WebService As String
    Property Unique As Boolean
    Property Multiple As Boolean
    Property Formula As String
    Property Letter As String
    Property CalculationOrder As Integer
    Property [ReadOnly] As Boolean
    Property Definitive As Boolean
    ''' <summary>
    ''' CLS_TemplateFieldInfo treats two fields as equal when this name matches, ignoring case.
    ''' </summary>
    Property FieldName As String
    Property Documentation As String
    Property SpecialValidation As String
    Property SpecialFunction As String
    Property AutomaticSpecialFunction As Boolean
    Property LinkToBook As Integer
    Property UseColor As Boolean
    Property LinkToBookName As String
    Property View As Integer
    Property DefaultValue As String
    Property HourType As Boolean
    Property PageIndex As Integer
    Property Coord_X As Integer
    Property Coord_Y As Integer
    Property Width As Integer
    Property IsTotalizable As Boolean
    Property MultiLine As Boolean
    Property IsEmail As Boolean
    Property EnvironmentVariable As CLS_EnvironmentVariables.eVariable
    Property DisplayFormat As String
    Property [FunctionInParameters] As String
    Property [FunctionOutParameters] As String
#End Region
End Interface
End Namespace
