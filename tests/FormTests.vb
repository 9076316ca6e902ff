Imports System.Windows.Forms
Imports LORVAVEX.MINETRA.CoreFoundation.eBook

''' <summary>
''' Each form is built and its named controls are checked for images loaded from resources.
''' </summary>
Public Class FormTests

    Private Shared Function Find(Of T As Control)(f As Control, name As String) As T
        ' Controls.Find searches child controls too, and Single fails the test when the name
        ' matches no control or more than one.
        Return CType(f.Controls.Find(name, True).Single(), T)
    End Function

    <Fact>
    Public Sub FormsOpenWithTheImagesOfTheirResources()
        ' frmFiltros is given an empty table with these six columns.
        Dim t As New DataTable()
        For Each c As String In {"Nombre", "Descripcion", "Tipo", "Longitud", "Decimales", "Valor"}
            t.Columns.Add(c)
        Next
        Using f As New frmFiltros(t)
            Assert.NotNull(Find(Of Button)(f, "btnAceptar").Image)
            Assert.NotNull(Find(Of Panel)(f, "pnlHeader").BackgroundImage)
        End Using
        Using f As New frmInputTemplateFilters()
            ' The form is shown before its status bar is checked, and two panels are expected.
            f.Show()
            Assert.NotNull(Find(Of Button)(f, "Button1").Image)
            Assert.Equal(2, Find(Of StatusBar)(f, "StaBar").Panels.Count)
            f.Close()
        End Using
        ' Passing Nothing for both the report and the variables is enough to build the form and
        ' load its button image.
        Using f As New frmInputReportQuestions(Nothing, Nothing)
            Assert.NotNull(Find(Of Button)(f, "Button1").Image)
        End Using
    End Sub

End Class
