Namespace My.Resources
    ''' <summary>
    ''' The pictures of My Project\Resources.resx, which the form and GetImageInMaRessources read.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("acCoachS.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property home_1() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("home_1", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property refreshimg_1() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("refreshimg_1", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
