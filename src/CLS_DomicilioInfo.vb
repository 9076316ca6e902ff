''' <summary>
''' Postal address held as plain strings, each starting at String.Empty, so no field is Nothing
''' on a new instance. noExterior, noInterior and CodigoPostal are strings rather than numbers,
''' so values with letters or leading zeros, such as 07000, are kept as written. Nothing here
''' checks the values, and any field may stay empty.
''' </summary>
Public Class CLS_DomicilioInfo

    '********************************/
    'Fecha de Creación: 06/01/2011
    'Descripción: Calle
    '********************************/
    Public Property Calle As String = String.Empty

    '********************************/
    'Fecha de Creación: 06/01/2011
    'Descripción: Número Exterior
    '********************************/
    Public Property noExterior As String = String.Empty

    '********************************/
    'Fecha de Creación: 06/01/2011
    'Descripción: Número Interior
    '********************************/
    Public Property noInterior As String = String.Empty

    '********************************/
    'Fecha de Creación: 06/01/2011
    'Descripción: Colonia
    '********************************/
    Public Property Colonia As String = String.Empty

    '********************************/
    'Fecha de Creación: 06/01/2011
    'Descripción: Localidad
    '********************************/
    Public Property Localidad As String = String.Empty

    '********************************/
    'Fecha de Creación: 06/01/2011
    'Descripción: Referencia
    '********************************/
    Public Property Referencia As String = String.Empty

    '********************************/
    'Fecha de Creación: 06/01/2011
    'Descripción: Municipio
    '********************************/
    Public Property Municipio As String = String.Empty

    '********************************/
    'Fecha de Creación: 06/01/2011
    'Descripción: Estado
    '********************************/
    Public Property Estado As String = String.Empty

    '********************************/
    'Fecha de Creación: 06/01/2011
    'Descripción: Pais
    '********************************/
    Public Property Pais As String = String.Empty

    '********************************/
    'Fecha de Creación: 06/01/2011
    'Descripción: Codigo Postal
    '********************************/
    Public Property CodigoPostal As String = String.Empty

End Class
