Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class for the images in My Project\Resources.resx.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("pc07.UI.Common.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property ad32x() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ad32x", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property al32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("al32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ar32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ar32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property au32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("au32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property baseThickness() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("baseThickness", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BlueInfo() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BlueInfo", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property icons8_checked_checkbox_24() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("icons8_checked_checkbox_24", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property icons8_conditionchecked_checkbox_24() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("icons8_conditionchecked_checkbox_24", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property icons8_unchecked_checkbox_24() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("icons8_unchecked_checkbox_24", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property surfaceThickness() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("surfaceThickness", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property zoomin32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("zoomin32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property zoomout32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("zoomout32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
