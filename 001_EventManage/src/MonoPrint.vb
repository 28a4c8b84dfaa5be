Imports System.Drawing.Printing

''' <summary>
''' Mono の印刷の補い。libgdiplus はプリンタのページで文字の位置だけを単位に関係なくポイントで
''' 置くので、1/100 インチ単位で描く文字と罫線がずれる。Mono ではページをいったん 1/100 インチ
''' 1 画素（3 倍に拡大して描く）のビットマップに描き、それをページに貼る。Windows では何もしない。
''' </summary>
Public Module MonoPrint
    Private Const Zoom As Integer = 3

    ''' <summary>AddHandler pd.PrintPage, MonoPrint.PageHandler(AddressOf 印刷メソッド) として使う</summary>
    Public Function PageHandler(ByVal handler As PrintPageEventHandler) As PrintPageEventHandler
        If Type.GetType("Mono.Runtime") Is Nothing Then Return handler
        Return Sub(sender As Object, e As PrintPageEventArgs)
                   Dim pb As Rectangle = e.PageBounds
                   ' Mono の PageBounds は横向きでも縦向きの大きさのまま
                   If e.PageSettings.Landscape AndAlso pb.Width < pb.Height Then pb = New Rectangle(pb.X, pb.Y, pb.Height, pb.Width)
                   Using bmp As New Bitmap(pb.Width * Zoom, pb.Height * Zoom)
                       bmp.SetResolution(100, 100)
                       Using g As Graphics = Graphics.FromImage(bmp)
                           g.Clear(Color.White)
                           g.ScaleTransform(Zoom, Zoom)
                           Dim pe As New PrintPageEventArgs(g, e.MarginBounds, pb, e.PageSettings)
                           handler(sender, pe)
                           e.HasMorePages = pe.HasMorePages
                           e.Cancel = pe.Cancel
                       End Using
                       e.Graphics.DrawImage(bmp, New Rectangle(0, 0, pb.Width, pb.Height))
                   End Using
                   ' 横向きのジョブはページがもう横の大きさなのに CUPS へ landscape が付いて渡り、2 ページ目から
                   ' 90 度回る。最後のページの後、ジョブの設定を縦にし、文書には横のままの写しを持たせる
                   If Not e.HasMorePages AndAlso e.PageSettings.Landscape Then
                       Dim doc As PrintDocument = sender
                       Dim ps As PageSettings = doc.DefaultPageSettings
                       doc.DefaultPageSettings = ps.Clone()
                       ps.Landscape = False
                   End If
               End Sub
    End Function
End Module
