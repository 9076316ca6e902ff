' Holds the editing settings of a single book field and exposes them through iField, so it can be
' passed wherever that interface is expected. Most members are plain auto-properties. FieldType,
' Length and Width go through private backing fields that normalize or narrow what is stored. Two
' instances count as the same field when their FieldName values match without regard to case, and
' IEquatable-based lookups such as List.Contains or IndexOf rely on that.
Imports LORVAVEX.MINETRA.CoreFoundation.Common.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.Interfaces

Namespace eBook.EntityObjects
''' <summary>
''' Clase representa la informacion que se maneja de los campos del libro para su edicion.
''' </summary>
Public Class CLS_TemplateFieldInfo
    Implements IEquatable(Of CLS_TemplateFieldInfo), iField

#Region "Declaraciones"
    ''' <summary>
    ''' Backing store for FieldType. It starts empty, so reading an unset FieldType returns an empty
    ''' string, and the getter's Trim never meets Nothing.
    ''' </summary>
    Private _FieldType As String = String.Empty
    ''' <summary>
    ''' Length and Width are exposed as Integer but held as Short, and return the defaults of 50 and
    ''' 112 until a value is set.
    ''' </summary>
    Private _Length As Short = 50
    Private _Width As Short = 112

    Public Property Id As Integer Implements iField.Id
    Public Property Description As String = String.Empty Implements iField.Description
    Public Property SectionType As Char Implements iField.SectionType
    Public Property IsMandatory As Boolean Implements iField.IsMandatory
    Public Property HelpId As Integer Implements iField.HelpId
    ''' <summary>
    ''' HelpName, BindingBookName and LinkToBookName have no initializer, so unlike most other
    ''' string properties they start as Nothing rather than String.Empty.
    ''' </summary>
    Public Property HelpName As String Implements iField.HelpName
    Public Property ParentField As String = String.Empty Implements iField.ParentField
    Public Property FilterField As String = String.Empty Implements iField.FilterField
    Public Property BindingTable As Integer Implements iField.BindingTable
    Public Property BindingBookName As String Implements iField.BindingBookName
    Public Property BindingField As String = String.Empty Implements iField.BindingField
    Public Property IsKeyField As Boolean Implements iField.IsKeyField
    Public Property TemplateId As Integer Implements iField.TemplateId
    Public Property FieldType As String Implements iField.FieldType
        Get
            Return _FieldType.Trim.ToUpper
        End Get
        Set(ByVal value As String)
            ' Assigning Nothing throws a NullReferenceException here. Any other value is stored
            ' trimmed and uppercase, so " text " becomes "TEXT".
            _FieldType = value.Trim.ToUpper
        End Set
    End Property
    Public Property Hide As Boolean Implements iField.Hide
    Public Property ActualizaChecka As Boolean Implements iField.ActualizaChecka
    Public Property IsPassword As Boolean Implements iField.IsPassword
    Public Property PasswordTable As Integer Implements iField.PasswordTable
    Public Property Length As Integer Implements iField.Length
        Get
            Return _Length
        End Get
        Set(ByVal value As Integer)
            ' CShort is a checked conversion, so values from -32768 to 32767 are kept. A value
            ' such as 40000 throws an OverflowException and leaves the previous length in place.
            _Length = CShort(value)
        End Set
    End Property
    Public Property Validation As String = String.Empty Implements iField.Validation
    Public Property TabIndex As Integer Implements iField.TabIndex
    Public Property BaseField As Integer Implements iField.BaseField
    Public Property WebService As String = String.Empty Implements iField.WebService
    Public Property Unique As Boolean Implements iField.Unique
    Public Property Multiple As Boolean Implements iField.Multiple
    Public Property Formula As String = String.Empty Implements iField.Formula
    Public Property Letter As String = String.Empty Implements iField.Letter
    Public Property CalculationOrder As Integer Implements iField.CalculationOrder
    Public Property [ReadOnly] As Boolean Implements iField.[ReadOnly]
    Public Property Definitive As Boolean Implements iField.Definitive
    Public Property FieldName As String = String.Empty Implements iField.FieldName
    Public Property Documentation As String = String.Empty Implements iField.Documentation
    Public Property SpecialValidation As String = String.Empty Implements iField.SpecialValidation
    Public Property SpecialFunction As String = String.Empty Implements iField.SpecialFunction
    Public Property AutomaticSpecialFunction As Boolean Implements iField.AutomaticSpecialFunction
    Public Property LinkToBook As Integer Implements iField.LinkToBook
    Public Property UseColor As Boolean Implements iField.UseColor
    Public Property LinkToBookName As String Implements iField.LinkToBookName
    Public Property View As Integer Implements iField.View
    Public Property DefaultValue As String = String.Empty Implements iField.DefaultValue
    Public Property HourType As Boolean Implements iField.HourType
    Public Property PageIndex As Integer Implements iField.PageIndex
    Public Property Coord_X As Integer Implements iField.Coord_X
    Public Property Coord_Y As Integer Implements iField.Coord_Y
    Public Property Width As Integer Implements iField.Width
        Get
            Return _Width
        End Get
        Set(ByVal value As Integer)
            ' Same narrowing as Length, so an out-of-range width throws an OverflowException
            ' instead of being stored.
            _Width = CShort(value)
        End Set
    End Property
    Public Property IsTotalizable As Boolean Implements iField.IsTotalizable
    Public Property MultiLine As Boolean Implements iField.MultiLine
    Public Property IsEmail As Boolean Implements iField.IsEmail
    Public Property EnvironmentVariable As CLS_EnvironmentVariables.eVariable Implements iField.EnvironmentVariable
    Public Property DisplayFormat As String = String.Empty Implements iField.DisplayFormat
    Public Property FunctionInParameters As String = String.Empty Implements iField.FunctionInParameters
    Public Property FunctionOutParameters As String = String.Empty Implements iField.FunctionOutParameters
#End Region

#Region " Metodos Publicos "
    Public Overloads Function Equals(ByVal other As CLS_TemplateFieldInfo) As Boolean Implements IEquatable(Of CLS_TemplateFieldInfo).Equals
        ' Is compares string references here, so a shared name instance returns True without a
        ' text comparison. Two names that are both Nothing also return True.
        If other IsNot Nothing AndAlso Me.FieldName Is other.FieldName Then
            Return True
        End If

        ' A missing other field is never equal.
        If Me Is Nothing OrElse other Is Nothing Then
            Return False
        End If

        ' Case-insensitive comparison, so "Total" and "TOTAL" are equal. One Nothing name against
        ' a non-empty name compares unequal.
        Return String.Compare(Me.FieldName, other.FieldName, True) = 0
    End Function
#End Region

End Class
End Namespace
