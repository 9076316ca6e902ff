' Holds one company's address, phone, web and identity data as auto-properties with no
' initializers, so every String starts as Nothing and Id as 0. The nested FieldName class pairs
' each property with a string constant.
Namespace eBook.EntityObjects.DefaultBooks
Public Class CLS_CompanyInfo
    Public Property Id As Integer
    Public Property Calle As String
    Public Property Colonia As String
    Public Property CodigoPostal As String
    Public Property Fax As String
    Public Property Localidad As String
    Public Property Municipio As String
    Public Property NoExterior As String
    Public Property NoInterior As String
    Public Property NombreComercial As String
    Public Property RazonSocial As String
    Public Property Referencia As String
    Public Property RFC As String
    Public Property Estado As String
    Public Property Telefono1 As String
    Public Property Telefono2 As String
    Public Property Web As String
    Public Property Correo As String
    Public Property Pais As String

    ''' <summary>
    ''' Each constant has its property's name, so FieldName.X gives the string for property X; most
    ''' values equal that name, but not all.
    ''' </summary>
    Public Class FieldName

        ''' <summary>
        ''' Id maps to upper-case "NUM_DOC", while the sibling classes use "num_doc", so an ordinal
        ''' comparison sees two different strings.
        ''' </summary>
        Public Const Id As String = "NUM_DOC"
        Public Const Calle As String = "Calle"
        Public Const Colonia As String = "Colonia"
        Public Const CodigoPostal As String = "CodigoPostal"
        Public Const Fax As String = "Fax"
        Public Const Localidad As String = "Localidad"
        Public Const Municipio As String = "Municipio"
        Public Const NoExterior As String = "NoExterior"
        Public Const NoInterior As String = "NoInterior"
        Public Const NombreComercial As String = "NombreComercial"
        Public Const RazonSocial As String = "RazonSocial"
        Public Const Referencia As String = "Referencia"
        Public Const RFC As String = "RFC"
        Public Const Estado As String = "Estado"
        ''' <summary>
        ''' Telefono1 maps to "Telefono" without the digit, so its string cannot be rebuilt from the
        ''' property name; Telefono2 keeps its digit.
        ''' </summary>
        Public Const Telefono1 As String = "Telefono"
        Public Const Telefono2 As String = "Telefono2"
        Public Const Web As String = "Web"
        Public Const Correo As String = "Correo"
        Public Const Pais As String = "Pais"

    End Class

End Class
End Namespace
