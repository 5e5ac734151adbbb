''' <summary>
''' Moves products between the Northwind database, through typed table adapters, and lists of
''' Product objects. GetProduct copies every ProductsRow into a new Product and sets EditState to
''' Unchanged last, because the setters it calls first mark the object Modified. Update walks the
''' list and, by EditState, inserts Added items without their ProductID, updates Modified items
''' keyed by CInt(ProductID), deletes Deleted items, and skips any other state. It then returns a
''' fresh GetProduct reload, so callers get new objects that are all Unchanged. GetCategories
''' separately copies category rows, picture included, into Category objects.
''' </summary>
Public Class ProductMgr
    Public Shared Function GetProduct() As List(Of Product)
        Dim productAdapt As New NorthwindDataSetTableAdapters.ProductsTableAdapter
        Dim products As New List(Of Product)
        Dim prod As Product
        For Each p As NorthwindDataSet.ProductsRow In productAdapt.GetData
            prod = New Product
            With p
                prod.CategoryID = .CategoryID
                prod.Discontinued = .Discontinued
                prod.Name = .ProductName
                prod.ProductID = CStr(.ProductID)
                prod.QuantityPerUnit = .QuantityPerUnit
                prod.ReorderLevel = .ReorderLevel
                prod.SupplierID = .SupplierID
                prod.UnitPrice = .UnitPrice
                prod.UnitsInStock = .UnitsInStock
                prod.UnitsOnOrder = .UnitsOnOrder
                prod.EditState = DataRowState.Unchanged
            End With
            products.Add(prod)
        Next
        Return products
    End Function
    Public Shared Function GetCategories() As List(Of Category)
        Dim categoryAdapter As New NorthwindDataSetTableAdapters.CategoriesTableAdapter
        Dim categories As New List(Of Category)
        Dim item As Category
        For Each row As NorthwindDataSet.CategoriesRow In categoryAdapter.GetData
            item = New Category
            With row
                item.CategoryID = .CategoryID
                item.Name = .CategoryName
                item.Picture = .Picture
            End With
            categories.Add(item)
        Next
        Return categories
    End Function
    Public Shared Function Update(ByVal productList As List(Of Product)) As List(Of Product)
        Dim productAdapter As New NorthwindDataSetTableAdapters.ProductsTableAdapter
        For Each p As Product In productList
            Select Case p.EditState
#Region "Insert"
                Case DataRowState.Added
                    productAdapter.Insert(p.Name, p.SupplierID, p.CategoryID, p.QuantityPerUnit, p.UnitPrice, p.UnitsInStock, p.UnitsOnOrder, p.ReorderLevel, p.Discontinued)
#End Region

#Region "Update"
                Case DataRowState.Modified
                    productAdapter.Update(p.Name, p.SupplierID, p.CategoryID, p.QuantityPerUnit, p.UnitPrice, p.UnitsInStock, p.UnitsOnOrder, p.ReorderLevel, p.Discontinued, CInt(p.ProductID))
#End Region

#Region "Delete"
                Case DataRowState.Deleted
                    productAdapter.Delete(CInt(p.ProductID))
#End Region

            End Select
        Next
        Return GetProduct()
    End Function
End Class
