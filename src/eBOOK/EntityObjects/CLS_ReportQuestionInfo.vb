' Describes one report filter question as auto-properties, with FieldsNames holding the string
' names that go with them.
Namespace eBook.EntityObjects
  Public Class CLS_ReportQuestionInfo

#Region "Properties"
    Public Property Id As Integer
    ''' <summary>
    ''' All strings here start as Nothing except FiltroPadre, which starts empty, and every Boolean
    ''' starts False.
    ''' </summary>
    Public Property FilterName As String
    Public Property FilterPrompt As String
    Public Property FieldType As String
    Public Property FieldTable As String
    Public Property FieldName As String
    Public Property CompareOperator As String
    Public Property DefaultValue As String
    Public Property ReportId As Integer
    Public Property HelpId As Integer
    Public Property EnvironmentVariable As Integer
    Public Property SoloLectura As Boolean
    Public Property Obligatorio As Boolean
    Public Property FiltroPadre As String = String.Empty
    Public Property AyudaMultiple As Boolean

    Public Class FieldsNames
      Public Const Id As String = "ID"
      Public Const FilterNAme As String = "VARIABLE"
      Public Const Description As String = "DESCRIPCION"
      Public Const FieldType As String = "TIPO_DATO"
      Public Const FieldTable As String = "TABLADATO"
      Public Const FieldName As String = "CAMPO"
      ''' <summary>
      ''' Bracketed because Operator is a reserved word in Visual Basic; there is no constant named
      ''' CompareOperator or FilterPrompt.
      ''' </summary>
      Public Const [Operator] As String = "COMPARATIVO"
      Public Const DefaultValue As String = "DEFVALUE"
      Public Const ReportId As String = "ID_CONF"
      Public Const HelpId As String = "HELPID"
      Public Const EnviromentVariable As String = "ENVIRONMENTVARIABLE"
      Public Const Obligatorio As String = "Obligatorio"
      ''' <summary>
      ''' Declared without As, these take their String type from the literal.
      ''' </summary>
      Public Const SoloLectura = "SoloLectura"
      Public Const FiltroPadre = "FiltroPadre"
      Public Const AyudaMultiple = "AyudaMultiple"
    End Class
#End Region
  End Class
End Namespace
