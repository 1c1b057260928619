Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Jack_Cube.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property freccia() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("freccia"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property j3d() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("j3d"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property update() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("update"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
