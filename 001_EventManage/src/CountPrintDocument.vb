''' <summary>
''' A PrintDocument that counts the pages it produces: OnBeginPrint resets the counter, and
''' OnQueryPageSettings adds one for each page, because the base print loop raises it before every
''' page. After a print or preview run, PrintedPage holds the number of pages. GoNextPage lets
''' callers add to the count by hand. Tag and DrawFont carry caller data, and the preview dialog
''' swaps DrawFont to resize text.
''' </summary>
Public Class CountPrintDocument

    Inherits System.Drawing.Printing.PrintDocument 'PrintDocumentクラスを継承する

    Private iPage As Integer = 0 'プリントしたページ数をカウントする変数

    Public Tag As Object = Nothing '任意データを格納する変数
    Public DrawFont As Font = Nothing 'ページ内に描画したテキストで使用するフォント

    ''' <summary>コンストラクタ</summary>
    Public Sub New()
        'プリンタが無効な場合はインストールされている最初のプリンタを使う
        If Not PrinterSettings.IsValid AndAlso System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count > 0 Then
            ' The fallback happens only when at least one printer is installed; otherwise the
            ' invalid settings are left as they are.
            PrinterSettings.PrinterName = System.Drawing.Printing.PrinterSettings.InstalledPrinters(0)
        End If
    End Sub

    Public ReadOnly Property PrintedPage()
        Get
            Return iPage 'プリントしたページ数を戻す
        End Get
    End Property

    Public Sub GoNextPage()
        iPage += 1
    End Sub

    ''' <summary>プリント開始時に発生する</summary>
    Protected Overrides Sub OnBeginPrint(ByVal e As System.Drawing.Printing.PrintEventArgs)
        iPage = 0 'プリントしたページ数をカウントする変数を初期化する

        '基本クラスの処理を実行する
        MyBase.OnBeginPrint(e)
    End Sub

    ''' <summary>次のページの印刷をする時に発生する</summary>
    Protected Overrides Sub OnQueryPageSettings(ByVal e As System.Drawing.Printing.QueryPageSettingsEventArgs)
        '基本クラスの処理を実行する
        MyBase.OnQueryPageSettings(e)

        ' The counter goes up after the base call, so QueryPageSettings handlers still see the
        ' number of earlier pages. For example, it reads 0 while page one is queried.
        iPage += 1 'プリントしたページ数をカウントする
    End Sub
End Class
