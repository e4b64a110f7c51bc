''' <summary>
''' A figure control that can be moved and resized, showing either a circle or a square outline and
''' exchanging its settings with a property grid on Main1 through the shared fields of the nested
''' AplaParametri class. Pressing the mouse on it calls setParametri, which copies its size, color,
''' border width and label into those fields, derives depth and distance from its position, and
''' marks it selected by writing its Name into Main1.TextBoxPropertyObject. Dragging the body moves
''' it, and dragging the RectangleShape1 handle writes a new size into the shared fields and
''' repaints. On Paint, only the control whose Name matches the selected name copies the shared
''' values back onto itself, so grid edits reach the figure on its next repaint.
''' </summary>
Public Class OvalsAplis
    ''' <summary>
    ''' True while a body drag is in progress; set on MouseDown and cleared on MouseUp or LostFocus.
    ''' </summary>
    Dim PeleKreisaisNospiests As Boolean = False
    Dim peleUzAplaIzmeru As Boolean = False
    ''' <summary>
    ''' Pointer offset inside the control at MouseDown, subtracted while dragging so the grab point
    ''' stays under the cursor instead of the corner jumping to it.
    ''' </summary>
    Dim pelesVietaFiguraX As Integer
    Dim pelesVietaFiguraY As Integer
    Dim peleStaipitX As Integer
    ''' <summary>
    ''' True while the RectangleShape1 handle is pressed; MouseLeave and MouseUp on the handle clear
    ''' it.
    ''' </summary>
    Dim staipit As Boolean

    Private Sub Button1_Click(sender As Object, e As EventArgs)

        Me.Width = Width * 2

    End Sub

    Private Sub OvalsAplis_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub OvalsAplis_LostFocus(sender As Object, e As EventArgs) Handles MyBase.LostFocus
        ' Clearing both flags here stops MouseMove from continuing a move or resize after focus is
        ' gone without a MouseUp.
        PeleKreisaisNospiests = False
        peleUzAplaIzmeru = False
    End Sub

    Public Sub setParametri()

        ' The instance holds no data of its own; its properties read and write the shared fields
        ' set below.
        Dim myPropertiesGridObject As New AplaParametri
        AplaParametri.FigurasPlatums = Me.Width
        AplaParametri.FigurasAugstums = Me.Height
        AplaParametri.AplaKrasa = OvalShape1.BorderColor
        AplaParametri.Nosaukums = Label1.Text
        AplaParametri.LinijasBiezums = OvalShape1.BorderWidth
        ' Position becomes a string with an offset of 100 and a divisor of 100, e.g. Top = 350
        ' gives (350 - 100) / 100 = 2.5, shown as "2.5 (m.)"; Top = 100 gives "0 (m.)".
        AplaParametri.KomunikacijasDzilums = Math.Round((Me.Top - 100) / 100, 2) & " (m.)"
        AplaParametri.KomunikacijasAttalums = Math.Round((Me.Left - 100) / 100, 2) & " (m.)"

        ' This name is the selection marker that Paint compares against Me.Name.
        Main1.TextBoxPropertyObject.Text = Me.Name

        Main1.PropertyGrid1.SelectedObject = myPropertiesGridObject
        Main1.PropertyGrid1.Refresh()

    End Sub

    Private Sub OvalsAplis_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown

        ' Runs before the drag flag is set, so the grid already shows this control when the drag
        ' starts.
        setParametri()

        pelesVietaFiguraX = e.X
        pelesVietaFiguraY = e.Y

        PeleKreisaisNospiests = True
    End Sub

    Private Sub OvalsAplis_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove


        If PeleKreisaisNospiests = True Then

            ' MousePosition is in screen coordinates, so the grab offset, the panel's Top,
            ' Main1.Top and a fixed 57 are subtracted from it.
            Me.Top = MousePosition.Y - pelesVietaFiguraY - Form1.Rezgis1.Panel1.Top - 57 - Main1.Top
            ' AutoScrollPosition.X is zero or negative when Rezgis1 is scrolled, so its absolute
            ' value adds the scrolled distance back, e.g. -200 adds 200.
            Me.Left = MousePosition.X + Math.Abs(Form1.Rezgis1.AutoScrollPosition.X) - pelesVietaFiguraX - Main1.Left - 8
            Me.BackColor = Color.Transparent
            Form1.Refresh()
            setParametri()

        End If

        If peleUzAplaIzmeru Then

            Me.Width = MousePosition.X + 10
            Me.Height = MousePosition.Y - 50

        End If

    End Sub

    Private Sub OvalsAplis_MouseUp(sender As Object, e As MouseEventArgs) Handles Me.MouseUp
        PeleKreisaisNospiests = False
        peleUzAplaIzmeru = False
    End Sub


    Private Sub RectangleShape1_MouseClick(sender As Object, e As MouseEventArgs)

    End Sub

    Private Sub RectangleShape1_MouseDown(sender As Object, e As MouseEventArgs)

        peleUzAplaIzmeru = True
        PeleKreisaisNospiests = False
    End Sub

    Private Sub OvalsAplis_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint

        ' Noteikt kurai figūrai jābūt redzamai

        If Label2.Text = "Kvadrats" Then
            ' Label2.Text picks the visible shape; any other text hides both.
            Kvadrats.Visible = True
        Else
            Kvadrats.Visible = False
        End If

        If Label2.Text = "Aplis" Then
            OvalShape1.Visible = True
        Else
            OvalShape1.Visible = False
        End If

        ' The Integer field starts at 0, so before any setParametri call the shared size is 0;
        ' returning here keeps it from being applied as a zero size.
        If AplaParametri.FigurasPlatums = 0 Then Exit Sub

        ' Other instances skip this because the shared fields hold only the selected control's
        ' values.
        If Me.Name = Main1.TextBoxPropertyObject.Text Then


            Me.Width = AplaParametri.FigurasPlatums
            Me.Height = AplaParametri.FigurasAugstums
            Label1.Text = AplaParametri.Nosaukums
            OvalShape1.BorderWidth = AplaParametri.LinijasBiezums
            ' Both shapes get the same width and color, so switching Label2.Text keeps the look.
            Kvadrats.BorderWidth = AplaParametri.LinijasBiezums
            OvalShape1.BorderColor = AplaParametri.AplaKrasa
            Kvadrats.BorderColor = AplaParametri.AplaKrasa
            Me.BackColor = Color.Transparent
            Me.BringToFront()

        End If

    End Sub

    Private Sub OvalShape1_Click(sender As Object, e As EventArgs) Handles OvalShape1.Click

    End Sub

    Private Sub OvalShape1_MouseEnter(sender As Object, e As EventArgs) Handles OvalShape1.MouseEnter

    End Sub
    Private Sub RectangleShape1_Click(sender As Object, e As EventArgs) Handles RectangleShape1.Click

    End Sub

    Private Sub RectangleShape1_MouseDown1(sender As Object, e As MouseEventArgs) Handles RectangleShape1.MouseDown
        ' The handle's shape becomes the selected one, so the size set below is its own.
        setParametri()
        staipit = True
        peleStaipitX = e.X
    End Sub

    Private Sub RectangleShape1_MouseLeave(sender As Object, e As EventArgs) Handles RectangleShape1.MouseLeave
        ' Leaving the handle ends the stretch even if the button is still held.
        staipit = False
    End Sub

    Private Sub RectangleShape1_MouseMove(sender As Object, e As MouseEventArgs) Handles RectangleShape1.MouseMove
        If staipit Then
            ' New size is the current size plus the handle event's pointer offset minus 5, e.g.
            ' width 100 and e.X = 12 give 107; Me.Refresh raises Paint, which applies it because
            ' setParametri made this control the selected one.
            AplaParametri.FigurasPlatums = Me.Width + e.X - 5
            AplaParametri.FigurasAugstums = Me.Height + e.Y - 5
            Me.Refresh()
            Me.BringToFront()
            Form1.ProjektaParametri.xLabots = True
        End If
    End Sub

    Private Sub RectangleShape1_MouseUp(sender As Object, e As MouseEventArgs) Handles RectangleShape1.MouseUp
        staipit = False
        'Beidzam atjauninat pareizos parametrus
        setParametri()
    End Sub

    Private Sub Kvadrats_Click(sender As Object, e As EventArgs) Handles Kvadrats.Click

    End Sub

    Private Sub OvalsAplis_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
        ' Any key press while the control has focus disposes it, removing it from the form.
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Property-grid wrapper in which each instance property forwards to a Shared field, so every
    ''' instance and every figure sees one set of values.
    ''' </summary>
    <System.ComponentModel.DefaultPropertyAttribute("ID")> _
    Public Class AplaParametri

        <System.ComponentModel.Category("Parametri"), _
        System.ComponentModel.Description("Komunikāciajs nosaukums")> _
        Property KomunikācijasNosaukums() As String
            Get
                Return AplaParametri.Nosaukums
            End Get
            Set(ByVal Value As String)
                AplaParametri.Nosaukums = Value
            End Set
        End Property

        ''' <summary>
        ''' Browsable(False) keeps this property out of the grid, leaving it reachable only from
        ''' code.
        ''' </summary>
        <System.ComponentModel.Category("Parametri"), _
        System.ComponentModel.Browsable(False), System.ComponentModel.ReadOnly(True), _
        System.ComponentModel.Description("Figūra")> _
        Property Zīmējums() As String
            Get
                Return AplaParametri.KomunikacijasVeids
            End Get
            Set(ByVal Value As String)
                AplaParametri.KomunikacijasVeids = Value
            End Set
        End Property

        <System.ComponentModel.Category("Parametri"), _
        System.ComponentModel.Description("Apļa krāsa")> _
        Property LinijasKrasa() As Color
            Get
                Return AplaParametri.AplaKrasa
            End Get
            Set(ByVal Value As Color)
                AplaParametri.AplaKrasa = Value
            End Set
        End Property

        <System.ComponentModel.Category("Parametri"), _
        System.ComponentModel.Description("Līnijas biezums")> _
        Property AplaLīnijasBiezums() As Integer
            Get
                Return AplaParametri.LinijasBiezums
            End Get
            Set(ByVal Value As Integer)
                AplaParametri.LinijasBiezums = Value
            End Set
        End Property

        <System.ComponentModel.Category("Izmēri"), _
        System.ComponentModel.Description("Apļa diametrs (cm)")> _
        Property Platums() As Integer
            Get
                Return AplaParametri.FigurasPlatums
            End Get
            Set(ByVal Value As Integer)
                AplaParametri.FigurasPlatums = Value
            End Set
        End Property

        <System.ComponentModel.Category("Izmēri"), _
        System.ComponentModel.Description("Augstums (cm)")> _
         Property Augstums() As Integer
            Get
                Return AplaParametri.FigurasAugstums
            End Get
            Set(ByVal Value As Integer)
                AplaParametri.FigurasAugstums = Value
            End Set
        End Property

        ''' <summary>
        ''' ReadOnly(True) lets the grid show the string built by setParametri without allowing
        ''' edits.
        ''' </summary>
        <System.ComponentModel.Category("Atrašanās vieta"), _
         System.ComponentModel.Browsable(True), System.ComponentModel.ReadOnly(True), _
        System.ComponentModel.Description("Dziļums  (m)")> _
        Property Dziļums() As String
            Get
                Return AplaParametri.KomunikacijasDzilums
            End Get
            Set(ByVal Value As String)
                AplaParametri.KomunikacijasDzilums = Value
            End Set
        End Property

        <System.ComponentModel.Category("Atrašanās vieta"), _
 System.ComponentModel.Browsable(True), System.ComponentModel.ReadOnly(True), _
System.ComponentModel.Description("Attālums no caurdures sākuma  (m)")> _
Property Attālums() As String
            Get
                Return AplaParametri.KomunikacijasAttalums
            End Get
            Set(ByVal Value As String)
                AplaParametri.KomunikacijasAttalums = Value
            End Set
        End Property


        ''' <summary>
        ''' One copy serves all figures; which figure it describes depends on the name in
        ''' Main1.TextBoxPropertyObject.
        ''' </summary>
        Public Shared Nosaukums As String
        Public Shared KomunikacijasVeids As String
        Public Shared AplaKrasa As Color
        Public Shared LinijasBiezums As Integer
        Public Shared FigurasPlatums As Integer
        Public Shared FigurasAugstums As Integer


        Public Shared KomunikacijasDzilums As String
        Public Shared KomunikacijasAttalums As String

    End Class

End Class
