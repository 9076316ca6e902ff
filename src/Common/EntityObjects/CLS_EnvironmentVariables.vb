' Resolves a named environment variable to a value taken from the global current user or the
' clock. Callers pass an eVariable member and get back an Object they must cast themselves. Errors
' while reading the user are reported on the console and rethrown.
Namespace Common.EntityObjects

    Public Class CLS_EnvironmentVariables
        Sub New()
        End Sub

#Region " Properties "

        ''' <summary>
        ''' None is zero, so an unset eVariable resolves to Nothing.
        ''' </summary>
        Public Enum eVariable
            None = 0
            Usuario
            Contraseña
            FechaActual
            NombreDelUsuario
            InicialesDelUsuario
            InicialesYSusSubordinados
            LoginYSusSubordinados
            MesProcesoSinf
            AnioProcesoSinf
        End Enum

        ''' <summary>
        ''' Each call reads the global user afresh, so the result reflects whoever is logged in at
        ''' that moment.
        ''' </summary>
        Overloads Public Shared Function GetEnvironmentVariableValue(ByVal Variable As eVariable) As Object

            Dim _Value As Object

            Try
                ' None, MesProcesoSinf and AnioProcesoSinf have no case here and fall to Case
                ' Else, returning Nothing.
                Select Case Variable
                    Case eVariable.Contraseña : _Value = PROCNASA.GLOBAL.gUsuario.Password
                    ' Local time at the moment of the call.
                    Case eVariable.FechaActual : _Value = Date.Now
                    Case eVariable.NombreDelUsuario : _Value = PROCNASA.GLOBAL.gUsuario.Nombre
                    Case eVariable.Usuario : _Value = PROCNASA.GLOBAL.gUsuario.Login
                    Case eVariable.InicialesDelUsuario : _Value = PROCNASA.GLOBAL.gUsuario.Iniciales
                    Case eVariable.InicialesYSusSubordinados : _Value = PROCNASA.GLOBAL.gUsuario.GetInicialesYSusSubordinados(PROCNASA.GLOBAL.gUsuario)
                    Case eVariable.LoginYSusSubordinados : _Value = PROCNASA.GLOBAL.gUsuario.GetLoginYSusSubordinados(PROCNASA.GLOBAL.gUsuario)
                    Case Else : _Value = Nothing
                End Select
            Catch ex As Exception
                ' Formats the message text with the exception's message and throws a plain
                ' Exception carrying only that text, without the original exception as an inner
                ' exception.
                Dim s As String = String.Format(GetMesg(-423682680), ex.Message)
                Console.WriteLine(s)
                Throw New Exception(s)
            End Try

            Return _Value

        End Function

#End Region

    End Class

End Namespace
