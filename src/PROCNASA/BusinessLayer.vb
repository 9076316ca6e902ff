Imports System.IO
Imports MiniExcelLibs

Namespace Global.LORVAVEX.PROCNASA.BusinessLayer

    ''' <summary>Writes XML text to files.</summary>
    Public NotInheritable Class CLS_Xml
        ''' <summary>Writes the text to the file (UTF-8), replacing it; its folder must exist.</summary>
        Public Shared Sub WriteXMLString(fileName As String, xmlText As String)
            File.WriteAllText(fileName, xmlText, New System.Text.UTF8Encoding(False))
        End Sub
    End Class

    ''' <summary>Writes tables as Excel workbooks.</summary>
    Public NotInheritable Class CLS_Excel
        ''' <summary>
        ''' Saves the table as the workbook path &amp; ".xlsx" (replacing it): a header row with the
        ''' column names, then one row per data row. Returns the number of data rows, or -1 when
        ''' the file could not be written.
        ''' </summary>
        Public Shared Function Save2ExcelFile(dt As DataTable, path As String) As Integer
            Try
                MiniExcel.SaveAs(path & ".xlsx", dt, overwriteFile:=True)
                Return dt.Rows.Count
            Catch ex As Exception
                Console.WriteLine(ex.Message)
                Return -1
            End Try
        End Function
    End Class

End Namespace
