' Holds one attached file and its metadata as plain properties; FileData stays Nothing until set,
' and AttachDate is stamped with the construction date.
Namespace eBook.EntityObjects
  Public Class CLS_FileAttachInfo
    Public Property Id As Integer
    Public Property FileName As String = String.Empty
    Public Property FileData As Byte()
    Public Property FileSize As Integer
    Public Property AttachDate As Date = Today
    Public Property ContentType As String = String.Empty
    Public Property ProgramSec As String = String.Empty
    Public Property IdSec As Integer
  End Class
End Namespace
