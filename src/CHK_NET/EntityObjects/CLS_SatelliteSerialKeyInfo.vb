' Holds one serial key record with its program code, active flag, creation and expiration dates,
' and a sale code and quantity.
Namespace Chk_Net.EntityObjects

    Public Class CLS_SatelliteSerialKeyInfo

        Public Sub New()

        End Sub

#Region " Properties "

        Public Property ProgramCode As String
        Public Property SerialKey As String
        Public Property CreationDate As Date
        Public Property IsActive As Boolean
        Public Property ExpirationDate As Date
        Public Property SaleCode As String
        ''' <summary>
        ''' Declared as Double, so fractional quantities are accepted.
        ''' </summary>
        Public Property SaleQuantity As Double

#End Region

    End Class

End Namespace
