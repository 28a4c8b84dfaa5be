' Stand-in for the Visual Basic Power Packs line and shape controls, which are not to be had
' here. Only the members that the suite calls: shapes drawn by a ShapeContainer in the order
' they were added, with Click, DoubleClick and MouseDown passed to the topmost shape hit.
Namespace Microsoft.VisualBasic.PowerPacks

    Public MustInherit Class Shape
        Implements IDisposable
        Private _parent As ShapeContainer
        Private _visible As Boolean = True
        Private _borderColor As Color = SystemColors.WindowText
        Private _borderWidth As Integer = 1
        Public Property Name As String = ""
        Public Property Tag As Object
        Public Event Click As EventHandler
        Public Event DoubleClick As EventHandler
        Public Event MouseDown As MouseEventHandler
        Public Event ParentChanged As EventHandler

        Public Property Parent As ShapeContainer
            Get
                Return _parent
            End Get
            Set(value As ShapeContainer)
                If value Is _parent Then Return
                If _parent IsNot Nothing AndAlso _parent.Shapes.Contains(Me) Then _parent.Shapes.Remove(Me)
                If value IsNot Nothing AndAlso Not value.Shapes.Contains(Me) Then value.Shapes.Add(Me)
            End Set
        End Property

        Friend Sub SetParent(value As ShapeContainer)
            _parent = value
            RaiseEvent ParentChanged(Me, EventArgs.Empty)
        End Sub

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                Invalidate()
            End Set
        End Property

        Public Property BorderColor As Color
            Get
                Return _borderColor
            End Get
            Set(value As Color)
                _borderColor = value
                Invalidate()
            End Set
        End Property

        Public Property BorderWidth As Integer
            Get
                Return _borderWidth
            End Get
            Set(value As Integer)
                _borderWidth = value
                Invalidate()
            End Set
        End Property

        Protected Sub Invalidate()
            If _parent IsNot Nothing Then _parent.Invalidate()
        End Sub

        Friend MustOverride Sub Draw(g As Graphics)
        Friend MustOverride Function HitTest(p As Point) As Boolean

        Friend Sub OnClick(e As EventArgs)
            RaiseEvent Click(Me, e)
        End Sub
        Friend Sub OnDoubleClick(e As EventArgs)
            RaiseEvent DoubleClick(Me, e)
        End Sub
        Friend Sub OnMouseDown(e As MouseEventArgs)
            RaiseEvent MouseDown(Me, e)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            If _parent IsNot Nothing Then _parent.Shapes.Remove(Me)
        End Sub
    End Class

    Public MustInherit Class SimpleShape
        Inherits Shape
        Private _bounds As Rectangle
        Public Event LocationChanged As EventHandler
        Public Event SizeChanged As EventHandler

        Public Property Left As Integer
            Get
                Return _bounds.X
            End Get
            Set(value As Integer)
                SetBounds(value, _bounds.Y, _bounds.Width, _bounds.Height)
            End Set
        End Property
        Public Property Top As Integer
            Get
                Return _bounds.Y
            End Get
            Set(value As Integer)
                SetBounds(_bounds.X, value, _bounds.Width, _bounds.Height)
            End Set
        End Property
        Public Property Width As Integer
            Get
                Return _bounds.Width
            End Get
            Set(value As Integer)
                SetBounds(_bounds.X, _bounds.Y, value, _bounds.Height)
            End Set
        End Property
        Public Property Height As Integer
            Get
                Return _bounds.Height
            End Get
            Set(value As Integer)
                SetBounds(_bounds.X, _bounds.Y, _bounds.Width, value)
            End Set
        End Property
        Public ReadOnly Property Right As Integer
            Get
                Return _bounds.Right
            End Get
        End Property
        Public ReadOnly Property Bottom As Integer
            Get
                Return _bounds.Bottom
            End Get
        End Property
        Public ReadOnly Property Bounds As Rectangle
            Get
                Return _bounds
            End Get
        End Property
        Public ReadOnly Property ClientSize As Size
            Get
                Return _bounds.Size
            End Get
        End Property

        Private Sub SetBounds(x As Integer, y As Integer, w As Integer, h As Integer)
            Dim moved = x <> _bounds.X OrElse y <> _bounds.Y
            Dim sized = w <> _bounds.Width OrElse h <> _bounds.Height
            _bounds = New Rectangle(x, y, w, h)
            If moved Then RaiseEvent LocationChanged(Me, EventArgs.Empty)
            If sized Then RaiseEvent SizeChanged(Me, EventArgs.Empty)
            If moved OrElse sized Then Invalidate()
        End Sub

        Friend Overrides Function HitTest(p As Point) As Boolean
            Return _bounds.Contains(p)
        End Function
    End Class

    Public Class RectangleShape
        Inherits SimpleShape
        ''' <summary>
        ''' The real RectangleShape can also fill its interior, using BackStyle, FillStyle and
        ''' FillColor, and can round its corners with CornerRadius. This stub has none of these, so
        ''' it only ever draws the border outline.
        ''' </summary>
        Friend Overrides Sub Draw(g As Graphics)
            Using pen As New Pen(BorderColor, BorderWidth)
                g.DrawRectangle(pen, Bounds)
            End Using
        End Sub
    End Class

    Public Class OvalShape
        Inherits SimpleShape
        ''' <summary>
        ''' The real OvalShape can fill its interior through BackStyle, FillStyle and FillColor.
        ''' This stub only ever draws the outline.
        ''' </summary>
        Friend Overrides Sub Draw(g As Graphics)
            Using pen As New Pen(BorderColor, BorderWidth)
                g.DrawEllipse(pen, Bounds)
            End Using
        End Sub
    End Class

    Public Class LineShape
        Inherits Shape
        Private _x1, _y1, _x2, _y2 As Integer
        Public Event StartPointChanged As EventHandler
        Public Event EndPointChanged As EventHandler

        Public Sub New()
        End Sub

        Public Sub New(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer)
            _x1 = x1 : _y1 = y1 : _x2 = x2 : _y2 = y2
        End Sub

        Public Property X1 As Integer
            Get
                Return _x1
            End Get
            Set(value As Integer)
                _x1 = value
                RaiseEvent StartPointChanged(Me, EventArgs.Empty)
                Invalidate()
            End Set
        End Property
        Public Property Y1 As Integer
            Get
                Return _y1
            End Get
            Set(value As Integer)
                _y1 = value
                RaiseEvent StartPointChanged(Me, EventArgs.Empty)
                Invalidate()
            End Set
        End Property
        Public Property X2 As Integer
            Get
                Return _x2
            End Get
            Set(value As Integer)
                _x2 = value
                RaiseEvent EndPointChanged(Me, EventArgs.Empty)
                Invalidate()
            End Set
        End Property
        Public Property Y2 As Integer
            Get
                Return _y2
            End Get
            Set(value As Integer)
                _y2 = value
                RaiseEvent EndPointChanged(Me, EventArgs.Empty)
                Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' The real shapes honour a BorderStyle, such as dashed or dotted lines. This stub has no
        ''' such property and always draws a solid pen.
        ''' </summary>
        Friend Overrides Sub Draw(g As Graphics)
            Using pen As New Pen(BorderColor, BorderWidth)
                g.DrawLine(pen, _x1, _y1, _x2, _y2)
            End Using
        End Sub

        Friend Overrides Function HitTest(p As Point) As Boolean
            Using path As New Drawing2D.GraphicsPath(), pen As New Pen(Color.Black, Math.Max(BorderWidth, 1) + 4)
                If _x1 = _x2 AndAlso _y1 = _y2 Then Return False
                path.AddLine(_x1, _y1, _x2, _y2)
                Return path.IsOutlineVisible(p, pen)
            End Using
        End Function
    End Class

    Public Class ShapeCollection
        Implements IEnumerable
        Private ReadOnly items As New List(Of Shape)
        Private ReadOnly owner As ShapeContainer

        Friend Sub New(container As ShapeContainer)
            owner = container
        End Sub

        Public Sub Add(value As Shape)
            If items.Contains(value) Then Return
            If value.Parent IsNot Nothing Then value.Parent.Shapes.Remove(value)
            items.Add(value)
            value.SetParent(owner)
            owner.Invalidate()
        End Sub

        Public Sub AddRange(values() As Shape)
            For Each s In values
                Add(s)
            Next
        End Sub

        Public Sub Remove(value As Shape)
            If items.Remove(value) Then
                value.SetParent(Nothing)
                owner.Invalidate()
            End If
        End Sub

        Public Function Contains(value As Shape) As Boolean
            Return items.Contains(value)
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As Shape
            Get
                Return items(index)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return items.ToArray().GetEnumerator()
        End Function

        Friend Function Snapshot() As Shape()
            Return items.ToArray()
        End Function
    End Class

    Public Class ShapeContainer
        Inherits UserControl
        Public ReadOnly Property Shapes As ShapeCollection

        Public Sub New()
            Shapes = New ShapeCollection(Me)
            DoubleBuffered = True
            BackColor = Color.Transparent
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            For Each s In Shapes.Snapshot()
                If s.Visible Then s.Draw(e.Graphics)
            Next
            ' Mono restacks a child window only while it is mapped, and an empty AutoSize label is
            ' not (zero size), so a window placed after it lands on top of the others, this
            ' container too, hiding them. Being painted means being uncovered: go to the bottom.
            If LowerWindow IsNot Nothing Then LowerWindow.Invoke(Nothing, New Object() {Handle, IntPtr.Zero, False, True})
        End Sub
        Private Shared ReadOnly LowerWindow As System.Reflection.MethodInfo = GetType(Control).Assembly.GetType("System.Windows.Forms.XplatUI")?.GetMethod("SetZOrder", System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Static)

        Private Function ShapeAt(p As Point) As Shape
            Dim all = Shapes.Snapshot()
            For i = all.Length - 1 To 0 Step -1
                If all(i).Visible AndAlso all(i).HitTest(p) Then Return all(i)
            Next
            Return Nothing
        End Function

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Dim s = ShapeAt(e.Location)
            If s IsNot Nothing Then s.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
            MyBase.OnMouseClick(e)
            Dim s = ShapeAt(e.Location)
            If s IsNot Nothing Then s.OnClick(e)
        End Sub

        Protected Overrides Sub OnMouseDoubleClick(e As MouseEventArgs)
            MyBase.OnMouseDoubleClick(e)
            Dim s = ShapeAt(e.Location)
            If s IsNot Nothing Then s.OnDoubleClick(e)
        End Sub

        ' The shapes are drawn on their parent: the container covers the whole parent and lies
        ' beneath the parent's other controls, also those added later (such as the bracket's name
        ' boxes), since a sibling drawn under this container is hidden.
        Private _host As Control
        Protected Overrides Sub OnParentChanged(e As EventArgs)
            MyBase.OnParentChanged(e)
            If _host IsNot Nothing Then RemoveHandler _host.ControlAdded, AddressOf SiblingAdded
            _host = Parent
            If _host IsNot Nothing Then
                AddHandler _host.ControlAdded, AddressOf SiblingAdded
                Dock = DockStyle.Fill
                SendToBack()
            End If
        End Sub
        Private Sub SiblingAdded(sender As Object, e As ControlEventArgs)
            SendToBack()
        End Sub
    End Class
End Namespace
