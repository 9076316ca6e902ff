Imports System.Configuration

Namespace Global.LORVAVEX.PROCNASA.[GLOBAL]

    ''' <summary>The program-wide values: its configuration, the signed-in user and the session infix.</summary>
    Public Module modGlobal
        ''' <summary>The host program's configuration; CONFIG.Read() loads it.</summary>
        Public CONFIG As New CLS_CONFIG()
        ''' <summary>The signed-in user. The host program sets it.</summary>
        Public gUsuario As CLS_USUARIO
        ''' <summary>Infix of the per-user session tables: TAB_ENC &amp; SESSION &amp; initials.</summary>
        Public Const SESSION As String = "_"
    End Module

    ''' <summary>
    ''' Connection strings and licence data of the host program, one set for the whole program.
    ''' Read() takes them from the host program's settings (its .config file).
    ''' </summary>
    Public Class CLS_CONFIG
        Public Shared CONN_STRING_BOOK As String = String.Empty
        Public Shared CONN_STRING_SIST As String = String.Empty
        Public Shared CONN_STRING_PASS As String = String.Empty
        Public Shared SystemConnectionString As String = String.Empty
        Public Shared EstuderConnectionString As String = String.Empty
        Public Shared PassConnectionString As String = String.Empty
        Public Shared LicenseCode As Integer
        Public Shared LicenseSerial As String = String.Empty
        Public Shared ProjectCode As Integer

        ''' <summary>
        ''' Loads the connection strings named SystemConnectionString, EstuderConnectionString and
        ''' PassConnectionString, and the appSettings LicenseCode, LicenseSerial and ProjectCode.
        ''' A value that is not set stays as it was.
        ''' </summary>
        Public Shared Sub Read()
            SystemConnectionString = ReadConnection("SystemConnectionString", SystemConnectionString)
            EstuderConnectionString = ReadConnection("EstuderConnectionString", EstuderConnectionString)
            PassConnectionString = ReadConnection("PassConnectionString", PassConnectionString)
            Dim s As String = ConfigurationManager.AppSettings("LicenseCode")
            If Not String.IsNullOrEmpty(s) Then LicenseCode = CInt(s)
            s = ConfigurationManager.AppSettings("LicenseSerial")
            If Not String.IsNullOrEmpty(s) Then LicenseSerial = s
            s = ConfigurationManager.AppSettings("ProjectCode")
            If Not String.IsNullOrEmpty(s) Then ProjectCode = CInt(s)
        End Sub

        Private Shared Function ReadConnection(name As String, current As String) As String
            Dim cs As ConnectionStringSettings = ConfigurationManager.ConnectionStrings(name)
            If cs Is Nothing Then Return current
            Return cs.ConnectionString
        End Function
    End Class

    ''' <summary>The signed-in user, as the host program sets it.</summary>
    Public Class CLS_USUARIO
        Public Property Iniciales As String = String.Empty
        Public Property Login As String = String.Empty
        Public Property Password As String = String.Empty
        Public Property Nombre As String = String.Empty
        ''' <summary>The users who report to this one.</summary>
        Public Property Subordinados As New List(Of CLS_USUARIO)

        ''' <summary>The user's initials followed by those of every subordinate, at any depth, separated by commas.</summary>
        Public Function GetInicialesYSusSubordinados(usuario As CLS_USUARIO) As String
            Return String.Join(",", Collect(usuario, Function(u) u.Iniciales, New List(Of String)))
        End Function

        ''' <summary>The user's login followed by those of every subordinate, at any depth, separated by commas.</summary>
        Public Function GetLoginYSusSubordinados(usuario As CLS_USUARIO) As String
            Return String.Join(",", Collect(usuario, Function(u) u.Login, New List(Of String)))
        End Function

        Private Shared Function Collect(usuario As CLS_USUARIO, value As Func(Of CLS_USUARIO, String), list As List(Of String)) As List(Of String)
            If usuario Is Nothing OrElse list.Contains(value(usuario)) Then Return list
            list.Add(value(usuario))
            For Each s As CLS_USUARIO In usuario.Subordinados
                Collect(s, value, list)
            Next
            Return list
        End Function
    End Class

End Namespace
