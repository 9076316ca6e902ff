' Holds one record as auto-properties with no initializers. The record has String keys and a
' description, Short-typed codes, a parent Id and eight numbered level and level-text pairs, and
' its strings start as Nothing and its numbers as 0. A nested FieldNames class gives string
' constants for part of these properties.
Namespace eBook.EntityObjects.DefaultBooks
Public Class CLS_CuentaContableInfo

    Public Property Id As Integer
    Public Property CveTipoInf As String
    Public Property CveCtaContable As String
    Public Property Descripcion As String
    ''' <summary>
    ''' TipoCuenta through EsExcento are Short, including the Es-named ones such as EsColectiva and
    ''' EsCtaBanco; no range is checked here.
    ''' </summary>
    Public Property TipoCuenta As Short
    Public Property NivelSum As Short
    Public Property Naturaleza As Short
    Public Property EsColectiva As Short
    Public Property Estatus As Short
    Public Property FueUtilizada As Short
    Public Property CtaDepartamento As String
    Public Property Plazo As Short
    Public Property EsCtaBanco As Short
    Public Property TipoMoneda As Short
    Public Property Nivel As Short
    Public Property EsExcento As Short
    Public Property CveFlujo As String
    Public Property CveCtaCorporativa As String
    Public Property CategoriaCuenta As String
    ''' <summary>
    ''' Integer is not nullable, so an unset IdCuentaPadre reads 0; nothing here checks that it
    ''' matches another record's Id.
    ''' </summary>
    Public Property IdCuentaPadre As Integer
    ''' <summary>
    ''' Nivel1 to Nivel8 and TextoNivel1 to TextoNivel8 are fixed at eight each; a ninth level needs
    ''' new properties and constants.
    ''' </summary>
    Public Property Nivel1 As String
    Public Property Nivel2 As String
    Public Property Nivel3 As String
    Public Property Nivel4 As String
    Public Property Nivel5 As String
    Public Property Nivel6 As String
    Public Property Nivel7 As String
    Public Property Nivel8 As String
    Public Property TextoNivel1 As String
    Public Property TextoNivel2 As String
    Public Property TextoNivel3 As String
    Public Property TextoNivel4 As String
    Public Property TextoNivel5 As String
    Public Property TextoNivel6 As String
    Public Property TextoNivel7 As String
    Public Property TextoNivel8 As String
    Public Property CveCtaEquivalencia As String
    Public Property CodAgrupacionSAT As String
    Public Property CodigoBancoSAT As String
    Public Property CtaBeneficiario As String
    ''' <summary>
    ''' EsDolares is the only Boolean property; TipoMoneda is a separate Short, and nothing keeps
    ''' the two in step.
    ''' </summary>
    Public Property EsDolares As Boolean
    Public Property CveCtaComplementaria As String

    ''' <summary>
    ''' FieldNames, plural unlike the siblings' FieldName, has no constants for CveTipoInf,
    ''' Naturaleza, EsColectiva, Estatus, FueUtilizada, CtaDepartamento, Plazo, EsCtaBanco,
    ''' TipoMoneda, Nivel, EsExcento, CveFlujo or CveCtaCorporativa.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Id maps to "num_doc"; every other constant equals its property's name.
        ''' </summary>
        Public Const Id As String = "num_doc"
        Public Const CveCtaContable As String = "CveCtaContable"
        Public Const Descripcion As String = "Descripcion"
        Public Const TipoCuenta As String = "TipoCuenta"
        Public Const NivelSum As String = "NivelSum"
        Public Const CategoriaCuenta As String = "CategoriaCuenta"
        Public Const CveCtaEquivalencia As String = "CveCtaEquivalencia"
        Public Const CodAgrupacionSAT As String = "CodAgrupacionSAT"
        Public Const CodigoBancoSAT As String = "CodigoBancoSAT"
        Public Const CtaBeneficiario As String = "CtaBeneficiario"
        Public Const IdCuentaPadre As String = "IdCuentaPadre"
        Public Const Nivel1 As String = "Nivel1"
        Public Const Nivel2 As String = "Nivel2"
        Public Const Nivel3 As String = "Nivel3"
        Public Const Nivel4 As String = "Nivel4"
        Public Const Nivel5 As String = "Nivel5"
        Public Const Nivel6 As String = "Nivel6"
        Public Const Nivel7 As String = "Nivel7"
        Public Const Nivel8 As String = "Nivel8"
        Public Const TextoNivel1 As String = "TextoNivel1"
        Public Const TextoNivel2 As String = "TextoNivel2"
        Public Const TextoNivel3 As String = "TextoNivel3"
        Public Const TextoNivel4 As String = "TextoNivel4"
        Public Const TextoNivel5 As String = "TextoNivel5"
        Public Const TextoNivel6 As String = "TextoNivel6"
        Public Const TextoNivel7 As String = "TextoNivel7"
        Public Const TextoNivel8 As String = "TextoNivel8"
        Public Const EsDolares As String = "EsDolares"
        Public Const CveCtaComplementaria As String = "CveCtaComplementaria"
    End Class

End Class
End Namespace
