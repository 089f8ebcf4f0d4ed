Namespace My.Resources

    ''' <summary>The assembly's resources (My/Resources.resx), by name.</summary>
    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property BK_11() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BK_11", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BK_12() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BK_12", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BK_2() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BK_2", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BK_3() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BK_3", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BK_4() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BK_4", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BK_5() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BK_5", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BK_6() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BK_6", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BK_7() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BK_7", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GN_1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("GN_1", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GN_2() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("GN_2", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GN_21() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("GN_21", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GP_1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("GP_1", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GP_2() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("GP_2", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GP_3() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("GP_3", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TD() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TD", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Tn_1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Tn_1", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Tn_31() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Tn_31", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Tn_4() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Tn_4", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Tn_5() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Tn_5", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Tp6() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Tp6", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Tp_1_изм() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Tp_1_изм", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Tp_2_изм() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Tp_2_изм", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Tp_3изм() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Tp_3изм", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Tp_4изм() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Tp_4изм", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Tp_5изм90() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Tp_5изм90", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _8_ЭЭЭ() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_8_ЭЭЭ", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
