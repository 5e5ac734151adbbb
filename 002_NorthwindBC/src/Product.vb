' Holds one product's values and records whether it has been edited, using the DataRowState enum
' from System.Data. Most property setters store the value and mark the object Modified. The
' ProductID, UnitsOnOrder and ReorderLevel setters only store the value. The loader in ProductMgr
' depends on this: it fills the properties first and then resets EditState to Unchanged.
' ProductMgr.Update then reads EditState to decide what to write back.
Imports System.ComponentModel

Public Class Product
    Private m_ProductID As String
    ''' <summary>
    ''' This setter leaves EditState alone, so assigning the key never counts as an edit. Update
    ''' converts the key with CInt, so Modified and Deleted items need a string that converts to an
    ''' integer.
    ''' </summary>
    Public Property ProductID() As String
        Get
            Return m_ProductID
        End Get
        Set(ByVal value As String)
            m_ProductID = value
        End Set
    End Property
    Private m_Name As String
    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal value As String)
            m_Name = value
            ' Every assignment counts as an edit, even one that repeats the current value. It also
            ' overwrites Added or Deleted: an Added product whose Name is set afterwards becomes
            ' Modified, so Update updates it instead of inserting it.
            m_EditState = DataRowState.Modified
        End Set
    End Property
    Private m_SupplierID As Integer
    Public Property SupplierID() As Integer
        Get
            Return m_SupplierID
        End Get
        Set(ByVal value As Integer)
            m_SupplierID = value
            m_EditState = DataRowState.Modified
        End Set
    End Property
    Private m_CategoryID As Integer
    Public Property CategoryID() As Integer
        Get
            Return m_CategoryID
        End Get
        Set(ByVal value As Integer)
            m_CategoryID = value
            m_EditState = DataRowState.Modified
        End Set
    End Property
    Private m_QuantityPerUnit As String
    Public Property QuantityPerUnit() As String
        Get
            Return m_QuantityPerUnit
        End Get
        Set(ByVal value As String)
            m_QuantityPerUnit = value
            m_EditState = DataRowState.Modified
        End Set
    End Property
    Private m_UnitPrice As Decimal
    Public Property UnitPrice() As Decimal
        Get
            Return m_UnitPrice
        End Get
        Set(ByVal value As Decimal)
            m_UnitPrice = value
            m_EditState = DataRowState.Modified
        End Set
    End Property
    Private m_UnitsInStock As Integer
    Public Property UnitsInStock() As Integer
        Get
            Return m_UnitsInStock
        End Get
        Set(ByVal value As Integer)
            m_UnitsInStock = value
            m_EditState = DataRowState.Modified
        End Set
    End Property
    Private m_Discontinued As Boolean
    Public Property Discontinued() As Boolean
        Get
            Return m_Discontinued
        End Get
        Set(ByVal value As Boolean)
            m_Discontinued = value
            m_EditState = DataRowState.Modified
        End Set
    End Property
    Private m_UnitsOnOrder As Integer
    Public Property UnitsOnOrder() As Integer
        Get
            Return m_UnitsOnOrder
        End Get
        Set(ByVal value As Integer)
            ' UnitsOnOrder and ReorderLevel do not touch EditState. Changing only these leaves an
            ' Unchanged product Unchanged, and Update skips it. Their values are still sent
            ' whenever another edit marks the product.
            m_UnitsOnOrder = value
        End Set
    End Property
    Private m_ReorderLevel As Integer
    Public Property ReorderLevel() As Integer
        Get
            Return m_ReorderLevel
        End Get
        Set(ByVal value As Integer)
            m_ReorderLevel = value
        End Set
    End Property

    ''' <summary>
    ''' The field starts at the enum's zero value, which is none of Added, Modified or Deleted. A
    ''' new Product is therefore skipped by Update until a tracked setter runs or EditState is set.
    ''' </summary>
    Private m_EditState As DataRowState
    <Browsable(False)> Public Property EditState() As DataRowState
        Get
            Return m_EditState
        End Get
        Friend Set(ByVal value As DataRowState)
            m_EditState = value
        End Set
    End Property
End Class
