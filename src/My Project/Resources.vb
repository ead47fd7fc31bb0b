Namespace My.Resources
    ''' <summary>
    ''' The program's own resources, embedded by App.vbproj.
    ''' </summary>
    Friend Module Resources
        ''' <summary>
        ''' The icon of every window; a blank placeholder.
        ''' </summary>
        Friend ReadOnly Property SuperRIT_32 As Icon
            Get
                Return New Icon(Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("SuperRIT_32.ico"))
            End Get
        End Property
    End Module
End Namespace
