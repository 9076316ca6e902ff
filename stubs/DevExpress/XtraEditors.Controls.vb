' Stands in for the DevExpress WinForms control library (DevExpress.XtraEditors.Controls), written
' for this project: only the members the project's files use.

Namespace Global.DevExpress.XtraEditors.Controls

    ''' <summary>The kinds of predefined editor buttons.</summary>
    Public Enum ButtonPredefines
        Combo
    End Enum

    ''' <summary>A button of an editor, by its predefined kind.</summary>
    Public Class EditorButton

        Friend ReadOnly m_kind As ButtonPredefines

        Public Sub New(ByVal kind As ButtonPredefines)
            m_kind = kind
        End Sub

    End Class

    ''' <summary>The buttons of an editor.</summary>
    Public Class EditorButtonCollection
        Inherits System.Collections.ObjectModel.Collection(Of EditorButton)

        Public Sub AddRange(ByVal buttons As EditorButton())
            For Each b As EditorButton In buttons
                Me.Add(b)
            Next
        End Sub

    End Class

End Namespace
