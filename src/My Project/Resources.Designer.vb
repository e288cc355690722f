Option Strict On
Option Explicit On

Namespace My.Resources

    '<summary>
    '  A strongly-typed resource class, for looking up localized strings, etc.
    '</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("fDVDb.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property pngGreen() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pngGreen", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pngRed() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pngRed", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property lvFile() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("lvFile", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pngNewJob() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pngNewJob", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pngWizard() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pngWizard", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pngSelectDrive() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pngSelectDrive", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pngAddFiles() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pngAddFiles", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pngAddFolder() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pngAddFolder", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pngRemoveItem() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pngRemoveItem", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pngParams() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pngParams", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pngBurn() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pngBurn", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pngAbout() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pngAbout", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tvmNewFolder() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("tvmNewFolder", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tvmRenameFolder() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("tvmRenameFolder", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tvmDeleteFolder() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("tvmDeleteFolder", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pnglvmDeleteFile() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pnglvmDeleteFile", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pnglvmDeleteAllFiles() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pnglvmDeleteAllFiles", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Burn20() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Burn20", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pngClear() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pngClear", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
