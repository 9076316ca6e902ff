Namespace eBook.EntityObjects
Public Class CLS_TemplateInfo

#Region " Enumeradores "
    ''' <summary>
    ''' Every member has an explicit number, so adding or reordering members leaves the existing
    ''' numbers unchanged. This class holds only this enumeration.
    ''' </summary>
    Public Enum eType As Integer
        ''' <summary> El borrador lo creo el usuario </summary>
        Usuario = 0
        ''' <summary> El borrador lo creo el Importador de Excel </summary>
        ImportacionExcel = 1
        ''' <summary> El borrador lo crea una aplicacion </summary>
        DeModulo = 2
        ''' <summary> El borrador cambia de Mes </summary>
        Mensual = 3
        ''' <summary> El borrador permite guardar multiples registros </summary>
        Virtual = 4
        ''' <summary> Este borrador no se guarda aparte solo guarda sus campos </summary>
        Workspace = 5
        ''' <summary> El borrador solo contiene datos internos no editables </summary>
        Interna = 6
    End Enum
#End Region

End Class
End Namespace
