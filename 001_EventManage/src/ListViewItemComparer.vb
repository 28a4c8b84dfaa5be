''' <summary>
''' ListViewの項目を並び替えるための比較クラス
''' </summary>
Public Class ListViewItemComparer
    Implements IComparer

#Region "アクセサ"
    ''' <summary>並び替えを行う列番号</summary>
    Private _column As Integer
    ''' <summary>昇順か降順か</summary>
    Private _order As SortOrder
    ''' <summary>文字列とみなして比較するか、数値とみなして比較するか</summary>
    Private _mode As ComparerMode

    ''' <summary>同じ列を代入した時に昇順降順を切り替える</summary>
    Public Property Column() As Integer
        Get
            Return _column
        End Get
        Set(ByVal value As Integer)
            '同じ列である場合は、昇順と降順を切り替える
            If _column = value Then
                ' Only Ascending and Descending flip, and None stays None. For example, if the
                ' list is sorted ascending on column 2, assigning 2 again gives Descending, while
                ' assigning 3 keeps the current order and only moves the column.
                If (_order = SortOrder.Ascending) Then
                    _order = SortOrder.Descending
                ElseIf (_order = SortOrder.Descending) Then
                    _order = SortOrder.Ascending
                End If
            End If
            ' The assignment comes after the comparison, so the toggle test sees the previous
            ' column.
            _column = value
        End Set
    End Property
    Public Property Order() As SortOrder
        Get
            Return _order
        End Get
        Set(ByVal value As SortOrder)
            _order = value
        End Set
    End Property
    Public Property Mode() As ComparerMode
        Get
            Return _mode
        End Get
        Set(ByVal value As ComparerMode)
            _mode = value
        End Set
    End Property

    ''' <summary>
    ''' The array is indexed by column number in Compare. Where it covers the column, it overrides
    ''' Mode; Nothing means Mode applies to every column.
    ''' </summary>
    Public WriteOnly Property ColumnModes() As ComparerMode()
        Set(ByVal value As ComparerMode())
            _columnModes = value
        End Set
    End Property
    ''' <summary>列ごとの判定タイプ</summary>
    Private _columnModes() As ComparerMode
#End Region

    ''' <summary>コンストラクタ</summary>
    ''' <param name="col">並び替えを行う列番号</param>
    ''' <param name="ord">昇順にするか降順にするか</param>
    ''' <param name="cmod">文字列とみなして比較するか、
    ''' 数値とみなして比較するか</param>
    Public Sub New(ByVal col As Integer,
            ByVal ord As SortOrder,
            ByVal cmod As ComparerMode)
        ' The fields are set directly rather than through Column, so no ascending/descending
        ' toggle happens here.
        _column = col
        _order = ord
        _mode = cmod
    End Sub

    '初期値はすべて文字列・昇順
    Public Sub New()
        ' Same defaults as New(0, SortOrder.Ascending, ComparerMode.String).
        _column = 0
        _order = SortOrder.Ascending
        _mode = ComparerMode.String
    End Sub

    ''' <summary>xがyより小さいときは負の数、
    '''   大きいときは正の数、
    '''   同じときは0を返す</summary>
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim result As Integer = 0

        ' Both arguments must be ListViewItem, and both must have a subitem at the current column
        ' index; otherwise the cast or the SubItems lookup throws.
        Dim itemx As ListViewItem = CType(x, ListViewItem)
        Dim itemy As ListViewItem = CType(y, ListViewItem)

        ' The per-column mode applies to this comparison only; a column past the array's end
        ' uses the configured mode.
        Dim cmpMode As ComparerMode = _mode
        ' For example, with modes {String, Integer, DateTime}, column 1 compares as integers and
        ' column 3 falls back to Mode.
        If _columnModes IsNot Nothing AndAlso _columnModes.Length > _column Then
            cmpMode = _columnModes(_column)
        End If

        '_modeの値で並び替えのタイプ判定
        Select Case cmpMode
            Case ComparerMode.String
                '文字列と見なして比較する
                result = [String].Compare(
                    itemx.SubItems(_column).Text,
                    itemy.SubItems(_column).Text)
            ' Parse throws on text that is not an integer, so every row's cell in this column must
            ' hold a number. For example, "12" and "5" give 7, so "5" sorts first, whereas String
            ' mode would put "12" first.
            Case ComparerMode.Integer
                '整数とみなして比較する
                result = CType(Integer.Parse(itemx.SubItems(_column).Text), Integer) - _
                    CType(Integer.Parse(itemy.SubItems(_column).Text), Integer)
            ' DateTime.Parse reads the text with the current culture and throws on a cell it
            ' cannot parse.
            Case ComparerMode.DateTime
                '日付とみなして比較する
                result = DateTime.Compare(
                    DateTime.Parse(itemx.SubItems(_column).Text),
                    DateTime.Parse(itemy.SubItems(_column).Text))
        End Select

        ' Descending negates the result. None reports every pair as equal, leaving the order to
        ' the sort algorithm.
        If _order = SortOrder.Descending Then
            Return -result
        ElseIf _order = SortOrder.None Then
            Return 0
        Else
            Return result
        End If
    End Function

    ''' <summary>
    ''' Compareメソッドが行う比較の種類
    ''' </summary>
    Enum ComparerMode
        ''' <summary>文字列と見なして比較する</summary>
        [String]
        ''' <summary>数にみなして比較する</summary>
        [Integer]
        ''' <summary>日付と見なして比較する</summary>
        [DateTime]
    End Enum
End Class
