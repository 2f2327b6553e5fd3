Namespace My.Resources

    ''' <summary>The part's images (My Project/Resources.resx).</summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        Private m_resourceManager As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager As Global.System.Resources.ResourceManager
            Get
                If m_resourceManager Is Nothing Then
                    m_resourceManager = New Global.System.Resources.ResourceManager("brinotra.Resources", GetType(Resources).Assembly)
                End If
                Return m_resourceManager
            End Get
        End Property

        Friend ReadOnly Property n_color As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("n_color"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property n_grey_16x16 As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("n_grey_16x16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property n_bw_16x16 As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("n_bw_16x16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
