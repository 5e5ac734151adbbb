Namespace My.Resources

    ''' <summary>
    ''' The icons embedded from this folder's .ico files.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        ''' <summary>
        ''' Each read of either property builds a new Icon from the embedded stream; nothing is
        ''' cached.
        ''' </summary>
        Friend ReadOnly Property ConnectedImage() As System.Drawing.Icon
            Get
                Return Load("ConnectedImage.ico")
            End Get
        End Property

        Friend ReadOnly Property DisconnectedImage() As System.Drawing.Icon
            Get
                Return Load("DisconnectedImage.ico")
            End Get
        End Property

        Private Function Load(ByVal name As String) As System.Drawing.Icon
            ' The name must equal the manifest resource name exactly; for a name the assembly
            ' lacks, GetManifestResourceStream returns Nothing and the Icon cannot be built.
            Return New System.Drawing.Icon(GetType(Resources).Assembly.GetManifestResourceStream(name))
        End Function

    End Module
End Namespace
