Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>The program's images (Resources.resx), read through the resource manager.</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager
        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("CynoTia.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property AddTableHS() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("AddTableHS", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BarCodeHS() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BarCodeHS", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Brisi_Kos() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Brisi_Kos", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CopyHS() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("CopyHS", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DeleteHS() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DeleteHS", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Edit_UndoHS() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Edit_UndoHS", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property EditCodeHS() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("EditCodeHS", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Excel() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Excel", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Help() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Help", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property NavForward() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("NavForward", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OpenSelectedItemHS() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("OpenSelectedItemHS", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PasteHS() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PasteHS", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Prekini() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Prekini", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Prekini_16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Prekini_16x16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PrintHS() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PrintHS", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PrintPreviewHS() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PrintPreviewHS", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property saveHS() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("saveHS", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
