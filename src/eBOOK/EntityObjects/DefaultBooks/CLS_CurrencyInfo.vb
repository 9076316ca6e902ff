' Holds Name, Currency and ExchangeRate, starting as empty strings and 0, with a FieldName
' constant for each.
Namespace eBook.EntityObjects.DefaultBooks
Public Class CLS_CurrencyInfo
    Public Property Id As Integer
    Public Property Name As String = String.Empty
    Public Property Currency As String = String.Empty
    Public Property ExchangeRate As Double = 0

    Public Class FieldName

        Public Const Id As String = "num_doc"
        ''' <summary>
        ''' Every constant except Id ends in "05".
        ''' </summary>
        Public Const Name As String = "Name05"
        Public Const Currency As String = "Currency05"
        Public Const ExchangeRate As String = "ExchangeRate05"

    End Class
End Class
End Namespace
