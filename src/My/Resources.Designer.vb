Namespace My.Resources

    ''' <summary>
    ''' The images of Resources.resx, each a bitmap under its own name.
    ''' </summary>
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Tellenia.Stdl.Office.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property STDL_16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("STDL_16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property STDL_16_mask() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("STDL_16_mask"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property STDL_32() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("STDL_32"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Wrench_16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Wrench_16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Wrench_16_mask() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Wrench_16_mask"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Wrench_32_shadow() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Wrench_32_shadow"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ChevronDown_Normal() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ChevronDown_Normal"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ChevronDown_Focus() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ChevronDown_Focus"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ChevronDown_Pressed() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ChevronDown_Pressed"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ChevronUp_Normal() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ChevronUp_Normal"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ChevronUp_Focus() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ChevronUp_Focus"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ChevronUp_Pressed() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ChevronUp_Pressed"), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
