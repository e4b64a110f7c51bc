' A text label that the user drags over a scrolling panel of Form1.Rezgis1. It keeps its own text,
' colour and font in a TekstsParametri object, which is edited through Main1.PropertyGrid1.
' Pressing the mouse selects the text and puts its Parametri in the grid. Moving the mouse while
' the button is held moves the control and recomputes its depth and distance strings. Releasing
' the button stores the final position. Each paint copies Parametri back onto Label1 and resizes
' the control to fit it.
Imports System.ComponentModel
Public Class Teksts

    Public Class TekstsParametri
        '-----------------------------------------------------------------------------------------
        Private Nosaukums As String
        Private KomunikacijasVeids As String
        ''' <summary>
        ''' A new text draws in black until Color is set from the grid.
        ''' </summary>
        Private AplaKrasa As System.Drawing.Color = System.Drawing.Color.Black
        Private Pfonts As System.Drawing.Font
        '-----------------------------------------------------------------------------------------
        <Category("Properties"), Description("Teksts")> _
        Public Property Text() As String
            Get
                Return Nosaukums
            End Get
            Set(ByVal value As String)
                Nosaukums = value
            End Set
        End Property
        '--------------------------------------------------
        <Category("Properties"), Browsable(False), [ReadOnly](True), Description("Figūra")> _
        Public Property Zīmējums() As String
            Get
                Return KomunikacijasVeids
            End Get
            Set(ByVal value As String)
                KomunikacijasVeids = value
            End Set
        End Property
        '--------------------------------------------------
        <Category("Properties"), Description("Krāsa")> _
        Public Property Color() As System.Drawing.Color
            Get
                Return AplaKrasa
            End Get
            Set(ByVal value As System.Drawing.Color)
                AplaKrasa = value
            End Set
        End Property
        '--------------------------------------------------
        <Category("Properties"), Description("Līnijas biezums")> _
        Public Property Fonts() As System.Drawing.Font
            Get
                ' The default Tahoma 10 font is created on the first read. If the setter stores
                ' Nothing, the next read creates a new default, so the getter never returns
                ' Nothing.
                If IsNothing(Pfonts) Then
                    Pfonts = New System.Drawing.Font("Tahoma", 10, FontStyle.Regular)
                End If
                Return Pfonts
            End Get
            Set(ByVal value As System.Drawing.Font)
                Pfonts = value
            End Set
        End Property
        '--------------------------------------------------
        Public KomunikacijasDzilums As String
        ''' <summary>
        ''' The grid shows this value as read-only. setParametri overwrites the public field with a
        ''' string that already carries the unit.
        ''' </summary>
        <Category("Location"), Browsable(True), [ReadOnly](True), Description("Dziļums " & " (m)")> _
        Public Property Dziļums() As String
            Get
                Return KomunikacijasDzilums
            End Get
            Set(ByVal value As String)
                KomunikacijasDzilums = value
            End Set
        End Property

        '--------------------------------------------------
        Public KomunikacijasAttalums As String
        ''' <summary>
        ''' Like Dziļums, this is read-only in the grid and filled only by setParametri from the
        ''' control's horizontal position.
        ''' </summary>
        <Category("Location"), Browsable(True), [ReadOnly](True), Description("Attālums no caurdures sākuma" & " " & " (m)")> _
        Public Property Attālums() As String
            Get
                Return KomunikacijasAttalums
            End Get
            Set(ByVal value As String)
                KomunikacijasAttalums = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Each text owns one parameter object. The grid edits this same object, and Teksts_Paint shows
    ''' those edits.
    ''' </summary>
    Public Parametri As New TekstsParametri

    Public Property CanNotBeRemoved As Boolean
    '---------------------------------------------------------
    Dim pelesVietaFiguraX As Integer, pelesVietaFiguraY As Integer
    Private Sub Teksts_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Not selected by a click, which under Mono scrolls the grid away: MouseDown gives it the
        ' focus instead.
        SetStyle(ControlStyles.Selectable, False)
    End Sub
    '----------------------------------------------------------
    Sub setParametri()
        Label1.Text = Parametri.Text
        Label1.ForeColor = Parametri.Color
        Label1.Font = Parametri.Fonts
        ' Depth is the control's top edge below the 100 px margin, at 100 px per metre. Top is
        ' a place in Panel1, which scrolls with the text, so the scroll is not added. Example: Top
        ' 300 gives (300-100)*0.01 = 2 m.
        Parametri.KomunikacijasDzilums = (Me.Top - 100) * 0.01 & " (m.)"
        ' Distance is taken at the label's horizontal centre and rounded to two decimals. Example:
        ' Left 300 and Width 40 give (300-100+20)/100 = 2.2 m.
        Parametri.KomunikacijasAttalums = Math.Round((Me.Left - 100 + Me.Width / 2) / 100, 2) & " (m.)"

        ' Paint compares this name with Me.Name to decide which text comes to the front.
        Main1.TextBoxPropertyObject.Text = Me.Name
        Main1.PropertyGrid1.SelectedObject = Parametri
        Main1.PropertyGrid1.Refresh()
    End Sub
    '-------------------------------------------------------------------
    Dim PeleKreisaisNospiests As Boolean = False
    Dim peleUzAplaIzmeru As Boolean = False
    Private Sub Teksts_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        Me.Focus()
        setParametri()
        pelesVietaFiguraX = e.X
        pelesVietaFiguraY = e.Y
        ' Dragging stays enabled in MouseMove until MouseUp clears this flag.
        PeleKreisaisNospiests = True
    End Sub
    ''' <summary>
    ''' Label1 is disabled while the pointer is over the control and enabled again in MouseLeave.
    ''' Label1_MouseEnter does the same.
    ''' </summary>
    Private Sub Teksts_MouseEnter(sender As Object, e As EventArgs) Handles Me.MouseEnter
        Label1.Enabled = False
    End Sub
    Private Sub Teksts_MouseLeave(sender As Object, e As EventArgs) Handles Me.MouseLeave
        Label1.Enabled = True
    End Sub
    Private Sub Teksts_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove
        If PeleKreisaisNospiests = True Then
            Dim pp As Point
            ' The scroll position is kept so that a scroll caused by this move can be detected
            ' below.
            pp = Form1.Rezgis1.AutoScrollPosition

            ' Top is the screen Y minus the grip offset, Panel1's top, a fixed 57 px and Main1's
            ' top. Example: cursor Y 500, grip 10, Panel1.Top 30 and Main1.Top 0 give
            ' 500-10-30-57-0 = 403.
            Me.Top = Form1.MousePosition.Y - pelesVietaFiguraY - Form1.Rezgis1.Panel1.Top - 57 - Main1.Top
            ' AutoScrollPosition.X is zero or negative, so its absolute value adds the scrolled
            ' distance. Example: cursor X 400, scroll -200, grip 5 and Main1.Left 0 give
            ' 400+200-5-0-8 = 587.
            Me.Left = Form1.MousePosition.X + Math.Abs(Form1.Rezgis1.AutoScrollPosition.X) - pelesVietaFiguraX - Main1.Left - 8
            Form1.Refresh()
            setParametri()

            Me.BackColor = Color.Transparent
            ' When the move has scrolled the panel, the handler pauses 50 ms before the next step.
            If pp = Form1.Rezgis1.AutoScrollPosition Then
            Else
                Threading.Thread.Sleep(50)
            End If
            ' Every drag step sets ProjektaParametri.xLabots to True.
            Form1.ProjektaParametri.xLabots = True
        End If
        If peleUzAplaIzmeru = True Then
            ' The size is taken from the cursor's screen position, not from the control's own
            ' coordinates.
            Me.Width = Form1.MousePosition.X + 10
            Me.Height = Form1.MousePosition.Y - 50
        End If
    End Sub
    Private Sub Teksts_MouseUp(sender As Object, e As MouseEventArgs) Handles Me.MouseUp
        ' The position at release is written into Parametri, and both the drag flag and the resize
        ' flag are cleared.
        setParametri()
        PeleKreisaisNospiests = False
        peleUzAplaIzmeru = False
    End Sub
    Private Sub Teksts_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint
        ' Every text shows its own Parametri over the grid, so grid edits appear on the next
        ' paint, which reaches a transparent control with the grid's.
        Label1.Text = Parametri.Text
        Label1.Font = Parametri.Fonts
        Label1.ForeColor = Parametri.Color

        ' The control fits the label with 5 px spare in each direction. Example: a label of 60×16
        ' gives a control of 65×21.
        Me.Width = Label1.Width + 5
        Me.Height = Label1.Height + 5

        Me.BackColor = Color.Transparent
        ' Only the control whose name is shown in the property panel comes to the front.
        If Me.Name = Main1.TextBoxPropertyObject.Text Then
            Me.BringToFront()
            Label1.BringToFront()
        End If
    End Sub

    ''' <summary>
    ''' Mono's DrawToBitmap leaves out child controls, so the label that holds the words is drawn
    ''' after the control itself.
    ''' </summary>
    Public Shadows Sub DrawToBitmap(ByVal bitmap As Bitmap, ByVal targetBounds As Rectangle)
        ' The label is drawn at its own offset inside targetBounds, so the words land where they
        ' sit within the control.
        MyBase.DrawToBitmap(bitmap, targetBounds)
        Label1.DrawToBitmap(bitmap, New Rectangle(targetBounds.X + Label1.Left, targetBounds.Y + Label1.Top, Label1.Width, Label1.Height))
    End Sub

    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click

    End Sub

    Private Sub Label1_MouseEnter(sender As Object, e As EventArgs) Handles Label1.MouseEnter
        Label1.Enabled = False
    End Sub

    Private Sub Label1_MouseMove(sender As Object, e As MouseEventArgs) Handles Label1.MouseMove

    End Sub

    Private Sub Label1_TextChanged(sender As Object, e As EventArgs) Handles Label1.TextChanged
        ' The parent is repainted as well so the transparent background follows the new text. That
        ' step is skipped while the control has no parent.
        Me.Refresh()
        If IsNothing(Me.Parent) Then Exit Sub
        Me.Parent.Refresh()
    End Sub
End Class
