Namespace My.Resources

    ''' <summary>トレイのアイコン(My Project\Resources.resx): 通話先と通話の状態</summary>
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

        Friend ReadOnly Property PC() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("PC"), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property Tab() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("Tab"), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property disconnect() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("disconnect"), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property stopping() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("stopping"), System.Drawing.Icon)
            End Get
        End Property
    End Module
End Namespace
