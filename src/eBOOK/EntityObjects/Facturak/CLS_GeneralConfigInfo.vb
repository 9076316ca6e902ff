' Holds the general settings for generating, importing, validating and posting electronic invoices
' (CFD/CFDI) as a plain data object with built-in defaults. The nested enums define the allowed
' values for several settings. Some properties are typed as those enums, while others store the
' enum's number as an Integer. FieldName supplies a storage key string per property, so any code
' that loads or saves this object must pair each constant with its property. The constructor does
' nothing; every default comes from a property initializer, evaluated when an instance is created.
Imports System.IO
Imports LORVAVEX.PROCNASA
Namespace eBOOK.EntityObjects.Facturak
Public Class CLS_GeneralConfigInfo
    ''' <summary>
    ''' The numbers follow the order members were added, not the version order: 2.2 is 2 while 3.0
    ''' is 1, so comparing stored values by size does not tell which version is newer.
    ''' </summary>
    Public Enum eCFDVersion
        Version_2_CFD_2010 = 0
        Version_3_CFDI_PAC = 1
        Version_2_2_CFD_2012 = 2
        Version_3_2_CFDI_PAC_2012 = 3
        Version_3_3_CFDI_PAC_2017 = 4
        Version_4_0_CFDI_PAC_2022 = 5
    End Enum
    ''' <summary>
    ''' The ImportProcessPrefacturas property stores this enum as a plain Integer. Its default of 0
    ''' corresponds to Ninguno.
    ''' </summary>
    Public Enum eImportProcessPrefacturas
        Ninguno = 0
        Excel = 1
        Hampton_OnQ = 2
        Micros_POS = 3
        Navision_XML = 4
    End Enum

    ''' <summary>
    ''' Used as the type of TipoPagoClientes, which defaults to DefaultC (0).
    ''' </summary>
    Public Enum eTipoClientePago
        DefaultC = 0
        OASIS = 1
        HoteleroGenerico = 2
    End Enum

    ''' <summary>
    ''' The idCxCProcesoDeContabilizacion property stores these values as an Integer. Its default of
    ''' 0 means CxC_FacturakStandard.
    ''' </summary>
    Public Enum eCxC_IdProcesoDeContabilizacion
        CxC_FacturakStandard = 0
        CxC_AsientoAldevia = 1
        CxC_AsientoDorlaTix = 2
    End Enum

    ''' <summary>
    ''' Storage keys for the properties. Most keys equal the property name, but Id maps to
    ''' "num_doc", MostrarFhaGenerarCFD to "FhaGenerarCFD" and ModoAgenciasAuto to "AgenciasAuto".
    ''' Persistence code has to use these constants rather than property names.
    ''' </summary>
    Public Class FieldName
        Public Const Id As String = "num_doc"
        Public Const CFDVersion As String = "CFDVersion"
        Public Const MostrarFhaGenerarCFD As String = "FhaGenerarCFD"
        Public Const FechaContabilizacion As String = "FechaContabilizacion"
        Public Const ModoAgenciasAuto As String = "AgenciasAuto"
        Public Const PSECFDI As String = "PSECFDI"
        Public Const CFDIEnProduccion As String = "CFDIEnProduccion"
        Public Const UserName As String = "UserName"
        Public Const Password As String = "Password"
        Public Const ImportedDirectory As String = "ImportedDirectory"
        Public Const OldDaysAllowedForImport As String = "OldDaysAllowedForImport"
        Public Const AllowImportUnauthorized As String = "AllowImportUnauthorized"
        Public Const ImportCFDIdentity As String = "ImportCFDIdentity"
        Public Const SendCFDIToMinetra As String = "SendCFDIToMinetra"
        Public Const ImportProcessPrefacturas As String = "ImportProcessPrefacturas"
        Public Const ImportInputDirectory As String = "ImportInputDirectory"
        Public Const ValidateforWebService As String = "ValidateforWebService"
        Public Const NoDecimalesCFD As String = "NoDecimalesCFD"
        Public Const IdIntegrador As String = "IdIntegrador"
        Public Const ValidateXMLforWebService As String = "ValidateXMLforWebService"
        Public Const CxCContabilizaAutomatica As String = "CxCContabilizaAutomatica"
        Public Const HideExchangeRateXML As String = "HideExchangeRateXML"
        Public Const RegimenFiscal As String = "RegimenFiscal"
        Public Const Konesh_cuenta As String = "Konesh_cuenta"
        Public Const Konesh_token As String = "Konesh_token"
        Public Const Konesh_usuario As String = "Konesh_usuario"
        Public Const Konesh_password As String = "Konesh_password"
        Public Const IdVistaFacturasFijas As String = "IdVistaFacturasFijas"
        Public Const IdGuardataProject As String = "IdGuardataProject"
        Public Const IsDigitalizadorFacturak As String = "IsDigitalizadorFacturak"
        Public Const IsDigitalizadorValidaNET As String = "IsDigitalizadorValidaNET"
        Public Const IsAutomaticSending2Guardata As String = "IsAutomaticSending2Guardata"
        Public Const ImportProcessSortBy As String = "ImportProcessSortBy"
        Public Const SavePDFInDB As String = "SavePDFInDB"
        Public Const FieldsOperation As String = "FieldsOperation"
        Public Const IsPDFRequired As String = "IsPDFRequired"
        Public Const FormatOutputName As String = "FormatOutputName"
        Public Const IsAutoSendAcuse As String = "IsAutoSendAcuse"
        Public Const SeEnviaAlGenerar As String = "SeEnviaAlGenerar"
        Public Const SeImprimeAlGenerar As String = "SeImprimeAlGenerar"
        Public Const IdProjectHistorial As String = "IdProjectHistorial"
        Public Const CierreDiarioActivo As String = "CierreDiarioActivo"
        Public Const ConservaNombreOriginal As String = "ConservaNombreOriginal"
        Public Const SeEnviaCC As String = "SeEnviaCC"
        Public Const ValInterna As String = "ValInterna"
        Public Const ValidarSoloEnSAT As String = "ValidarSoloEnSAT"
        Public Const IdSINFProject As String = "IdSINFProject"
        Public Const CuentaPagoDefault As String = "CuentaPagoDefault"
        Public Const ValListas As String = "ValListas"
        ''' <summary>
        ''' The constant's name differs in casing from both its value and the FeedBackProcess
        ''' property. The value "FeedBackProcess" is the one that matches the property.
        ''' </summary>
        Public Const feedBackprocess As String = "FeedBackProcess"
        Public Const SerieNCAnticipo As String = "SerieNCAnticipo"
        Public Const AppendTaxAlways As String = "AppendTaxAlways"
        Public Const GenericPDF As String = "GenericPDF"
        Public Const idCxCProcesoDeContabilizacion As String = "idCxCProcesoDeContabilizacion"
        Public Const SeriePAGDefault As String = "SeriePAGDefault"
        Public Const TipoPagoClientes As String = "TipoPagoClientes"
        Public Const CorreosPago As String = "CorreosPago"
        Public Const PSECFDIconsultas As String = "PSECFDIconsultas"
        Public Const CuentasPropinas As String = "CuentasPropinas"
        Public Const SendingGuardataOC As String = "SendingGuardataOC"
    End Class

    Public Enum eFeedBackProcessValNet
        None = 0
        ValidaNet_To_MsDynamicsGP = 1
    End Enum
    ''' <summary>
    ''' Members have no explicit values, so they number 0 through 8 in declaration order. Inserting
    ''' or reordering a member shifts the numbers of the members after it, which changes the meaning
    ''' of any values already stored.
    ''' </summary>
    Public Enum ePSECFDI
        Edicom
        Konesh
        Ecodex
        SolucionFactible
        ComercioDigital
        FacturaInteligente
        FactureHoy
        InvoiceOne
        WsSmarter
    End Enum

    ''' <summary>
    ''' Sort keys for imports, stored in the Integer property ImportProcessSortBy.
    ''' </summary>
    Public Enum eImportProcessSortBy
        RFC = 0
        RazonSocial = 1
        AñoMes = 2
        Año = 3
    End Enum

