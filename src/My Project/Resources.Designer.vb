Namespace My.Resources

    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Falcon_Sup.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property add32x32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("add32x32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property remove32x32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("remove32x32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property accept_azul32x32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("accept_azul32x32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property accept_vermelho32x32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("accept_vermelho32x32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property home32x32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("home32x32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property table32x32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("table32x32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property process32x32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("process32x32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property trash32x32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("trash32x32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property search32x32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("search32x32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
