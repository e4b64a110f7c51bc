Namespace My.Resources

    '''<summary>
    '''  The project's images, read from Resources.resx.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Caurdure.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property Add() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Add"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property App_package_settings_icon() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("App_package_settings_icon"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Remove() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Remove"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
