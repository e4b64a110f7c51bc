' Stand-in for the Visual Basic PowerPacks shape controls (Microsoft.VisualBasic.PowerPacks), which
' are not to be had here. It holds only the members that Caurdure calls: a ShapeContainer control
' that fills its parent, draws its shapes and hands the mouse to the shape under it (or to the
' parent) and the focus to the parent, and the oval, rectangle and line shapes.
Namespace Microsoft.VisualBasic.PowerPacks

    Public Class ShapeContainer
        Inherits Control

        Public ReadOnly Property Shapes As New ShapeCollection(Me)
        Private lastSize As Size
        Private pressed As Shape
        Private pressedParent As Boolean
        Private hovered As Shape
        Private painted As Control

        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint, True)
            ' It takes no focus of its own: a press gives it to the control it lies on, which
            ' then gets the keys.
            SetStyle(ControlStyles.Selectable, False)
            BackColor = Color.Transparent
        End Sub

        ' The shapes are drawn in the parent's own paint, so that they show through this
        ' transparent control and come along when the parent is drawn to a bitmap.
        Protected Overrides Sub OnParentChanged(e As EventArgs)
            MyBase.OnParentChanged(e)
            If painted IsNot Nothing Then RemoveHandler painted.Paint, AddressOf ParentPaint
            painted = Parent
            If painted IsNot Nothing Then
                AddHandler painted.Paint, AddressOf ParentPaint
                Dock = DockStyle.Fill
            End If
        End Sub

        Private Sub ParentPaint(sender As Object, e As PaintEventArgs)
            Dim state = e.Graphics.Save()
            e.Graphics.TranslateTransform(Left, Top)
            For Each s In Shapes
                If s.Visible Then s.Draw(e.Graphics)
            Next
            e.Graphics.Restore(state)
        End Sub

        ' Shapes keep their distances to the edges they are anchored to.
        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            Dim dw = Width - lastSize.Width, dh = Height - lastSize.Height
            lastSize = Size
            If Parent Is Nothing Then Return
            For Each s In Shapes
                s.Stretch(dw, dh)
            Next
            Repaint()
        End Sub

        Friend Sub Repaint()
            If Parent IsNot Nothing Then Parent.Invalidate(Bounds) Else Invalidate()
        End Sub

        Private Function HitShape(p As Point) As Shape
            For i = Shapes.Count - 1 To 0 Step -1
                Dim s = Shapes(i)
                If s.Enabled AndAlso s.Visible AndAlso s.HitTest(p) Then Return s
            Next
            Return Nothing
        End Function

        Private Function ForShape(s As Shape, e As MouseEventArgs) As MouseEventArgs
            Return New MouseEventArgs(e.Button, e.Clicks, e.X - s.Origin.X, e.Y - s.Origin.Y, e.Delta)
        End Function

        ' Hands a mouse event to the parent control, in its coordinates.
        Private Sub ToParent(name As String, e As MouseEventArgs)
            If Parent Is Nothing Then Return
            Dim moved As New MouseEventArgs(e.Button, e.Clicks, e.X + Left, e.Y + Top, e.Delta)
            GetType(Control).GetMethod(name, Global.System.Reflection.BindingFlags.Instance Or Global.System.Reflection.BindingFlags.NonPublic, Nothing, {GetType(MouseEventArgs)}, Nothing).Invoke(Parent, {moved})
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            ' Focus, not Select: Mono's Select also makes the parent its container's active
            ' control, which scrolls a scrolled container away, and after a focused control is
            ' disposed it leaves the parent without the focus.
            If Parent IsNot Nothing Then Parent.Focus()
            pressed = HitShape(e.Location)
            pressedParent = pressed Is Nothing
            If pressed IsNot Nothing Then pressed.RaiseMouse(Shape.MouseKind.Down, ForShape(pressed, e)) Else ToParent("OnMouseDown", e)
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            Dim s = HitShape(e.Location)
            If s IsNot hovered Then
                If hovered IsNot Nothing Then hovered.RaiseMouse(Shape.MouseKind.Leave, e)
                hovered = s
                If s IsNot Nothing Then s.RaiseMouse(Shape.MouseKind.Enter, e)
                If s IsNot Nothing AndAlso s.Cursor IsNot Nothing Then Cursor = s.Cursor Else ResetCursor()
            End If
            If pressed IsNot Nothing Then
                pressed.RaiseMouse(Shape.MouseKind.Move, ForShape(pressed, e))
            ElseIf pressedParent OrElse s Is Nothing Then
                ToParent("OnMouseMove", e)
            Else
                s.RaiseMouse(Shape.MouseKind.Move, ForShape(s, e))
            End If
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            Dim s = pressed
            Dim toParentToo = pressedParent
            pressed = Nothing
            pressedParent = False
            If s IsNot Nothing Then
                s.RaiseMouse(Shape.MouseKind.Up, ForShape(s, e))
                If s.HitTest(e.Location) Then s.RaiseMouse(Shape.MouseKind.Click, e)
            ElseIf toParentToo Then
                ToParent("OnMouseUp", e)
                ToParent("OnMouseClick", e)
            End If
        End Sub

        Protected Overrides Sub OnMouseLeave(e As EventArgs)
            MyBase.OnMouseLeave(e)
            If hovered IsNot Nothing Then hovered.RaiseMouse(Shape.MouseKind.Leave, Nothing)
            hovered = Nothing
        End Sub
    End Class

    Public Class ShapeCollection
        Implements IEnumerable(Of Shape)

        Private ReadOnly items As New List(Of Shape)
        Private ReadOnly owner As ShapeContainer

        Friend Sub New(owner As ShapeContainer)
            Me.owner = owner
        End Sub

        Public Sub Add(s As Shape)
            If Not items.Contains(s) Then items.Add(s)
            s.Container = owner
            owner.Repaint()
        End Sub

        Public Sub AddRange(shapes As Shape())
            For Each s In shapes
                Add(s)
            Next
        End Sub

        Public Sub Remove(s As Shape)
            items.Remove(s)
            owner.Repaint()
        End Sub

        Friend Sub ToFront(s As Shape)
            items.Remove(s)
            items.Add(s)
            owner.Repaint()
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(i As Integer) As Shape
            Get
                Return items(i)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of Shape) Implements IEnumerable(Of Shape).GetEnumerator
            Return items.ToList().GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public MustInherit Class Shape
        Friend Enum MouseKind
            Down
            Move
            Up
            Click
            Enter
            Leave
        End Enum

        Friend Container As ShapeContainer
        Private mVisible As Boolean = True
        Private mBorderColor As Color = SystemColors.WindowText
        Private mBorderWidth As Integer = 1

        Public Property Name As String
        Public Property Enabled As Boolean = True
        Public Property Anchor As AnchorStyles = AnchorStyles.Top Or AnchorStyles.Left
        Public Property Cursor As Cursor
        ''' <summary>
        ''' The colour is only stored. This stub never focuses a shape or draws with the colour,
        ''' whereas a PowerPacks shape can take the focus and shows it in its selection colour.
        ''' </summary>
        Public Property SelectionColor As Color = SystemColors.Highlight

        Public Event Click As EventHandler
        Public Event MouseDown As MouseEventHandler
        Public Event MouseMove As MouseEventHandler
        Public Event MouseUp As MouseEventHandler
        Public Event MouseEnter As EventHandler
        Public Event MouseLeave As EventHandler

        Public Property Parent As ShapeContainer
            Get
                Return Container
            End Get
            Set(value As ShapeContainer)
                If Container IsNot Nothing Then Container.Shapes.Remove(Me)
                Container = Nothing
                If value IsNot Nothing Then value.Shapes.Add(Me)
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return mVisible
            End Get
            Set(value As Boolean)
                If value = mVisible Then Return
                mVisible = value
                Repaint()
            End Set
        End Property

        Public Property BorderColor As Color
            Get
                Return mBorderColor
            End Get
            Set(value As Color)
                If value = mBorderColor Then Return
                mBorderColor = value
                Repaint()
            End Set
        End Property

        Public Property BorderWidth As Integer
            Get
                Return mBorderWidth
            End Get
            Set(value As Integer)
                If value = mBorderWidth Then Return
                mBorderWidth = value
                Repaint()
            End Set
        End Property

        Public Sub BringToFront()
            If Container IsNot Nothing Then Container.Shapes.ToFront(Me)
        End Sub

        ' Draws the shape onto the bitmap with its top-left corner at the rectangle's.
        Public Sub DrawToBitmap(bitmap As Bitmap, targetBounds As Rectangle)
            Using g = Graphics.FromImage(bitmap)
                g.SetClip(targetBounds)
                g.TranslateTransform(targetBounds.X - Origin.X, targetBounds.Y - Origin.Y)
                Draw(g)
            End Using
        End Sub

        Protected Sub Repaint()
            If Container IsNot Nothing Then Container.Repaint()
        End Sub

        Protected Function BorderPen() As Pen
            Return New Pen(BorderColor, BorderWidth)
        End Function

        Friend MustOverride ReadOnly Property Origin As Point
        Friend MustOverride Sub Draw(g As Graphics)
        Friend MustOverride Function HitTest(p As Point) As Boolean
        Friend MustOverride Sub Stretch(dw As Integer, dh As Integer)

        Friend Sub RaiseMouse(kind As MouseKind, e As MouseEventArgs)
            Select Case kind
                Case MouseKind.Down : RaiseEvent MouseDown(Me, e)
                Case MouseKind.Move : RaiseEvent MouseMove(Me, e)
                Case MouseKind.Up : RaiseEvent MouseUp(Me, e)
                Case MouseKind.Click : RaiseEvent Click(Me, e)
                Case MouseKind.Enter : RaiseEvent MouseEnter(Me, EventArgs.Empty)
                Case MouseKind.Leave : RaiseEvent MouseLeave(Me, EventArgs.Empty)
            End Select
        End Sub
    End Class

    Public MustInherit Class SimpleShape
        Inherits Shape

        Private mBounds As Rectangle

        Public Property BackColor As Color = Color.Transparent

        Public Property Location As Point
            Get
                Return mBounds.Location
            End Get
            Set(value As Point)
                mBounds.Location = value
                Repaint()
            End Set
        End Property

        Public Property Size As Size
            Get
                Return mBounds.Size
            End Get
            Set(value As Size)
                mBounds.Size = value
                Repaint()
            End Set
        End Property

        Public Property Left As Integer
            Get
                Return mBounds.X
            End Get
            Set(value As Integer)
                Location = New Point(value, mBounds.Y)
            End Set
        End Property

        Public Property Top As Integer
            Get
                Return mBounds.Y
            End Get
            Set(value As Integer)
                Location = New Point(mBounds.X, value)
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return mBounds.Width
            End Get
            Set(value As Integer)
                Size = New Size(value, mBounds.Height)
            End Set
        End Property

        Public Property Height As Integer
            Get
                Return mBounds.Height
            End Get
            Set(value As Integer)
                Size = New Size(mBounds.Width, value)
            End Set
        End Property

        Friend Overrides ReadOnly Property Origin As Point
            Get
                Return mBounds.Location
            End Get
        End Property

        Friend Overrides Function HitTest(p As Point) As Boolean
            Return mBounds.Contains(p)
        End Function

        Friend Overrides Sub Stretch(dw As Integer, dh As Integer)
            Dim r = mBounds
            If (Anchor And AnchorStyles.Right) <> 0 Then
                If (Anchor And AnchorStyles.Left) <> 0 Then r.Width += dw Else r.X += dw
            End If
            If (Anchor And AnchorStyles.Bottom) <> 0 Then
                If (Anchor And AnchorStyles.Top) <> 0 Then r.Height += dh Else r.Y += dh
            End If
            mBounds = r
        End Sub

        ' Drawn as an outline only: the program sets no opaque back style.
        Friend Overrides Sub Draw(g As Graphics)
            Using p = BorderPen()
                Outline(g, p)
            End Using
        End Sub

        Protected MustOverride Sub Outline(g As Graphics, p As Pen)
    End Class

    Public Class OvalShape
        Inherits SimpleShape

        Protected Overrides Sub Outline(g As Graphics, p As Pen)
            g.DrawEllipse(p, New Rectangle(Location, Size))
        End Sub
    End Class

    Public Class RectangleShape
        Inherits SimpleShape

        Protected Overrides Sub Outline(g As Graphics, p As Pen)
            g.DrawRectangle(p, New Rectangle(Location, Size))
        End Sub
    End Class

    Public Class LineShape
        Inherits Shape

        Public Property X1 As Integer
        Public Property Y1 As Integer
        Public Property X2 As Integer
        Public Property Y2 As Integer

        Friend Overrides ReadOnly Property Origin As Point
            Get
                Return New Point(Math.Min(X1, X2), Math.Min(Y1, Y2))
            End Get
        End Property

        Friend Overrides Sub Draw(g As Graphics)
            Using p = BorderPen()
                g.DrawLine(p, X1, Y1, X2, Y2)
            End Using
        End Sub

        ' A press within a few pixels of the line hits it.
        Friend Overrides Function HitTest(p As Point) As Boolean
            Dim dx = X2 - X1, dy = Y2 - Y1
            Dim len2 = dx * dx + dy * dy
            Dim t = If(len2 = 0, 0, Math.Max(0, Math.Min(1, ((p.X - X1) * dx + (p.Y - Y1) * dy) / len2)))
            Dim ex = X1 + t * dx - p.X, ey = Y1 + t * dy - p.Y
            Return ex * ex + ey * ey <= (BorderWidth / 2 + 3) ^ 2
        End Function

        Friend Overrides Sub Stretch(dw As Integer, dh As Integer)
        End Sub
    End Class

End Namespace
