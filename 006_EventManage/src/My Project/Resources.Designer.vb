Namespace My.Resources

    ''' <summary>結果表示のリソース(My Project\Resources.resx)</summary>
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

        ''' <summary>結果一覧 html の先頭（表の見出し行まで）</summary>
        Friend ReadOnly Property HTML() As String
            Get
                Return ResourceManager.GetString("HTML")
            End Get
        End Property
    End Module
End Namespace
