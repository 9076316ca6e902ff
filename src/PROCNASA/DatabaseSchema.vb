Namespace Global.LORVAVEX.PROCNASA.Data.GeneralTables

    ''' <summary>
    ''' Table layout: one row per column of the described table, in column order.
    ''' NewRow gives a DatabaseSchemaRow, also through a variable typed DataTable.
    ''' </summary>
    <Serializable()>
    Public Class DatabaseSchemaDataTable
        Inherits DataTable

        ''' <summary>
        ''' The six columns are added in this order, and each typed property of DatabaseSchemaRow
        ''' reads and writes its column by one of these names, so renaming a column here without
        ''' changing the matching property makes that property throw at run time.
        ''' </summary>
        Public Sub New()
            Columns.Add("FieldName", GetType(String))
            Columns.Add("SQLTypeName", GetType(String))
            Columns.Add("DefaultValue", GetType(String))
            Columns.Add("AllowNull", GetType(Boolean))
            Columns.Add("IsIdentity", GetType(Boolean))
            Columns.Add("InitializeQuery", GetType(String))
        End Sub

        ''' <summary>
        ''' With this override, NewRow builds a DatabaseSchemaRow even when it is called through a
        ''' variable typed DataTable, so the caller can cast its result and set the typed
        ''' properties.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As DataRowBuilder) As DataRow
            Return New DatabaseSchemaRow(builder)
        End Function

        ''' <summary>
        ''' Gives the DataTable machinery the same row class that NewRowFromBuilder creates, so the
        ''' two stay in step.
        ''' </summary>
        Protected Overrides Function GetRowType() As Type
            Return GetType(DatabaseSchemaRow)
        End Function

        ''' <summary>
        ''' Clone and Copy create their table through CreateInstance, so a copy is still a
        ''' DatabaseSchemaDataTable rather than a plain DataTable.
        ''' </summary>
        Protected Overrides Function CreateInstance() As DataTable
            Return New DatabaseSchemaDataTable()
        End Function
    End Class

    ''' <summary>One column of a table layout.</summary>
    Public Class DatabaseSchemaRow
        Inherits DataRow

        Protected Friend Sub New(builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public Property FieldName As String
            Get
                ' A DBNull value reads back through ToString as an empty string, so an unset text
                ' column and an empty one look the same to callers.
                Return Me("FieldName").ToString()
            End Get
            Set(value As String)
                Me("FieldName") = value
            End Set
        End Property

        Public Property SQLTypeName As String
            Get
                Return Me("SQLTypeName").ToString()
            End Get
            Set(value As String)
                Me("SQLTypeName") = value
            End Set
        End Property

        Public Property DefaultValue As String
            Get
                Return Me("DefaultValue").ToString()
            End Get
            Set(value As String)
                Me("DefaultValue") = value
            End Set
        End Property

        Public Property AllowNull As Boolean
            Get
                ' CBool throws on DBNull, so AllowNull and IsIdentity must be set on a row before
                ' either property is read.
                Return CBool(Me("AllowNull"))
            End Get
            Set(value As Boolean)
                Me("AllowNull") = value
            End Set
        End Property

        Public Property IsIdentity As Boolean
            Get
                Return CBool(Me("IsIdentity"))
            End Get
            Set(value As Boolean)
                Me("IsIdentity") = value
            End Set
        End Property

        Public Property InitializeQuery As String
            Get
                Return Me("InitializeQuery").ToString()
            End Get
            Set(value As String)
                Me("InitializeQuery") = value
            End Set
        End Property
    End Class

End Namespace
