Namespace eBook.EntityObjects
Public Class CLS_BookInfo

    ''' <summary>
    ''' Active is 0, so it is also the value an unset eStatus holds.
    ''' </summary>
    Public Enum eStatus
        Active = 0
        Inactive = 1
    End Enum

    Public Class FieldName
        ''' <summary>
        ''' These constants equal the names of the last three properties, so a column can be matched
        ''' to its property by name.
        ''' </summary>
        Public Const IsForModule As String = "IsForModule"
        Public Const ModuleName As String = "ModuleName"
        Public Const IdObjetoObligatorio As String = "IdObjetoObligatorio"
    End Class
    ''' <summary>
    ''' Identificador
    ''' </summary>
    Public Property Id As Integer
    ''' <summary>
    ''' Nombre
    ''' </summary>
    Public Property Name As String = String.Empty
    ''' <summary>
    ''' Descripción
    ''' </summary>
    Public Property Description As String = String.Empty
    ''' <summary>
    ''' Identificador de la plantilla
    ''' </summary>
    Public Property TemplateId As Integer
    ''' <summary>
    ''' Fecha de creación
    ''' </summary>
    Public Property CreateDate As Date = Today
    ''' <summary>
    ''' Fecha de cierre
    ''' </summary>
    Public Property CloseDate As Date = Today
    ''' <summary>
    ''' Folio inicial para el libro
    ''' </summary>
    Public Property InitialFolio As Integer = 1
    ''' <summary>
    ''' Folio actual
    ''' </summary>
    Public Property ActualFolio As Integer = 1
    ''' <summary>
    ''' Estatus
    ''' </summary>
    Public Property Status As eStatus = eStatus.Active
    ''' <summary>
    ''' ultimo usuario
    ''' </summary>
    Public Property LastUser As String = String.Empty
    ''' <summary>
    ''' última modificación
    ''' </summary>
    Public Property LastModification As Date = Today
    ''' <summary>
    ''' informe 1
    ''' </summary>
    Public Property Report1 As String = String.Empty
    ''' <summary>
    ''' posición
    ''' </summary>
    Public Property Position As Integer
    ''' <summary>
    ''' Si es bitácora mensual
    ''' </summary>
    Public Property isMonthlyBook As Boolean = False
    ''' <summary>
    ''' reporte 2
    ''' </summary>
    Public Property Report2 As String = String.Empty
    ''' <summary>
    ''' proceso opcional
    ''' </summary>
    Public Property OptionalProcess As String = String.Empty
    ''' <summary>
    ''' parámetros optacionales
    ''' </summary>
    Public Property OptionalParameters As String = String.Empty
    ''' <summary>
    ''' proceso obligatorio
    ''' </summary>
    Public Property MandatoryProcess As String = String.Empty
    ''' <summary>
    ''' parámetros obligatorios
    ''' </summary>
    Public Property MandatoryParameters As String = String.Empty
    ''' <summary>
    ''' Si es bitácora virtual
    ''' </summary>
    Public Property IsVirtualBook As Boolean = False
    ''' <summary>
    ''' Si es bitácora de espacio de trabajo
    ''' </summary>
    Public Property IsWorkSpace As Boolean = False
    ''' <summary>
    ''' Si es libro interno
    ''' </summary>
    Public Property IsInternalBook As Boolean = False
    ''' <summary>
    ''' Si es libro de excel
    ''' </summary>
    Public Property IsExcelBook As Boolean = False
    ''' <summary>
    ''' Nombre parcial uno
    ''' </summary>
    Public Property PartialName1 As String = String.Empty
    ''' <summary>
    ''' nombre parcial 2
    ''' </summary>
    Public Property PartialName2 As String = String.Empty
    ''' <summary>
    ''' nombre parcial 3
    ''' </summary>
    Public Property PartialName3 As String = String.Empty
    ''' <summary>
    ''' nombre parcial 4
    ''' </summary>
    Public Property PartialName4 As String = String.Empty
    ''' <summary>
    ''' nombre parcial 5
    ''' </summary>
    Public Property PartialName5 As String = String.Empty
    ''' <summary>
    ''' lista de tareas 1
    ''' </summary>
    Public Property TaskList1 As Integer
    ''' <summary>
    ''' lista de tareas 2
    ''' </summary>
    Public Property TaskList2 As Integer
    ''' <summary>
    ''' carpeta
    ''' </summary>
    Public Property Folder As String = String.Empty
    ''' <summary>
    ''' tabla cabecera
    ''' </summary>
    Public Property HeaderTableName As String = String.Empty
    ''' <summary>
    ''' tabla detalle
    ''' </summary>
    Public Property DetailTableName As String
    ''' <summary>
    ''' Si es para algún módulo especial
    ''' </summary>
    Public Property IsForModule As Boolean
    ''' <summary>
    ''' Nombre del módulo
    ''' </summary>
    Public Property ModuleName As String
    ''' <summary>
    ''' id del objeto obligatorio
    ''' </summary>
    Public Property IdObjetoObligatorio As Integer

#Region "+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++"
#Region " Probisionales definición de Bitácora mediante procnasa "

    ''' <summary>
    ''' Propiedad temporal del id de proyecto mientras se termina el módulo de bitácoras.
    ''' </summary>
    Public Property projectId As Integer
        Get
            ' The value is kept as a string and converted on each access. Setting 42 stores "42",
            ' and reading it gives 42 back.
            Return CInt(mId_Minetra)
        End Get
        Set(value As Integer)
            mId_Minetra = CStr(value)
        End Set
    End Property
    Private mId_Minetra As String

    ''' <summary>
    ''' Propiedad temporal del nombre corto mientras se termina el módulo de bitácoras.
    ''' </summary>
    Public Property sobrenombre As String

#End Region


#End Region
End Class
End Namespace
