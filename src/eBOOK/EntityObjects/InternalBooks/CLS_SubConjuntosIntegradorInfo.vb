' Holds the link between a subset and an integrator, together with the subset's name.
' Component-model attributes control how property grids and data binding show each field. All four
' fields are in the "Datos" category and marked read-only for designers. Id and SubconjuntoId are
' hidden, while IntegradorId and SubconjuntoName are visible.
Namespace eBook.EntityObjects.InternalBooks
	Public Class CLS_SubConjuntosIntegradorInfo
		''' <summary>
		''' ReadOnly(True) only changes how designers and grids show the value. The setter is still
		''' public, so code can assign it.
		''' </summary>
		<System.ComponentModel.Bindable(True),
		System.ComponentModel.Category("Datos"),
		System.ComponentModel.DesignOnly(False),
		System.ComponentModel.ReadOnly(True),
		System.ComponentModel.Browsable(False),
		System.ComponentModel.Description("Indica el id del grupo al que pertence")> Public Property Id As Integer

		<System.ComponentModel.Bindable(True),
		System.ComponentModel.Category("Datos"),
		System.ComponentModel.DesignOnly(False),
		System.ComponentModel.ReadOnly(True),
		System.ComponentModel.Browsable(True),
		System.ComponentModel.Description("Indica el id del integrador al que estar relacionado un Subconjunto")> Public Property IntegradorId As Integer

		<System.ComponentModel.Bindable(True),
		System.ComponentModel.Category("Datos"),
		System.ComponentModel.DesignOnly(False),
		System.ComponentModel.ReadOnly(True),
		System.ComponentModel.Browsable(False),
		System.ComponentModel.Description("Indica el id de la carpeta de consulta a la cual estará asociado el subconjunto en cuestión")> Public Property SubconjuntoId As Integer

		''' <summary>
		''' DisplayName makes grids label this field "SubConjunto" instead of the property name.
		''' </summary>
		<System.ComponentModel.Bindable(True),
		System.ComponentModel.Category("Datos"),
		System.ComponentModel.DesignOnly(False),
		System.ComponentModel.ReadOnly(True),
		System.ComponentModel.Browsable(True),
		System.ComponentModel.DisplayName("SubConjunto"),
		System.ComponentModel.Description("Indica el Name del subconjunto de la carpeta de consulta a la cual estará asociado el subconjunto en cuestión")> Public Property SubconjuntoName As String

		Public Class FieldName
			''' <summary>
			''' This key is the lowercase "num_doc". The matching key in CLS_SemaphoreConfigInfo is
			''' uppercase "NUM_DOC", so any lookup that cares about case sees them as different
			''' keys.
			''' </summary>
			Public Const Id As String = "num_doc"

			Public Const IntegradorId As String = "IntegradorId"
			Public Const SubconjuntoId As String = "SubconjuntoId"
			Public Const SubconjuntoName As String = "SubconjuntoName"

		End Class
	End Class
End Namespace
