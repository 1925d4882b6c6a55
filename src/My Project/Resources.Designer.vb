Namespace My.Resources

    ''' <summary>
    ''' Typed access to the entries of My Project/Resources.resx.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager
        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("AlnoVex.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property Trickler() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("Trickler", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property caret40() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("caret40", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property down40() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("down40", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property haken40() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("haken40", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property kreuz40() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("kreuz40", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property kreuz50() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("kreuz50", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property left50() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("left50", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property right50() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("right50", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Ausloesen235() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Ausloesen235", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FuA75() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FuA75", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Fotosetup168() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Fotosetup168", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Blitz95() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Blitz95", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Log60() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Log60", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BilderHD() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BilderHD", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property StartzeitHD() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("StartzeitHD", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property WaittimeHD() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("WaittimeHD", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ExtLeerON_HD() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ExtLeerON_HD", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ExtLeerOFF_HD() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ExtLeerOFF_HD", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property caret30() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("caret30", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property down30() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("down30", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property haken30() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("haken30", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property kreuz30() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("kreuz30", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property left40() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("left40", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property right40() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("right40", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Ausloesen162() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Ausloesen162", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FuA50() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FuA50", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Fotosetup114() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Fotosetup114", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Blitz56() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Blitz56", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Log40() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Log40", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BilderSD() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BilderSD", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property StartzeitSD() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("StartzeitSD", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property WaittimeSD() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("WaittimeSD", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ExtLeerON_SD() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ExtLeerON_SD", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ExtLeerOFF_SD() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ExtLeerOFF_SD", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
