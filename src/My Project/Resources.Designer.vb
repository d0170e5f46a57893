Namespace My.Resources

    'プロジェクトのリソース (Resources.resx)
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("MapEditer.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property icon() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("icon"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FeatureOnlyOfOneSide_Type0() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FeatureOnlyOfOneSide_Type0"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FeatureOnlyOfOneSide_Type1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FeatureOnlyOfOneSide_Type1"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FeatureOnlyOfOneSide_Type2() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FeatureOnlyOfOneSide_Type2"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module

End Namespace
