' Lists the field-name strings of the Tabcia73 record as public constants, one per field, with no
' properties or behaviour. Every value is upper case and ends in 73. Apart from the four OBSRME
' entries, every value is exactly eight characters long. Callers refer to these constants instead
' of typing the names.
Imports System
Imports System.CodeDom.Compiler

Namespace Front.EntityObjects

Public Class CLS_TabCia73Info

    Public Const Field_CveCia73 As String = "CVECIA73"

    Public Const Field_NomCia73 As String = "NOMCIA73"

    Public Const Field_TypTab73 As String = "TYPTAB73"

    Public Const Field_CtaCon73 As String = "CTACON73"

    Public Const Field_DepCon73 As String = "DEPCON73"

    Public Const Field_Direcc73 As String = "DIRECC73"

    Public Const Field_Coloni73 As String = "COLONI73"

    Public Const Field_Ciudad73 As String = "CIUDAD73"

    Public Const Field_Estado73 As String = "ESTADO73"

    ''' <summary>
    ''' Underscores pad short stems out to eight characters: PAIS has four letters, so two
    ''' underscores come before 73.
    ''' </summary>
    Public Const Field_Pais__73 As String = "PAIS__73"

    Public Const Field_CodPos73 As String = "CODPOS73"

    Public Const Field_Aparta73 As String = "APARTA73"

    Public Const Field_Telefo73 As String = "TELEFO73"

    ''' <summary>
    ''' FAX has three letters, so three underscores pad it out to eight characters.
    ''' </summary>
    Public Const Field_Fax___73 As String = "FAX___73"

    Public Const Field_Email_73 As String = "EMAIL_73"

    Public Const Field_RFC___73 As String = "RFC___73"

    Public Const Field_Observ73 As String = "OBSERV73"

    Public Const Field_RazonS73 As String = "RAZONS73"

    Public Const Field_Status73 As String = "STATUS73"

    Public Const Field_FolCed73 As String = "FOLCED73"

    Public Const Field_IniMod73 As String = "INIMOD73"

    Public Const Field_FhaMov73 As String = "FHAMOV73"

    Public Const Field_HraMov73 As String = "HRAMOV73"

    Public Const Field_Respon73 As String = "RESPON73"

    ''' <summary>
    ''' Contact fields come in three numbered groups: CONTA, PUESC, EMAIL, TELC and EXTC each run
    ''' from 1 to 3. Slot 2, for example, uses CONTA273, PUESC273, EMAIL273, TELC2_73 and EXTC2_73.
    ''' </summary>
    Public Const Field_Conta173 As String = "CONTA173"

    Public Const Field_Conta273 As String = "CONTA273"

    Public Const Field_Conta373 As String = "CONTA373"

    Public Const Field_PuesC173 As String = "PUESC173"

    Public Const Field_PuesC273 As String = "PUESC273"

    Public Const Field_PuesC373 As String = "PUESC373"

    Public Const Field_Email173 As String = "EMAIL173"

    Public Const Field_Email273 As String = "EMAIL273"

    Public Const Field_Email373 As String = "EMAIL373"

    Public Const Field_TelC1_73 As String = "TELC1_73"

    Public Const Field_TelC2_73 As String = "TELC2_73"

    Public Const Field_TelC3_73 As String = "TELC3_73"

    Public Const Field_ExtC1_73 As String = "EXTC1_73"

    Public Const Field_ExtC2_73 As String = "EXTC2_73"

    Public Const Field_ExtC3_73 As String = "EXTC3_73"

    Public Const Field_CvSeme73 As String = "CVSEME73"

    Public Const Field_CvPrVe73 As String = "CVPRVE73"

    Public Const Field_CvPrGe73 As String = "CVPRGE73"

    Public Const Field_CveUni73 As String = "CVEUNI73"

    ''' <summary>
    ''' These four run from 1 to 4 and are nine characters long, as in OBSRME173, which is one
    ''' character more than every other value here.
    ''' </summary>
    Public Const Field_obsrMe173 As String = "OBSRME173"

    Public Const Field_obsrMe273 As String = "OBSRME273"

    Public Const Field_obsrMe373 As String = "OBSRME373"

    Public Const Field_obsrMe473 As String = "OBSRME473"

End Class
End Namespace
