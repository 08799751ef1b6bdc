Namespace My.Resources

    ''' <summary>Zasoby programu (obrazki 16x16; brakujące grafiki zastępuje pusty obrazek).</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager
        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("MisaLin.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property CheckBox_Checked_16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("CheckBox_Checked_16x16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CheckBox_UnChecked_16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("CheckBox_UnChecked_16x16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FLAGA_CZERWONA_16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FLAGA_CZERWONA_16x16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FLAGA_ZIELONA_16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FLAGA_ZIELONA_16x16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property NieZawiera_16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("NieZawiera_16x16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Zawiera_16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Zawiera_16x16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
