''' <summary>
''' Holds the PointDetail entries of one game in order of adding; Dropout starts False and is not
''' read here.
''' </summary>
Public Class GameDetail
    Public GameNo As String
    Public Team0 As String
    Public Team1 As String
    Public Point As List(Of PointDetail)
    Public Dropout As Boolean
    Public Sub New(ByVal gn As String)
        Point = New List(Of PointDetail)
        Dropout = False
        GameNo = gn
    End Sub
    Public Sub Add(ByVal pd As PointDetail)
        Point.Add(pd)
    End Sub
    ''' <summary>
    ''' Counts the entries whose Winner equals index, so winners 0, 1, 0 give Match(0) = 2. It
    ''' returns -1 when no entry has a decided winner, including an empty list.
    ''' </summary>
    Public Default ReadOnly Property Match(ByVal index As Integer) As Integer
        Get
            Dim nMath As Integer = 0
            Dim bMach As Boolean = True

            For Each p As PointDetail In Point
                If p.Winner = index Then
                    nMath += 1
                End If
                If p.Winner <> -1 Then
                    bMach = False
                End If
            Next
            If bMach Then
                Match = -1
            Else
                Match = nMath
            End If
        End Get
    End Property

End Class
Public Class PointDetail
    ''' <summary>
    ''' Each row is a score pair: column 0 for side 0 and column 1 for side 1. Rows may be Nothing
    ''' and are skipped.
    ''' </summary>
    Public Point()() As Integer
    Public Player0() As String
    Public Player1() As String

    Public ReadOnly Property Winner() As Integer
        Get
            Try
                If Point Is Nothing OrElse Point(0) Is Nothing Then
                    Winner = -1
                    Exit Property
                End If
                Dim pc(1) As Integer
                Dim sc As Integer = 0
                ' A negative score ends the scan at once and gives the other side the win.
                For i As Integer = 0 To Point.GetLength(0) - 1
                    If Point(i) IsNot Nothing Then
                        If Point(i)(0) < 0 Then
                            Winner = 1
                            Exit Property
                        End If
                        If Point(i)(1) < 0 Then
                            Winner = 0
                            Exit Property
                        End If
                        ' Each row won outright by side 0 subtracts 1. Otherwise it adds 1, so a
                        ' tied row counts for side 1.
                        sc += IIf(Point(i)(0) > Point(i)(1), -1, 1)
                        pc(0) += Point(i)(0)
                        pc(1) += Point(i)(1)
                    End If
                Next
                ' Equal row counts fall back to total points, with equal totals going to side 1.
                ' For example, rows (11,5) and (7,11) give sc 0 and totals 18 against 16, so the
                ' winner is 0.
                If sc = 0 Then
                    Winner = IIf(pc(0) > pc(1), 0, 1)
                Else
                    Winner = IIf(sc < 0, 0, 1)
                End If
            Catch ex As Exception
                Throw New Exception(ex.Message, ex)
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Counts the rows where side scored strictly more than its opponent. A negative opponent score
    ''' returns 2 at once, and any exception returns 0.
    ''' </summary>
    Public Default ReadOnly Property Sets(ByVal side As Integer) As Integer
        Get
            Try
                If Point Is Nothing OrElse Point(0) Is Nothing Then
                    Sets = 0
                    Exit Property
                End If

                ' P is the opponent's column.
                Dim P As Integer = IIf(side = 0, 1, 0)
                Dim sc As Integer = 0

                For i As Integer = 0 To Point.GetLength(0) - 1
                    If Point(i) IsNot Nothing Then
                        If Point(i)(P) < 0 Then
                            Sets = 2
                            Exit Property
                        End If
                        If Point(i)(side) > Point(i)(P) Then
                            sc += 1
                        End If
                    End If
                Next

                Sets = sc
            Catch ex As Exception
                Sets = 0
            End Try
        End Get
    End Property
End Class
