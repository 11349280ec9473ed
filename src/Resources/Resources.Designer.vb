Option Strict On
Option Explicit On

Namespace My.Resources

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("CaptureSaveAs.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property CaptureSaveAs() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("CaptureSaveAs", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CaptureSaveAs2() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("CaptureSaveAs2", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property CaptureSaveAsPause() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("CaptureSaveAsPause", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property smallicons() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("smallicons", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property win10tbsicon00() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("win10tbsicon00", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property win7_icon_1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("win7_icon_1", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
