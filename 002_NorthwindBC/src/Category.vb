' Holds one category's ID, name and picture bytes as get/set properties that store and return
' values unchanged, with no validation.
Imports System.Data.SqlClient 

Public Class Category

#Region "Member Variables"

    Private m_CategoryID As Integer
    Private m_Name As String
    Private m_Picture As Byte()

#End Region

#Region "Public Properties"

    Public Property CategoryID() As Integer
        Get
            Return m_CategoryID
        End Get
        Set(ByVal Value As Integer)
            m_CategoryID = Value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal Value As String)
            m_Name = Value
        End Set
    End Property

    ''' <summary>
    ''' The array reference itself is stored and handed back, so any change a caller makes to those
    ''' bytes after setting or getting also changes this category's picture.
    ''' </summary>
    Public Property Picture() As Byte()
        Get
            Return m_Picture
        End Get
        Set(ByVal Value As Byte())
            m_Picture = Value
        End Set
    End Property

#End Region

End Class
