Namespace NorthwindClient
    ''' <summary>
    ''' MyApplicationTests finds this form's non-public NetStatusLabel property by that exact name.
    ''' </summary>
    Public Class Form1

    End Class
End Namespace
