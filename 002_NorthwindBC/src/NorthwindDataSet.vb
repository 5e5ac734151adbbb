Imports Npgsql

''' <summary>
''' The typed DataSet over Northwind's Categories and Products tables, read from PostgreSQL.
''' </summary>
Public Class NorthwindDataSet
    Inherits DataSet

    ''' <summary>
    ''' A typed row, whose column properties throw when the column holds DBNull.
    ''' </summary>
    Public MustInherit Class NorthwindRow
        Inherits DataRow

        ''' <summary>
        ''' Only the typed tables' NewRowFromBuilder creates rows, passing in the builder that
        ''' DataTable supplies.
        ''' </summary>
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        ''' <summary>
        ''' Every typed property reads through here, so a NULL column throws instead of yielding a
        ''' default such as 0 or Nothing, and code that expects NULLs must test IsNull first. Each
        ''' property's Return converts the Object result to its declared type, which needs Option
        ''' Strict Off and throws InvalidCastException when the stored type cannot convert.
        ''' </summary>
        Protected Function Value(ByVal column As String) As Object
            If IsNull(column) Then
                Throw New StrongTypingException("The value for column '" & column & "' in table '" & Table.TableName & "' is DBNull.", Nothing)
            End If
            ' The DataRow indexer throws ArgumentException if the table has no column by this
            ' name.
            Return Me(column)
        End Function
    End Class

    ''' <summary>
    ''' Declares no columns: Fill adds them from the query's result, so the names the row properties
    ''' read are the ones SELECT * returns.
    ''' </summary>
    Public Class ProductsDataTable
        Inherits TypedTableBase(Of ProductsRow)

        ''' <summary>
        ''' DataTable calls this for each new row, including every row Fill loads, so all rows in
        ''' this table are ProductsRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New ProductsRow(builder)
        End Function
    End Class

    Public Class CategoriesDataTable
        Inherits TypedTableBase(Of CategoriesRow)

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New CategoriesRow(builder)
        End Function
    End Class

    ''' <summary>
    ''' Read-only: changes reach the database through ProductsTableAdapter.Insert and Update, which
    ''' take values, not by setting row fields.
    ''' </summary>
    Public Class ProductsRow
        Inherits NorthwindRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public ReadOnly Property ProductID() As Integer
            Get
                Return Value("ProductID")
            End Get
        End Property

        Public ReadOnly Property ProductName() As String
            Get
                Return Value("ProductName")
            End Get
        End Property

        ''' <summary>
        ''' A product whose SupplierID or CategoryID is NULL makes these getters throw, like any
        ''' other NULL column.
        ''' </summary>
        Public ReadOnly Property SupplierID() As Integer
            Get
                Return Value("SupplierID")
            End Get
        End Property

        Public ReadOnly Property CategoryID() As Integer
            Get
                Return Value("CategoryID")
            End Get
        End Property

        Public ReadOnly Property QuantityPerUnit() As String
            Get
                Return Value("QuantityPerUnit")
            End Get
        End Property

        Public ReadOnly Property UnitPrice() As Decimal
            Get
                Return Value("UnitPrice")
            End Get
        End Property

        ''' <summary>
        ''' Narrowing to Short throws OverflowException for a stored value outside -32768 to 32767.
        ''' </summary>
        Public ReadOnly Property UnitsInStock() As Short
            Get
                Return Value("UnitsInStock")
            End Get
        End Property

        Public ReadOnly Property UnitsOnOrder() As Short
            Get
                Return Value("UnitsOnOrder")
            End Get
        End Property

        Public ReadOnly Property ReorderLevel() As Short
            Get
                Return Value("ReorderLevel")
            End Get
        End Property

        Public ReadOnly Property Discontinued() As Boolean
            Get
                Return Value("Discontinued")
            End Get
        End Property
    End Class

    Public Class CategoriesRow
        Inherits NorthwindRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public ReadOnly Property CategoryID() As Integer
            Get
                Return Value("CategoryID")
            End Get
        End Property

        Public ReadOnly Property CategoryName() As String
            Get
                Return Value("CategoryName")
            End Get
        End Property

        ''' <summary>
        ''' A column holding anything but a byte array throws InvalidCastException here.
        ''' </summary>
        Public ReadOnly Property Picture() As Byte()
            Get
                Return Value("Picture")
            End Get
        End Property
    End Class

End Class

Namespace NorthwindDataSetTableAdapters

    ''' <summary>
    ''' Runs the adapters' SQL on the database that the NorthwindConnectionString setting names.
    ''' </summary>
    Friend Module NorthwindConnection

        ''' <summary>
        ''' The adapter opens and closes its own connection around Fill. Rows are added to whatever
        ''' the table already holds, and the same table is returned so callers can fill a new table
        ''' and return it in one expression.
        ''' </summary>
        Friend Function Fill(Of T As DataTable)(ByVal table As T, ByVal sql As String) As T
            Using adapter As New NpgsqlDataAdapter(sql, My.Settings.NorthwindConnectionString)
                adapter.Fill(table)
            End Using
            Return table
        End Function

        ''' <summary>
        ''' Binds the values in order to @p0, @p1, ...; Nothing is bound as NULL.
        ''' </summary>
        Friend Function Execute(ByVal sql As String, ByVal ParamArray values() As Object) As Integer
            ' Each call uses its own connection and no explicit transaction, so every statement
            ' commits by itself and several calls are not applied as one unit.
            Using connection As New NpgsqlConnection(My.Settings.NorthwindConnectionString), command As New NpgsqlCommand(sql, connection)
                For i As Integer = 0 To values.Length - 1
                    ' Names follow the argument positions: values(9) becomes p9, which Update's
                    ' WHERE ProductID = @p9 uses, so the argument order must match the
                    ' placeholders in the SQL.
                    command.Parameters.AddWithValue("p" & i, If(values(i), DBNull.Value))
                Next
                connection.Open()
                ' Returns the affected row count, e.g. 1 when Update finds its ProductID and 0
                ' when none matches.
                Return command.ExecuteNonQuery()
            End Using
        End Function

    End Module

    ''' <summary>
    ''' Holds no state; each call reads the connection string and opens a fresh connection.
    ''' </summary>
    Public Class ProductsTableAdapter

        Public Function GetData() As NorthwindDataSet.ProductsDataTable
            ' Ordered by ProductID, so the list comes back in the order ProductMgrTests expects.
            Return Fill(New NorthwindDataSet.ProductsDataTable, "SELECT * FROM Products ORDER BY ProductID")
        End Function

        Public Function Insert(ByVal ProductName As String, ByVal SupplierID As Integer, ByVal CategoryID As Integer, ByVal QuantityPerUnit As String, ByVal UnitPrice As Decimal, ByVal UnitsInStock As Short, ByVal UnitsOnOrder As Short, ByVal ReorderLevel As Short, ByVal Discontinued As Boolean) As Integer
            ' ProductID is not inserted: the database assigns it, and the tests expect 6 after the
            ' five seeded rows.
            Return Execute("INSERT INTO Products (ProductName, SupplierID, CategoryID, QuantityPerUnit, UnitPrice, UnitsInStock, UnitsOnOrder, ReorderLevel, Discontinued) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8)",
                           ProductName, SupplierID, CategoryID, QuantityPerUnit, UnitPrice, UnitsInStock, UnitsOnOrder, ReorderLevel, Discontinued)
        End Function

        Public Function Update(ByVal ProductName As String, ByVal SupplierID As Integer, ByVal CategoryID As Integer, ByVal QuantityPerUnit As String, ByVal UnitPrice As Decimal, ByVal UnitsInStock As Short, ByVal UnitsOnOrder As Short, ByVal ReorderLevel As Short, ByVal Discontinued As Boolean, ByVal ProductID As Integer) As Integer
            ' ProductID goes last so it binds to @p9 in the WHERE clause.
            Return Execute("UPDATE Products SET ProductName = @p0, SupplierID = @p1, CategoryID = @p2, QuantityPerUnit = @p3, UnitPrice = @p4, UnitsInStock = @p5, UnitsOnOrder = @p6, ReorderLevel = @p7, Discontinued = @p8 WHERE ProductID = @p9",
                           ProductName, SupplierID, CategoryID, QuantityPerUnit, UnitPrice, UnitsInStock, UnitsOnOrder, ReorderLevel, Discontinued, ProductID)
        End Function

        Public Function Delete(ByVal ProductID As Integer) As Integer
            ' Returns 0 when no product has this ID.
            Return Execute("DELETE FROM Products WHERE ProductID = @p0", ProductID)
        End Function

    End Class

    Public Class CategoriesTableAdapter

        Public Function GetData() As NorthwindDataSet.CategoriesDataTable
            ' Ordered by CategoryID, giving categories 1, 2, 3 in that order.
            Return Fill(New NorthwindDataSet.CategoriesDataTable, "SELECT * FROM Categories ORDER BY CategoryID")
        End Function

    End Class

End Namespace
