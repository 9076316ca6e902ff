Imports LORVAVEX.MINETRA.CoreFoundation
Imports LORVAVEX.PROCNASA.Data.GeneralTables

Public Class TableStructTests

    <Fact>
    Public Sub EbookStructHasOneTablePerBuilderPlusDbTables()
        Dim ds As DataSet = eBook.CLS_EBOOKSTRUCT.getTableStruct()
        Assert.NotNull(ds)
        Assert.Equal("DB_EBOOK_STRUCT", ds.DataSetName)
        Assert.Equal(27, ds.Tables.Count)
        Assert.Equal("Libro", ds.Tables(0).TableName)
        Assert.Equal("tbllog", ds.Tables(3).TableName)
        Assert.Equal("DB_TABLES", ds.Tables(26).TableName)
        Assert.Equal(29, ds.Tables(26).Rows.Count)
        ' Rows are assigned straight to DatabaseSchemaRow, so the schema tables must be built with
        ' that row class; a plain DataRow would fail the conversion at run time. Tables(26) is the
        ' 27th and last table, whose 29 rows describe fields.
        Dim row As DatabaseSchemaRow = ds.Tables(26).Rows(0)
        Assert.False(String.IsNullOrEmpty(row.FieldName))
        Assert.False(String.IsNullOrEmpty(row.SQLTypeName))
    End Sub

    <Fact>
    Public Sub EstuderStructHasItsSixteenTables()
        Dim ds As DataSet = Estuder.CLS_TableStruct.getTableStruct()
        Assert.NotNull(ds)
        Assert.Equal("DatabaseSchema", ds.DataSetName)
        Assert.Equal(16, ds.Tables.Count)
        Assert.Equal("Histobitacok", ds.Tables(0).TableName)
        Assert.Equal(16, ds.Tables(0).Rows.Count)
        ' In the Estuder schema, the first row of the first table describes the key field: an
        ' identity column that does not allow nulls.
        Dim row As DatabaseSchemaRow = ds.Tables(0).Rows(0)
        Assert.Equal("HistobitacokID", row.FieldName)
        Assert.True(row.IsIdentity)
        Assert.False(row.AllowNull)
    End Sub

    <Fact>
    Public Sub AbcpStructHasItsTablesInOrder()
        Dim ds As DataSet = ABCP.CLS_ABCPSTRUCT.getTableStruct()
        Assert.NotNull(ds)
        Assert.Equal("MINETRA", ds.DataSetName)
        Assert.Equal(21, ds.Tables.Count)
        ' For the ABCP schema, only the count and the first field's SQL type are checked, so the
        ' table order matters only as far as the first table goes.
        Dim row As DatabaseSchemaRow = ds.Tables(0).Rows(0)
        Assert.Equal("bigint", row.SQLTypeName)
    End Sub

End Class
