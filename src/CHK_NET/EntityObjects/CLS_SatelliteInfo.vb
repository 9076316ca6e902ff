' Holds one program's satellite license record, with a nested FieldName class giving the key
' string paired with each property.
Namespace CHK_NET.EntityObjects
    Public Class CLS_SatelliteInfo

        ''' <summary>
        ''' Six keys equal their property names, but VerificationDate and LicenseEnabled use the
        ''' generic keys FIELD06 and FIELD07, so matching keys to properties by name would miss
        ''' those two.
        ''' </summary>
        Public Class FieldName
            Public Const ProgramCode As String = "ProgramCode"
            Public Const SerialKey As String = "SerialKey"
            Public Const CreationDate As String = "CreationDate"
            Public Const IsActive As String = "IsActive"
            Public Const ExpirationDate As String = "ExpirationDate"
            Public Const Version As String = "Version"
            Public Const VerificationDate As String = "FIELD06"
            Public Const LicenseEnabled As String = "FIELD07"
        End Class

        ''' <summary>
        ''' Unlike the other entity classes, these strings have no String.Empty default and stay
        ''' Nothing until set.
        ''' </summary>
        Public Property ProgramCode As String

        Public Property SerialKey As String

        Public Property CreationDate As Date

        Public Property IsActive As Boolean

        Public Property ExpirationDate As Date

        Public Property Version As String

        '********************************/
        'Fecha de creación: 30/01/2023
        'Descripción: Fecha de verificacion
        '********************************/
        Public Property VerificationDate As Date

        '********************************/
        'Fecha de creación: 30/01/2023
        'Descripción: Licencia habilitada
        '********************************/
        Public Property LicenseEnabled As Boolean

    End Class
End Namespace
