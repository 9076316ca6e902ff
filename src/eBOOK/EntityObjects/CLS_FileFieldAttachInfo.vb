' Holds one file attached to a field as protected backing fields behind read/write properties that
' pass values through with no checks. Because the fields are Protected, a derived class can change
' them directly without going through the setters. Nothing is validated, so a setter given Nothing
' stores Nothing even where the field started as String.Empty.
Imports System.Data.SqlClient
Imports LORVAVEX.MINETRA.CoreFoundation.Exceptions
Imports PROCNASA.MINETRA.CoreFoundation.Interface

Namespace eBook.EntityObjects
  Public Class CLS_FileFieldAttachInfo
#Region "Field"
    Protected m_Id As Integer
    Protected m_FileName As String = String.Empty
    ''' <summary>
    ''' Double here, whereas CLS_FileAttachInfo keeps FileSize as Integer, so copying a size into
    ''' that class narrows Double to Integer.
    ''' </summary>
    Protected m_FileSize As Double
    ''' <summary>
    ''' Starts as Nothing, so callers must check FileData before reading its Length.
    ''' </summary>
    Protected m_FileData() As Byte
    ''' <summary>
    ''' No initializer, so an unset upload date reads as Date.MinValue, not the current date as in
    ''' the other attachment classes.
    ''' </summary>
    Protected m_UploadDate As Date
    Protected m_ContentType As String = String.Empty
    Protected m_BookId As Integer
    Protected m_SectionType As String = String.Empty
    Protected m_RowId As Integer
    Protected m_UserInitials As String = String.Empty
    Protected m_FieldName As String = String.Empty
#End Region

#Region "Property"
    Public Property Id() As Integer
      Get
        Return m_Id
      End Get
      Set(ByVal Value As Integer)
        m_Id = Value
      End Set
    End Property

    Public Property FileName() As String
      Get
        Return m_FileName
      End Get
      Set(ByVal Value As String)
        m_FileName = Value
      End Set
    End Property

    Public Property FileSize() As Double
      Get
        Return m_FileSize
      End Get
      Set(ByVal Value As Double)
        m_FileSize = Value
      End Set
    End Property

    Public Property FileData() As Byte()
      Get
        Return m_FileData
      End Get
      Set(ByVal Value As Byte())
        m_FileData = Value
      End Set
    End Property

    Public Property UploadDate() As Date
      Get
        Return m_UploadDate
      End Get
      Set(ByVal Value As Date)
        m_UploadDate = Value
      End Set
    End Property

    Public Property ContentType() As String
      Get
        Return m_ContentType
      End Get
      Set(ByVal Value As String)
        m_ContentType = Value
      End Set
    End Property

    Public Property BookId() As Integer
      Get
        Return m_BookId
      End Get
      Set(ByVal Value As Integer)
        m_BookId = Value
      End Set
    End Property

    Public Property SectionType() As String
      Get
        Return m_SectionType
      End Get
      Set(ByVal Value As String)
        m_SectionType = Value
      End Set
    End Property

    Public Property RowId() As Integer
      Get
        Return m_RowId
      End Get
      Set(ByVal Value As Integer)
        m_RowId = Value
      End Set
    End Property

    Public Property UserInitials() As String
      Get
        Return m_UserInitials
      End Get
      Set(ByVal Value As String)
        m_UserInitials = Value
      End Set
    End Property

    ''' <summary>
    ''' FieldName, BookId, SectionType and RowId are stored exactly as given; nothing here checks
    ''' them against each other.
    ''' </summary>
    Public Property FieldName() As String
      Get
        Return m_FieldName
      End Get
      Set(ByVal Value As String)
        m_FieldName = Value
      End Set
    End Property

#End Region


  End Class
End Namespace
