' Holds the configuration of one accounting system: its key, name and description, plus the Ids of
' the books and reports it groups together. CLS_DataBaseFields pairs each property with a string
' key. The class holds data only and has no behavior of its own.
Imports System.Xml.Serialization
Namespace eBook.EntityObjects.InternalBooks
Public Class CLS_AccountingSystemInfo
    Inherits Object

    ''' <summary>
    ''' Most values equal the property name, but four differ. Id maps to Num_Doc.
    ''' IdBookRelacionCuentaDepto maps to BookRelCuentaDepto, and its property is
    ''' BookRelacionCuentaDepto. IdPolizasXFechaResumenDepto maps to a spelling with a lowercase x.
    ''' lBloquearEditarPolizas maps to lEditarPolizas. Code that matches keys to properties must use
    ''' these constants and not assume the names are equal.
    ''' </summary>
    Public Class CLS_DataBaseFields
        Public Const Id As String = "Num_Doc"
        Public Const Clave As String = "Clave"
        Public Const Nombre As String = "Nombre"
        Public Const Descripcion As String = "Descripcion"
        Public Const IdBalanzaComprobacion As String = "IdBalanzaComprobacion"
        Public Const IdBalanzaComprobacionAnual As String = "IdBalanzaComprobacionAnual"
        Public Const IdCatalogoCuentas As String = "IdCatalogoCuentas"
        Public Const IdCatalogoDeptos As String = "IdCatalogoDeptos"
        Public Const IdBookPolizas As String = "IdBookPolizas"
        Public Const IdBookSaldos As String = "IdBookSaldos"
        Public Const IdBookPresupuestos As String = "IdBookPresupuestos"
        Public Const IdCapturaContable As String = "IdCapturaContable"
        Public Const IdPolizasPorFecha As String = "IdPolizasPorFecha"
        Public Const IdPolizasXFechaResumen As String = "IdPolizasXFechaResumen"
        Public Const IdAuxMensual As String = "IdAuxMensual"
        Public Const IdAuxAnual As String = "IdAuxAnual"
        Public Const IdBookRelacionCuentaDepto As String = "BookRelCuentaDepto"
        Public Const IdAuxiliarMensualDepto As String = "IdAuxiliarMensualDepto"
        Public Const IdAuxiliarMensualDeptoNivel As String = "IdAuxiliarMensualDeptoNivel"
        Public Const IdAuxiliarAnualDepto As String = "IdAuxiliarAnualDepto"
        Public Const IdAuxiliarAnualDeptoNivel As String = "IdAuxiliarAnualDeptoNivel"
        Public Const IdPolizasXFechaResumenDepto As String = "IdPolizasxFechaResumenDepto"
        Public Const IdEstadoResultados As String = "IdEstadoResultados"
        Public Const IdEstadoResultadosxDepto As String = "IdEstadoResultadosxDepto"
        Public Const IdBalanceGeneral As String = "IdBalanceGeneral"
        Public Const EsEmpresaConsolidadora As String = "EsEmpresaConsolidadora"
        Public Const lBloquearEditarPolizas As String = "lEditarPolizas"

    End Class

    Public Property Id As Integer
    Public Property Clave As String
    Public Property Nombre As String
    Public Property Descripcion As String
    ''' <summary>
    ''' The book Ids from IdBalanzaComprobacion to IdAuxAnual, and BookRelacionCuentaDepto, are
    ''' Integer and are 0 when unset. The Ids from IdAuxiliarMensualDepto onward are String and are
    ''' Nothing when unset.
    ''' </summary>
    Public Property IdBalanzaComprobacion As Integer
    Public Property IdBalanzaComprobacionAnual As Integer
    Public Property IdCatalogoCuentas As Integer
    Public Property IdCatalogoDeptos As Integer
    Public Property IdBookPolizas As Integer
    Public Property IdBookSaldos As Integer
    Public Property IdBookPresupuestos As Integer
    Public Property IdCapturaContable As Integer
    Public Property IdPolizasPorFecha As Integer
    Public Property IdPolizasXFechaResumen As Integer
    Public Property IdAuxMensual As Integer
    Public Property IdAuxAnual As Integer
    ''' <summary>
    ''' EsEmpresaConsolidadora and lBloquearEditarPolizas are kept as String, so they hold whatever
    ''' text is assigned.
    ''' </summary>
    Public Property EsEmpresaConsolidadora As String
    Public Property lBloquearEditarPolizas As String
    Public Property BookRelacionCuentaDepto As Integer
    Public Property IdAuxiliarMensualDepto As String
    Public Property IdAuxiliarMensualDeptoNivel As String
    Public Property IdAuxiliarAnualDepto As String
    Public Property IdAuxiliarAnualDeptoNivel As String
    Public Property IdPolizasXFechaResumenDepto As String
    Public Property IdEstadoResultados As String
    Public Property IdEstadoResultadosxDepto As String
    Public Property IdBalanceGeneral As String

End Class
End Namespace
