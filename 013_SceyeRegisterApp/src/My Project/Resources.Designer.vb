Namespace My.Resources

    ''' <summary>The program's images (My Project/Resources.resx).</summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        Private m_resourceManager As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager As Global.System.Resources.ResourceManager
            Get
                If m_resourceManager Is Nothing Then
                    m_resourceManager = New Global.System.Resources.ResourceManager("SceyeRegisterApp.Resources", GetType(Resources).Assembly)
                End If
                Return m_resourceManager
            End Get
        End Property

        ''' <summary>Step 1's animation: plug the camera in.</summary>
        Friend ReadOnly Property connect_all_loop_in As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("connect_all_loop_in"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>Step 3's animation: unplug the camera and plug it in again.</summary>
        Friend ReadOnly Property connect_all_loop_out As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("connect_all_loop_out"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property about_24x24 As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("about_24x24"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ulock_48x48 As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ulock_48x48"), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