#Region " Propiedades "
    ''' <summary>
    ''' The constructor is empty. The property initializers below run when New is called, so every
    ''' instance starts with these defaults until a loader overwrites them.
    ''' </summary>
    Public Sub New()
    End Sub
    Public Property Id As Integer
    ''' <summary>
    ''' Defaults to the member numbered 0, the 2010 CFD version.
    ''' </summary>
    Public Property CFDVersion As eCFDVersion = eCFDVersion.Version_2_CFD_2010
    Public Property FechaContabilizacion As Boolean
    Public Property MostrarFhaGenerarCFD As Boolean = False
    Public Property ModoAgenciasAuto As Boolean = False
    ''' <summary>
    ''' Defaults to the first ePSECFDI member (0). PSECFDIconsultas reaches the same value
    ''' implicitly because it has no initializer.
    ''' </summary>
    Public Property PSECFDI As ePSECFDI = ePSECFDI.Edicom
    Public Property UserName As String = "USERNAME_PLACEHOLDER"
    Public Property Password As String = "PASSWORD_PLACEHOLDER"
    Public Property CFDIEnProduccion As Boolean = False
#End Region
    ''' <summary>
    ''' The path is built from Environment.CurrentDirectory when the instance is constructed, so it
    ''' depends on the working directory at that moment. ImportInputDirectory defaults to the same
    ''' folder.
    ''' </summary>
    Public Property ImportedDirectory As String = IO.Path.Combine(Environment.CurrentDirectory, "TempFacturakProcessImport")
    ''' <summary>
    ''' Defaults to 30. As an Integer, it would accept zero or negative values, since nothing here
    ''' checks them.
    ''' </summary>
    Public Property OldDaysAllowedForImport As Integer = 30
    Public Property AllowImportUnauthorized As Boolean = False
    Public Property ImportCFDIdentity As Boolean = False
    Public Property SendCFDIToMinetra As Boolean = True
    ''' <summary>
    ''' Holds an eImportProcessPrefacturas value as an Integer. No range check is applied, so
    ''' numbers outside 0 to 4 are kept as given.
    ''' </summary>
    Public Property ImportProcessPrefacturas As Integer = 0
    Public Property ImportInputDirectory As String = IO.Path.Combine(Environment.CurrentDirectory, "TempFacturakProcessImport")
    Public Property ValidateforWebService As Boolean = True
    Public Property ValidateXMLforWebService As Boolean = True
    Public Property CxCContabilizaAutomatica As Boolean = False
    ''' <summary>
    ''' Defaults to 2 decimals.
    ''' </summary>
    Public Property NoDecimalesCFD As Integer = 2
    Public Property HideExchangeRateXML As Boolean = False
    ''' <summary>
    ''' The default is the value returned by Funciones.Codifica_ for the literal, not the literal
    ''' itself. The call is made once per new instance, and the four Konesh_ properties follow the
    ''' same pattern.
    ''' </summary>
    Public Property IdIntegrador As String = Funciones.Codifica_("INTEGRATOR_ID_PLACEHOLDER")
    Public Property RegimenFiscal As String = String.Empty
    Public Property Konesh_cuenta As String = Funciones.Codifica_("ACCOUNT_PLACEHOLDER")
    Public Property Konesh_token As String = Funciones.Codifica_("TOKEN_PLACEHOLDER")
    Public Property Konesh_usuario As String = Funciones.Codifica_("USERNAME_PLACEHOLDER")
    Public Property Konesh_password As String = Funciones.Codifica_("PASSWORD_PLACEHOLDER")
    Public Property IdVistaFacturasFijas As Integer
    Public Property IdGuardataProject As Integer
    Public Property IsDigitalizadorFacturak As Boolean = False
    Public Property IsDigitalizadorValidaNET As Boolean = False
    Public Property IsAutomaticSending2Guardata As Boolean = False
    ''' <summary>
    ''' Has no initializer, so it starts at 0, which is RFC in eImportProcessSortBy.
    ''' </summary>
    Public Property ImportProcessSortBy As Integer
    Public Property SavePDFInDB As Boolean = False
    Public Property FieldsOperation As String = String.Empty
    Public Property IsPDFRequired As Boolean = False
    Public Property FormatOutputName As String = String.Empty
    Public Property IsAutoSendAcuse As Boolean
    ''' <summary>
    ''' In Visual Basic, assigning Nothing to a Boolean gives False. This property,
    ''' SeImprimeAlGenerar, ConservaNombreOriginal and SeEnviaCC therefore all start False, the same
    ''' as having no initializer.
    ''' </summary>
    Public Property SeEnviaAlGenerar As Boolean = Nothing
    Public Property SeImprimeAlGenerar As Boolean = Nothing
    Public Property CierreDiarioActivo As Boolean
    Public Property IdProjectHistorial As Integer
    Public Property ConservaNombreOriginal As Boolean = Nothing
    Public Property SeEnviaCC As Boolean = Nothing
    Public Property ValInterna As String = String.Empty
    ''' <summary>
    ''' One of the few flags that defaults to True, along with SendCFDIToMinetra,
    ''' ValidateforWebService, ValidateXMLforWebService and AppendTaxAlways.
    ''' </summary>
    Public Property ValidarSoloEnSAT As Boolean = True
    Public Property IdSINFProject As Integer
    Public Property CuentaPagoDefault As String = String.Empty
    Public Property ValListas As String = String.Empty
    Public Property FeedBackProcess As eFeedBackProcessValNet = eFeedBackProcessValNet.None
    Public Property SerieNCAnticipo As String = String.Empty
    Public Property AppendTaxAlways As Boolean = True
    Public Property GenericPDF As Boolean = False
    ''' <summary>
    ''' Holds an eCxC_IdProcesoDeContabilizacion value as an Integer. The default of 0 selects
    ''' CxC_FacturakStandard.
    ''' </summary>
    Public Property idCxCProcesoDeContabilizacion As Integer = 0
    ''' <summary>
    ''' Defaults to the series string "PAG" rather than empty, unlike SerieNCAnticipo.
    ''' </summary>
    Public Property SeriePAGDefault As String = "PAG"
    Public Property TipoPagoClientes As eTipoClientePago = eTipoClientePago.DefaultC
    Public Property CorreosPago As String = String.Empty
    ''' <summary>
    ''' Has no initializer, so it defaults to 0, the first ePSECFDI member. That matches the PSECFDI
    ''' default unless one of the two is changed.
    ''' </summary>
    Public Property PSECFDIconsultas As ePSECFDI
    Public Property CuentasPropinas As String = String.Empty
    Public Property SendingGuardataOC As Boolean = False
End Class
End Namespace
