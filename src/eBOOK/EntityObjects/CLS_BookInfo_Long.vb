' Carries one book record as plain auto-properties with no behavior, so every rule lives in the
' defaults set at construction. A new instance starts Active, with both folio counters at 1 and
' its dates stamped with the current date. Most strings start empty, so callers can read them
' without null checks.
Namespace eBook.EntityObjects
  Public Class CLS_BookInfo_Long
    Public Property Id As Integer
    Public Property Name As String = String.Empty
    Public Property Description As String = String.Empty
    Public Property TemplateId As Integer
    ''' <summary>
    ''' Today is read once per instance when it is built, so two objects made on either side of
    ''' midnight carry different dates until a caller overwrites them.
    ''' </summary>
    Public Property CreateDate As Date = Today
    Public Property CloseDate As Date = Today
    Public Property InitialFolio As Integer = 1
    ''' <summary>
    ''' Held as Long while InitialFolio is Integer, so a folio above Integer.MaxValue fits here but
    ''' overflows if copied back into InitialFolio.
    ''' </summary>
    Public Property ActualFolio As Long = 1
    Public Property Status As eStatus = eStatus.Active
    Public Property LastUser As String = String.Empty
    Public Property LastModification As Date = Today
    Public Property Report1 As String = String.Empty
    Public Property Position As Integer
    Public Property isMonthlyBook As Boolean = False
    Public Property Report2 As String = String.Empty
    Public Property OptionalProcess As String = String.Empty
    Public Property OptionalParameters As String = String.Empty
    Public Property MandatoryProcess As String = String.Empty
    Public Property MandatoryParameters As String = String.Empty
    Public Property IsVirtualBook As Boolean = False
    Public Property IsWorkSpace As Boolean = False
    Public Property IsInternalBook As Boolean = False
    Public Property IsExcelBook As Boolean = False
    Public Property PartialName1 As String = String.Empty
    Public Property PartialName2 As String = String.Empty
    Public Property PartialName3 As String = String.Empty
    Public Property PartialName4 As String = String.Empty
    Public Property PartialName5 As String = String.Empty
    Public Property TaskList1 As Integer
    Public Property TaskList2 As Integer
    Public Property Folder As String = String.Empty
    Public Property HeaderTableName As String = String.Empty
    ''' <summary>
    ''' Unlike the strings above, DetailTableName and ModuleName have no initializer and start as
    ''' Nothing.
    ''' </summary>
    Public Property DetailTableName As String
    Public Property IsForModule() As Boolean
    Public Property ModuleName() As String
    Public Property IdObjetoObligatorio() As Integer

    Public Enum eStatus
      Active = 0
      Inactive = 1
    End Enum

    Public Class FieldName
      Public Const IsForModule = "IsForModule"
      Public Const ModuleName = "ModuleName"
      Public Const IdObjetoObligatorio = "IdObjetoObligatorio"
    End Class
  End Class
End Namespace
