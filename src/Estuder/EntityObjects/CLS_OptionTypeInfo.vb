' Describes one option type with its name, path and icon, plus an enum of element kinds.
Namespace Estuder.EntityObjects
    Public Class CLS_OptionTypeInfo

        ''' <summary>
        ''' Values are implicit, so None is 0, Book is 1 and DLL is 12. Inserting a member shifts
        ''' every value after it.
        ''' </summary>
        Public Enum eMinetraElement
            None
            Book
            Vista
            Reporte
            CuboDeDatos
            Subconjunto
            Integrador
            Procedimiento
            ListaDeTareas
            Dashboard
            IntegradorV2
            ControlCalendario
            DLL
        End Enum

        ''' <summary>
        ''' Name is stored as "tipo02" into OptionType, and IconPath as "icon02" into Icon.
        ''' </summary>
        Public Class FieldName
            Public Const Id As String = "Id"
            Public Const Name As String = "tipo02"
            Public Const Path As String = "ruta02"
            Public Const IconPath As String = "icon02"
        End Class

        Public Property Id As Integer
        Public Property OptionType As String = String.Empty
        Public Property Path As String = String.Empty
        Public Property Icon As String = String.Empty

    End Class


End Namespace
