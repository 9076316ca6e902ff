Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects.InternalBooks
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects.DefaultBooks
Imports LORVAVEX.MINETRA.CoreFoundation.CRM.EntityObjects

''' <summary>
''' Each test builds one entity object, sets its properties and asserts on what the getters return
''' or which setters throw, with no database involved.
''' </summary>
Public Class EntityTests

    <Fact>
    Public Sub EventTypesTableListsEveryTypeInNumberOrder()
        ' Five event types, numbered 0 to 4, are expected in Id order; the Id column holds Long
        ' values, so the expected values are written as 0L and 4L.
        Dim dt As DataTable = BookSpecialEventInfo.GetAvailableEventTypesTable()
        Assert.Equal("EventTypes", dt.TableName)
        Assert.Equal(5, dt.Rows.Count)
        Assert.Equal(0L, dt.Rows(0)("Id"))
        Assert.Equal("Ninguno", dt.Rows(0)("TypeName"))
        Assert.Equal(4L, dt.Rows(4)("Id"))
        Assert.Equal("DespuesDeGuardarDocumento", dt.Rows(4)("TypeName"))
    End Sub

    <Fact>
    Public Sub RfcIsTrimmedAndLosesQuotesOnRead()
        Dim cia As New CLS_CompaniaInfo()
        ' The value has surrounding spaces, single quotes and a doubled quote (one literal "
        ' character); reading back "ABC123" shows that trimming and quote removal both happen.
        cia.Rfc = "  'ABC""123'  "
        Assert.Equal("ABC123", cia.Rfc)
        ' On its own, ParseRfcString drops the quotes but keeps the inner spaces, and it passes
        ' Nothing through as Nothing.
        Assert.Equal(" AB ", cia.ParseRfcString("' AB '"))
        Assert.Null(cia.ParseRfcString(Nothing))
    End Sub

    <Fact>
    Public Sub HotelCompanyKeyAndNameRejectBadValuesAndKeepTheOld()
        Dim h As New CLS_HotelCompanyInfo()
        ' "ab  " (four characters) is stored as "AB", but "AB   " (five characters) is rejected,
        ' so the length is checked before trimming; a rejected value leaves the earlier key in
        ' place.
        h.CveCia = "ab  "
        Assert.Equal("AB", h.CveCia)
        Assert.ThrowsAny(Of Exception)(Sub() h.CveCia = "AB   ")
        Assert.ThrowsAny(Of Exception)(Sub() h.CveCia = "")
        Assert.Equal("AB", h.CveCia)
        h.NomCia = " hotel "
        Assert.Equal("HOTEL", h.NomCia)
        Assert.ThrowsAny(Of Exception)(Sub() h.NomCia = New String("x"c, 101))
        Assert.Equal("HOTEL", h.NomCia)
    End Sub

    <Fact>
    Public Sub HotelCompanyTextIsCutToItsColumnAndEmptyIsIgnored()
        Dim h As New CLS_HotelCompanyInfo()
        h.Direcc = "  av. reforma 10 "
        Assert.Equal("AV. REFORMA 10", h.Direcc)
        ' An empty assignment is ignored instead of clearing the stored address.
        h.Direcc = ""
        Assert.Equal("AV. REFORMA 10", h.Direcc)
        ' Over-long text is cut to the column size, 60 characters to 50 and 12 digits to the first
        ' 10, where the key and name setters throw instead.
        h.Coloni = New String("c"c, 60)
        Assert.Equal(50, h.Coloni.Length)
        h.CodPos = "123456789012"
        Assert.Equal("1234567890", h.CodPos)
    End Sub

End Class
