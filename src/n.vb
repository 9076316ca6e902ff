''' <summary>
''' Lookup of the hidden strings. The texts are not part of this source and are not decoded:
''' every id gives an empty string.
''' </summary>
Public Class n
    Public Shared Function bv(id As Integer) As String
        Return String.Empty
    End Function
End Class
