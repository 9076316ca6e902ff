' Column names of table EXE_BOOK_BITA paired with one typed property per column for a single log
' entry, so Field_Date names the column behind LogDate and Field_Type the one behind LogType.
Namespace eBook.EntityObjects
Public Class CLS_Bitacora_Info

#Region "Tabla EXE_BOOK_BITA"

#Region "Field_Name"

    Public Const Field_Id As String = "Id"
    Public Const Field_UserId As String = "UserBita"
    Public Const Field_Date As String = "fhabita"
    Public Const Field_Type As String = "tipobita"
    Public Const Field_Message As String = "descbita"

#End Region

#Region ""
    Public Property Id As Integer
    Public Property UserId As Integer
    Public Property LogDate As Date
    Public Property LogType As Integer
    Public Property Message As String = String.Empty
#End Region

#End Region
End Class
End Namespace
