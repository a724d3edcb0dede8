Namespace My.Resources
    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("WindowsApplication1.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property GearIcon2() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("GearIcon2"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property LE5_Firmware_Updater_Header() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("LE5_Firmware_Updater_Header"), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
