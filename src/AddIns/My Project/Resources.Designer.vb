'Written by hand (the SDK does not run the Visual Studio resource designer): typed access to the
'resources in My Project/Resources.resx, as My.Resources.
Namespace My.Resources

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("Revit.GARRILOR.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        'The presets file written when none exists.
        Friend ReadOnly Property ElementTaggerTemplates() As Byte()
            Get
                Return CType(ResourceManager.GetObject("ElementTaggerTemplates"), Byte())
            End Get
        End Property

        Friend ReadOnly Property CheckAll32() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("CheckAll32"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CheckNone32() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("CheckNone32"), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
