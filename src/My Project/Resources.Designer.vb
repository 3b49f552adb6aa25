Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up the launcher's images and sounds.
    '''</summary>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("up_launcher.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property _50301() As Global.System.IO.Stream
            Get
                Return ResourceManager.GetStream("50301")
            End Get
        End Property

        Friend ReadOnly Property aoe_btn_hover() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("aoe_btn_hover"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property aoe_btn_normal() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("aoe_btn_normal"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property aoe_btn_pressed() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("aoe_btn_pressed"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property background() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("background"), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
