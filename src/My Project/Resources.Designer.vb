Namespace My.Resources

    ''' <summary>The project's resource file, My Project\Resources.resx.</summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("LORVAVEX.MINETRA.CoreFoundation.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property Resources_CLS_CLASSCONNECTION764() As String
            Get
                Return ResourceManager.GetString("Resources_CLS_CLASSCONNECTION764")
            End Get
        End Property

        Friend ReadOnly Property Resources_CLS_EBOOKSTRUCT8436() As String
            Get
                Return ResourceManager.GetString("Resources_CLS_EBOOKSTRUCT8436")
            End Get
        End Property
    End Module

End Namespace
