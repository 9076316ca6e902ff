Imports System.IO
Imports System.Text

Namespace Global.LORVAVEX.PROCNASA

    ''' <summary>Shared helpers of the PROCNASA programs.</summary>
    Partial Public NotInheritable Class Funciones

        ''' <summary>Doubles single quotes, as eBook.ModFunciones.sqlEscape does.</summary>
        Public Shared Function sqlEscape(text As String) As String
            Return LORVAVEX.MINETRA.CoreFoundation.eBook.ModFunciones.sqlEscape(text)
        End Function

        ''' <summary>Encodes a stored text (UTF-8, then Base64), so it is not kept as plain text.</summary>
        Public Shared Function Codifica_(text As String) As String
            If text Is Nothing Then Return Nothing
            Return Convert.ToBase64String(Encoding.UTF8.GetBytes(text))
        End Function

        ''' <summary>
        ''' A directory path with this system's separator, no doubled separators (a leading UNC
        ''' pair kept) and one separator at its end.
        ''' </summary>
        Public Shared Function mod_path_(path As String) As String
            Dim sep As Char = System.IO.Path.DirectorySeparatorChar
            Dim p As String = path.Replace("\"c, sep).Replace("/"c, sep)
            Dim lead As String = If(p.StartsWith(sep & sep), sep & sep, String.Empty)
            p = p.Substring(lead.Length)
            Dim dbl As String = sep & sep
            While p.Contains(dbl)
                p = p.Replace(dbl, sep)
            End While
            If Not p.EndsWith(sep) Then p &= sep
            Return lead & p
        End Function

        ''' <summary>SQL texts shared by the programs.</summary>
        Public NotInheritable Class SQL
            ''' <summary>The area and table names of the internal template book.</summary>
            Public Const SQLGETTABLENAME As String = "select areaname, tablename from admlogin"
        End Class

    End Class

End Namespace
