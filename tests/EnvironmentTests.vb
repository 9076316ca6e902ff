Imports LORVAVEX.MINETRA.CoreFoundation.Common.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects
Imports LORVAVEX.PROCNASA.GLOBAL

''' <summary>
''' The values come from the global gUsuario, so any test that replaces it puts the previous user
''' back in Finally; other tests rely on the default user that the Db fixture sets.
''' </summary>
Public Class EnvironmentTests

    <Fact>
    Public Sub EnvironmentVariablesFollowTheSignedInUser()
        Dim jefe As New CLS_USUARIO With {.Iniciales = "JP", .Login = "jperez", .Password = "pw", .Nombre = "Juan Perez"}
        Dim sub1 As New CLS_USUARIO With {.Iniciales = "AL", .Login = "alopez"}
        ' The chain JP, then AL, then MR shows that the subordinate lists include every level
        ' below the user, with the user first: "JP,AL,MR" and "jperez,alopez,mruiz".
        jefe.Subordinados.Add(sub1)
        sub1.Subordinados.Add(New CLS_USUARIO With {.Iniciales = "MR", .Login = "mruiz"})
        Dim previous As CLS_USUARIO = gUsuario
        gUsuario = jefe
        Try
            Assert.Equal("jperez", CLS_EnvironmentVariables.GetEnvironmentVariableValue(CLS_EnvironmentVariables.eVariable.Usuario))
            Assert.Equal("pw", CLS_EnvironmentVariables.GetEnvironmentVariableValue(CLS_EnvironmentVariables.eVariable.Contraseña))
            Assert.Equal("Juan Perez", CLS_EnvironmentVariables.GetEnvironmentVariableValue(CLS_EnvironmentVariables.eVariable.NombreDelUsuario))
            Assert.Equal("JP", CLS_EnvironmentVariables.GetEnvironmentVariableValue(CLS_EnvironmentVariables.eVariable.InicialesDelUsuario))
            Assert.Equal("JP,AL,MR", CLS_EnvironmentVariables.GetEnvironmentVariableValue(CLS_EnvironmentVariables.eVariable.InicialesYSusSubordinados))
            Assert.Equal("jperez,alopez,mruiz", CLS_EnvironmentVariables.GetEnvironmentVariableValue(CLS_EnvironmentVariables.eVariable.LoginYSusSubordinados))
            ' The current date changes from run to run, so only its type is checked.
            Assert.IsType(Of Date)(CLS_EnvironmentVariables.GetEnvironmentVariableValue(CLS_EnvironmentVariables.eVariable.FechaActual))
            ' None is the one variable that maps to Nothing.
            Assert.Null(CLS_EnvironmentVariables.GetEnvironmentVariableValue(CLS_EnvironmentVariables.eVariable.None))
        Finally
            gUsuario = previous
        End Try
    End Sub

    <Fact>
    Public Sub WithNoSignedInUserTheValueFailsWithAPlainException()
        Dim previous As CLS_USUARIO = gUsuario
        ' With no user, the lookup throws the base Exception type itself (Assert.Throws requires
        ' the exact type), and its message is empty.
        gUsuario = Nothing
        Try
            Dim ex As Exception = Assert.Throws(Of Exception)(Function() CLS_EnvironmentVariables.GetEnvironmentVariableValue(CLS_EnvironmentVariables.eVariable.Usuario))
            Assert.Equal(String.Empty, ex.Message)
        Finally
            gUsuario = previous
        End Try
    End Sub

    <Fact>
    Public Sub TemplateFieldRules()
        Dim f As New CLS_TemplateFieldInfo()
        f.FieldType = " text "
        Assert.Equal("TEXT", f.FieldType)
        ' Nothing is refused, while " text " is trimmed and upper-cased.
        Assert.ThrowsAny(Of Exception)(Sub() f.FieldType = Nothing)
        ' Length starts at 50; 40000 throws OverflowException and leaves the 50 in place, and
        ' Width fails at 32768, which is one more than Int16.MaxValue.
        Assert.Equal(50, f.Length)
        Assert.Throws(Of OverflowException)(Sub() f.Length = 40000)
        Assert.Equal(50, f.Length)
        Assert.Throws(Of OverflowException)(Sub() f.Width = 32768)
        f.FieldName = "Total"
        ' Equals compares FieldName without regard to case: "Total" matches "TOTAL" but not
        ' "Totales", and Nothing gives False.
        Assert.True(f.Equals(New CLS_TemplateFieldInfo With {.FieldName = "TOTAL"}))
        Assert.False(f.Equals(New CLS_TemplateFieldInfo With {.FieldName = "Totales"}))
        Assert.False(f.Equals(Nothing))
    End Sub

End Class
