' Holds one product record as plain properties, with a nested class of constant column names used
' to match data columns to those properties; the class has no behaviour of its own beyond property
' defaults.
Namespace eBook.EntityObjects.InternalBooks
Public Class CLS_ProductoSatelliteInfo
    Public Class Fieldnames
        ''' <summary>
        ''' The Id property is read from and written to the NUM_DOC column, not a column called Id.
        ''' </summary>
        Public Const Id As String = "NUM_DOC"
        Public Const Name = "Name"
        Public Const Version = "Version"
        Public Const Description = "Description"
        Public Const URL = "URL"
        Public Const ExeFile = "ExeFile"
        Public Const Icon = "Icon"
        Public Const ExpirationDate = "ExpirationDate"
        Public Const InstallationDate = "InstallationDate"
        Public Const License = "ProductLicense"
    End Class

    Public Property Id As Integer
    Public Property Name As String
    Public Property Version As String
    Public Property Description As String
    Public Property URL As String
    Public Property ExeFile As String
    Public Property Icon As String
    ''' <summary>
    ''' Both dates start at DateTime.MinValue, so a record whose date was never assigned still holds
    ''' that value.
    ''' </summary>
    Public Property ExpirationDate As System.DateTime = System.DateTime.MinValue
    Public Property License As String
    Public Property InstallationDate As System.DateTime = System.DateTime.MinValue
End Class
End Namespace
