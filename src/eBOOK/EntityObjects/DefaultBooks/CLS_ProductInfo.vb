' Holds one product record as a plain mutable object whose properties carry codes, descriptions,
' prices, stock, tax and fiscal catalogue values, with a nested class of string constants naming
' the field that pairs with each property. Callers read and set the properties directly, and no
' member validates, converts or loads data. Any mapping between a data row and this object is done
' by whoever uses the FieldName constants, and no call order is required.
Imports System.Data.OleDb
Imports PROCNASA.MINETRA.Utilities.Code
Imports [Is] = PROCNASA.MINETRA.CoreFoundation.Utilities.Validations.Is
Imports [As] = PROCNASA.MINETRA.CoreFoundation.Utilities.Objects.As
Imports Formatted = PROCNASA.MINETRA.CoreFoundation.Utilities.Strings.Format

Namespace eBOOK.EntityObjects.DefaultBooks
Public Class CLS_ProductInfo

    ''' <summary>
    ''' Each constant is the field name string for the property of the same name, so a caller can
    ''' read a row value as row(FieldName.Price). The one naming mismatch is the Tax property, whose
    ''' constant is Taxes.
    ''' </summary>
    Public Class FieldName
        Public Const [Id] As String = "NUM_DOC"
        Public Const [Code] As String = "Clave"
        Public Const [Name] As String = "Descripcion"
        Public Const [Description] As String = "DescripcionLarga"
        Public Const [CategoryId] As String = "IdCategoria"
        Public Const [Price] As String = "ValorUnitario"
        Public Const [Taxes] As String = "Impuesto"
        Public Const [CurrencyId] As String = "IdMoneda"
        Public Const [BarCode] As String = "CodigoProducto"
        Public Const [MeasureUnit] As String = "Medida"
        Public Const [AccountNumber] As String = "CveCtaContable"
        Public Const [PackingUnit] As String = "Empaque"
        Public Const [Group1] As String = "Agrupacion1"
        Public Const [Group2] As String = "Agrupacion2"
        Public Const [PackingQuantity] As String = "CanEmp"
        Public Const [MeasureUnitQuantity] As String = "CanUM"
        Public Const [MinimumQuantity] As String = "CantidadMinima"
        Public Const [MaximumQuantity] As String = "CantidadMaxima"
        Public Const [Price2] As String = "PrecioDeVenta2"
        Public Const [Price3] As String = "PrecioDeVenta3"
        Public Const [Price4] As String = "PrecioDeVenta4"
        Public Const [Weight] As String = "Peso"
        Public Const [ApplicableTaxes] As String = "Impuestos"
        ''' <summary>
        ''' ApplicableTaxesMultId here and impuesto_multid further down are separate constants.
        ''' Their strings differ only by the s after Impuesto and by the case of its first letter,
        ''' and each pairs with its own Integer property.
        ''' </summary>
        Public Const [ApplicableTaxesMultId] As String = "Impuestos_multid"
        Public Const [MonetaryStock] As String = "Exis_TeorC"
        Public Const [QuantityStock] As String = "Exis_TeorU"
        Public Const [LastEntryPrice] As String = "Ult_Prec"
        Public Const [LastEntryDate] As String = "fha_ent"
        Public Const [LastOutputPrice] As String = "Ult_Prsa"
        Public Const [LastOutputDate] As String = "fhaSal"
        Public Const [FactorConversion] As String = "factor_con"
        Public Const [ClaveIngrediente] As String = "Cve_Ingred"
        'RFC
        Public Const [RazonSocialProveedor] As String = "RazonSocialProveedor"
        Public Const [RFCProveedor] As String = "RFCProveedor"
        Public Const [PrecioMinimo] As String = "PrecioMinimo"
        Public Const [PrecioMaximo] As String = "PrecioMaximo"
        Public Const [IEPS] As String = "IEPS"
        Public Const [AfectaExistencia] As String = "AfectaExistencia"
        Public Const [AgrupadorSAT] As String = "AgrupadorSAT"
        Public Const [ClaveProdServ] As String = "ClaveProdServ"
        Public Const [ClaveUnidad] As String = "ClaveUnidad"
        Public Const [Descuento] As String = "Descuento"
        Public Const [ValidaCtaContable] As String = "ValidaCtaContable"
        Public Const [CostoFijo] As String = "CostoFijo"
        Public Const [CuentaCompaq] As String = "CuentaCompaq"
        'campos adicionales
        Public Const [Esrecurrente] As String = "Esrecurrente"
        Public Const [impuesto_multid] As String = "impuesto_multid"
        Public Const [ObjetoImpuesto] As String = "ObjetoImp"


    End Class

    Property [RFCProveedor] As String
    Property [RazonSocialProveedor] As String
    ''' <summary>
    ''' The explicitly backed members keep their values in Protected fields, so a derived class can
    ''' change them without going through the setters, which only store the value anyway.
    ''' </summary>
    Protected m_Id As Long
    ''' <summary>
    ''' Strings held in these fields start as String.Empty, whereas string auto-properties further
    ''' down, such as BarCode, stay Nothing until assigned.
    ''' </summary>
    Protected m_Code As String = String.Empty
    Protected m_Name As String = String.Empty
    Protected m_Description As String = String.Empty
    ''' <summary>
    ''' A new instance reports CategoryId -1 until a category is assigned, which keeps it apart from
    ''' any zero or positive id.
    ''' </summary>
    Protected m_CategoryId As Integer = -1
    Protected m_Price As Decimal = 0
    ''' <summary>
    ''' No initializer is given here, unlike m_Price, but as a Decimal it still starts at 0.
    ''' </summary>
    Protected m_Tax As Decimal
    Property [Id] As Long
        Get
            Return m_Id
        End Get
        Set(ByVal value As Long)
            m_Id = value
        End Set
    End Property
    Property [Code] As String
        Get
            Return m_Code
        End Get
        Set(ByVal value As String)
            m_Code = value
        End Set
    End Property
    Property [Name] As String
        Get
            Return m_Name
        End Get
        Set(ByVal value As String)
            m_Name = value
        End Set
    End Property
    Property [Description] As String
        Get
            Return m_Description
        End Get
        Set(ByVal value As String)
            m_Description = value
        End Set
    End Property
    Property [CategoryId] As Integer
        Get
            Return m_CategoryId
        End Get
        Set(ByVal value As Integer)
            m_CategoryId = value
        End Set
    End Property
    Property [Price] As Decimal
        Get
            Return m_Price
        End Get
        Set(ByVal value As Decimal)
            m_Price = value
        End Set
    End Property
    Property [Tax] As Decimal
        Get
            Return m_Tax
        End Get
        Set(ByVal value As Decimal)
            m_Tax = value
        End Set
    End Property
    ''' <summary>
    ''' CurrencyId starts at 1 for every new instance, while every other numeric auto-property
    ''' starts at 0.
    ''' </summary>
    Property [CurrencyId] As Integer = 1
    Property [BarCode] As String
    Property [MeasureUnit] As String
    Property [AccountNumber] As String
    Property [PackingUnit] As String
    Property [Group1] As String
    Property [Group2] As String
    Property [PackingQuantity] As Double
    Property [MeasureUnitQuantity] As Double
    Property [MinimumQuantity] As Double
    Property [MaximumQuantity] As Double
    Property [Price2] As Decimal
    Property [Price3] As Decimal
    Property [Price4] As Decimal
    Property [Weight] As Double
    Property [ApplicableTaxes] As String
    Property [ApplicableTaxesMultId] As Integer
    Property [MonetaryStock] As Decimal
    Property [QuantityStock] As Double
    Property [LastEntryPrice] As Decimal
    ''' <summary>
    ''' LastEntryDate and LastOutputDate are value-type Date properties. An unset one therefore
    ''' holds Date.MinValue rather than Nothing, and a check for a missing date must compare against
    ''' that.
    ''' </summary>
    Property [LastEntryDate] As Date
    Property [LastOutputPrice] As Decimal
    Property [LastOutputDate] As Date
    ''' <summary>
    ''' FactorConversion is held as text, so any arithmetic use needs the caller to parse it first.
    ''' </summary>
    Property [FactorConversion] As String
    Property [ClaveIngrediente] As String
    ''' <summary>
    ''' PrecioMinimo, PrecioMaximo and IEPS are Double, while Price and Price2 through Price4 are
    ''' Decimal.
    ''' </summary>
    Property [PrecioMinimo] As Double
    Property [PrecioMaximo] As Double
    Property [IEPS] As Double
    Property [AfectaExistencia] As String
    Property [ClaveProdServ] As String
    Property [ClaveUnidad] As String
    Property [Descuento] As String
    Property [AgrupadorSAT] As String
    Property [ValidaCtaContable] As Integer
    Property [CostoFijo] As Integer
    Property [CuentaCompaq] As Integer

    'CAMPOS ADICIONALES
    Property [Esrecurrente] As Boolean
    ''' <summary>
    ''' Esrecurrente above defaults to False and this Integer to 0, so a record never filled with
    ''' the additional fields reads as non-recurring.
    ''' </summary>
    Property [impuesto_multid] As Integer

    ''' <summary>
    ''' Pairs with FieldName.ObjetoImpuesto, whose string is ObjetoImp. Like the other string
    ''' auto-properties, it starts as Nothing.
    ''' </summary>
    Property [ObjetoImpuesto] As String

End Class
End Namespace
