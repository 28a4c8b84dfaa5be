' Stand-in for Windows' toast notifications (WinRT Windows.UI.Notifications and
' Windows.Data.Xml.Dom), which are not to be had here. Only the types and members that
' Common.ToastMessage calls; a toast is shown as a tray balloon with its texts.
Namespace Windows.Data.Xml.Dom
    Public Class XmlDocument
        Inherits System.Xml.XmlDocument

        Public Shadows Function GetElementsByTagName(name As String) As XmlNodeList
            Return New XmlNodeList(MyBase.GetElementsByTagName(name))
        End Function
    End Class

    Public Class XmlNodeList
        Private ReadOnly nodes As System.Xml.XmlNodeList
        Friend Sub New(list As System.Xml.XmlNodeList)
            nodes = list
        End Sub
        Default Public ReadOnly Property Item(index As Integer) As System.Xml.XmlNode
            Get
                Return nodes(index)
            End Get
        End Property
        Public ReadOnly Property Length As Integer
            Get
                Return nodes.Count
            End Get
        End Property
    End Class
End Namespace

Namespace Windows.UI.Notifications
    Public Enum ToastTemplateType
        ToastText01
        ToastText02
    End Enum

    Public Class ToastNotification
        Public ReadOnly Property Content As Windows.Data.Xml.Dom.XmlDocument
        Public Sub New(content As Windows.Data.Xml.Dom.XmlDocument)
            Me.Content = content
        End Sub
    End Class

    Public Class ToastNotificationManager
        Public Shared Function GetTemplateContent(type As ToastTemplateType) As Windows.Data.Xml.Dom.XmlDocument
            Dim doc As New Windows.Data.Xml.Dom.XmlDocument
            Dim texts = If(type = ToastTemplateType.ToastText01, "<text id=""1""/>", "<text id=""1""/><text id=""2""/>")
            doc.LoadXml("<toast><visual><binding template=""" & type.ToString() & """>" & texts & "</binding></visual></toast>")
            Return doc
        End Function

        ''' <summary>
        ''' The application id is ignored here; in WinRT it names the app the notifier shows its
        ''' toasts for.
        ''' </summary>
        Public Shared Function CreateToastNotifier(applicationId As String) As ToastNotifier
            Return New ToastNotifier
        End Function
    End Class

    Public Class ToastNotifier
        Public Sub Show(notification As ToastNotification)
            Dim texts = notification.Content.GetElementsByTagName("text")
            Dim ni As New System.Windows.Forms.NotifyIcon With {
                .Icon = System.Drawing.SystemIcons.Information,
                .Visible = True,
                .BalloonTipTitle = texts(0).InnerText,
                .BalloonTipText = If(texts.Length > 1 AndAlso texts(1).InnerText <> "", texts(1).InnerText, texts(0).InnerText)
            }
            Dim longer = notification.Content.DocumentElement.GetAttribute("duration") = "long"
            ni.ShowBalloonTip(If(longer, 25000, 7000))
            ' The icon is freed on the first tick, or at process exit if no message loop ever runs
            ' the timer.
            Dim t As New System.Windows.Forms.Timer With {.Interval = If(longer, 25000, 7000)}
            ' Without a message loop the timer never ticks; the icon is then disposed when the process
            ' exits, before Mono's finalizer would reach an X11 connection already gone.
            Dim onExit As EventHandler = Sub() ni.Dispose()
            AddHandler AppDomain.CurrentDomain.ProcessExit, onExit
            AddHandler t.Tick, Sub()
                                   t.Stop()
                                   t.Dispose()
                                   ni.Dispose()
                                   RemoveHandler AppDomain.CurrentDomain.ProcessExit, onExit
                               End Sub
            t.Start()
        End Sub
    End Class
End Namespace
