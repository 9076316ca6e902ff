' Holds one employee's payroll and employment record as a plain property bag, with no methods or
' validation beyond the start-date conversion. The nested FieldName class pairs each property with
' a string constant, so code that reads or writes stored fields can refer to them by constant.
' Most string properties start as empty strings and the two decimals start at zero. Those without
' an initializer begin as Nothing. The start date is the only property kept in a different type
' from the one it exposes.
Namespace eBook.EntityObjects.DefaultBooks
    Public Class CLS_EmployeeInfo
        Public Property Id As Integer
        Public Property RFC As String = String.Empty
        ''' <summary>
        ''' Unlike RFC and Nombre, this property has no initializer, so it stays Nothing until
        ''' assigned. The same holds for RFCEmpresa, RegistroPatronal, MetodoDePago, AgrupadorSAT
        ''' and every CLAVE_ property, so callers must handle Nothing there.
        ''' </summary>
        Public Property RazonSocial As String
        Public Property Nombre As String = String.Empty
        Public Property RFCEmpresa As String
        Public Property RegistroPatronal As String
        Public Property Curp As String = String.Empty
        Public Property NumSeguridadSocial As String = String.Empty
        ''' <summary>
        ''' Backing text for FechaInicioRelLaboral. The property accepts and returns a Date, but the
        ''' value is kept here as a string produced by CStr.
        ''' </summary>
        Private _fechaInicioRelLaboral As String = String.Empty
        Public Property FechaInicioRelLaboral As Date
            Get
                ' CDate parses with the current culture. While the backing field still holds its
                ' initial empty string, reading this property throws InvalidCastException instead
                ' of returning a default date.
                Return CDate(_fechaInicioRelLaboral)
            End Get
            Set(value As Date)
                ' CStr writes the date in the current culture's format, and a value with a zero
                ' time yields only the date part. The getter reads it back correctly only under a
                ' culture that parses that same format.
                _fechaInicioRelLaboral = CStr(value)
            End Set
        End Property
        Public Property Antiguedad As String = String.Empty
        Public Property TipoContrato As String = String.Empty
        Public Property Sindicalizado As String = String.Empty
        Public Property TipoJornada As String = String.Empty
        Public Property TipoRegimen As String = String.Empty
        Public Property NumEmpleado As String = String.Empty
        Public Property Departamento As String = String.Empty
        Public Property Puesto As String = String.Empty
        Public Property RiesgoPuesto As String = String.Empty
        Public Property PeriodicidadPago As String = String.Empty
        Public Property MetodoDePago As String
        Public Property Banco As String = String.Empty
        Public Property CuentaBancaria As String = String.Empty
        ''' <summary>
        ''' New Decimal() is zero, so both salary amounts read as 0 until they are set.
        ''' </summary>
        Public Property SalarioBaseCotApor As Decimal = New Decimal()
        Public Property SalarioDiarioIntegrado As Decimal = New Decimal()
        Public Property ClaveEntFed As String = String.Empty
        Public Property AgrupadorSAT As String
        Public Property EstatusMigracionEspirit As Boolean
        Public Property CLAVE_EMPRESA As String
        Public Property CLAVE_SUCURSAL As String
        Public Property CLAVE_DEPARTAMENTO As String
        Public Property CLAVE_PUESTO As String
        Public Property CLAVE_CENTROC As String

        ''' <summary>
        ''' Each constant here holds a field name for the matching property. Apart from Id, the text
        ''' equals the property's own name.
        ''' </summary>
        Public Class FieldName
            ''' <summary>
            ''' Id is the exception: its field name is "num_doc" rather than "Id".
            ''' </summary>
            Public Const Id As String = "num_doc"
            Public Const RFC = "RFC"
            Public Const RazonSocial = "RazonSocial"
            Public Const Nombre = "Nombre"
            Public Const RFCEmpresa = "RFCEmpresa"
            Public Const RegistroPatronal = "RegistroPatronal"
            Public Const Curp = "Curp"
            Public Const NumSeguridadSocial = "NumSeguridadSocial"
            Public Const FechaInicioRelLaboral = "FechaInicioRelLaboral"
            Public Const Antiguedad = "Antiguedad"
            Public Const TipoContrato = "TipoContrato"
            Public Const Sindicalizado = "Sindicalizado"
            Public Const TipoJornada = "TipoJornada"
            Public Const TipoRegimen = "TipoRegimen"
            Public Const NumEmpleado = "NumEmpleado"
            Public Const Departamento = "Departamento"
            Public Const Puesto = "Puesto"
            Public Const RiesgoPuesto = "RiesgoPuesto"
            Public Const PeriodicidadPago = "PeriodicidadPago"
            Public Const MetodoDePago = "MetodoDePago"
            Public Const Banco = "Banco"
            Public Const CuentaBancaria = "CuentaBancaria"
            Public Const SalarioBaseCotApor = "SalarioBaseCotApor"
            Public Const SalarioDiarioIntegrado = "SalarioDiarioIntegrado"
            Public Const ClaveEntFed = "ClaveEntFed"
            Public Const AgrupadorSAT = "AgrupadorSAT"
            Public Const EstatusMigracionEspirit = "EstatusMigracionEspirit"
            Public Const CLAVE_EMPRESA = "CLAVE_EMPRESA"
            Public Const CLAVE_SUCURSAL = "CLAVE_SUCURSAL"
            Public Const CLAVE_DEPARTAMENTO = "CLAVE_DEPARTAMENTO"
            Public Const CLAVE_PUESTO = "CLAVE_PUESTO"
            Public Const CLAVE_CENTROC = "CLAVE_CENTROC"
        End Class
    End Class

End Namespace
