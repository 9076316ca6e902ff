' Defines a designer user control that holds the stored settings of one template field and writes
' them to the book database. Property setters keep values in private fields and cut some strings
' to fixed lengths, while most getters return the value trimmed. Insert and Update_ read those
' fields together with the control's own Location, Width and TabIndex. Each chooses a statement
' layout from the field-type code, builds one SQL batch as text and runs it through
' SqlHelper.ExecuteScalar on CONFIG.CONN_STRING_BOOK. Insert returns the new row's identity, and
' every Update_ statement finds its row by ID_Datos.
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.DataAccess
Imports LORVAVEX.PROCNASA.[GLOBAL]


Namespace eBook


''' <summary>
''' Holds one field definition as plain properties with no drawing or event code, so its on-screen
''' size, place and tab order come from the base UserControl and are read back when the field is
''' saved.
''' </summary>
Public Class CLS_ControlBase
    Inherits System.Windows.Forms.UserControl

    Private pDes As String = String.Empty
    Private pOblig As String = ""
    Private pConfiguracion As Integer = 0
    Private pCampoPadre As String = String.Empty
    Private pCampoFiltro As String = String.Empty
    Private pTabla As Integer
    Private pNombreCampo As String = String.Empty
    ''' <summary>
    ''' This flag, pOculto, pSololectura and pFuncionAutomatica start as "N", so a control saved
    ''' without setting them writes "N" rather than an empty string.
    ''' </summary>
    Private pllave As String = "N"
    Private pPlantilla As Integer
    Private pTipoCampo As String = String.Empty
    Private pOculto As String = "N"
    ''' <summary>
    ''' Backs the Password property, not Oculto; among the insert layouts only the N type writes it.
    ''' </summary>
    Private pOculta As String = String.Empty
    Private pTablaAsociadaPassWord As Integer
    ''' <summary>
    ''' Default length of 50 is saved by the V, P, CB and DT layouts only; the N and R statements
    ''' have no Longitud value.
    ''' </summary>
    Private pLongitud As Integer = 50
    Private pValidacion As String = String.Empty
    Private pIsCampoBase As String = ""
    Private pID_datos As Integer
    Private pNombreColumna As String = String.Empty
    Private pWebService As String = String.Empty
    Private pDuplicada As String = ""
    Private pmultiple As String = ""
    Private pFormula As String = String.Empty
    Private pLetra As String = String.Empty
    Private pOrden As Integer = 0
    Private pSololectura As String = "N"
    Private pRelacional As String = ""
    Private pname As String = String.Empty
    Private p_Documentation As String = String.Empty
    Private pValidacionEspecial As String = String.Empty
    Private pFuncionEspecial As String = String.Empty
    Private pFuncionAutomatica As String = "N"
    Private pLinkaVista As Integer = 0
    Private pDefValue As String = String.Empty
    ''' <summary>
    ''' Starts as Nothing rather than an empty string; the ActualizaChecka getter substitutes an
    ''' empty string, while Insert and Update_ pass this field itself to sqlEscape.
    ''' </summary>
    Private pActualizaChecka As String


    ''' <summary>
    ''' 110 is the starting width; Insert saves Width for V, CB, DT and R fields, so a control left
    ''' at this size stores 110, while the P type writes a fixed 112 instead.
    ''' </summary>
    Sub New()
        Me.Width = 110
    End Sub

    ''' <summary>
    ''' Not read by Insert or Update_; the key those methods use is ID_Datos.
    ''' </summary>
    Public Property ID As Integer

    ''' <summary>
    ''' The getter trims, but the setter only keeps the first 50 characters: a 60-character value
    ''' stores characters 1 to 50, and trailing spaces stay in pDes until it is read through this
    ''' property.
    ''' </summary>
    Public Property Descripcion() As String
        Get
            Return Me.pDes.Trim()
        End Get
        Set(ByVal value As String)
            Me.pDes = Mid(value, 1, 50)
        End Set
    End Property

    ''' <summary>
    ''' The setter keeps only the first character, so "YES" is stored as "Y".
    ''' </summary>
    Public Property Obligatorio() As String
        Get
            Return Me.pOblig
        End Get
        Set(ByVal value As String)
            Me.pOblig = Mid(value, 1, 1)
        End Set
    End Property

    Public Property Configuracion() As Integer
        Get
            Return Me.pConfiguracion
        End Get
        Set(ByVal value As Integer)
            Me.pConfiguracion = value
        End Set
    End Property
    ''' <summary>
    ''' Also limited to one character; the getter trims it.
    ''' </summary>
    Public Property esCampoBase() As String
        Get
            Return Me.pIsCampoBase.Trim()
        End Get
        Set(ByVal value As String)
            Me.pIsCampoBase = Mid(value, 1, 1)
        End Set
    End Property

    Public Property Campo_Padre() As String
        Get
            Return Me.pCampoPadre.Trim()
        End Get
        Set(ByVal value As String)
            Me.pCampoPadre = Mid(value, 1, 50)
        End Set
    End Property

    Public Property Campo_Filtro() As String
        Get
            Return Me.pCampoFiltro.Trim()
        End Get
        Set(ByVal value As String)
            Me.pCampoFiltro = Mid(value, 1, 50)
        End Set
    End Property
    Public Property Tabla_BNG() As Integer
        Get
            Return Me.pTabla
        End Get
        Set(ByVal value As Integer)
            Me.pTabla = value
        End Set
    End Property
    Public Property Nombre_Campo_BNG() As String
        Get
            Return Me.pNombreCampo.Trim()
        End Get
        Set(ByVal value As String)
            Me.pNombreCampo = Mid(value, 1, 50)
        End Set
    End Property

    ''' <summary>
    ''' The setter keeps at most two characters; the default "N" comes from the field initializer.
    ''' </summary>
    Public Property Es_Campo_Llave_BNG() As String
        Get
            Return Me.pllave.Trim()
        End Get
        Set(ByVal value As String)
            Me.pllave = Mid(value, 1, 2)
        End Set
    End Property

    Public Property ID_Plantilla() As Integer
        Get
            Return Me.pPlantilla
        End Get
        Set(ByVal value As Integer)
            Me.pPlantilla = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike most string setters, this one neither truncates nor changes case; Insert and Update_
    ''' compare the trimmed, upper-cased value, so "cb " picks the same branch as "CB".
    ''' </summary>
    Public Property TipoCampo() As String
        Get
            Return Me.pTipoCampo.Trim()
        End Get
        Set(ByVal value As String)
            Me.pTipoCampo = value
        End Set
    End Property

    ''' <summary>
    ''' Limited to two characters and kept separate from Password, which has its own backing field.
    ''' </summary>
    Public Property Oculto() As String
        Get
            Return Me.pOculto.Trim()
        End Get
        Set(ByVal value As String)
            Me.pOculto = Mid(value, 1, 2)
        End Set
    End Property
    ''' <summary>
    ''' The backing field may still be Nothing, so the getter falls back to an empty string before
    ''' trimming; the setter keeps two characters.
    ''' </summary>
    Public Property ActualizaChecka() As String
        Get
            Return If(Me.pActualizaChecka, String.Empty).Trim()
        End Get
        Set(ByVal value As String)
            Me.pActualizaChecka = Mid(value, 1, 2)
        End Set
    End Property


    ''' <summary>
    ''' Backed by pOculta, not pOculto; Update_ writes this to the Password column and Oculto to the
    ''' Oculto column, and only N-type statements include it.
    ''' </summary>
    Public Property Password() As String
        Get
            Return Me.pOculta.Trim()
        End Get
        Set(ByVal value As String)
            Me.pOculta = Mid(value, 1, 2)
        End Set
    End Property

    Public Property TablaPassword() As Integer
        Get
            Return Me.pTablaAsociadaPassWord
        End Get
        Set(ByVal value As Integer)
            Me.pTablaAsociadaPassWord = value
        End Set
    End Property


    ''' <summary>
    ''' Stored as given, with no range check; written only for V, P, CB and DT fields.
    ''' </summary>
    Public Property Longitud() As Integer
        Get
            Return Me.pLongitud
        End Get
        Set(ByVal value As Integer)
            Me.pLongitud = value
        End Set
    End Property

    ''' <summary>
    ''' Written only by the R-type insert and update statements.
    ''' </summary>
    Public Property Validacion() As String
        Get
            Return Me.pValidacion.Trim()
        End Get
        Set(ByVal value As String)
            Me.pValidacion = value
        End Set
    End Property

    Public Property ID_Datos() As Integer
        Get
            Return Me.pID_datos
        End Get
        Set(ByVal value As Integer)
            Me.pID_datos = value
        End Set
    End Property

    ''' <summary>
    ''' Kept to 50 characters by the setter; every insert layout writes it.
    ''' </summary>
    Public Property NombreColumna As String
        Get
            Return Me.pNombreColumna.Trim()
        End Get
        Set(ByVal value As String)
            Me.pNombreColumna = Mid(value, 1, 50)
        End Set
    End Property

    ''' <summary>
    ''' Written only by N-type statements, trimmed again by Update_ before escaping.
    ''' </summary>
    Public Property WebService As String
        Get
            Return Me.pWebService.Trim()
        End Get
        Set(ByVal value As String)
            Me.pWebService = value
        End Set
    End Property

    Public Property Duplicado() As String
        Get
            Return Me.pDuplicada.Trim()
        End Get
        Set(ByVal value As String)
            Me.pDuplicada = value
        End Set
    End Property

    Public Property Multiple() As String
        Get
            Return Me.pmultiple.Trim()
        End Get
        Set(ByVal value As String)
            Me.pmultiple = value
        End Set
    End Property

    ''' <summary>
    ''' Used only by R-type statements, together with Letra and OrdenCalculo.
    ''' </summary>
    Public Property Formula() As String
        Get
            Return Me.pFormula.Trim()
        End Get
        Set(ByVal value As String)
            Me.pFormula = value
        End Set
    End Property

    ''' <summary>
    ''' For R-type fields Insert requires the stored value to be non-blank and to begin with a
    ''' letter, or it saves nothing.
    ''' </summary>
    Public Property Letra() As String
        Get
            Return Me.pLetra.Trim()
        End Get
        Set(ByVal value As String)
            Me.pLetra = value
        End Set
    End Property

    ''' <summary>
    ''' Written unquoted as Orden_Calculo by R-type updates and as a positional value by the R-type
    ''' insert.
    ''' </summary>
    Public Property OrdenCalculo() As Integer
        Get
            Return Me.pOrden
        End Get
        Set(ByVal value As Integer)
            Me.pOrden = value
        End Set
    End Property

    Public Property SoloLectura() As String
        Get
            Return Me.pSololectura.Trim()
        End Get
        Set(ByVal value As String)
            Me.pSololectura = value
        End Set
    End Property

    ''' <summary>
    ''' Saved as the text "1" when True and an empty string when False, and only by V, P, CB and DT
    ''' statements.
    ''' </summary>
    Public Property Multilinea() As Boolean = False

    Public Property Relacional() As String
        Get
            Return Me.pRelacional.Trim()
        End Get
        Set(ByVal value As String)
            Me.pRelacional = value
        End Set
    End Property

    ''' <summary>
    ''' Kept to 50 characters; Insert prefixes the trimmed value with "MN_LB_" for the label row,
    ''' and the second statement of each Update_ branch writes it as Nombre.
    ''' </summary>
    Public Property Nombre() As String
        Get
            Return Me.pname.Trim()
        End Get
        Set(ByVal value As String)
            Me.pname = Mid(value, 1, 50)
        End Set
    End Property

    ''' <summary>
    ''' The setter keeps up to 200 characters, more than the other limited text fields.
    ''' </summary>
    Public Property Documentacion() As String
        Get
            Return Me.p_Documentation.Trim()
        End Get
        Set(ByVal value As String)
            Me.p_Documentation = Mid(value, 1, 200)
        End Set
    End Property

    Public Property ValidacionEspecial() As String
        Get
            Return Me.pValidacionEspecial.Trim()
        End Get
        Set(ByVal value As String)
            Me.pValidacionEspecial = value
        End Set
    End Property

    Public Property FuncionEspecial() As String
        Get
            Return Me.pFuncionEspecial.Trim()
        End Get
        Set(ByVal value As String)
            Me.pFuncionEspecial = value
        End Set
    End Property

    Public Property FuncionAutomatica() As String
        Get
            Return Me.pFuncionAutomatica.Trim()
        End Get
        Set(ByVal value As String)
            Me.pFuncionAutomatica = value
        End Set
    End Property

    ''' <summary>
    ''' LinkToBook, UseColor and LinkaVista appear only in R-type statements; UseColor is written as
    ''' 1 or 0.
    ''' </summary>
    Public Property LinkToBook() As Integer

    Public Property UseColor() As Boolean

    Public Property LinkaVista() As Integer
        Get
            Return Me.pLinkaVista
        End Get
        Set(ByVal value As Integer)
            Me.pLinkaVista = value
        End Set
    End Property

    Public Property DefValue() As String
        Get
            Return Me.pDefValue.Trim()
        End Get
        Set(ByVal value As String)
            Me.pDefValue = value
        End Set
    End Property

    ''' <summary>
    ''' Saved as 1 or 0 in isHourField, only for V, P, CB and DT fields.
    ''' </summary>
    Public Property HourType() As Boolean = False


    Private pPageIndex As Integer = 0

    ''' <summary>
    ''' These attributes list the property under Design with a description in a property grid; the
    ''' value is saved as Pagina by every insert layout and by the first statement of each Update_
    ''' branch.
    ''' </summary>
    <System.ComponentModel.Category("Design"), _
      System.ComponentModel.Description("Indicates the page number that contains the control.")> _
    Public Property PAGEINDEX() As Integer
        Get
            Return Me.pPageIndex
        End Get
        Set(ByVal value As Integer)
            Me.pPageIndex = value
        End Set
    End Property

    ''' <summary>
    ''' Integer written unquoted, only for V, P, CB and DT fields.
    ''' </summary>
    Public Property FieldIsEmail() As Integer = 0

    ''' <summary>
    ''' Written unquoted as IDEnvironmentVariable in every insert and in the first update statement
    ''' of each branch.
    ''' </summary>
    Public Property EnvironmentVariable As Common.EntityObjects.CLS_EnvironmentVariables.eVariable

    ''' <summary>
    ''' Defaults to an empty string; the second statement of each Update_ branch leaves it out.
    ''' </summary>
    Public Property DisplayFormat() As String = String.Empty

    ''' <summary>
    ''' Has no initializer, so it is Nothing until set; every insert and update statement writes it
    ''' and its output counterpart.
    ''' </summary>
    Public Property FunctionInParameters As String

    Public Property FunctionOutParameters As String

    ''' <summary>
    ''' Returns the identity of the new control row. Each batch first inserts a label row named
    ''' "MN_LB_" plus the trimmed name, then the control row, then reads the identity. It returns 0
    ''' when the name is reserved, the type code is not V, P, CB, DT, N or R, an R field fails the
    ''' letter check, the scalar is Nothing or DBNull, or an exception is caught; the Catch has no
    ''' Return, so the Integer default 0 comes back.
    ''' </summary>
    Public Function Insert() As Integer
        Dim vDoreturn As Integer = 0

        Dim strCM As String = String.Empty
        Try

            ' Checks the trimmed Nombre; on a reserved name nothing is sent to the database and 0
            ' is returned after the message.
            If Not ModFunciones.isReservedName(Me.Nombre.Trim) Then


                ' Trimmed and upper-cased, so stored codes match regardless of case or padding.
                Select Case Me.pTipoCampo.Trim().ToUpper()

                    ' Four codes share one layout; they differ only in the type text saved and in
                    ' the width value.
                    Case "V", "P", "CB", "DT"

                        ' This local hides the pTipoCampo field inside the Case, which is why the
                        ' tests below read Me.pTipoCampo; it holds the saved type text, and V maps
                        ' to an empty string.
                        Dim pTipoCampo As String = String.Empty

                        If Me.pTipoCampo.Trim().ToUpper() = "P" Then
                            pTipoCampo = "Password"
                        ElseIf Me.pTipoCampo.Trim().ToUpper() = "CB" Then
                            pTipoCampo = "CheckBox"
                        ElseIf Me.pTipoCampo.Trim().ToUpper() = "DT" Then
                            pTipoCampo = "DateTime"
                        Else
                            pTipoCampo = String.Empty
                        End If

                        'Concatena el query
                        strCM = "INSERT INTO " & Constantes.TABLE_TEMPLATE_LABEl & "(Nombre, ID_Plantilla) VALUES ('MN_LB_" & ModFunciones.sqlEscape(Me.Nombre.Trim()) & "', " & Me.pPlantilla & ")"


                        'Concatena el query
                        strCM &= ControlChars.NewLine & "INSERT INTO " & Constantes.TABLE_TEMPLATE_CONTROL & " VALUES(" & Me.pPlantilla & ", '" & ModFunciones.sqlEscape(Me.pDes) & "', '" & pTipoCampo & "', " & Me.pConfiguracion & ", '" & ModFunciones.sqlEscape(Me.pOblig) & "', " &
                            IIf(Me.Location.X < 0, 0, Me.Location.X) & ", " & IIf(Me.Location.Y < 0, 0, Me.Location.Y) & ", " & Me.pLongitud & ", " & Me.TabIndex & ", " &
                            IIf(Me.pTipoCampo.Trim().ToUpper() = "V" OrElse Me.pTipoCampo.Trim().ToUpper() = "CB" OrElse Me.pTipoCampo.Trim().ToUpper() = "DT", Me.Width, 112) & ", '" & ModFunciones.sqlEscape(Me.pNombreColumna) & "', '" & ModFunciones.sqlEscape(Me.pCampoPadre) & "', " &
                            "'" & ModFunciones.sqlEscape(Me.pCampoFiltro) & "', " & Me.ID_Plantilla & ", '" & ModFunciones.sqlEscape(Me.pNombreCampo) & "', '" & ModFunciones.sqlEscape(Me.pllave) & "', " & Me.pTabla & ", '" & ModFunciones.sqlEscape(Me.pOculto) & "', '" & ModFunciones.sqlEscape(Me.pActualizaChecka) & "', " &
                            "'" & ModFunciones.sqlEscape(Me.pDuplicada) & "', '" & ModFunciones.sqlEscape(Me.Multiple) & "', '" & ModFunciones.sqlEscape(Me.SoloLectura) & "', '" & ModFunciones.sqlEscape(Me.pIsCampoBase) & "', '" & ModFunciones.sqlEscape(Me.pRelacional) & "', '" & ModFunciones.sqlEscape(Me.pname) & "', " &
                            "'" & ModFunciones.sqlEscape(Me.p_Documentation) & "', '" & ModFunciones.sqlEscape(Me.pValidacionEspecial) & "', '" & ModFunciones.sqlEscape(Me.pFuncionEspecial) & "', '" & ModFunciones.sqlEscape(Me.pFuncionAutomatica) & "', '" & ModFunciones.sqlEscape(Me.pDefValue) & "', " &
                            IIf(Me.HourType, 1, 0) & ", " & Me.pPageIndex & ", '" & IIf(Me.Multilinea, "1", "") & "', " & Me.FieldIsEmail & ", " & ModFunciones.sqlEscape(Me.EnvironmentVariable) & ", '" &
                            ModFunciones.sqlEscape(Me.DisplayFormat) & "', '" & ModFunciones.sqlEscape(Me.FunctionInParameters) & "', '" & ModFunciones.sqlEscape(Me.FunctionOutParameters) & "')"

                        ' ExecuteScalar hands back the first value of the first result set. The
                        ' INSERTs produce none, so the identity of the row just inserted, read by
                        ' this SELECT, becomes the id that Insert returns.
                        strCM &= ControlChars.NewLine & "SELECT SCOPE_IDENTITY()"

                    ' The N layout has no type text, Longitud or width, but adds the Password
                    ' value, TablaPassword and WebService.
                    Case "N"
                        ' Same label row as the other layouts, keyed to the same template id.
                        strCM = "INSERT INTO " & Constantes.TABLE_TEMPLATE_LABEl & "(Nombre, ID_Plantilla) VALUES ('MN_LB_" & ModFunciones.sqlEscape(Me.Nombre.Trim) & "', " & Me.pPlantilla & ")"

                        ' Values are positional because no column list is given, so their order
                        ' must follow the table's columns and one inserted or removed value shifts
                        ' everything after it. Negative X or Y are clamped to 0, so a control at
                        ' (-5, 40) saves 0 and 40.
                        strCM &= ControlChars.NewLine & "INSERT INTO " & Constantes.TABLE_TEMPLATE_CONTROL & " VALUES(" & Me.pPlantilla & ", '" & ModFunciones.sqlEscape(Me.pDes) & "', " & Me.pConfiguracion & ", '" & ModFunciones.sqlEscape(Me.Obligatorio) & "', " &
                            IIf(Me.Location.X < 0, 0, Me.Location.X) & ", " & IIf(Me.Location.Y < 0, 0, Me.Location.Y) & ", " & Me.TabIndex & ", " &
                            "'" & ModFunciones.sqlEscape(Me.pNombreColumna) & "', '" & ModFunciones.sqlEscape(Me.pCampoPadre) & "', '" & ModFunciones.sqlEscape(Me.pCampoFiltro) & "', " & Me.pPlantilla & ", '" & ModFunciones.sqlEscape(Me.pNombreCampo) & "', '" & ModFunciones.sqlEscape(Me.pllave) & "', " & Me.pTabla & ", '" &
                            ModFunciones.sqlEscape(Me.pOculta) & "', '" & ModFunciones.sqlEscape(Me.pOculto) & "', '" & ModFunciones.sqlEscape(Me.pActualizaChecka) & "', " & Me.pTablaAsociadaPassWord & ", '" & ModFunciones.sqlEscape(Me.pWebService) & "', '" & ModFunciones.sqlEscape(Me.pDuplicada) & "', '" & ModFunciones.sqlEscape(Me.pSololectura) & "', '" & ModFunciones.sqlEscape(Me.pIsCampoBase) & "', '" & ModFunciones.sqlEscape(Me.pRelacional) & "', " &
                            "'" & ModFunciones.sqlEscape(Me.pname) & "', '" & ModFunciones.sqlEscape(Me.p_Documentation) & "', '" & ModFunciones.sqlEscape(Me.pValidacionEspecial) & "', '" & ModFunciones.sqlEscape(Me.pFuncionEspecial) & "', " &
                            "'" & ModFunciones.sqlEscape(Me.pFuncionAutomatica) & "', '" & ModFunciones.sqlEscape(Me.pDefValue) & "', " & Me.pPageIndex & ", " & Me.EnvironmentVariable & ", '" &
                            ModFunciones.sqlEscape(Me.DisplayFormat) & "', '" & ModFunciones.sqlEscape(Me.FunctionInParameters) & "', '" & ModFunciones.sqlEscape(Me.FunctionOutParameters) & "')"

                        ' Identity read that Insert returns, as in the first layout.
                        strCM &= ControlChars.NewLine & "SELECT SCOPE_IDENTITY()"

                    ' The R layout adds Validacion, Formula, Letra, OrdenCalculo, LinkToBook,
                    ' UseColor, LinkaVista and the control width.
                    Case "R"
                        ' Letra must be non-blank after trimming, and its first untrimmed
                        ' character must be a letter. "A" passes, while "1" or " A" fail, which
                        ' leaves strCM empty, so no SQL runs and Insert returns 0.
                        If Me.pLetra.Trim <> String.Empty AndAlso Char.IsLetter(Me.pLetra.Chars(0)) Then
                            ' pname.Trim is the same value that Nombre returns, so the label name
                            ' follows the same rule as the other layouts.
                            strCM = "INSERT INTO " & Constantes.TABLE_TEMPLATE_LABEl & "(Nombre, ID_Plantilla) VALUES ('MN_LB_" & ModFunciones.sqlEscape(Me.pname.Trim) & "', " & Me.pPlantilla & ")"

                            ' Obligatorio comes before Configuracion here, the reverse of the V
                            ' and N layouts, because each layout matches its own positional column
                            ' order.
                            strCM &= ControlChars.NewLine & "INSERT INTO " & Constantes.TABLE_TEMPLATE_CONTROL & " VALUES(" & Me.pPlantilla & ", '" & ModFunciones.sqlEscape(Me.pDes) & "', '" & ModFunciones.sqlEscape(Me.Obligatorio) & "', " & Me.pConfiguracion & ", " &
                                IIf(Me.Location.X < 0, 0, Me.Location.X) & ", " & IIf(Me.Location.Y < 0, 0, Me.Location.Y) & ", " & Me.TabIndex & ", " & Me.Width & ", '" &
                                ModFunciones.sqlEscape(Me.pNombreColumna) & "', '" & ModFunciones.sqlEscape(Me.pValidacion) & "', '" & ModFunciones.sqlEscape(Me.pCampoPadre) & "', '" & ModFunciones.sqlEscape(Me.pCampoFiltro) & "', " & Me.pPlantilla & ", '" &
                                ModFunciones.sqlEscape(Me.pNombreCampo) & "', '" & ModFunciones.sqlEscape(Me.pllave) & "', " & Me.pTabla & ", '" & ModFunciones.sqlEscape(Me.pOculto) & "', '" & ModFunciones.sqlEscape(Me.pActualizaChecka) & "', '" & ModFunciones.sqlEscape(Me.pFormula) & "', " &
                                "'" & ModFunciones.sqlEscape(Me.pLetra) & "', " & Me.pOrden & ", '" & ModFunciones.sqlEscape(Me.pDuplicada) & "', '" & ModFunciones.sqlEscape(Me.pSololectura) & "', '" & ModFunciones.sqlEscape(Me.pIsCampoBase) & "', '" & ModFunciones.sqlEscape(Me.pRelacional) & "', '" & ModFunciones.sqlEscape(Me.pname) & "', " &
                                "'" & ModFunciones.sqlEscape(Me.p_Documentation) & "', '" & ModFunciones.sqlEscape(Me.pValidacionEspecial) & "', '" & ModFunciones.sqlEscape(Me.pFuncionEspecial) & "', '" & ModFunciones.sqlEscape(Me.pFuncionAutomatica) & "', " &
                                Me.LinkToBook & ", " & If(UseColor, 1, 0) & ", " & Me.pLinkaVista & ", '" & ModFunciones.sqlEscape(Me.pDefValue) & "', " & Me.pPageIndex & ", " & Me.EnvironmentVariable & ", '" &
                                ModFunciones.sqlEscape(Me.DisplayFormat) & "', '" & ModFunciones.sqlEscape(Me.FunctionInParameters) & "', '" & ModFunciones.sqlEscape(Me.FunctionOutParameters) & "')"

                            strCM &= ControlChars.NewLine & "SELECT SCOPE_IDENTITY()"

                        Else
                            ' Tells the user the field was not registered because option values
                            ' may only come from a variable.
                            MessageBox.Show("El campo " & Me.pDes & " no se registro." & ControlChars.NewLine & "Solo se permite obtener los valores de las opciones a partir de una variable.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)

                        End If
                End Select

                ' Skips the database call on every path that built no statement.
                If strCM.Trim() <> String.Empty Then
                    ' All statements run as one batch, so SCOPE_IDENTITY returns the last identity
                    ' produced in it: the control row's when that table has an identity column.
                    Dim result As Object = SqlHelper.ExecuteScalar(strCM, CONFIG.CONN_STRING_BOOK)
                    ' DBNull or Nothing leaves the result at 0; otherwise CInt converts the
                    ' numeric identity, so 57 returns 57.
                    If result IsNot Nothing AndAlso Not IsDBNull(result) Then
                        vDoreturn = CInt(result)
                    End If
                End If
            Else
                ' The message names the description, although the reserved-word check ran on
                ' Nombre.
                MessageBox.Show(String.Format("The field name {0} is a restricted word. Please choose another name.", Me.pDes), "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            ' Reached on success and on every rejected path, returning 0 for the rejected ones.
            Return vDoreturn

        Catch ex As Exception
            ' Shows the failing method's name and the exception message; the function then ends
            ' with no Return and yields 0.
            MessageBox.Show(String.Format("Error (Module: {0}):{1}", ex.TargetSite.Name, ex.Message), "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Function

    ''' <summary>
    ''' Rewrites the row whose ID_Datos matches this control with two UPDATE statements joined into
    ''' one batch. A type code outside V, P, CB, DT, N and R sends nothing and returns 0, as does a
    ''' caught exception.
    ''' </summary>
    Public Function Update_() As Integer
        Dim vDoReturn As Integer = 0
        Dim strCM As String = String.Empty

        Try
            ' Uses the same trimmed, upper-cased code as Insert, so a field is updated with the
            ' layout it was inserted with.
            Select Case Me.pTipoCampo.Trim().ToUpper()

                ' This first statement saves position, tab index, width as Ancho and every
                ' setting. Configuracion, Tab_Index, Ancho and Tabla_BNG are written inside
                ' quotes, while PosX, PosY and Pagina are bare numbers. Descripcion here uses the
                ' raw pDes, not the trimmed property.
                Case "V", "P", "CB", "DT"
                    'Concatena el query
                    strCM = "UPDATE " & Constantes.TABLE_TEMPLATE_CONTROL & " SET Descripcion = '" & ModFunciones.sqlEscape(Me.pDes) & "', PosX = " & IIf(Me.Location.X < 0, 0, Me.Location.X) & ", PosY = " & IIf(Me.Location.Y < 0, 0, Me.Location.Y) &
                        ", Longitud = " & Me.Longitud & ", Obligatorio = '" & ModFunciones.sqlEscape(Me.Obligatorio) & "', Configuracion = '" & Me.Configuracion & "', Tab_Index = '" & Me.TabIndex & "', Ancho = '" & Me.Width &
                        "', Campo_Padre = '" & ModFunciones.sqlEscape(Me.Campo_Padre) & "', Campo_Filtro = '" & ModFunciones.sqlEscape(Me.Campo_Filtro) & "', Nombre_Campo_BNG = '" & ModFunciones.sqlEscape(Me.Nombre_Campo_BNG) &
                        "', Es_Campo_Llave_BNG = '" & ModFunciones.sqlEscape(Me.Es_Campo_Llave_BNG) & "', Tabla_BNG = '" & Me.Tabla_BNG & "', Oculto = '" & ModFunciones.sqlEscape(Me.Oculto) & "', " &
                        "ActualizaChecka = '" & ModFunciones.sqlEscape(Me.pActualizaChecka) & "', " &
                        "Solo_Lectura = '" & ModFunciones.sqlEscape(Me.SoloLectura) & "', Duplicado = '" & ModFunciones.sqlEscape(Me.Duplicado) & "', Multiple = '" & ModFunciones.sqlEscape(Me.Multiple) & "', esCampoBase = '" & ModFunciones.sqlEscape(Me.esCampoBase) & "', Relaciona = '" & ModFunciones.sqlEscape(Me.Relacional) &
                        "', Documentation = '" & ModFunciones.sqlEscape(Me.Documentacion) & "', ValidationScript = '" & ModFunciones.sqlEscape(Me.ValidacionEspecial) & "', [Function] = '" & ModFunciones.sqlEscape(Me.FuncionEspecial) &
                        "', SystemFunction = '" & ModFunciones.sqlEscape(Me.FuncionAutomatica) & "', DefValue = '" & ModFunciones.sqlEscape(Me.DefValue.Trim()) & "', isHourField = " & IIf(Me.HourType, 1, 0) & ", Pagina = " & Me.pPageIndex &
                        ", Multilinea = '" & IIf(Me.Multilinea, "1", "") & "', FieldIsEmail = " & Me.FieldIsEmail & ", IDEnvironmentVariable = " & Me.EnvironmentVariable & ", DisplayFormat = '" & ModFunciones.sqlEscape(Me.DisplayFormat) &
                        "', FunctionInParameters = '" & ModFunciones.sqlEscape(Me.FunctionInParameters) & "', FunctionOutParameters = '" & ModFunciones.sqlEscape(Me.FunctionOutParameters) & "' WHERE ID_Datos = " & Me.ID_Datos & ";" & ControlChars.NewLine

                    ' The second statement repeats the shared settings without position, tab
                    ' index, width and several flags, and is the only one in this branch that
                    ' writes Nombre.
                    strCM &= "UPDATE " & Constantes.TABLE_TEMPLATE_CONTROL & " SET Descripcion = '" & ModFunciones.sqlEscape(Me.pDes) & "', Longitud = " & Me.Longitud & ", Configuracion = '" & Me.Configuracion &
                        "', Campo_Padre = '" & ModFunciones.sqlEscape(Me.Campo_Padre) & "', Campo_Filtro = '" & ModFunciones.sqlEscape(Me.Campo_Filtro) & "', Nombre_Campo_BNG = '" & ModFunciones.sqlEscape(Me.Nombre_Campo_BNG) & "', Es_Campo_Llave_BNG = '" & ModFunciones.sqlEscape(Me.Es_Campo_Llave_BNG) &
                        "', Tabla_BNG = '" & Me.Tabla_BNG & "', Duplicado = '" & ModFunciones.sqlEscape(Me.Duplicado) & "', Multiple = '" & ModFunciones.sqlEscape(Me.Multiple) & "', Relaciona = '" & ModFunciones.sqlEscape(Me.Relacional) &
                        "', Documentation = '" & ModFunciones.sqlEscape(Me.Documentacion) & "', ValidationScript = '" & ModFunciones.sqlEscape(Me.ValidacionEspecial) & "', [Function] = '" & ModFunciones.sqlEscape(Me.FuncionEspecial) &
                        "', SystemFunction = '" & ModFunciones.sqlEscape(Me.FuncionAutomatica) & "', isHourField = " & IIf(Me.HourType, 1, 0) & ", Multilinea = '" & IIf(Me.Multilinea, "1", "") & "', FieldIsEmail = " & Me.FieldIsEmail &
                        ", FunctionInParameters = '" & ModFunciones.sqlEscape(Me.FunctionInParameters) & "'" &
                        ", FunctionOutParameters = '" & ModFunciones.sqlEscape(Me.FunctionOutParameters) & "'" &
                        ", Nombre = '" & ModFunciones.sqlEscape(Me.pname.Trim()) & "' WHERE ID_Datos = " & Me.ID_Datos & ";" & ControlChars.NewLine


                ' The N branch writes Password, TablaPassword and a trimmed WebService, and has no
                ' Longitud or width.
                Case "N"
                    ' Uses the trimmed Descripcion property, where the V-type branch writes the
                    ' raw pDes, so trailing spaces kept by the setter are dropped here.
                    strCM = "UPDATE " & Constantes.TABLE_TEMPLATE_CONTROL & " SET Descripcion = '" & ModFunciones.sqlEscape(Me.Descripcion) & "', PosX = " & IIf(Me.Location.X < 0, 0, Me.Location.X) & ", PosY = " & IIf(Me.Location.Y < 0, 0, Me.Location.Y) &
                        ", Obligatorio = '" & ModFunciones.sqlEscape(Me.Obligatorio) & "', Configuracion = '" & Me.Configuracion & "', Tab_Index = '" & Me.TabIndex &
                        "', Campo_Padre = '" & ModFunciones.sqlEscape(Me.Campo_Padre) & "', Campo_Filtro = '" & ModFunciones.sqlEscape(Me.Campo_Filtro) & "', Nombre_Campo_BNG = '" & ModFunciones.sqlEscape(Me.Nombre_Campo_BNG) &
                        "', Es_Campo_Llave_BNG = '" & ModFunciones.sqlEscape(Me.Es_Campo_Llave_BNG) & "', Tabla_BNG = '" & Me.Tabla_BNG & "', Oculto = '" & ModFunciones.sqlEscape(Me.Oculto) & "', " &
                        "ActualizaChecka = '" & ModFunciones.sqlEscape(Me.pActualizaChecka) & "', " &
                        "Solo_Lectura = '" & ModFunciones.sqlEscape(Me.SoloLectura) & "', Password = '" & ModFunciones.sqlEscape(Me.Password) & "', TablaPassword = '" & Me.TablaPassword & "', WebService = '" & ModFunciones.sqlEscape(Me.WebService.Trim()) &
                        "', Duplicado = '" & ModFunciones.sqlEscape(Me.Duplicado) & "', esCampoBase = '" & ModFunciones.sqlEscape(Me.esCampoBase) & "', Relaciona = '" & ModFunciones.sqlEscape(Me.Relacional) & "', Documentation = '" & ModFunciones.sqlEscape(Me.Documentacion) &
                        "', DefValue = '" & ModFunciones.sqlEscape(Me.DefValue) & "', ValidationScript = '" & ModFunciones.sqlEscape(Me.ValidacionEspecial) & "', [Function] = '" & ModFunciones.sqlEscape(Me.FuncionEspecial) &
                        "', SystemFunction = '" & ModFunciones.sqlEscape(Me.FuncionAutomatica) & "', Pagina = " & Me.pPageIndex & ", IDEnvironmentVariable = " & Me.EnvironmentVariable & ", DisplayFormat = '" & ModFunciones.sqlEscape(Me.DisplayFormat) &
                        "', FunctionInParameters = '" & ModFunciones.sqlEscape(Me.FunctionInParameters) & "', FunctionOutParameters = '" & ModFunciones.sqlEscape(Me.FunctionOutParameters) & "' WHERE ID_Datos = " & Me.ID_Datos & ";" & ControlChars.NewLine

                    ' Repeats the shared settings plus the password columns, leaves out position
                    ' and layout, and adds Nombre.
                    strCM &= "UPDATE " & Constantes.TABLE_TEMPLATE_CONTROL & " SET Descripcion = '" & ModFunciones.sqlEscape(Me.Descripcion) & "', Configuracion = '" & Me.Configuracion &
                        "', Campo_Padre = '" & ModFunciones.sqlEscape(Me.Campo_Padre) & "', Campo_Filtro = '" & ModFunciones.sqlEscape(Me.Campo_Filtro) & "', Nombre_Campo_BNG = '" & ModFunciones.sqlEscape(Me.Nombre_Campo_BNG) & "', Es_Campo_Llave_BNG = '" & ModFunciones.sqlEscape(Me.Es_Campo_Llave_BNG) &
                        "', Tabla_BNG = '" & Me.Tabla_BNG & "', Password = '" & ModFunciones.sqlEscape(Me.Password) & "', TablaPassword = '" & Me.TablaPassword & "', WebService = '" & ModFunciones.sqlEscape(Me.WebService.Trim()) &
                        "', Duplicado = '" & ModFunciones.sqlEscape(Me.Duplicado) & "', Relaciona = '" & ModFunciones.sqlEscape(Me.Relacional) & "', Documentation = '" & ModFunciones.sqlEscape(Me.Documentacion) &
                        "', ValidationScript = '" & ModFunciones.sqlEscape(Me.ValidacionEspecial) & "', [Function] = '" & ModFunciones.sqlEscape(Me.FuncionEspecial) & "', SystemFunction = '" & ModFunciones.sqlEscape(Me.FuncionAutomatica) &
                        "', FunctionInParameters = '" & ModFunciones.sqlEscape(Me.FunctionInParameters) & "', FunctionOutParameters = '" & ModFunciones.sqlEscape(Me.FunctionOutParameters) &
                        "', Nombre = '" & ModFunciones.sqlEscape(Me.pname.Trim()) & "' WHERE ID_Datos = " & Me.ID_Datos & ";" & ControlChars.NewLine

                ' The R branch adds Validacion, Formula, Orden_Calculo, LinkToBook, UseColor and
                ' LinkaVista, and saves the width to a column named Width rather than Ancho.
                Case "R"
                    ' Negative X or Y are clamped to 0, as in Insert; DefValue is trimmed before
                    ' escaping.
                    strCM = "UPDATE " & Constantes.TABLE_TEMPLATE_CONTROL & " SET Descripcion = '" & ModFunciones.sqlEscape(Me.Descripcion) & "', PosX = " & IIf(Me.Location.X < 0, 0, Me.Location.X) & ", PosY = " & IIf(Me.Location.Y < 0, 0, Me.Location.Y) &
                        ", Obligatorio = '" & ModFunciones.sqlEscape(Me.Obligatorio) & "', Configuracion = '" & Me.Configuracion & "', Tab_Index = '" & Me.TabIndex & "', Validacion = '" & ModFunciones.sqlEscape(Me.Validacion) &
                        "', Campo_Padre = '" & ModFunciones.sqlEscape(Me.Campo_Padre) & "', Campo_Filtro = '" & ModFunciones.sqlEscape(Me.Campo_Filtro) & "', Nombre_Campo_BNG = '" & ModFunciones.sqlEscape(Me.Nombre_Campo_BNG) &
                        "', Es_Campo_Llave_BNG = '" & ModFunciones.sqlEscape(Me.Es_Campo_Llave_BNG) & "', Tabla_BNG = '" & Me.Tabla_BNG & "', Oculto = '" & ModFunciones.sqlEscape(Me.Oculto) & "', " &
                        "ActualizaChecka = '" & ModFunciones.sqlEscape(Me.pActualizaChecka) & "', " &
                        "Duplicado = '" & ModFunciones.sqlEscape(Me.Duplicado) & "', Solo_Lectura = '" & ModFunciones.sqlEscape(Me.SoloLectura) & "', Formula = '" & ModFunciones.sqlEscape(Me.Formula) & "', Orden_Calculo = " & Me.OrdenCalculo &
                        ", esCampoBase = '" & ModFunciones.sqlEscape(Me.esCampoBase) & "', Relaciona = '" & ModFunciones.sqlEscape(Me.Relacional) & "', Documentation = '" & ModFunciones.sqlEscape(Me.Documentacion) &
                        "', ValidationScript = '" & ModFunciones.sqlEscape(Me.ValidacionEspecial) & "', [Function] = '" & ModFunciones.sqlEscape(Me.FuncionEspecial) & "', SystemFunction = '" & ModFunciones.sqlEscape(Me.FuncionAutomatica) &
                        "', LinkToBook = " & Me.LinkToBook & ", UseColor = " & If(UseColor, 1, 0) & ", LinkaVista = " & Me.LinkaVista & ", DefValue = '" & ModFunciones.sqlEscape(Me.DefValue.Trim()) &
                        "', Pagina = " & Me.pPageIndex & ", IDEnvironmentVariable = " & Me.EnvironmentVariable & ", DisplayFormat = '" & ModFunciones.sqlEscape(Me.DisplayFormat) &
                        "', FunctionInParameters = '" & ModFunciones.sqlEscape(Me.FunctionInParameters) & "', FunctionOutParameters = '" & ModFunciones.sqlEscape(Me.FunctionOutParameters) & "', Width = " & Me.Width & " WHERE ID_Datos = " & Me.ID_Datos & ";" & ControlChars.NewLine

                    ' Second R statement: it keeps Width and the R-only settings, leaves out
                    ' position, tab index, DefValue and Pagina, and adds Nombre.
                    strCM &= "UPDATE " & Constantes.TABLE_TEMPLATE_CONTROL & " SET Descripcion = '" & ModFunciones.sqlEscape(Me.Descripcion) & "', Configuracion = '" & Me.Configuracion & "', Validacion = '" & ModFunciones.sqlEscape(Me.Validacion) &
                        "', Campo_Padre = '" & ModFunciones.sqlEscape(Me.Campo_Padre) & "', Campo_Filtro = '" & ModFunciones.sqlEscape(Me.Campo_Filtro) & "', Nombre_Campo_BNG = '" & ModFunciones.sqlEscape(Me.Nombre_Campo_BNG) &
                        "', Es_Campo_Llave_BNG = '" & ModFunciones.sqlEscape(Me.Es_Campo_Llave_BNG) & "', Tabla_BNG = '" & Me.Tabla_BNG & "', Formula = '" & ModFunciones.sqlEscape(Me.Formula) & "', Orden_Calculo = " & Me.OrdenCalculo &
                        ", Relaciona = '" & ModFunciones.sqlEscape(Me.Relacional) & "', Duplicado = '" & ModFunciones.sqlEscape(Me.Duplicado) & "', Documentation = '" & ModFunciones.sqlEscape(Me.Documentacion) &
                        "', ValidationScript = '" & ModFunciones.sqlEscape(Me.ValidacionEspecial) & "', [Function] = '" & ModFunciones.sqlEscape(Me.FuncionEspecial) & "', SystemFunction = '" & ModFunciones.sqlEscape(Me.FuncionAutomatica) &
                        "', LinkToBook = " & Me.LinkToBook & ", UseColor = " & If(UseColor, 1, 0) & ", LinkaVista = " & Me.LinkaVista &
                        ", FunctionInParameters = '" & ModFunciones.sqlEscape(Me.FunctionInParameters) & "', FunctionOutParameters = '" & ModFunciones.sqlEscape(Me.FunctionOutParameters) & "', Width = " & Me.Width &
                        ", Nombre = '" & ModFunciones.sqlEscape(Me.pname.Trim()) & "' WHERE ID_Datos = " & Me.ID_Datos & ";" & ControlChars.NewLine

            End Select

            ' Skips the call when no branch matched.
            If strCM.Trim() <> String.Empty Then
                ' No SELECT follows the updates, so the batch has no identity to return; CInt
                ' turns a Nothing result into 0.
                vDoReturn = CInt(SqlHelper.ExecuteScalar(strCM, CONFIG.CONN_STRING_BOOK))
            End If

            ' Returns whatever the conversion produced, 0 when no statement ran.
            Return vDoReturn

        Catch ex As Exception
            ' Only the message is shown; the function then ends with no Return and yields the
            ' Integer default 0.
            MessageBox.Show(String.Format("ERROR {0}", ex.Message))

        End Try

    End Function

End Class
End Namespace
