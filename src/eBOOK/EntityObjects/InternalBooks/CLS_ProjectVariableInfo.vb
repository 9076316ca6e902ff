' Holds one project variable, located by program, section and variable name, with separate value
' slots of String, Double and DateTime type plus a file value. A nested class gives the column
' name for each property. The two hand-written properties keep their values in public fields, so
' code can reach the same storage either way.
Namespace eBook.EntityObjects.InternalBooks
Public Class CLS_ProjectVariableInfo

    Public Class DBFieldName
        ''' <summary>
        ''' The Id column is spelled Num_doc here, in different letter case from the NUM_DOC used by
        ''' the sibling classes.
        ''' </summary>
        Public Const Id As String = "Num_doc"
        Public Const ProgramName As String = "ProgramName"
        Public Const SectionName As String = "SectionName"
        Public Const VariableName As String = "VariableName"
        Public Const VariableType As String = "VariableType"
        Public Const ValueType As String = "ValueType"
        Public Const ClaveValue As String = "ClaveValue"
        Public Const TextoValue As String = "TextoValue"
        Public Const NumeroValue As String = "NumeroValue"
        Public Const FechaValue As String = "FechaValue"
        Public Const FileValue As String = "FileValue"
    End Class

    Public Property Id As Integer
    Public Property ProgramName As String = String.Empty
    Public Property SectionName As String = String.Empty
    Public Property VariableName As String = String.Empty
    Public Property VariableType As String = String.Empty
    Public Property ValueType As String = String.Empty
    Public Property ClaveValue As String = String.Empty
    Public Property TextoValue As String = String.Empty
    ''' <summary>
    ''' Starts at 0 when unassigned.
    ''' </summary>
    Public Property NumeroValue As Double

    ''' <summary>
    ''' Public backing field: writing it directly changes FechaValue with no setter code run, and it
    ''' starts at DateTime.MinValue.
    ''' </summary>
    Public m_FechaValue As DateTime
    Public Property FechaValue As DateTime
        Get
            Return m_FechaValue
        End Get
        Set(value As DateTime)
            m_FechaValue = value
        End Set
    End Property

    ''' <summary>
    ''' Starts as Nothing, unlike the auto-properties above, which start as String.Empty.
    ''' </summary>
    Public m_FileValue As String
    Public Property FileValue As String
        Get
            Return m_FileValue
        End Get
        Set(value As String)
            m_FileValue = value
        End Set
    End Property

End Class
End Namespace
