' Lists the field-name strings of the Tab_Est record as public constants and holds no other state.
' Each value is the upper-case form of its constant's suffix, so Field_CtosProMes gives
' CTOSPROMES. The one exception is Field_Desc, which is written in brackets.
Namespace Front.EntityObjects


Public Class CLS_Tab_EstInfo

    Public Const Field_Clave As String = "CLAVE"

    ''' <summary>
    ''' The brackets quote the identifier in T-SQL, which DESC needs because it is a reserved
    ''' keyword. As a result, this string does not equal the bare name DESC in a comparison.
    ''' </summary>
    Public Const Field_Desc As String = "[DESC]"

    ''' <summary>
    ''' The OTRO fields are split into two runs: 1 to 6 here and 7 to 22 after GRUPAL. Together they
    ''' cover 1 to 22 without gaps.
    ''' </summary>
    Public Const Field_Otro1 As String = "OTRO1"

    Public Const Field_Otro2 As String = "OTRO2"

    Public Const Field_Otro3 As String = "OTRO3"

    Public Const Field_Otro4 As String = "OTRO4"

    Public Const Field_Otro5 As String = "OTRO5"

    Public Const Field_Otro6 As String = "OTRO6"

    Public Const Field_TypTab As String = "TYPTAB"

    ''' <summary>
    ''' Day, month and year fields share stems and end in DIA, MES and AN, as in CTOSDIA, CTOSMES
    ''' and CTOSAN. NOPERDIA and the ENTRA trio appear further down.
    ''' </summary>
    Public Const Field_CtosDia As String = "CTOSDIA"

    Public Const Field_CtosProDia As String = "CTOSPRODIA"

    Public Const Field_TarifaDia As String = "TARIFADIA"

    Public Const Field_CtosMes As String = "CTOSMES"

    Public Const Field_CtosProMes As String = "CTOSPROMES"

    Public Const Field_NoPerMes As String = "NOPERMES"

    Public Const Field_TarifaMes As String = "TARIFAMES"

    Public Const Field_CtosAn As String = "CTOSAN"

    Public Const Field_CtosProAn As String = "CTOSPROAN"

    Public Const Field_NoPerAn As String = "NOPERAN"

    Public Const Field_TarifaAn As String = "TARIFAAN"

    Public Const Field_Grupal As String = "GRUPAL"

    Public Const Field_Otro7 As String = "OTRO7"

    Public Const Field_Otro8 As String = "OTRO8"

    Public Const Field_Otro9 As String = "OTRO9"

    Public Const Field_Otro10 As String = "OTRO10"

    Public Const Field_Otro11 As String = "OTRO11"

    Public Const Field_Otro12 As String = "OTRO12"

    Public Const Field_Otro13 As String = "OTRO13"

    Public Const Field_Otro14 As String = "OTRO14"

    Public Const Field_Otro15 As String = "OTRO15"

    Public Const Field_Otro16 As String = "OTRO16"

    Public Const Field_Otro17 As String = "OTRO17"

    Public Const Field_Otro18 As String = "OTRO18"

    Public Const Field_Otro19 As String = "OTRO19"

    Public Const Field_Otro20 As String = "OTRO20"

    Public Const Field_Otro21 As String = "OTRO21"

    Public Const Field_Otro22 As String = "OTRO22"

    Public Const Field_EntraDia As String = "ENTRADIA"

    Public Const Field_EntraMes As String = "ENTRAMES"

    Public Const Field_EntraAn As String = "ENTRAAN"

    Public Const Field_NoPerDia As String = "NOPERDIA"

    Public Const Field_DefCap As String = "DEFCAP"

    Public Const Field_Clasif As String = "CLASIF"

    Public Const Field_VipAnt As String = "VIPANT"

    Public Const Field_VipAct As String = "VIPACT"

    Public Const Field_DetRentP As String = "DETRENTP"

    Public Const Field_OriExt As String = "ORIEXT"

    Public Const Field_OriEmp As String = "ORIEMP"

    Public Const Field_IdHotel As String = "IDHOTEL"

    Public Const Field_IdMinetra As String = "IDMINETRA"

    Public Const Field_IdTabla As String = "IDTABLA"

End Class
End Namespace
