' Describes one book event hook: the book and view it belongs to, the document life-cycle point
' that triggers it, the delegate name to run, and its input and output parameter strings. The
' nested FieldName constants give a string key equal to each property name, except Id, which has
' no key. A shared function turns the event-type enumeration into a DataTable of Id and name rows,
' so the list of choices follows the enum.
Namespace eBook.EntityObjects.InternalBooks

Public Class BookSpecialEventInfo
    Inherits Object

    Public Class FieldName

        Public Const BookId As String = "BookId"
        Public Const ViewId As String = "ViewId"
        Public Const EventTypeId As String = "EventTypeId"
        Public Const xBookDelegateName As String = "xBookDelegateName"
        Public Const InParameters As String = "InParameters"
        Public Const OutParameters As String = "OutParameters"


    End Class

    ''' <summary>
    ''' Values run from 0 to 4 with no gaps. GetAvailableEventTypesTable depends on this so that its
    ''' row Ids equal these values.
    ''' </summary>
    Public Enum eEventType
        Ninguno = 0

        AlCrearDocumentoNuevo = 1
        AlSeleccionarDocumentoExistente = 2
        AlIntentarGuardarDocumento = 3
        DespuesDeGuardarDocumento = 4
    End Enum

    Public Property OutParameters As String
    Public Property InParameters As String

    Protected m_Id As Long
    Public Property Id() As Long
        Get
            Return m_Id
        End Get
        Set(ByVal value As Long)
            m_Id = value
        End Set
    End Property

    Protected m_BookId As Int32
    Public Property BookId() As Int32
        Get
            Return m_BookId
        End Get
        Set(ByVal value As Int32)
            m_BookId = value
        End Set
    End Property

    Protected m_ViewId As Int32
    Public Property ViewId() As Int32
        Get
            Return m_ViewId
        End Get
        Set(ByVal value As Int32)
            m_ViewId = value
        End Set
    End Property

    Protected m_EventTypeId As eEventType
    Public Property EventTypeId() As eEventType
        Get
            Return m_EventTypeId
        End Get
        Set(ByVal value As eEventType)
            m_EventTypeId = value
        End Set
    End Property

    Protected m_xBookDelegateName As String
    Public Property xBookDelegateName() As String
        Get
            Return m_xBookDelegateName
        End Get
        Set(ByVal value As String)
            m_xBookDelegateName = value
        End Set
    End Property

    Public Shared Function GetAvailableEventTypesTable() As DataTable
        Try

            Dim qTable As New DataTable("EventTypes")

            qTable.Columns.Add("Id", GetType(Int64))
            ' With the default seed 0 and step 1, rows get Ids 0, 1, 2 and so on. GetValues
            ' returns members in value order, so Ninguno gets 0 and DespuesDeGuardarDocumento gets
            ' 4. A new member with a gap, say 10, would still get the next Id, 5.
            qTable.Columns(0).AutoIncrement = True
            qTable.Columns.Add("TypeName")

            For Each itm As eEventType In [Enum].GetValues(GetType(eEventType))

                Dim dr As DataRow = qTable.NewRow()
                dr("TypeName") = itm.ToString
                qTable.Rows.Add(dr)

            Next

            Return qTable

        Catch ex As Exception
            ' Any failure is echoed to the console and rethrown as a plain Exception that carries
            ' only the message text.
            Dim msg As String = String.Format("El tipo de ejecución no pudo ser obtenido: {0}", ex.Message)
            Console.WriteLine(msg)
            Throw New Exception(msg)
        End Try
    End Function

End Class
End Namespace
