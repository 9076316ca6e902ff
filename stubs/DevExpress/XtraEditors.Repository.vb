' Stands in for the DevExpress WinForms control library (DevExpress.XtraEditors.Repository), written
' for this project: only the members the project's files use, built on plain WinForms controls.

Imports System.ComponentModel
Imports System.Windows.Forms

Namespace Global.DevExpress.XtraEditors.Repository

    ''' <summary>The settings of a ComboBoxEdit: its list items and its editor buttons.</summary>
    Public Class RepositoryItemComboBox
        Implements ISupportInitialize

        Private ReadOnly m_combo As ComboBox
        Private ReadOnly m_buttons As New Controls.EditorButtonCollection()

        Friend Sub New(ByVal combo As ComboBox)
            m_combo = combo
        End Sub

        ''' <summary>The items of the drop-down list.</summary>
        Public ReadOnly Property Items() As ComboBox.ObjectCollection
            Get
                Return m_combo.Items
            End Get
        End Property

        ''' <summary>The editor's buttons (the drop-down arrow is the list's own here).</summary>
        Public ReadOnly Property Buttons() As Controls.EditorButtonCollection
            Get
                Return m_buttons
            End Get
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            m_combo.BeginUpdate()
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            m_combo.EndUpdate()
        End Sub

    End Class

End Namespace
