Namespace My.Resources

    'Strongly typed access to the resources in Resources.resx.
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("RenroNo.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property CloudQuestionMark_Blue() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("CloudQuestionMark_Blue"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CloudQuestionMark_Orange() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("CloudQuestionMark_Orange"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property NLog() As Byte()
            Get
                Return CType(ResourceManager.GetObject("NLog"), Byte())
            End Get
        End Property
    End Module
End Namespace
