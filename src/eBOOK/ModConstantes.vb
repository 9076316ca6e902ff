Namespace eBook

    ''' <summary>Column names, separators and messages of CLS_TAB_EST (the lookup catalog TAB_EST).</summary>
    Public NotInheritable Class F33xConstants
        Public Const COL_NAME_CLAVE_ASC_05 As String = EntityObjects.CLS_TabEstInfo.FieldName.Code
        Public Const COL_NAME_DESCRIP_ASC_05 As String = EntityObjects.CLS_TabEstInfo.FieldName.Description
        Public Const COL_NAME_TABNOM_ASC_05 As String = EntityObjects.CLS_TabEstInfo.FieldName.TableName
        Public Const COL_NAME_CAMPO1_ASC_05 As String = EntityObjects.CLS_TabEstInfo.FieldName.Field1
        Public Const COL_NAME_CAMPO2_ASC_05 As String = EntityObjects.CLS_TabEstInfo.FieldName.Field2
        Public Const COL_NAME_CAMPO3_ASC_05 As String = EntityObjects.CLS_TabEstInfo.FieldName.Field3
        Public Const COL_NAME_CAMPO4_ASC_05 As String = EntityObjects.CLS_TabEstInfo.FieldName.Field4
        Public Const COL_NAME_HEADER1_ASC_05 As String = EntityObjects.CLS_TabEstInfo.FieldName.Header1
        Public Const COL_NAME_HEADER2_ASC_05 As String = EntityObjects.CLS_TabEstInfo.FieldName.Header2
        Public Const COL_NAME_HEADER3_ASC_05 As String = EntityObjects.CLS_TabEstInfo.FieldName.Header3
        Public Const COL_NAME_HEADER4_ASC_05 As String = EntityObjects.CLS_TabEstInfo.FieldName.Header4
        Public Const COL_NAME_BQMULTI_NUM_ASC_05 As String = EntityObjects.CLS_TabEstInfo.FieldName.MultipleBookId
        ''' <summary>Closes one quoted argument and opens the next.</summary>
        Public Const LABEL_BREAK_TEXT_SQL As String = "','"
        Public Const LABEL_BREAK_SHOW_HELP_SIMPLE As String = ", "
        Public Const LABEL_BREAK_USE As String = "DISTINCT"
        Public Const LABEL_DISTINCT As String = "DISTINCT "
        Public Const LABEL_STATUS_A_SQL As String = " where status = 'A'"
        Public Const LABEL_BREAK_MESSAGE As String = ": "
        Public Const LABEL_ERROR As String = "Error"
        Public Const LABEL_MESSAGE_SYSTEM As String = "Mensaje del sistema"
        Public Const MSG_ERROR_ATTR_NO_LOAD As String = "No se pudieron cargar los atributos de la ayuda."
        Public Const MSG_ACT_NO_DISPONIBLE As String = "Acción no disponible: no hay una configuración de base de datos."
        Public Const MSG_ERROR_ADD_DB As String = "Error al agregar en la base de datos en "
        Public Const MSG_ERROR_UPDATE_DB As String = "Error al actualizar en la base de datos en "
        Public Const MSG_ERROR_DELETE_DB As String = "Error al borrar en la base de datos en "
        Public Const MSG_ERROR_TABNOM_OR_CAMPONOM As String = "La ayuda no tiene tabla o campo."
        Public Const MSG_ERROR_ID_NO_FOUND As String = "No se encontró el identificador de la ayuda."
        Public Const MSG_ERROR2 As String = "Error en "
        Public Const MSG_ERROR_CONSULT_INFO_DB As String = "Error al consultar la información en "
        Public Const MSG_ERROR_DURING_DB_OBTENTION As String = "Error al obtener los datos en "
    End Class

    ''' <summary>Tables of a template's labels and controls (CLS_ControlBase).</summary>
    Public NotInheritable Class Constantes
        Public Const TABLE_TEMPLATE_LABEl As String = "TEMPLATE_LABEL"
        Public Const TABLE_TEMPLATE_CONTROL As String = "TEMPLATE_CONTROL"
    End Class

    ''' <summary>Grid column types (CLS_GridColumnBase).</summary>
    Public NotInheritable Class clsGridData
        Public NotInheritable Class ColumnType
            Public Const MONEDA As String = "MONEDA"
            Public Const NUMERICO As String = "NUMERICO"
            Public Const VERIFICADO As String = "VERIFICADO"
            Public Const DOCUMENTO As String = "DOCUMENTO"
            Public Const PASSWORD As String = "PASSWORD"
            Public Const FORMULA As String = "FORMULA"
            ''' <summary>The TipoCampo values, as SQL literal text.</summary>
            Public Const NUMERICO_ As String = "'N'"
            Public Const VERIFICADO_ As String = "'CB'"
            Public Const DOCUMENTO_ As String = "'D'"
        End Class
    End Class

    ''' <summary>Keywords, captions and messages of the report-parameter dialogs.</summary>
    Public NotInheritable Class Conft
        ''' <summary>Stands in the report SQL for the signed-in user's login.</summary>
        Public Const cteKEYWord_User As String = "@@USUARIO"
        Public Const cteApp_DescApp As String = "MINETRA"
        Public Const cteMsg_NoReportObjectFound As String = "No se encontró el reporte."
        Public Const cteMsg_ProcessError As String = "Error en el proceso "
        Public Const cteMsg_MsgError As String = ": "
        Public Const cteMsg_InsertMissingData As String = "Capture los datos que faltan."
        ''' <summary>The filter type that assigns books.</summary>
        Public Const cteFLTRTipoCampoAsgLibros As String = "XXXBOOKS"

        ''' <summary>The signed-in user's login, quoted as an SQL literal.</summary>
        Public Shared ReadOnly Property cteENV_Usuario As String
            Get
                Return "'" & ModFunciones.sqlEscape(LORVAVEX.PROCNASA.GLOBAL.gUsuario.Login) & "'"
            End Get
        End Property
    End Class

    ''' <summary>Columns of a prompt row (CTRL_SELPROMPT), as CLS_CONFIGIMPORTEXCEL names them.</summary>
    Public NotInheritable Class CampoInfControlBDAE
        Public Const DESCPROMPT As String = "prompt"
    End Class

    Public NotInheritable Class CampoHelpSTA
        Public Const IDAYUDA As String = "HelpId"
    End Class

    ''' <summary>Names that no template field or grid column may take.</summary>
    Public Module ModConfig
        Public ReadOnly ReservedNames As String() = {"CVE_BLOQ", "NUM_DOC", "CVE_ENC", "ITEMID", "INIC", "FHA_CREA", "DES_BLOQ1", "DETAIL_SORT", "FIXED_FIELDS", "PP", "CVISIBLE", "VPROWID"}
    End Module

    ''' <summary>Status values of the security catalogs.</summary>
    Public Module SEGURIDAD
        Public Const gEstatusVigente As String = "A"
    End Module

    ''' <summary>Column names, captions and messages of CLS_Reportes and its procedures.</summary>
    Public Module ReportesConstantes
        Public Const COL_NOMBRE As String = EntityObjects.CLS_ReportInfo.FieldsNames.Name
        Public Const COL_SENTENCIA1 As String = EntityObjects.CLS_ReportInfo.FieldsNames.Configuration
        Public Const COL_SENTENCIA2 As String = "CADENA_FORMULA_2"
        Public Const COL_SENTENCIA3 As String = "CADENA_FORMULA_3"
        Public Const COL_BASICO As String = EntityObjects.CLS_ReportInfo.FieldsNames.Basico
        Public Const COL_SENTENCIA_SQL1 As String = EntityObjects.CLS_ReportInfo.FieldsNames.SQLStatement
        Public Const COL_SENTENCIA_SQL2 As String = "SENTENCIA_SQL_2"
        Public Const COL_SENTENCIA_SQL3 As String = "SENTENCIA_SQL_3"
        Public Const COL_REPORTE_X As String = EntityObjects.CLS_ReportInfo.FieldsNames.ReporteX
        Public Const COL_CVE_TABLERO As String = EntityObjects.CLS_ReportInfo.FieldsNames.BookWorkspaceId
        Public Const COL_STORED_PROCEDURE As String = EntityObjects.CLS_ReportInfo.FieldsNames.StoredProcedure
        Public Const COL_ESTATUS As String = EntityObjects.CLS_ReportInfo.FieldsNames.IsActive
        Public Const COL_COMMON_TEMPLATE As String = EntityObjects.CLS_ReportInfo.FieldsNames.IsCommonTemplate
        Public Const TITULO_INFO As String = "Información"
        Public Const TITULO_ERROR As String = "Error"
        Public Const TITULO_ADVERTENCIA As String = "Advertencia"
        Public Const MSG_REPORTE_NO_EXISTE As String = "El reporte no existe."
        Public Const MSG_ERROR_DESCONOCIDO As String = "Error desconocido en "
        Public Const MSG_NO_IDENTIFICADOR_REPORTE As String = "El reporte no tiene identificador."
        ''' <summary>Opens and closes the text of a report procedure's script.</summary>
        Public Const RPT_START_PROCEDURE_DELIMITER As String = "'INICIO'"
        Public Const RPT_END_PROCEDURE_DELIMITER As String = "'FIN'"
        ''' <summary>End-of-line marker in a stored report query.</summary>
        Public Const DES_FIN_LINEA As String = "<FL>"
        ''' <summary>Caption of the prompt controls' error messages.</summary>
        Public Const MsgTitleError As String = "Error"
    End Module

    ''' <summary>Part letters of a work area's books and the book that holds the name prefix (CLS_WORKSPACE).</summary>
    Public Module WorkspaceConstantes
        ''' <summary>Part of the template ("machote") table.</summary>
        Public Const cMRP As String = "M"
        ''' <summary>Part of the header ("encabezado") table.</summary>
        Public Const cBOC As String = "E"
        ''' <summary>Part of the organized count ("conteo organizado") table.</summary>
        Public Const cTQJ As String = "C"
        ''' <summary>The book whose first row's CVE_GEN is the table name prefix.</summary>
        Public Const cCVT As String = "CVT"
    End Module

End Namespace

Namespace Common.EntityObjects
    Public Module ModMensajes
        ''' <summary>Hidden message texts. They are not part of this source and are not decoded: every id gives an empty string.</summary>
        Public Function GetMesg(id As Integer) As String
            Return String.Empty
        End Function
    End Module
End Namespace
