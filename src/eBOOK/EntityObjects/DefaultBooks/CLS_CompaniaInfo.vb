' Holds a company's identity, fiscal address and phone number. It cleans the RFC on every read by
' passing the stored raw value through ParseRfcString, so the raw value stays unchanged.
Imports LORVAVEX.MINETRA.CoreFoundation.Common.EntityObjects

Namespace eBook.EntityObjects.DefaultBooks
Public Class CLS_CompaniaInfo
    'Propiedades
    Public Property Id As Integer = 0
    Public Property Rfc As String
        Get
            Return ParseRfcString(_Rfc)
        End Get
        Set(ByVal value As String)
            _Rfc = value
        End Set
    End Property
    Public Property NombreComercial As String = String.Empty
    Public Property RazonSocial As String = String.Empty
    Public Property DomicilioFical As New CLS_DomicilioInfo

    Public Property Telefono As String = String.Empty


#Region " Declaraciones "
    Private _Rfc As String = String.Empty
#End Region

#Region " Metodos Publicos "
    ''' <summary>
    ''' Trims the value and strips every double and single quote, so a value such as  "AB'C"  with
    ''' surrounding spaces becomes ABC. Nothing or empty input is returned as given.
    ''' </summary>
    Public Function ParseRfcString(ByVal Rfc As String) As String
        Dim rfc2 = Rfc

        If Not String.IsNullOrEmpty(Rfc) Then
            rfc2 = Rfc.Trim

            rfc2 = Replace(rfc2, ChrW(34), String.Empty)
            rfc2 = Replace(rfc2, ChrW(39), String.Empty)
        End If

        Return rfc2
    End Function
#End Region

End Class

End Namespace
