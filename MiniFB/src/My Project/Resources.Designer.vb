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
                    resourceMan = New Global.System.Resources.ResourceManager("MiniFB.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property icon() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("icon"), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property logo_ico() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("logo_ico"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property no_prv() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("no_prv"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
