Namespace My.Resources

    ''' <summary>ライブラリのリソース(My Project\Resources.resx)</summary>
    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("EventManage.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property shuttle48() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("shuttle48"), System.Drawing.Icon)
            End Get
        End Property
    End Module
End Namespace
