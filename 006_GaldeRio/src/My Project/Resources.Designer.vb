Namespace My.Resources

    ''' <summary>
    ''' The project's resources (My Project/Resources.resx).
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("GaldeRio.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property Search_1212() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Search_1212"), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
