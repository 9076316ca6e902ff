' Describes a hotel with its identity, descriptive text, a server and port pair, status fields and
' an administrator email. String properties start as empty strings rather than Nothing.
Option Explicit On
Option Strict On

Namespace CRM.EntityObjects

    Public Class CLS_HotelInfo
        Public Sub New()


        End Sub

#Region " Properties "

        Public Property Id As Long
        Public Property Code As String = String.Empty
        Public Property Name As String = String.Empty
        Public Property Description As String = String.Empty
        Public Property Server As String = String.Empty
        Public Property Port As Integer
        ''' <summary>
        ''' Defaults to the character F; the c suffix makes the literal a Char, which Option Strict
        ''' On requires.
        ''' </summary>
        Public Property StatType As Char = "F"c
        Public Property ConnectionStatus As String = String.Empty
        Public Property EmailHotelAdministrator As String = String.Empty

#End Region

    End Class

End Namespace
