Namespace My.Resources

    ''' <summary>
    ''' The project's images, read from My Project\Resources.resx.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("NorreLor.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property account() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("account", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property password() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("password", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property room_catagory3030() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("room_catagory3030", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property room3030() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("room3030", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property setting() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("setting", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Valnorio_SolbeDex_Texlogo_with_border() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Valnorio_SolbeDex_Texlogo_with_border", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
