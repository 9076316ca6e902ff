' Stands in for the DevExpress WinForms control library (DevExpress.XtraEditors), written for this
' project: only the members the project's files use, built on plain WinForms controls.

Imports System.ComponentModel
Imports System.Windows.Forms

Namespace Global.DevExpress.XtraEditors

    ''' <summary>A user control, as DevExpress' skinned XtraUserControl (no skins here).</summary>
    Public Class XtraUserControl
        Inherits UserControl
    End Class

    ''' <summary>A drop-down list editor: a ComboBox with DropDownList style and its Properties.</summary>
    Public Class ComboBoxEdit
        Inherits UserControl

        Private ReadOnly m_combo As New ComboBox()
        Private ReadOnly m_properties As Repository.RepositoryItemComboBox

        Public Sub New()
            m_combo.DropDownStyle = ComboBoxStyle.DropDownList
            m_combo.Dock = DockStyle.Fill
            m_combo.Name = "cboEdit"
            m_properties = New Repository.RepositoryItemComboBox(m_combo)
            Me.Controls.Add(m_combo)
        End Sub

        ''' <summary>The editor's settings: its Items and Buttons.</summary>
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property Properties() As Repository.RepositoryItemComboBox
            Get
                Return m_properties
            End Get
        End Property

        ''' <summary>Index of the selected item, -1 with none.</summary>
        <Browsable(False)>
        Public Property SelectedIndex() As Integer
            Get
                Return m_combo.SelectedIndex
            End Get
            Set(ByVal Value As Integer)
                m_combo.SelectedIndex = Value
            End Set
        End Property

    End Class

End Namespace
