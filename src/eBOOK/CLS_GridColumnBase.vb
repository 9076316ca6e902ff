' Holds the definition of one configurable grid column and saves it as a row of tblColumnas_. The
' class is a DataGridTextBoxColumn, so the same object that shows the column in the grid also
' carries the settings to store. Callers fill the properties, then call Insert_ to add a new row
' or Update_ to change the row whose key is ID_Datos. Both methods branch on the trimmed,
' upper-cased TipoCampo: numeric-like types, PASSWORD and FORMULA each write a different set of
' table columns, and any other type builds no statement. The SQL is built as text and run through
' SqlHelper.ExecuteScalar on the book connection string. Errors are caught and shown in a
' MessageBox, and the method then returns 0.
Imports LORVAVEX.MINETRA.CoreFoundation.Common.EntityObjects
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.DataAccess
Namespace eBook
''' <summary>
''' Inherits DataGridTextBoxColumn, so Width is the grid column width. Insert_ and Update_ read that
''' same Width and store it in the Ancho table column.
''' </summary>
Public Class CLS_GridColumnBase
    Inherits DataGridTextBoxColumn

    ''' <summary>
    ''' Each backing field keeps the value exactly as it was assigned, and its property getter trims
    ''' it on read. Insert_ mostly writes these raw fields, so leading and trailing spaces reach the
    ''' database. Update_ mostly writes the trimmed properties. Flag-like fields start as "N", and
    ''' the rest start as an empty string. Assigning Nothing to one of these properties makes its
    ''' getter throw when it calls Trim.
    ''' </summary>
    Private _Descripcion As String = String.Empty
    Private _Campo_Padre As String = String.Empty
    Private _Campo_Filtro As String = String.Empty
    Private _Nombre_Campo_BNG As String = String.Empty
    Private _Es_Campo_Llave_BNG As String = "N"
    Private _TipoCampo As String = String.Empty
    Private _Oculto As String = "N"
    Private _ActualizaCheca As String = "N"
    Private _Password As String = String.Empty
    Private _Validacion As String = String.Empty
    Private _NombreColumna As String = String.Empty
    Private _WebService As String = String.Empty
    Private _Duplicado As String = "N"
    Private _Multiple As String = "N"
    Private _Formula As String = String.Empty
    Private _Letra As String = String.Empty
    Private _SoloLectura As String = "N"
    Private _Relacional As String = "N"
    Private _Nombre As String = String.Empty
    Private _Documentacion As String = String.Empty
    Private _ValidacionEspecial As String = String.Empty
    Private _FuncionEspecial As String = String.Empty
    Private _FuncionAutomatica As String = "N"
    Private _DefValue As String = String.Empty

    ''' <summary>
    ''' Sets the default width to 110. For MONEDA, VERIFICADO and DOCUMENTO columns, Insert_ stores
    ''' this Width as Ancho. For NUMERICO it stores 112 instead.
    ''' </summary>
    Public Sub New()

        Me.Width = 110
    End Sub
    ''' <summary>
    ''' Neither Insert_ nor Update_ reads ID. Update_ finds its row through ID_Datos.
    ''' </summary>
    Public Property ID As Integer
    Public Property Descripcion As String
        Get
            Return _Descripcion.Trim
        End Get
        Set(value As String)
            _Descripcion = value
        End Set
    End Property
    ''' <summary>
    ''' An auto-property with a default of "N". Unlike the wrapped string properties, its value is
    ''' not trimmed on read.
    ''' </summary>
    Public Property Obligatorio As String = "N"
    Public Property Configuracion As Integer
    Public Property Campo_Padre As String
        Get
            Return _Campo_Padre.Trim
        End Get
        Set(value As String)
            _Campo_Padre = value
        End Set
    End Property
    Public Property Campo_Filtro As String
        Get
            Return _Campo_Filtro.Trim
        End Get
        Set(value As String)
            _Campo_Filtro = value
        End Set
    End Property
    ''' <summary>
    ''' Written as a bare number in every insert and update branch, and also copied to sibling
    ''' columns that share the same Nombre.
    ''' </summary>
    Public Property Tabla_BNG As Integer
    Public Property Nombre_Campo_BNG As String
        Get
            Return _Nombre_Campo_BNG.Trim
        End Get
        Set(value As String)
            _Nombre_Campo_BNG = value
        End Set
    End Property
    Public Property Es_Campo_Llave_BNG As String
        Get
            Return _Es_Campo_Llave_BNG.Trim
        End Get
        Set(value As String)
            _Es_Campo_Llave_BNG = value
        End Set
    End Property
    ''' <summary>
    ''' Insert_ writes this value twice, into both ID_Plantilla and ID_Plantilla_BNG. Update_ never
    ''' changes it, so a column stays with the template it was inserted under.
    ''' </summary>
    Public Property ID_Plantilla As Integer
    Public Property TipoCampo As String
        Get
            Return _TipoCampo.Trim
        End Get
        Set(value As String)
            _TipoCampo = value
        End Set
    End Property
    Public Property Oculto As String
        Get
            Return _Oculto.Trim
        End Get
        Set(value As String)
            _Oculto = value
        End Set
    End Property
    Public Property ActualizaCheca As String
        Get
            Return _ActualizaCheca.Trim
        End Get
        Set(value As String)
            _ActualizaCheca = value
        End Set
    End Property
    ''' <summary>
    ''' Only the PASSWORD branches of Insert_ and Update_ write this value. The Update_ branch also
    ''' copies it to other rows with the same Nombre.
    ''' </summary>
    Public Property Password As String
        Get
            Return _Password.Trim
        End Get
        Set(value As String)
            _Password = value
        End Set
    End Property
    ''' <summary>
    ''' Written as a number, and only for PASSWORD columns.
    ''' </summary>
    Public Property TablaPassword As Integer
    ''' <summary>
    ''' The default is 50. Only the MONEDA, NUMERICO, VERIFICADO and DOCUMENTO insert, and the
    ''' matching update, store Longitud. PASSWORD and FORMULA rows never receive it from this class.
    ''' </summary>
    Public Property Longitud As Integer = 50
    Public Property Validacion As String
        Get
            Return _Validacion.Trim
        End Get
        Set(value As String)
            _Validacion = value
        End Set
    End Property
    ''' <summary>
    ''' Written on insert and on the first UPDATE only. The sibling UPDATE that matches by Nombre
    ''' leaves TabIndex alone, so each row keeps its own position.
    ''' </summary>
    Public Property TabIndex As Integer
    ''' <summary>
    ''' Used by Update_ as ID_Columna, the key of the row to change. The same value is excluded from
    ''' the sibling UPDATE, so the row is not written twice.
    ''' </summary>
    Public Property ID_Datos As Integer
    Public Property NombreColumna As String
        Get
            Return _NombreColumna.Trim
        End Get
        Set(value As String)
            _NombreColumna = value
        End Set
    End Property
    Public Property WebService As String
        Get
            Return _WebService.Trim
        End Get
        Set(value As String)
            _WebService = value
        End Set
    End Property
    Public Property Duplicado As String
        Get
            Return _Duplicado.Trim
        End Get
        Set(value As String)
            _Duplicado = value
        End Set
    End Property
    Public Property Multiple As String
        Get
            Return _Multiple.Trim
        End Get
        Set(value As String)
            _Multiple = value
        End Set
    End Property
    Public Property Formula As String
        Get
            Return _Formula.Trim
        End Get
        Set(value As String)
            _Formula = value
        End Set
    End Property
    ''' <summary>
    ''' For FORMULA columns, Insert_ requires the first character of the untrimmed value to be a
    ''' letter. Update_ never writes Letra, so it stays as it was inserted.
    ''' </summary>
    Public Property Letra As String
        Get
            Return _Letra.Trim
        End Get
        Set(value As String)
            _Letra = value
        End Set
    End Property
    ''' <summary>
    ''' Defaults to 0. Only FORMULA inserts and updates store it, and the update also copies it to
    ''' siblings with the same Nombre.
    ''' </summary>
    Public Property OrdenCalculo As Integer = 0
    Public Property SoloLectura As String
        Get
            Return _SoloLectura.Trim
        End Get
        Set(value As String)
            _SoloLectura = value
        End Set
    End Property
    Public Property Relacional As String
        Get
            Return _Relacional.Trim
        End Get
        Set(value As String)
            _Relacional = value
        End Set
    End Property
    Public Property Nombre As String
        Get
            Return _Nombre.Trim
        End Get
        Set(value As String)
            _Nombre = value
        End Set
    End Property
    Public Property Documentacion As String
        Get
            Return _Documentacion.Trim
        End Get
        Set(value As String)
            _Documentacion = value
        End Set
    End Property
    Public Property ValidacionEspecial As String
        Get
            Return _ValidacionEspecial.Trim
        End Get
        Set(value As String)
            _ValidacionEspecial = value
        End Set
    End Property
    Public Property FuncionEspecial As String
        Get
            Return _FuncionEspecial.Trim
        End Get
        Set(value As String)
            _FuncionEspecial = value
        End Set
    End Property
    Public Property FuncionAutomatica As String
        Get
            Return _FuncionAutomatica.Trim
        End Get
        Set(value As String)
            _FuncionAutomatica = value
        End Set
    End Property
    ''' <summary>
    ''' FORMULA only. Written on insert and on the first UPDATE, but not copied to siblings.
    ''' </summary>
    Public Property LinkToBook As Integer
    ''' <summary>
    ''' FORMULA only. Stored as 1 or 0 and never copied to sibling rows.
    ''' </summary>
    Public Property UseColor As Boolean
    ''' <summary>
    ''' FORMULA only. Defaults to 0. Unlike LinkToBook, the sibling UPDATE also copies it.
    ''' </summary>
    Public Property LinkaVista As Integer = 0
    Public Property DefValue As String
        Get
            Return _DefValue.Trim
        End Get
        Set(value As String)
            _DefValue = value
        End Set
    End Property
    ''' <summary>
    ''' FORMULA only, stored as 1 or 0 and also copied to siblings.
    ''' </summary>
    Public Property Totalizable As Boolean = False
    ''' <summary>
    ''' Only the MONEDA, NUMERICO, VERIFICADO and DOCUMENTO insert, and the matching update, store
    ''' this value as 1 or 0.
    ''' </summary>
    Public Property HourType As Boolean = False
    ''' <summary>
    ''' The PASSWORD branches convert this value with CInt before adding it to the SQL. The other
    ''' branches concatenate the value directly.
    ''' </summary>
    Public Property EnvironmentVariable As CLS_EnvironmentVariables.eVariable

    ''' <summary>
    ''' Only DisplayFormat has an initializer. FunctionInParameters and FunctionOutParameters start
    ''' as Nothing and are passed to sqlEscape as they are.
    ''' </summary>
    Public Property DisplayFormat As String = String.Empty
    Public Property FunctionInParameters As String
    Public Property FunctionOutParameters As String
    ''' <summary>
    ''' Neither Insert_ nor Update_ reads this property.
    ''' </summary>
    Public Property IsCheckBoxField As Boolean
    ''' <summary>
    ''' Adds this column as a new row in tblColumnas_ and returns the identity the database assigns,
    ''' read back through SCOPE_IDENTITY in the same batch. The result is 0 in four cases: the name
    ''' is reserved, the type matches no branch, a FORMULA has no valid Letra, or an exception is
    ''' caught. In the last case the function ends without a Return, so VB yields the Integer
    ''' default of 0.
    ''' </summary>
    Public Function Insert_() As Integer
        ' Sql starts out empty. If no branch assigns it, the emptiness check after the Select
        ' stops anything from running.
        Dim Sql As String = String.Empty, coltype As String = String.Empty, _RTableType As String = String.Empty, _ROWID As Integer = 0
        Try
            ' The check uses the trimmed raw Nombre. A reserved name skips every branch and only
            ' shows a warning.
            If Not isReservedName(_Nombre.Trim) Then

                ' TipoCampo is compared in upper case, so "numerico" and " NUMERICO " pick the
                ' same branch as "NUMERICO", provided the constants are upper case.
                coltype = _TipoCampo.Trim.ToUpper
                Select Case coltype
                    ' These four types share one statement. It differs only in the TipoCampo
                    ' literal chosen below and in the Ancho value.
                    Case clsGridData.ColumnType.MONEDA, clsGridData.ColumnType.NUMERICO, clsGridData.ColumnType.VERIFICADO, clsGridData.ColumnType.DOCUMENTO
                        _RTableType = String.Empty
                        ' Maps the type to the literal that goes into the TipoCampo table column.
                        ' MONEDA falls through to the Else and stores 'N'.
                        If _TipoCampo.Trim.ToUpper = clsGridData.ColumnType.NUMERICO Then
                            _RTableType = clsGridData.ColumnType.NUMERICO_
                        ElseIf _TipoCampo.Trim.ToUpper = clsGridData.ColumnType.VERIFICADO Then
                            _RTableType = clsGridData.ColumnType.VERIFICADO_
                        ElseIf _TipoCampo.Trim.ToUpper = clsGridData.ColumnType.DOCUMENTO Then
                            _RTableType = clsGridData.ColumnType.DOCUMENTO_
                        Else
                            ' The quotes are part of the value because _RTableType is added to the
                            ' SQL without quoting. Each constant chosen above must therefore
                            ' already be a complete SQL literal.
                            _RTableType = "'N'"
                        End If

                        ' The column list and the VALUES list below must stay in the same order
                        ' and have the same count. Adding a field means editing both lists at the
                        ' same position.
                        Sql = "INSERT INTO " & vbCrLf
                        Sql &= "  tblColumnas_ (" & vbCrLf
                        Sql &= "  ID_Plantilla, " & vbCrLf
                        Sql &= "  Descripcion, " & vbCrLf
                        Sql &= "  TipoCampo, " & vbCrLf
                        Sql &= "  Configuracion, " & vbCrLf
                        Sql &= "  Obligatorio, " & vbCrLf
                        Sql &= "  Longitud, " & vbCrLf
                        Sql &= "  TabIndex, " & vbCrLf
                        Sql &= "  Ancho, " & vbCrLf
                        Sql &= "  NombreColumna, " & vbCrLf
                        Sql &= "  Campo_Padre, " & vbCrLf
                        Sql &= "  Campo_Filtro, " & vbCrLf
                        Sql &= "  ID_Plantilla_BNG, " & vbCrLf
                        Sql &= "  Nombre_Campo_BNG, " & vbCrLf
                        Sql &= "  Es_Campo_Llave_BNG, " & vbCrLf
                        Sql &= "  Tabla_BNG, " & vbCrLf
                        Sql &= "  Oculto, " & vbCrLf
                        Sql &= "  ActualizaCheca, " & vbCrLf
                        Sql &= "  Duplicado, " & vbCrLf
                        Sql &= "  Multiple, " & vbCrLf
                        Sql &= "  SoloLectura, " & vbCrLf
                        Sql &= "  Relacional, " & vbCrLf
                        Sql &= "  Nombre, " & vbCrLf
                        Sql &= "  Documentacion, " & vbCrLf
                        Sql &= "  ValidacionEspecial, " & vbCrLf
                        Sql &= "  FuncionEspecial, " & vbCrLf
                        Sql &= "  FuncionAutomatica, " & vbCrLf
                        Sql &= "  DefValue, " & vbCrLf
                        Sql &= "  HourType, " & vbCrLf
                        Sql &= "  EnvironmentVariable, " & vbCrLf
                        Sql &= "  DisplayFormat, " & vbCrLf
                        Sql &= "  FunctionInParameters, " & vbCrLf
                        Sql &= "  FunctionOutParameters) " & vbCrLf
                        ' This value goes into ID_Plantilla. The same property appears again
                        ' further down for ID_Plantilla_BNG.
                        Sql &= " VALUES( " & Me.ID_Plantilla & ", " & vbCrLf 'ID_Plantilla
                        Sql &= "'" & sqlEscape(_Descripcion) & "', " & vbCrLf 'Descripcion
                        ' This is written without surrounding quotes, unlike the other text
                        ' values, because the literal already carries them.
                        Sql &= _RTableType & ", " & vbCrLf 'TipoCampo
                        Sql &= Me.Configuracion & ", " & vbCrLf 'Configuracion
                        Sql &= "'" & sqlEscape(Me.Obligatorio) & "', " & vbCrLf
                        Sql &= Me.Longitud & ", " & vbCrLf 'Longitud
                        Sql &= Me.TabIndex & ", " & vbCrLf
                        ' Sets Ancho. MONEDA, VERIFICADO and DOCUMENTO take the live Width, and
                        ' NUMERICO always takes 112. Example: a NUMERICO column at the constructor
                        ' width of 110 is stored with Ancho 112, while a MONEDA column at the same
                        ' width is stored with 110.
                        Sql &= IIf(_TipoCampo.Trim.ToUpper = clsGridData.ColumnType.MONEDA OrElse _TipoCampo.Trim.ToUpper = clsGridData.ColumnType.VERIFICADO OrElse _TipoCampo.Trim.ToUpper = clsGridData.ColumnType.DOCUMENTO, Me.Width, 112) & ", " & vbCrLf
                        Sql &= "'" & sqlEscape(_NombreColumna) & "', " & vbCrLf
                        Sql &= "'" & sqlEscape(_Campo_Padre) & "', " & vbCrLf
                        Sql &= "'" & sqlEscape(_Campo_Filtro) & "', " & vbCrLf
                        ' Supplies ID_Plantilla_BNG, using the same template id as ID_Plantilla.
                        Sql &= Me.ID_Plantilla & ", " & vbCrLf
                        Sql &= "'" & sqlEscape(_Nombre_Campo_BNG) & "', " & vbCrLf
                        Sql &= "'" & sqlEscape(_Es_Campo_Llave_BNG) & "', " & vbCrLf
                        Sql &= Me.Tabla_BNG & ", " & vbCrLf
                        Sql &= "'" & sqlEscape(_Oculto) & "', " & vbCrLf
                        Sql &= "'" & sqlEscape(_ActualizaCheca) & "', " & vbCrLf
                        Sql &= "'" & sqlEscape(_Duplicado) & "', " & vbCrLf
                        ' Multiple and SoloLectura are read through their properties, so they are
                        ' trimmed. The neighbouring flags use the raw fields.
                        Sql &= "'" & sqlEscape(Me.Multiple) & "', " & vbCrLf
                        Sql &= "'" & sqlEscape(Me.SoloLectura) & "', " & vbCrLf
                        Sql &= "'" & sqlEscape(_Relacional) & "', " & vbCrLf
                        Sql &= "'" & sqlEscape(_Nombre) & "', " & vbCrLf
                        Sql &= "'" & sqlEscape(_Documentacion) & "', " & vbCrLf
                        Sql &= "'" & sqlEscape(_ValidacionEspecial) & "', " & vbCrLf
                        Sql &= "'" & sqlEscape(_FuncionEspecial) & "', " & vbCrLf
                        Sql &= "'" & sqlEscape(_FuncionAutomatica) & "', " & vbCrLf
                        Sql &= "'" & sqlEscape(_DefValue) & "', " & vbCrLf
                        ' IIf returns an Object, and concatenating it gives "1" or "0" for the
                        ' bit-like HourType column.
                        Sql &= IIf(Me.HourType, 1, 0) & ", " & vbCrLf
                        Sql &= Me.EnvironmentVariable & ", " & vbCrLf
                        Sql &= "'" & sqlEscape(Me.DisplayFormat) & "', " & vbCrLf
                        Sql &= "'" & sqlEscape(Me.FunctionInParameters) & "', " & vbCrLf
                        Sql &= "'" & sqlEscape(Me.FunctionOutParameters) & "') " & vbCrLf
                        ' The SQL runs as one batch, so SCOPE_IDENTITY returns the identity of
                        ' this INSERT. ExecuteScalar then reads that id back.
                        Sql &= ";SELECT SCOPE_IDENTITY();"

                    ' The PASSWORD row leaves out TipoCampo, Longitud, Ancho, Multiple and
                    ' HourType. In their place it stores Password, TablaPassword and WebService.
                    Case clsGridData.ColumnType.PASSWORD
                        Sql = "INSERT INTO " & vbCrLf
                        Sql &= "  tblColumnas_ (" & vbCrLf
                        Sql &= "  ID_Plantilla, " & vbCrLf
                        Sql &= "  Descripcion, " & vbCrLf
                        Sql &= "  Configuracion, " & vbCrLf
                        Sql &= "  Obligatorio, " & vbCrLf
                        Sql &= "  TabIndex, " & vbCrLf
                        Sql &= "  NombreColumna, " & vbCrLf
                        Sql &= "  Campo_Padre, " & vbCrLf
                        Sql &= "  Campo_Filtro, " & vbCrLf
                        Sql &= "  ID_Plantilla_BNG, " & vbCrLf
                        Sql &= "  Nombre_Campo_BNG, " & vbCrLf
                        Sql &= "  Es_Campo_Llave_BNG, " & vbCrLf
                        Sql &= "  Tabla_BNG, " & vbCrLf
                        Sql &= "  Password, " & vbCrLf
                        Sql &= "  Oculto, " & vbCrLf
                        Sql &= "  ActualizaCheca, " & vbCrLf
                        Sql &= "  TablaPassword, " & vbCrLf
                        Sql &= "  WebService, " & vbCrLf
                        Sql &= "  Duplicado, " & vbCrLf
                        Sql &= "  SoloLectura, " & vbCrLf
                        Sql &= "  Relacional, " & vbCrLf
                        Sql &= "  Nombre, " & vbCrLf
                        Sql &= "  Documentacion, " & vbCrLf
                        Sql &= "  ValidacionEspecial, " & vbCrLf
                        Sql &= "  FuncionEspecial, " & vbCrLf
                        Sql &= "  FuncionAutomatica, " & vbCrLf
                        Sql &= "  DefValue, " & vbCrLf
                        Sql &= "  EnvironmentVariable, " & vbCrLf
                        Sql &= "  DisplayFormat, " & vbCrLf
                        Sql &= "  FunctionInParameters, " & vbCrLf
                        Sql &= "  FunctionOutParameters) " & vbCrLf
                        Sql &= " VALUES( " & Me.ID_Plantilla & ", " & vbCrLf 'ID_Plantilla
                        Sql &= "'" & sqlEscape(_Descripcion) & "', " & vbCrLf 'Descripcion
                        Sql &= Me.Configuracion & ", " & vbCrLf 'Configuracion
                        Sql &= "'" & sqlEscape(Me.Obligatorio) & "', " & vbCrLf
                        Sql &= Me.TabIndex & ", " & vbCrLf
                        Sql &= "'" & sqlEscape(_NombreColumna) & "', " & vbCrLf
                        Sql &= "'" & sqlEscape(_Campo_Padre) & "', " & vbCrLf
                        Sql &= "'" & sqlEscape(_Campo_Filtro) & "', " & vbCrLf
                        Sql &= Me.ID_Plantilla & ", " & vbCrLf
                        Sql &= "'" & sqlEscape(_Nombre_Campo_BNG) & "', " & vbCrLf
                        Sql &= "'" & sqlEscape(_Es_Campo_Llave_BNG) & "', " & vbCrLf
                        Sql &= Me.Tabla_BNG & ", " & vbCrLf
                        ' The raw field is written untrimmed, while Update_ later writes the
                        ' trimmed property.
                        Sql &= "'" & sqlEscape(_Password) & "', " & vbCrLf
                        Sql &= "'" & sqlEscape(_Oculto) & "', " & vbCrLf
                        Sql &= "'" & sqlEscape(_ActualizaCheca) & "', " & vbCrLf
                        Sql &= Me.TablaPassword & ", " & vbCrLf
                        Sql &= "'" & sqlEscape(_WebService) & "', " & vbCrLf
                        Sql &= "'" & sqlEscape(_Duplicado) & "', " & vbCrLf
                        Sql &= "'" & sqlEscape(_SoloLectura) & "', " & vbCrLf
                        Sql &= "'" & sqlEscape(_Relacional) & "', " & vbCrLf
                        Sql &= "'" & sqlEscape(_Nombre) & "', " & vbCrLf
                        Sql &= "'" & sqlEscape(_Documentacion) & "', " & vbCrLf
                        Sql &= "'" & sqlEscape(_ValidacionEspecial) & "', " & vbCrLf
                        Sql &= "'" & sqlEscape(_FuncionEspecial) & "', " & vbCrLf
                        Sql &= "'" & sqlEscape(_FuncionAutomatica) & "', " & vbCrLf
                        Sql &= "'" & sqlEscape(_DefValue) & "', " & vbCrLf
                        ' The explicit CInt means the enum is stored as its integer value.
                        Sql &= CInt(Me.EnvironmentVariable) & ", " & vbCrLf
                        Sql &= "'" & sqlEscape(Me.DisplayFormat) & "', " & vbCrLf
                        Sql &= "'" & sqlEscape(Me.FunctionInParameters) & "', " & vbCrLf
                        Sql &= "'" & sqlEscape(Me.FunctionOutParameters) & "') " & vbCrLf
                        Sql &= ";SELECT SCOPE_IDENTITY();"

                    ' A FORMULA row is written only when Letra passes the check below. It is the
                    ' only insert that stores Validacion, Formula, Letra, OrdenCalculo,
                    ' LinkToBook, UseColor, LinkaVista and Totalizable.
                    Case clsGridData.ColumnType.FORMULA
                        ' The emptiness test uses the trimmed value, but the letter test reads the
                        ' raw first character. Example: Letra "B" passes. Letra " B" is non-empty
                        ' after Trim, but its first character is a space, so it fails and shows
                        ' the error message.
                        If _Letra.Trim <> String.Empty AndAlso Char.IsLetter(_Letra(0)) Then
                            ' Starts the batch with a line comment that holds the escaped name and
                            ' the template id. The vbCrLf ends that comment, so the INSERT on the
                            ' next line still runs.
                            Sql = "--analisis: " & sqlEscape(_Nombre.Trim) & " = " & Me.ID_Plantilla & vbCrLf & vbCrLf
                            Sql &= "INSERT INTO " & vbCrLf
                            Sql &= "  tblColumnas_ (" & vbCrLf
                            Sql &= "  ID_Plantilla, " & vbCrLf
                            Sql &= "  Descripcion, " & vbCrLf
                            Sql &= "  Obligatorio, " & vbCrLf
                            Sql &= "  Configuracion, " & vbCrLf
                            Sql &= "  TabIndex, " & vbCrLf
                            Sql &= "  NombreColumna, " & vbCrLf
                            Sql &= "  Validacion, " & vbCrLf
                            Sql &= "  Campo_Padre, " & vbCrLf
                            Sql &= "  Campo_Filtro, " & vbCrLf
                            Sql &= "  ID_Plantilla_BNG, " & vbCrLf
                            Sql &= "  Nombre_Campo_BNG, " & vbCrLf
                            Sql &= "  Es_Campo_Llave_BNG, " & vbCrLf
                            Sql &= "  Tabla_BNG, " & vbCrLf
                            Sql &= "  Oculto, " & vbCrLf
                            Sql &= "  ActualizaCheca, " & vbCrLf
                            Sql &= "  Formula, " & vbCrLf
                            Sql &= "  Letra, " & vbCrLf
                            Sql &= "  OrdenCalculo, " & vbCrLf
                            Sql &= "  Duplicado, " & vbCrLf
                            Sql &= "  SoloLectura, " & vbCrLf
                            Sql &= "  Relacional, " & vbCrLf
                            Sql &= "  Nombre, " & vbCrLf
                            Sql &= "  Documentacion, " & vbCrLf
                            Sql &= "  ValidacionEspecial, " & vbCrLf
                            Sql &= "  FuncionEspecial, " & vbCrLf
                            Sql &= "  FuncionAutomatica, " & vbCrLf
                            Sql &= "  LinkToBook, " & vbCrLf
                            Sql &= "  UseColor, " & vbCrLf
                            Sql &= "  LinkaVista, " & vbCrLf
                            Sql &= "  DefValue, " & vbCrLf
                            Sql &= "  Totalizable, " & vbCrLf
                            Sql &= "  EnvironmentVariable, " & vbCrLf
                            Sql &= "  DisplayFormat, " & vbCrLf
                            Sql &= "  FunctionInParameters, " & vbCrLf
                            Sql &= "  FunctionOutParameters) " & vbCrLf
                            Sql &= " VALUES( " & Me.ID_Plantilla & ", " & vbCrLf 'ID_Plantilla
                            Sql &= "'" & sqlEscape(_Descripcion) & "', " & vbCrLf 'Descripcion
                            Sql &= "'" & sqlEscape(Me.Obligatorio) & "', " & vbCrLf
                            Sql &= Me.Configuracion & ", " & vbCrLf 'Configuracion
                            Sql &= Me.TabIndex & ", " & vbCrLf 'TabIndex
                            Sql &= "'" & sqlEscape(_NombreColumna) & "', " & vbCrLf
                            Sql &= "'" & sqlEscape(_Validacion) & "', " & vbCrLf 'Validacion
                            Sql &= "'" & sqlEscape(_Campo_Padre) & "', " & vbCrLf
                            Sql &= "'" & sqlEscape(_Campo_Filtro) & "', " & vbCrLf
                            Sql &= Me.ID_Plantilla & ", " & vbCrLf
                            Sql &= "'" & sqlEscape(_Nombre_Campo_BNG) & "', " & vbCrLf
                            Sql &= "'" & sqlEscape(_Es_Campo_Llave_BNG) & "', " & vbCrLf
                            Sql &= Me.Tabla_BNG & ", " & vbCrLf
                            Sql &= "'" & sqlEscape(_Oculto) & "', " & vbCrLf
                            Sql &= "'" & sqlEscape(_ActualizaCheca) & "', " & vbCrLf
                            Sql &= "'" & sqlEscape(_Formula) & "', " & vbCrLf
                            Sql &= "'" & sqlEscape(_Letra) & "', " & vbCrLf
                            Sql &= Me.OrdenCalculo & ", " & vbCrLf
                            Sql &= "'" & sqlEscape(_Duplicado) & "', " & vbCrLf
                            Sql &= "'" & sqlEscape(_SoloLectura) & "', " & vbCrLf
                            Sql &= "'" & sqlEscape(_Relacional) & "', " & vbCrLf
                            Sql &= "'" & sqlEscape(_Nombre) & "', " & vbCrLf
                            Sql &= "'" & sqlEscape(_Documentacion) & "', " & vbCrLf
                            Sql &= "'" & sqlEscape(_ValidacionEspecial) & "', " & vbCrLf
                            Sql &= "'" & sqlEscape(_FuncionEspecial) & "', " & vbCrLf
                            Sql &= "'" & sqlEscape(_FuncionAutomatica) & "', " & vbCrLf
                            Sql &= Me.LinkToBook & ", " & vbCrLf
                            ' Uses the typed If operator, which gives an Integer 1 or 0 for the
                            ' bit-like UseColor column.
                            Sql &= If(Me.UseColor, 1, 0) & ", " & vbCrLf
                            Sql &= Me.LinkaVista & ", " & vbCrLf 'LinkaVista
                            Sql &= "'" & sqlEscape(_DefValue) & "', " & vbCrLf
                            ' Totalizable is stored as 1 or 0. No other insert branch writes it.
                            Sql &= IIf(Me.Totalizable, 1, 0) & ", " & vbCrLf
                            Sql &= Me.EnvironmentVariable & ", " & vbCrLf
                            Sql &= "'" & sqlEscape(Me.DisplayFormat) & "', " & vbCrLf
                            Sql &= "'" & sqlEscape(Me.FunctionInParameters) & "', " & vbCrLf
                            Sql &= "'" & sqlEscape(Me.FunctionOutParameters) & "') " & vbCrLf
                            Sql &= ";SELECT SCOPE_IDENTITY();"
                        Else
                            ' Sql stays empty here, so the check after the Select skips execution
                            ' and Insert_ returns 0.
                            MessageBox.Show(String.Format("Error al definir fórmula para el campo [{0}]", _Descripcion), "Error al definir fórmula", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                End Select

                ' Guards the three paths that leave Sql empty: an unmatched type, a rejected
                ' formula, or a reserved name.
                If Sql.Trim <> String.Empty Then
                    ' CInt converts the SCOPE_IDENTITY result into the returned row id. If CInt or
                    ' the call throws, the Catch shows the error instead.
                    _ROWID = CInt(SqlHelper.ExecuteScalar(Sql, [GLOBAL].CONFIG.CONN_STRING_BOOK))
                End If

            Else
                ' The warning shows the trimmed Descripcion, while the reserved check used Nombre.
                MessageBox.Show(String.Format("El nombre [{0}] esta reservado internamente para otro proposito, no se permite su uso!", Me.Descripcion.Trim), "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            ' _ROWID is still 0 when nothing was inserted, and callers can use that to tell
            ' failure from success.
            Return _ROWID

        Catch ex As Exception
            ' The message includes only ex.Message. After the Catch the function returns 0.
            MessageBox.Show(String.Format("Error al agregar columna [{0}]", ex.Message))
        End Try

    End Function


    ''' <summary>
    ''' Saves the current settings to the row whose ID_Columna equals ID_Datos. It then copies the
    ''' settings shared by columns of the same Nombre to every other row with that name. It returns
    ''' the row count of the first UPDATE: 1 when the row exists, 0 when it does not, when the type
    ''' has no branch, or after a caught error.
    ''' </summary>
    Public Function Update_() As Integer
        Dim _ID As Integer = 0
        Dim Sql As String = String.Empty

        Try
            ' The comparison uses the same trimmed, upper-cased TipoCampo as Insert_. DOCUMENTO
            ' appears in Insert_ but has no case here. A DOCUMENTO column therefore leaves Sql
            ' empty and Update_ returns 0 without touching the database.
            Dim coltype As String = _TipoCampo.Trim.ToUpper
            Select Case coltype
                ' Unlike Insert_, this branch writes the live Width as Ancho for NUMERICO too. A
                ' NUMERICO column inserted with 112 therefore takes its current Width after an
                ' update.
                Case clsGridData.ColumnType.MONEDA, clsGridData.ColumnType.NUMERICO, clsGridData.ColumnType.VERIFICADO

                    ' The first UPDATE writes the full set of values for this one row. Most text
                    ' comes from the trimmed properties, unlike Insert_, which uses the raw
                    ' fields.
                    Sql = "UPDATE" & vbCrLf
                    Sql &= "  tblColumnas_" & vbCrLf
                    Sql &= "SET" & vbCrLf
                    Sql &= "  Descripcion = '" & sqlEscape(Me.Descripcion) & "', " & vbCrLf
                    Sql &= "  Longitud=" & Me.Longitud & "," & vbCrLf
                    Sql &= "  Ancho=" & Me.Width & "," & vbCrLf
                    Sql &= "  Obligatorio = '" & sqlEscape(Me.Obligatorio) & "', " & vbCrLf 'Obligatorio
                    Sql &= "  Configuracion = " & Me.Configuracion & ", " & vbCrLf 'Configuracion
                    Sql &= "  TabIndex=" & Me.TabIndex & "," & vbCrLf 'TabIndex
                    Sql &= "  Campo_Padre='" & sqlEscape(Me.Campo_Padre) & "'," & vbCrLf
                    Sql &= "  Campo_Filtro='" & sqlEscape(Me.Campo_Filtro) & "'," & vbCrLf
                    Sql &= "  Nombre_Campo_BNG='" & sqlEscape(Me.Nombre_Campo_BNG) & "'," & vbCrLf
                    Sql &= "  Es_Campo_Llave_BNG='" & sqlEscape(Me.Es_Campo_Llave_BNG) & "'," & vbCrLf
                    Sql &= "  Tabla_BNG=" & Me.Tabla_BNG & "," & vbCrLf
                    Sql &= "  Oculto='" & sqlEscape(Me.Oculto) & "'," & vbCrLf
                    Sql &= "  ActualizaCheca='" & sqlEscape(_ActualizaCheca) & "'," & vbCrLf
                    Sql &= "  SoloLectura='" & sqlEscape(Me.SoloLectura) & "'," & vbCrLf
                    Sql &= "  Duplicado='" & sqlEscape(Me.Duplicado) & "'," & vbCrLf
                    Sql &= "  Multiple='" & sqlEscape(Me.Multiple) & "'," & vbCrLf
                    Sql &= "  Relacional='" & sqlEscape(Me.Relacional) & "'," & vbCrLf
                    Sql &= "  Documentacion='" & sqlEscape(Me.Documentacion) & "'," & vbCrLf
                    Sql &= "  ValidacionEspecial='" & sqlEscape(Me.ValidacionEspecial) & "'," & vbCrLf
                    Sql &= "  FuncionEspecial='" & sqlEscape(Me.FuncionEspecial) & "'," & vbCrLf
                    Sql &= "  FuncionAutomatica='" & sqlEscape(Me.FuncionAutomatica) & "'," & vbCrLf
                    Sql &= "  DefValue='" & sqlEscape(Me.DefValue.Trim) & "'," & vbCrLf
                    Sql &= "  HourType=" & IIf(Me.HourType = True, 1, 0) & "," & vbCrLf
                    Sql &= "  EnvironmentVariable=" & Me.EnvironmentVariable & "," & vbCrLf
                    Sql &= "  DisplayFormat='" & sqlEscape(Me.DisplayFormat) & "'," & vbCrLf
                    Sql &= "  FunctionInParameters='" & sqlEscape(Me.FunctionInParameters) & "'," & vbCrLf
                    Sql &= "  FunctionOutParameters='" & sqlEscape(Me.FunctionOutParameters) & "'" & vbCrLf
                    Sql &= "WHERE" & vbCrLf
                    ' ID_Datos must hold the ID_Columna of an existing row. If nothing matches,
                    ' @@ROWCOUNT is 0 and that is what Update_ returns.
                    Sql &= "  ID_Columna=" & Me.ID_Datos & vbCrLf
                    ' This SELECT is the only result set in the batch, so it is the value
                    ' ExecuteScalar reads. It must come right after the first UPDATE, because the
                    ' second UPDATE would reset @@ROWCOUNT.
                    Sql &= ";SELECT @@ROWCOUNT;"
                    Sql &= vbCrLf

                    ' Copies the shared attributes to every other row with the same Nombre,
                    ' whatever its type or template. Per-row fields stay as they are: Ancho,
                    ' Obligatorio, TabIndex, Oculto, ActualizaCheca, SoloLectura, DefValue,
                    ' EnvironmentVariable and DisplayFormat. Its row count is not returned.
                    Sql &= "UPDATE" & vbCrLf
                    Sql &= "  tblColumnas_" & vbCrLf
                    Sql &= "SET" & vbCrLf
                    Sql &= "  Descripcion='" & sqlEscape(_Descripcion) & "'," & vbCrLf
                    Sql &= "  Longitud=" & Me.Longitud & "," & vbCrLf
                    Sql &= "  Configuracion=" & Me.Configuracion & "," & vbCrLf
                    Sql &= "  Campo_Padre='" & sqlEscape(Me.Campo_Padre) & "'," & vbCrLf
                    Sql &= "  Campo_Filtro='" & sqlEscape(Me.Campo_Filtro) & "'," & vbCrLf
                    Sql &= "  Nombre_Campo_BNG='" & sqlEscape(Me.Nombre_Campo_BNG) & "'," & vbCrLf
                    Sql &= "  Es_Campo_Llave_BNG='" & sqlEscape(Me.Es_Campo_Llave_BNG) & "'," & vbCrLf
                    Sql &= "  Tabla_BNG=" & Me.Tabla_BNG & "," & vbCrLf
                    Sql &= "  Duplicado='" & sqlEscape(Me.Duplicado) & "'," & vbCrLf
                    Sql &= "  Multiple='" & sqlEscape(Me.Multiple) & "'," & vbCrLf
                    Sql &= "  Relacional='" & sqlEscape(Me.Relacional) & "'," & vbCrLf
                    Sql &= "  Documentacion='" & sqlEscape(Me.Documentacion) & "'," & vbCrLf
                    Sql &= "  ValidacionEspecial='" & sqlEscape(Me.ValidacionEspecial) & "'," & vbCrLf
                    Sql &= "  FuncionEspecial='" & sqlEscape(Me.FuncionEspecial) & "'," & vbCrLf
                    Sql &= "  FuncionAutomatica='" & sqlEscape(Me.FuncionAutomatica) & "'," & vbCrLf
                    Sql &= "  HourType=" & IIf(Me.HourType = True, 1, 0) & "," & vbCrLf
                    Sql &= "  FunctionInParameters='" & sqlEscape(Me.FunctionInParameters) & "'," & vbCrLf
                    Sql &= "  FunctionOutParameters='" & sqlEscape(Me.FunctionOutParameters) & "'" & vbCrLf
                    Sql &= "WHERE" & vbCrLf
                    ' The match uses the trimmed raw Nombre. A row stored with surrounding spaces,
                    ' as Insert_ writes it, would not match here.
                    Sql &= "  Nombre='" & sqlEscape(_Nombre.Trim) & "'" & vbCrLf
                    ' Excluding ID_Datos keeps this statement from rewriting the row the first
                    ' UPDATE already set.
                    Sql &= "  AND ID_Columna<>" & Me.ID_Datos & vbCrLf
                    Sql &= ";"
                    Sql &= vbCrLf

                ' Same two-statement pattern as the first branch. This branch adds Password,
                ' TablaPassword and WebService, and it leaves out Longitud, Ancho, Multiple and
                ' HourType.
                Case clsGridData.ColumnType.PASSWORD
                    Sql = "UPDATE" & vbCrLf
                    Sql &= "  tblColumnas_" & vbCrLf
                    Sql &= "SET" & vbCrLf
                    Sql &= "  Descripcion='" & sqlEscape(Me.Descripcion) & "'," & vbCrLf
                    Sql &= "  Obligatorio='" & sqlEscape(Me.Obligatorio) & "'," & vbCrLf
                    Sql &= "  Configuracion=" & Me.Configuracion & "," & vbCrLf
                    Sql &= "  TabIndex=" & Me.TabIndex & "," & vbCrLf
                    Sql &= "  Campo_Padre='" & sqlEscape(Me.Campo_Padre) & "'," & vbCrLf
                    Sql &= "  Campo_Filtro='" & sqlEscape(Me.Campo_Filtro) & "'," & vbCrLf
                    Sql &= "  Nombre_Campo_BNG='" & sqlEscape(Me.Nombre_Campo_BNG) & "'," & vbCrLf
                    Sql &= "  Es_Campo_Llave_BNG='" & sqlEscape(Me.Es_Campo_Llave_BNG) & "'," & vbCrLf
                    Sql &= "  Tabla_BNG=" & Me.Tabla_BNG & "," & vbCrLf
                    Sql &= "  Oculto='" & sqlEscape(Me.Oculto) & "'," & vbCrLf
                    Sql &= "  ActualizaCheca='" & sqlEscape(_ActualizaCheca) & "'," & vbCrLf
                    Sql &= "  SoloLectura='" & sqlEscape(Me.SoloLectura) & "', " & vbCrLf
                    Sql &= "  Password='" & sqlEscape(Me.Password) & "'," & vbCrLf
                    Sql &= "  TablaPassword=" & Me.TablaPassword & "," & vbCrLf
                    Sql &= "  WebService='" & sqlEscape(Me.WebService.Trim) & "'," & vbCrLf
                    Sql &= "  Duplicado='" & sqlEscape(Me.Duplicado) & "'," & vbCrLf
                    Sql &= "  Relacional='" & sqlEscape(Me.Relacional) & "'," & vbCrLf
                    Sql &= "  Documentacion='" & sqlEscape(Me.Documentacion) & "'," & vbCrLf
                    Sql &= "  ValidacionEspecial='" & sqlEscape(Me.ValidacionEspecial) & "'," & vbCrLf
                    Sql &= "  FuncionEspecial='" & sqlEscape(Me.FuncionEspecial) & "'," & vbCrLf
                    Sql &= "  FuncionAutomatica='" & sqlEscape(Me.FuncionAutomatica) & "'," & vbCrLf
                    Sql &= "  DefValue='" & sqlEscape(Me.DefValue.Trim) & "'," & vbCrLf
                    ' EnvironmentVariable is converted to an Integer and passed through sqlEscape.
                    ' It is concatenated without quotes, so it is stored as a number.
                    Sql &= "  EnvironmentVariable=" & sqlEscape(CInt(Me.EnvironmentVariable)) & "," & vbCrLf
                    Sql &= "  DisplayFormat='" & sqlEscape(Me.DisplayFormat) & "'," & vbCrLf
                    Sql &= "  FunctionInParameters='" & sqlEscape(Me.FunctionInParameters) & "'," & vbCrLf
                    Sql &= "  FunctionOutParameters='" & sqlEscape(Me.FunctionOutParameters) & "'" & vbCrLf
                    Sql &= "WHERE" & vbCrLf
                    Sql &= "  ID_Columna=" & Me.ID_Datos & "" & vbCrLf
                    Sql &= ";SELECT @@ROWCOUNT;"
                    Sql &= vbCrLf

                    ' The sibling copy for PASSWORD columns includes Password, TablaPassword and
                    ' WebService. The same per-row fields as in the numeric branch are left out.
                    Sql &= "UPDATE" & vbCrLf
                    Sql &= "  tblColumnas_" & vbCrLf
                    Sql &= "SET" & vbCrLf
                    Sql &= "  Descripcion='" & sqlEscape(Me.Descripcion) & "'," & vbCrLf
                    Sql &= "  Configuracion=" & Me.Configuracion & "," & vbCrLf
                    Sql &= "  Campo_Padre='" & sqlEscape(Me.Campo_Padre) & "'," & vbCrLf
                    Sql &= "  Campo_Filtro='" & sqlEscape(Me.Campo_Filtro) & "'," & vbCrLf
                    Sql &= "  Nombre_Campo_BNG='" & sqlEscape(Me.Nombre_Campo_BNG) & "'," & vbCrLf
                    Sql &= "  Es_Campo_Llave_BNG='" & sqlEscape(Me.Es_Campo_Llave_BNG) & "'," & vbCrLf
                    Sql &= "  Tabla_BNG=" & Me.Tabla_BNG & "," & vbCrLf
                    Sql &= "  Password='" & sqlEscape(Me.Password) & "'," & vbCrLf
                    Sql &= "  TablaPassword=" & Me.TablaPassword & "," & vbCrLf
                    Sql &= "  WebService='" & sqlEscape(Me.WebService.Trim) & "'," & vbCrLf
                    Sql &= "  Duplicado='" & sqlEscape(Me.Duplicado) & "'," & vbCrLf
                    Sql &= "  Relacional='" & sqlEscape(Me.Relacional) & "'," & vbCrLf
                    Sql &= "  Documentacion='" & sqlEscape(Me.Documentacion) & "'," & vbCrLf
                    Sql &= "  ValidacionEspecial='" & sqlEscape(Me.ValidacionEspecial) & "'," & vbCrLf
                    Sql &= "  FuncionEspecial='" & sqlEscape(Me.FuncionEspecial) & "'," & vbCrLf
                    Sql &= "  FuncionAutomatica='" & sqlEscape(Me.FuncionAutomatica) & "'," & vbCrLf
                    Sql &= "  FunctionInParameters='" & sqlEscape(Me.FunctionInParameters) & "'," & vbCrLf
                    Sql &= "  FunctionOutParameters='" & sqlEscape(Me.FunctionOutParameters) & "'" & vbCrLf
                    Sql &= "WHERE" & vbCrLf
                    Sql &= "  Nombre='" & sqlEscape(_Nombre.Trim) & "'" & vbCrLf
                    Sql &= "  AND ID_Columna<>" & Me.ID_Datos & vbCrLf
                    Sql &= ";" & vbCrLf

                ' The FORMULA branch updates Validacion, Formula, OrdenCalculo, LinkToBook,
                ' UseColor, LinkaVista and Totalizable. It does not update Letra or Longitud.
                Case clsGridData.ColumnType.FORMULA

                    Sql = "UPDATE" & vbCrLf
                    Sql &= "  tblColumnas_" & vbCrLf
                    Sql &= "SET" & vbCrLf
                    Sql &= "  Descripcion='" & sqlEscape(Me.Descripcion) & "'," & vbCrLf
                    Sql &= "  Obligatorio='" & sqlEscape(Me.Obligatorio) & "'," & vbCrLf
                    Sql &= "  Configuracion=" & Me.Configuracion & "," & vbCrLf
                    Sql &= "  TabIndex=" & Me.TabIndex & "," & vbCrLf
                    Sql &= "  Validacion='" & sqlEscape(Me.Validacion) & "'," & vbCrLf
                    Sql &= "  Campo_Padre='" & sqlEscape(Me.Campo_Padre) & "'," & vbCrLf
                    Sql &= "  Campo_Filtro='" & sqlEscape(Me.Campo_Filtro) & "'," & vbCrLf
                    Sql &= "  Nombre_Campo_BNG='" & sqlEscape(Me.Nombre_Campo_BNG) & "'," & vbCrLf
                    Sql &= "  Es_Campo_Llave_BNG='" & sqlEscape(Me.Es_Campo_Llave_BNG) & "'," & vbCrLf
                    Sql &= "  Tabla_BNG=" & Me.Tabla_BNG & "," & vbCrLf
                    Sql &= "  Oculto='" & sqlEscape(Me.Oculto) & "'," & vbCrLf
                    Sql &= "  ActualizaCheca='" & sqlEscape(_ActualizaCheca) & "'," & vbCrLf
                    Sql &= "  Duplicado='" & sqlEscape(Me.Duplicado) & "'," & vbCrLf
                    Sql &= "  SoloLectura='" & sqlEscape(Me.SoloLectura) & "', " & vbCrLf
                    Sql &= "  Formula='" & sqlEscape(Me.Formula) & "'," & vbCrLf
                    Sql &= "  OrdenCalculo=" & Me.OrdenCalculo & "," & vbCrLf
                    Sql &= "  Relacional='" & sqlEscape(Me.Relacional) & "'," & vbCrLf
                    Sql &= "  Documentacion='" & sqlEscape(Me.Documentacion) & "'," & vbCrLf
                    Sql &= "  ValidacionEspecial='" & sqlEscape(Me.ValidacionEspecial) & "'," & vbCrLf
                    Sql &= "  FuncionEspecial='" & sqlEscape(Me.FuncionEspecial) & "'," & vbCrLf
                    Sql &= "  FuncionAutomatica='" & sqlEscape(Me.FuncionAutomatica) & "'," & vbCrLf
                    Sql &= "  LinkToBook=" & Me.LinkToBook & "," & vbCrLf
                    ' UseColor becomes 1 or 0. It is written only to this row, because the sibling
                    ' statement below does not include it.
                    Sql &= "  UseColor =" & If(Me.UseColor, 1, 0) & "," & vbCrLf
                    Sql &= "  LinkaVista=" & Me.LinkaVista & "," & vbCrLf
                    Sql &= "  DefValue='" & sqlEscape(Me.DefValue.Trim) & "'," & vbCrLf
                    Sql &= "  Totalizable=" & IIf(Me.Totalizable = True, 1, 0) & "," & vbCrLf
                    Sql &= "  EnvironmentVariable=" & Me.EnvironmentVariable & "," & vbCrLf
                    Sql &= "  DisplayFormat='" & sqlEscape(Me.DisplayFormat) & "'," & vbCrLf
                    Sql &= "  FunctionInParameters='" & sqlEscape(Me.FunctionInParameters) & "'," & vbCrLf
                    Sql &= "  FunctionOutParameters='" & sqlEscape(Me.FunctionOutParameters) & "'" & vbCrLf
                    Sql &= "WHERE" & vbCrLf
                    Sql &= "  ID_Columna=" & Me.ID_Datos & vbCrLf
                    Sql &= ";SELECT @@ROWCOUNT;"
                    Sql &= vbCrLf

                    ' The FORMULA sibling copy also spreads Validacion, Formula, OrdenCalculo,
                    ' LinkaVista and Totalizable to every other row with the same Nombre. It
                    ' leaves out LinkToBook and UseColor along with the usual per-row fields.
                    Sql &= "UPDATE" & vbCrLf
                    Sql &= "  tblColumnas_" & vbCrLf
                    Sql &= "SET" & vbCrLf
                    Sql &= "  Descripcion='" & sqlEscape(Me.Descripcion) & "'," & vbCrLf
                    Sql &= "  Configuracion=" & Me.Configuracion & "," & vbCrLf
                    Sql &= "  Validacion='" & sqlEscape(Me.Validacion) & "'," & vbCrLf
                    Sql &= "  Campo_Padre='" & sqlEscape(Me.Campo_Padre) & "'," & vbCrLf
                    Sql &= "  Campo_Filtro='" & sqlEscape(Me.Campo_Filtro) & "'," & vbCrLf
                    Sql &= "  Nombre_Campo_BNG='" & sqlEscape(Me.Nombre_Campo_BNG) & "'," & vbCrLf
                    Sql &= "  Es_Campo_Llave_BNG='" & sqlEscape(Me.Es_Campo_Llave_BNG) & "'," & vbCrLf
                    Sql &= "  Tabla_BNG=" & Me.Tabla_BNG & "," & vbCrLf
                    Sql &= "  Formula='" & sqlEscape(Me.Formula) & "'," & vbCrLf
                    Sql &= "  OrdenCalculo=" & Me.OrdenCalculo & "," & vbCrLf
                    Sql &= "  Duplicado='" & sqlEscape(Me.Duplicado) & "'," & vbCrLf
                    Sql &= "  Relacional='" & sqlEscape(Me.Relacional) & "'," & vbCrLf
                    Sql &= "  Documentacion='" & sqlEscape(Me.Documentacion) & "'," & vbCrLf
                    Sql &= "  ValidacionEspecial='" & sqlEscape(Me.ValidacionEspecial) & "'," & vbCrLf
                    Sql &= "  FuncionEspecial='" & sqlEscape(Me.FuncionEspecial) & "'," & vbCrLf
                    Sql &= "  FuncionAutomatica='" & sqlEscape(Me.FuncionAutomatica) & "'," & vbCrLf
                    Sql &= "  LinkaVista=" & Me.LinkaVista & "," & vbCrLf
                    Sql &= "  Totalizable=" & IIf(Me.Totalizable = True, 1, 0) & "," & vbCrLf
                    Sql &= "  FunctionInParameters='" & sqlEscape(Me.FunctionInParameters) & "'," & vbCrLf
                    Sql &= "  FunctionOutParameters='" & sqlEscape(Me.FunctionOutParameters) & "'" & vbCrLf
                    Sql &= "WHERE" & vbCrLf
                    Sql &= "  Nombre='" & sqlEscape(_Nombre.Trim) & "'" & vbCrLf
                    Sql &= "  AND ID_Columna<>" & Me.ID_Datos & vbCrLf
                    Sql &= ";"
                    Sql &= vbCrLf

            End Select

            ' Sql is empty only for a type that no case covers. In that case nothing runs and 0 is
            ' returned.
            If Sql.Trim <> String.Empty Then
                ' CInt converts the @@ROWCOUNT of the first UPDATE. The second statement returns
                ' no result set, so it does not change this value.
                _ID = CInt(SqlHelper.ExecuteScalar(Sql, [GLOBAL].CONFIG.CONN_STRING_BOOK))
            End If
            ' Callers can treat a return of 0 as "row not found or not saved", and 1 as one row
            ' updated.
            Return _ID

        Catch ex As Exception
            ' After the error dialog the function ends without a Return, so the Integer default of
            ' 0 is returned.
            MessageBox.Show(String.Format("Error al actualizar columna {0}", ex.Message), "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Function

End Class
End Namespace
