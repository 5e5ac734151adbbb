Imports NorthwindBC

''' <summary>
''' Lists the categories and the products; given a product ID and a price, sets that product's
''' UnitPrice, saves it through ProductMgr.Update and lists the products it gives back.
''' </summary>
Module Program

    Sub Main(ByVal args() As String)
        For Each c As Category In ProductMgr.GetCategories()
            Console.WriteLine("Category {0}: {1}", c.CategoryID, c.Name)
        Next
        Dim products = ProductMgr.GetProduct()
        Print(products)
        If args.Length = 2 Then
            products.Find(Function(p) p.ProductID = args(0)).UnitPrice = CDec(args(1))
            Console.WriteLine("Saved:")
            Print(ProductMgr.Update(products))
        End If
    End Sub

    Private Sub Print(ByVal products As List(Of Product))
        For Each p As Product In products
            Console.WriteLine("Product {0}: {1}, {2:0.00}", p.ProductID, p.Name, p.UnitPrice)
        Next
    End Sub

End Module
