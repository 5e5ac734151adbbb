Imports NorthwindBC
Imports Npgsql
Imports Xunit

''' <summary>
''' Runs against the database that .ci/run prepares; each test loads the schema again first.
''' </summary>
Public Class ProductMgrTests

    ''' <summary>
    ''' xUnit creates a new instance for every test, so this reloads Northwind.sql from the output
    ''' folder before each one and no test sees another's writes.
    ''' </summary>
    Public Sub New()
        Using connection As New NpgsqlConnection(Settings.Default.NorthwindConnectionString),
              command As New NpgsqlCommand(IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Northwind.sql")), connection)
            connection.Open()
            ' The whole script runs as one command, so it may hold several statements.
            command.ExecuteNonQuery()
        End Using
    End Sub

    Private Shared Function Describe(ByVal p As Product) As String
        ' Each field goes through ToString, so a Decimal keeps its scale (18.0000) and the text
        ' follows the current culture.
        Return String.Join("|", p.ProductID, p.Name, p.SupplierID, p.CategoryID, p.QuantityPerUnit, p.UnitPrice, p.UnitsInStock, p.UnitsOnOrder, p.ReorderLevel, p.Discontinued, p.EditState)
    End Function

    ''' <summary>
    ''' The five rows the schema script loads, as Describe prints them.
    ''' </summary>
    Private Shared ReadOnly Seeded As String() = {
        "1|Chai|1|1|10 boxes x 20 bags|18.0000|39|0|10|False|Unchanged",
        "2|Chang|1|1|24 - 12 oz bottles|19.0000|17|40|25|False|Unchanged",
        "3|Aniseed Syrup|1|2|12 - 550 ml bottles|10.0000|13|70|25|False|Unchanged",
        "4|Chef Anton's Cajun Seasoning|2|2|48 - 6 oz jars|22.0000|53|0|0|False|Unchanged",
        "5|Chef Anton's Gumbo Mix|2|2|36 boxes|21.3500|0|0|0|True|Unchanged"}

    <Fact>
    Public Sub GetProductListsTheStoredProducts()
        Assert.Equal(Seeded, ProductMgr.GetProduct().Select(AddressOf Describe))
    End Sub

    <Fact>
    Public Sub GetCategoriesListsNamesAndPictures()
        Assert.Equal({"1 Beverages 01-01", "2 Condiments 02-02", "3 Confections 03-03"},
                     ProductMgr.GetCategories().Select(Function(c) c.CategoryID & " " & c.Name & " " & BitConverter.ToString(c.Picture)))
    End Sub

    <Fact>
    Public Sub UpdateSavesEachProductByItsEditState()
        Dim products = ProductMgr.GetProduct()
        products(0).UnitPrice = 20
        products(1).EditState = DataRowState.Deleted
        ' Changes UnitsOnOrder from 70 to 0 without touching EditState; the expected result below
        ' still holds Seeded(2) with 70.
        products(2).UnitsOnOrder = 0
        products.Add(New Product With {.Name = "Chartreuse verte", .SupplierID = 18, .CategoryID = 1, .QuantityPerUnit = "750 cc per bottle",
                                       .UnitPrice = 18, .UnitsInStock = 69, .ReorderLevel = 5, .EditState = DataRowState.Added})

        Dim stored = ProductMgr.Update(products)

        ' Product 2 is gone, product 1 has price 20, and the added row gets ID 6 with UnitsOnOrder
        ' 0 and Discontinued False; every returned row reads Unchanged.
        Assert.Equal({Seeded(0).Replace("|18.0000|", "|20.0000|"), Seeded(2), Seeded(3), Seeded(4),
                      "6|Chartreuse verte|18|1|750 cc per bottle|18.0000|69|0|5|False|Unchanged"},
                     stored.Select(AddressOf Describe))
    End Sub

    <Fact>
    Public Sub StringLeftNothingIsStoredAsNullAndStopsTheLoad()
        ' QuantityPerUnit is left Nothing, so it is stored as NULL, and Update then throws
        ' StrongTypingException when it loads the products back.
        Dim added As New Product With {.Name = "Ikura", .CategoryID = 1, .EditState = DataRowState.Added}

        Assert.Throws(Of StrongTypingException)(Function() ProductMgr.Update(New List(Of Product) From {added}))
    End Sub

End Class
