Namespace My.Resources

    ''' <summary>
    ''' The program's own resources (Resources.resx).
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("AllVideoDownloader.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property _browser_bar() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_browser_bar"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
