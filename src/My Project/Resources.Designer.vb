'------------------------------------------------------------------------------
' Strongly typed access to My Project\Resources.resx, in the form the resource code
' generator writes.
'------------------------------------------------------------------------------
Namespace My.Resources

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("EvoLiveMap.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property graph_32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("graph_32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Run_32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Run_32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Stop_32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Stop_32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
