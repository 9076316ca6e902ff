' Builds in-memory column descriptions for several book-related tables, with one private function
' per table, each returning a DatabaseSchemaDataTable whose rows list the columns in order with
' their SQL type name, nullability and identity flag. Every function follows the same path: create
' the typed table, set its TableName, then repeatedly take a fresh row from NewRow, fill its six
' properties and append it. The functions share no state and none calls another, so they can run
' in any order and each call yields a new, independent table. Any exception is shown in a message
' box and becomes a Nothing return, so callers must check for Nothing before reading rows.
Imports System.Windows.Forms
Imports LORVAVEX.PROCNASA.Data
Imports LORVAVEX.PROCNASA.Data.GeneralTables

Namespace eBook
Partial Public Class CLS_EBOOKSTRUCT

#Region "Libro"
    ''' <summary>
    ''' Ten rows describe the Libro table. The first row is the only one marked identity and
    ''' non-nullable, and every later row allows null. Row order is the column order a consumer sees
    ''' when it walks Rows from index 0.
    ''' </summary>
    Private Function Get_Struct_Libro() As DatabaseSchemaDataTable
        ' Stays Nothing until the whole table has been built, so a failure at any row makes the
        ' function return Nothing rather than a partly filled table.
        Dim innerDatabaseSchemaTable As DatabaseSchemaDataTable = Nothing
        Try
            ' Created as the typed DatabaseSchemaDataTable but held as a plain DataTable. NewRow
            ' still produces the typed row class, which is what lets the CType casts below
            ' succeed.
            Dim datbsTable As DataTable = New DatabaseSchemaDataTable() With {
                .TableName = "Libro"
            }

            ' Each row must come from NewRow of this same table so that it carries this table's
            ' columns; a row created by another table could not be added here.
            Dim myData As DatabaseSchemaRow = CType(datbsTable.NewRow(), DatabaseSchemaRow)

            ' All six properties are assigned on every row, including DefaultValue and
            ' InitializeQuery, so none is left as DBNull when a consumer reads it through the
            ' typed accessors.
            myData.FieldName = "idEditorial"
            myData.SQLTypeName = "int"
            myData.DefaultValue = String.Empty
            myData.AllowNull = False
            myData.IsIdentity = True
            myData.InitializeQuery = String.Empty
            ' Rows.Add attaches the row to the table; only after this call does it count toward
            ' Rows.Count and appear in the returned schema.
            datbsTable.Rows.Add(myData)
            ' A fresh row is needed before the next field because a DataRow already in Rows cannot
            ' be added again. Reusing myData without this NewRow would throw and send control to
            ' the Catch.
            myData = CType(datbsTable.NewRow(), DatabaseSchemaRow)

            ' From this row through the last, AllowNull is True and IsIdentity is False. Checked
            ' row by row, idEditorial is the only identity entry in this table.
            myData.FieldName = "idAutor"
            myData.SQLTypeName = "int"
            myData.DefaultValue = String.Empty
            myData.AllowNull = True
            myData.IsIdentity = False
            myData.InitializeQuery = String.Empty
            datbsTable.Rows.Add(myData)
            myData = CType(datbsTable.NewRow(), DatabaseSchemaRow)

            ' Text columns use the nvarchar type name with no length stored anywhere in the row;
            ' SQLTypeName holds only the bare type name.
            myData.FieldName = "numISBN"
            myData.SQLTypeName = "nvarchar"
            myData.DefaultValue = String.Empty
            myData.AllowNull = True
            myData.IsIdentity = False
            myData.InitializeQuery = String.Empty
            datbsTable.Rows.Add(myData)
            myData = CType(datbsTable.NewRow(), DatabaseSchemaRow)

            myData.FieldName = "nombrTitulo"
            myData.SQLTypeName = "nvarchar"
            myData.DefaultValue = String.Empty
            myData.AllowNull = True
            myData.IsIdentity = False
            myData.InitializeQuery = String.Empty
            datbsTable.Rows.Add(myData)
            myData = CType(datbsTable.NewRow(), DatabaseSchemaRow)

            myData.FieldName = "nombrSubtit"
            myData.SQLTypeName = "nvarchar"
            myData.DefaultValue = String.Empty
            myData.AllowNull = True
            myData.IsIdentity = False
            myData.InitializeQuery = String.Empty
            datbsTable.Rows.Add(myData)
            myData = CType(datbsTable.NewRow(), DatabaseSchemaRow)

            ' numeEdicion is the one nchar entry here, which sets it apart in type from the
            ' nvarchar text columns in this table.
            myData.FieldName = "numeEdicion"
            myData.SQLTypeName = "nchar"
            myData.DefaultValue = String.Empty
            myData.AllowNull = True
            myData.IsIdentity = False
            myData.InitializeQuery = String.Empty
            datbsTable.Rows.Add(myData)
            myData = CType(datbsTable.NewRow(), DatabaseSchemaRow)

            myData.FieldName = "nombrLugarPublic"
            myData.SQLTypeName = "nvarchar"
            myData.DefaultValue = String.Empty
            myData.AllowNull = True
            myData.IsIdentity = False
            myData.InitializeQuery = String.Empty
            datbsTable.Rows.Add(myData)
            myData = CType(datbsTable.NewRow(), DatabaseSchemaRow)

            ' manoPublicacio and nombrColeccion are both typed int, as are idEditorial, idAutor
            ' and numeLibro. That makes five of the ten rows int, four nvarchar and one nchar.
            myData.FieldName = "manoPublicacio"
            myData.SQLTypeName = "int"
            myData.DefaultValue = String.Empty
            myData.AllowNull = True
            myData.IsIdentity = False
            myData.InitializeQuery = String.Empty
            datbsTable.Rows.Add(myData)
            myData = CType(datbsTable.NewRow(), DatabaseSchemaRow)

            myData.FieldName = "nombrColeccion"
            myData.SQLTypeName = "int"
            myData.DefaultValue = String.Empty
            myData.AllowNull = True
            myData.IsIdentity = False
            myData.InitializeQuery = String.Empty
            datbsTable.Rows.Add(myData)
            myData = CType(datbsTable.NewRow(), DatabaseSchemaRow)

            myData.FieldName = "numeLibro"
            myData.SQLTypeName = "int"
            myData.DefaultValue = String.Empty
            myData.AllowNull = True
            myData.IsIdentity = False
            myData.InitializeQuery = String.Empty
            datbsTable.Rows.Add(myData)

            ' The cast back to DatabaseSchemaDataTable cannot fail because the object was
            ' constructed as that type; it only restores the typed reference for the return value.
            innerDatabaseSchemaTable = CType(datbsTable, DatabaseSchemaDataTable)
        Catch err As Exception
            ' MessageBox.Show blocks until the user dismisses it, and the exception is not
            ' rethrown. The caller therefore sees only a Nothing result and never the exception
            ' itself.
            MessageBox.Show("ERROR al obtener la estructura de Libro: " & err.Message)
        End Try
        ' Returns either the complete ten-row table or Nothing; there is no other outcome.
        Return innerDatabaseSchemaTable

    End Function
    ''' <summary>
    ''' Builds twelve rows. The first ten match Get_Struct_Libro field for field, in the same order
    ''' with the same types and flags, and two more nullable columns follow. Because the prefix
    ''' stays aligned, indexes 0 to 9 describe the same fields in both tables.
    ''' </summary>
    Private Function Get_StructEdicion_Libro() As DatabaseSchemaDataTable
        Dim innerDatabaseSchemaTable As DatabaseSchemaDataTable = Nothing
        Try
            ' Gives this table its own name, so it can be told apart from the Libro table even
            ' though ten of its rows match.
            Dim datbsTable As DataTable = New DatabaseSchemaDataTable() With {
                .TableName = "LibroEdicicones"
            }

            Dim myData As DatabaseSchemaRow = CType(datbsTable.NewRow(), DatabaseSchemaRow)

            ' As in the Libro table, only this first row is identity and non-nullable.
            myData.FieldName = "idEditorial"
            myData.SQLTypeName = "int"
            myData.DefaultValue = String.Empty
            myData.AllowNull = False
            myData.IsIdentity = True
            myData.InitializeQuery = String.Empty
            datbsTable.Rows.Add(myData)
            myData = CType(datbsTable.NewRow(), DatabaseSchemaRow)

            myData.FieldName = "idAutor"
            myData.SQLTypeName = "int"
            myData.DefaultValue = String.Empty
            myData.AllowNull = True
            myData.IsIdentity = False
            myData.InitializeQuery = String.Empty
            datbsTable.Rows.Add(myData)
            myData = CType(datbsTable.NewRow(), DatabaseSchemaRow)

            myData.FieldName = "numISBN"
            myData.SQLTypeName = "nvarchar"
            myData.DefaultValue = String.Empty
            myData.AllowNull = True
            myData.IsIdentity = False
            myData.InitializeQuery = String.Empty
            datbsTable.Rows.Add(myData)
            myData = CType(datbsTable.NewRow(), DatabaseSchemaRow)

            myData.FieldName = "nombrTitulo"
            myData.SQLTypeName = "nvarchar"
            myData.DefaultValue = String.Empty
            myData.AllowNull = True
            myData.IsIdentity = False
            myData.InitializeQuery = String.Empty
            datbsTable.Rows.Add(myData)
            myData = CType(datbsTable.NewRow(), DatabaseSchemaRow)

            myData.FieldName = "nombrSubtit"
            myData.SQLTypeName = "nvarchar"
            myData.DefaultValue = String.Empty
            myData.AllowNull = True
            myData.IsIdentity = False
            myData.InitializeQuery = String.Empty
            datbsTable.Rows.Add(myData)
            myData = CType(datbsTable.NewRow(), DatabaseSchemaRow)

            myData.FieldName = "numeEdicion"
            myData.SQLTypeName = "nchar"
            myData.DefaultValue = String.Empty
            myData.AllowNull = True
            myData.IsIdentity = False
            myData.InitializeQuery = String.Empty
            datbsTable.Rows.Add(myData)

            myData = CType(datbsTable.NewRow(), DatabaseSchemaRow)

            myData.FieldName = "nombrLugarPublic"
            myData.SQLTypeName = "nvarchar"
            myData.DefaultValue = String.Empty
            myData.AllowNull = True
            myData.IsIdentity = False
            myData.InitializeQuery = String.Empty
            datbsTable.Rows.Add(myData)
            myData = CType(datbsTable.NewRow(), DatabaseSchemaRow)

            myData.FieldName = "manoPublicacio"
            myData.SQLTypeName = "int"
            myData.DefaultValue = String.Empty
            myData.AllowNull = True
            myData.IsIdentity = False
            myData.InitializeQuery = String.Empty
            datbsTable.Rows.Add(myData)
            myData = CType(datbsTable.NewRow(), DatabaseSchemaRow)

            myData.FieldName = "nombrColeccion"
            myData.SQLTypeName = "int"
            myData.DefaultValue = String.Empty
            myData.AllowNull = True
            myData.IsIdentity = False
            myData.InitializeQuery = String.Empty
            datbsTable.Rows.Add(myData)
            myData = CType(datbsTable.NewRow(), DatabaseSchemaRow)

            myData.FieldName = "numeLibro"
            myData.SQLTypeName = "int"
            myData.DefaultValue = String.Empty
            myData.AllowNull = True
            myData.IsIdentity = False
            myData.InitializeQuery = String.Empty
            datbsTable.Rows.Add(myData)
            ' The two rows after numeLibro are what distinguish this table from the Libro table:
            ' numeReimpresio typed int and texDescripcio typed nvarchar, both nullable.
            myData = CType(datbsTable.NewRow(), DatabaseSchemaRow)

            myData.FieldName = "numeReimpresio"
            myData.SQLTypeName = "int"
            myData.DefaultValue = String.Empty
            myData.AllowNull = True
            myData.IsIdentity = False
            myData.InitializeQuery = String.Empty
            datbsTable.Rows.Add(myData)
            myData = CType(datbsTable.NewRow(), DatabaseSchemaRow)

            myData.FieldName = "texDescripcio"
            myData.SQLTypeName = "nvarchar"
            myData.DefaultValue = String.Empty
            myData.AllowNull = True
            myData.IsIdentity = False
            myData.InitializeQuery = String.Empty
            datbsTable.Rows.Add(myData)

            ' Assigned only after all twelve rows are added, so a failure part way through still
            ' yields Nothing.
            innerDatabaseSchemaTable = CType(datbsTable, DatabaseSchemaDataTable)
        Catch err As Exception
            ' The error is reported in the same way as in the other functions: the message is
            ' shown, the exception is not rethrown, and Nothing is returned.
            MessageBox.Show("ERROR al obtener la estructura de LibroEdicion: " & err.Message)
        End Try
        Return innerDatabaseSchemaTable

    End Function
    ''' <summary>
    ''' Builds a four-row table whose first row, idLibro, is the identity and the only non-nullable
    ''' entry. The three rows after it all allow null and none is identity.
    ''' </summary>
    Private Function Get_StructLibroDetalle() As DatabaseSchemaDataTable
        Dim innerDatabaseSchemaTable As DatabaseSchemaDataTable = Nothing
        Try
            Dim datbsTable As DataTable = New DatabaseSchemaDataTable() With {
                .TableName = ""
            }

            Dim myData As DatabaseSchemaRow = CType(datbsTable.NewRow(), DatabaseSchemaRow)

            ' idLibro is marked identity here, whereas the category table below lists idLibro as
            ' required but not identity.
            myData.FieldName = "idLibro"
            myData.SQLTypeName = "int"
            myData.DefaultValue = String.Empty
            myData.AllowNull = False
            myData.IsIdentity = True
            myData.InitializeQuery = String.Empty
            datbsTable.Rows.Add(myData)

            myData = CType(datbsTable.NewRow(), DatabaseSchemaRow)
            myData.FieldName = ""
            myData.SQLTypeName = "nchar"
            myData.DefaultValue = String.Empty
            myData.AllowNull = True
            myData.IsIdentity = False
            myData.InitializeQuery = String.Empty
            datbsTable.Rows.Add(myData)

            myData = CType(datbsTable.NewRow(), DatabaseSchemaRow)
            myData.FieldName = ""
            myData.SQLTypeName = ""
            myData.DefaultValue = String.Empty
            myData.AllowNull = True
            myData.IsIdentity = False
            myData.InitializeQuery = String.Empty
            datbsTable.Rows.Add(myData)

            myData = CType(datbsTable.NewRow(), DatabaseSchemaRow)
            myData.FieldName = ""
            myData.SQLTypeName = ""
            myData.DefaultValue = String.Empty
            myData.AllowNull = True
            myData.IsIdentity = False
            myData.InitializeQuery = String.Empty
            datbsTable.Rows.Add(myData)

            ' Assigned only after all four rows are added, which keeps the result all or nothing.
            innerDatabaseSchemaTable = CType(datbsTable, DatabaseSchemaDataTable)
        Catch err As Exception
            MessageBox.Show("" & err.Message)
        End Try
        Return innerDatabaseSchemaTable

    End Function
    ''' <summary>
    ''' Three rows. idLibro is required (AllowNull False) but is not an identity, codCategoria is a
    ''' nullable nvarchar, and the third row is nullable as well.
    ''' </summary>
    Private Function Get_StructLibroCtaCategoria() As DatabaseSchemaDataTable
        Dim innerDatabaseSchemaTable As DatabaseSchemaDataTable = Nothing
        Try
            Dim datbsTable As DataTable = New DatabaseSchemaDataTable() With {
                .TableName = "LibroCtaCategoria"
            }

            Dim myData As DatabaseSchemaRow = CType(datbsTable.NewRow(), DatabaseSchemaRow)

            ' Unlike the identity rows elsewhere in this file, this idLibro has IsIdentity False
            ' while still disallowing null. This shows that the two flags are set independently in
            ' these rows.
            myData.FieldName = "idLibro"
            myData.SQLTypeName = "int"
            myData.DefaultValue = String.Empty
            myData.AllowNull = False
            myData.IsIdentity = False
            myData.InitializeQuery = String.Empty
            datbsTable.Rows.Add(myData)

            myData = CType(datbsTable.NewRow(), DatabaseSchemaRow)
            ' codCategoria is the only typed text column here, and it allows null.
            myData.FieldName = "codCategoria"
            myData.SQLTypeName = "nvarchar"
            myData.DefaultValue = String.Empty
            myData.AllowNull = True
            myData.IsIdentity = False
            myData.InitializeQuery = String.Empty
            datbsTable.Rows.Add(myData)

            myData = CType(datbsTable.NewRow(), DatabaseSchemaRow)
            myData.FieldName = ""
            myData.SQLTypeName = ""
            myData.DefaultValue = String.Empty
            myData.AllowNull = True
            myData.IsIdentity = False
            myData.InitializeQuery = String.Empty
            datbsTable.Rows.Add(myData)

            innerDatabaseSchemaTable = CType(datbsTable, DatabaseSchemaDataTable)
        Catch err As Exception
            MessageBox.Show("ERROR al obtener la estructura de LibroCtaCategoria: " & err.Message)
        End Try
        Return innerDatabaseSchemaTable

    End Function
    ''' <summary>
    ''' Fourteen rows: idEditorial as the identity, idLibro required but not identity, then numero
    ''' (int) and nombTitulo (nvarchar), followed by ten more nullable rows, the first five of which
    ''' are typed nvarchar.
    ''' </summary>
    Private Function Get_StructLibroCapitulo() As DatabaseSchemaDataTable
        Dim innerDatabaseSchemaTable As DatabaseSchemaDataTable = Nothing
        Try
            Dim datbsTable As DataTable = New DatabaseSchemaDataTable() With {
                .TableName = "LibroCapitulo"
            }

            Dim myData As DatabaseSchemaRow = CType(datbsTable.NewRow(), DatabaseSchemaRow)

            ' Two non-nullable rows lead this table, so unlike Libro the required entries are not
            ' limited to the identity row.
            myData.FieldName = "idEditorial"
            myData.SQLTypeName = "int"
            myData.DefaultValue = String.Empty
            myData.AllowNull = False
            myData.IsIdentity = True
            myData.InitializeQuery = String.Empty
            datbsTable.Rows.Add(myData)

            myData = CType(datbsTable.NewRow(), DatabaseSchemaRow)
            ' Required but not identity, the same pairing that idLibro has in LibroCtaCategoria.
            myData.FieldName = "idLibro"
            myData.SQLTypeName = "int"
            myData.DefaultValue = String.Empty
            myData.AllowNull = False
            myData.IsIdentity = False
            myData.InitializeQuery = String.Empty
            datbsTable.Rows.Add(myData)

            myData = CType(datbsTable.NewRow(), DatabaseSchemaRow)
            ' Every row from numero to the end allows null and is not identity.
            myData.FieldName = "numero"
            myData.SQLTypeName = "int"
            myData.DefaultValue = String.Empty
            myData.AllowNull = True
            myData.IsIdentity = False
            myData.InitializeQuery = String.Empty
            datbsTable.Rows.Add(myData)

            myData = CType(datbsTable.NewRow(), DatabaseSchemaRow)
            myData.FieldName = "nombTitulo"
            myData.SQLTypeName = "nvarchar"
            myData.DefaultValue = String.Empty
            myData.AllowNull = True
            myData.IsIdentity = False
            myData.InitializeQuery = String.Empty
            datbsTable.Rows.Add(myData)

            myData = CType(datbsTable.NewRow(), DatabaseSchemaRow)
            myData.FieldName = ""
            myData.SQLTypeName = "nvarchar"
            myData.DefaultValue = String.Empty
            myData.AllowNull = True
            myData.IsIdentity = False
            myData.InitializeQuery = String.Empty
            datbsTable.Rows.Add(myData)

            myData = CType(datbsTable.NewRow(), DatabaseSchemaRow)
            myData.FieldName = ""
            myData.SQLTypeName = "nvarchar"
            myData.DefaultValue = String.Empty
            myData.AllowNull = True
            myData.IsIdentity = False
            myData.InitializeQuery = String.Empty
            datbsTable.Rows.Add(myData)

            myData = CType(datbsTable.NewRow(), DatabaseSchemaRow)
            myData.FieldName = ""
            myData.SQLTypeName = "nvarchar"
            myData.DefaultValue = String.Empty
            myData.AllowNull = True
            myData.IsIdentity = False
            myData.InitializeQuery = String.Empty
            datbsTable.Rows.Add(myData)

            myData = CType(datbsTable.NewRow(), DatabaseSchemaRow)
            myData.FieldName = ""
            myData.SQLTypeName = "nvarchar"
            myData.DefaultValue = String.Empty
            myData.AllowNull = True
            myData.IsIdentity = False
            myData.InitializeQuery = String.Empty
            datbsTable.Rows.Add(myData)

            myData = CType(datbsTable.NewRow(), DatabaseSchemaRow)
            myData.FieldName = ""
            myData.SQLTypeName = "nvarchar"
            myData.DefaultValue = String.Empty
            myData.AllowNull = True
            myData.IsIdentity = False
            myData.InitializeQuery = String.Empty
            datbsTable.Rows.Add(myData)

            myData = CType(datbsTable.NewRow(), DatabaseSchemaRow)
            myData.FieldName = ""
            myData.SQLTypeName = ""
            myData.DefaultValue = String.Empty
            myData.AllowNull = True
            myData.IsIdentity = False
            myData.InitializeQuery = String.Empty
            datbsTable.Rows.Add(myData)

            myData = CType(datbsTable.NewRow(), DatabaseSchemaRow)
            myData.FieldName = ""
            myData.SQLTypeName = ""
            myData.DefaultValue = String.Empty
            myData.AllowNull = True
            myData.IsIdentity = False
            myData.InitializeQuery = String.Empty
            datbsTable.Rows.Add(myData)

            myData = CType(datbsTable.NewRow(), DatabaseSchemaRow)
            myData.FieldName = ""
            myData.SQLTypeName = ""
            myData.DefaultValue = String.Empty
            myData.AllowNull = True
            myData.IsIdentity = False
            myData.InitializeQuery = String.Empty
            datbsTable.Rows.Add(myData)

            myData = CType(datbsTable.NewRow(), DatabaseSchemaRow)
            myData.FieldName = ""
            myData.SQLTypeName = ""
            myData.DefaultValue = String.Empty
            myData.AllowNull = True
            myData.IsIdentity = False
            myData.InitializeQuery = String.Empty
            datbsTable.Rows.Add(myData)

            myData = CType(datbsTable.NewRow(), DatabaseSchemaRow)
            myData.FieldName = ""
            myData.SQLTypeName = ""
            myData.DefaultValue = String.Empty
            myData.AllowNull = True
            myData.IsIdentity = False
            myData.InitializeQuery = String.Empty
            datbsTable.Rows.Add(myData)

            ' Assigned after all fourteen Add calls, so a caller never receives fewer rows than
            ' are listed here.
            innerDatabaseSchemaTable = CType(datbsTable, DatabaseSchemaDataTable)

        Catch err As Exception
            MessageBox.Show("ERROR al obtener la estructura de LibroCapitulo: " & err.Message)
        End Try
        Return innerDatabaseSchemaTable

    End Function
    ''' <summary>
    ''' Eight rows whose first entry is the only one with AllowNull False. As in LibroCtaCategoria,
    ''' no row is marked identity, which sets it apart from the tables above that begin with an
    ''' identity row.
    ''' </summary>
    Private Function Get_StructLibroRegistro() As DatabaseSchemaDataTable
        Dim innerDatabaseSchemaTable As DatabaseSchemaDataTable = Nothing
        Try
            Dim datbsTable As DataTable = New DatabaseSchemaDataTable() With {
                .TableName = ""
            }

            Dim myData As DatabaseSchemaRow = CType(datbsTable.NewRow(), DatabaseSchemaRow)

            ' The one required row in this table is typed nvarchar rather than int, unlike the
            ' leading rows of the other builders.
            myData.FieldName = ""
            myData.SQLTypeName = "nvarchar"
            myData.DefaultValue = String.Empty
            myData.AllowNull = False
            myData.IsIdentity = False
            myData.InitializeQuery = String.Empty
            datbsTable.Rows.Add(myData)

            myData = CType(datbsTable.NewRow(), DatabaseSchemaRow)
            myData.FieldName = ""
            myData.SQLTypeName = ""
            myData.DefaultValue = String.Empty
            myData.AllowNull = True
            myData.IsIdentity = False
            myData.InitializeQuery = String.Empty
            datbsTable.Rows.Add(myData)

            ' This row and the next set DefaultValue and InitializeQuery with literals instead of
            ' String.Empty. In Visual Basic both forms give the same string value, so these rows
            ' behave like the rest.
            myData = CType(datbsTable.NewRow(), DatabaseSchemaRow)
            myData.FieldName = ""
            myData.SQLTypeName = "nchar"
            myData.DefaultValue = ""
            myData.AllowNull = True
            myData.IsIdentity = False
            myData.InitializeQuery = ""
            datbsTable.Rows.Add(myData)

            myData = CType(datbsTable.NewRow(), DatabaseSchemaRow)
            myData.FieldName = ""
            myData.SQLTypeName = ""
            myData.DefaultValue = ""
            myData.AllowNull = True
            myData.IsIdentity = False
            myData.InitializeQuery = ""
            datbsTable.Rows.Add(myData)

            myData = CType(datbsTable.NewRow(), DatabaseSchemaRow)
            myData.FieldName = ""
            myData.SQLTypeName = ""
            myData.DefaultValue = String.Empty
            myData.AllowNull = True
            myData.IsIdentity = False
            myData.InitializeQuery = String.Empty
            datbsTable.Rows.Add(myData)

            ' The last three rows are nullable, non-identity nvarchar entries.
            myData = CType(datbsTable.NewRow(), DatabaseSchemaRow)
            myData.FieldName = ""
            myData.SQLTypeName = "nvarchar"
            myData.DefaultValue = String.Empty
            myData.AllowNull = True
            myData.IsIdentity = False
            myData.InitializeQuery = String.Empty
            datbsTable.Rows.Add(myData)

            myData = CType(datbsTable.NewRow(), DatabaseSchemaRow)
            myData.FieldName = ""
            myData.SQLTypeName = "nvarchar"
            myData.DefaultValue = String.Empty
            myData.AllowNull = True
            myData.IsIdentity = False
            myData.InitializeQuery = String.Empty
            datbsTable.Rows.Add(myData)

            myData = CType(datbsTable.NewRow(), DatabaseSchemaRow)
            myData.FieldName = ""
            myData.SQLTypeName = "nvarchar"
            myData.DefaultValue = String.Empty
            myData.AllowNull = True
            myData.IsIdentity = False
            myData.InitializeQuery = String.Empty
            datbsTable.Rows.Add(myData)

            ' Same final step as the other builders: the typed reference is assigned only once
            ' every row is in place.
            innerDatabaseSchemaTable = CType(datbsTable, DatabaseSchemaDataTable)

        Catch err As Exception
            MessageBox.Show("ERROR al obtener la estructura de LibroCapitulo: " & err.Message)
        End Try
        ' Returns the eight-row table, or Nothing after an error has been reported.
        Return innerDatabaseSchemaTable

    End Function

#End Region


End Class
End Namespace
