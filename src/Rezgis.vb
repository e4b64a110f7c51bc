''' <summary>
''' Provides the scrollable drawing surface. Panel1's paint handler draws a metre grid with rulers
''' and lays out a chain of rod segments from the rows of Tabula.DataGridView1, writing the computed
''' coordinates and depths back into those rows. The mouse handlers add rectangle, oval or line
''' shapes according to the mode string Form1.KoZimet. Each shape goes in a new ShapeContainer whose
''' Tag records its kind, colour and geometry as semicolon-separated text. A shape takes four
''' events: MouseDown arms drawing, the first MouseMove records the start, MouseUp sets the release
''' flag, and the next MouseMove creates the shape ending at the pointer.
''' </summary>
Public Class Rezgis

    ''' <summary>
    ''' Start point of the shape being drawn, in this control's client coordinates, taken from the
    ''' first mouse move after a press.
    ''' </summary>
    Dim sakumsX As Integer = 0
    Dim sakumsY As Integer = 0
    ''' <summary>
    ''' Set by MouseDown and required by every branch of MouseMove; of the shape branches, only the
    ''' rectangle branch clears it again.
    ''' </summary>
    Dim shouldpaint As Boolean = False
    ''' <summary>
    ''' True from a press until the next mouse move, so the start point is captured once per press
    ''' rather than on every move.
    ''' </summary>
    Dim PeleNospiesta As Boolean = False
    ''' <summary>
    ''' Set by every MouseUp; the shape branches wait for it, so a shape is created on the first
    ''' move after release, not during the drag.
    ''' </summary>
    Dim PeleAtlaista As Boolean = False
    ''' <summary>
    ''' Forces each child control to repaint once the form has loaded.
    ''' </summary>
    Private Sub Rezgis_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        For i = 0 To Me.Controls.Count - 1

            Me.Controls.Item(i).Refresh()

        Next

    End Sub
    ''' <summary>
    ''' Clicks on the control or on Panel1 are both forwarded to Form1.setParametri.
    ''' </summary>
    Private Sub Rezgis_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseClick, Panel1.MouseClick
        Form1.setParametri()
    End Sub

    Private Sub Rezgis_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown

        shouldpaint = True
        PeleNospiesta = True

        If Form1.KoZimet = "Dzest" Then
            Try
                ' When no control has focus, ActiveControl is Nothing, the property access throws,
                ' and the catch prints "Nekā" instead.
                Console.WriteLine(Me.ActiveControl.Name + "-" + Me.ActiveControl.Name)
            Catch ex As Exception
                Console.WriteLine("Nekā")
            End Try


        End If

    End Sub

    Private Sub Rezgis_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove

        ' In "Neko" mode mouse moves are ignored entirely, even while a press is armed.
        If Form1.KoZimet = "Neko" Then

        Else
            If shouldpaint = True Then

                If PeleNospiesta = True Then
                    ' These are the coordinates of the first move after the press, not of the
                    ' press itself, which MouseDown does not record.
                    sakumsX = e.X
                    sakumsY = e.Y
                    PeleNospiesta = False
                End If

                If Form1.KoZimet = "Kvadratu" Then
                    If PeleAtlaista Then
                        Dim Forma As New PowerPacks.ShapeContainer

                        Forma.Parent = Me
                        Forma.Name = "ObjektsKvadrats"

                        Dim MyRectangleShape As New PowerPacks.RectangleShape
                        MyRectangleShape.Parent = Forma
                        MyRectangleShape.BorderWidth = 2
                        MyRectangleShape.Left = sakumsX
                        MyRectangleShape.Top = sakumsY
                        ' Size is the current pointer minus the start. Example: start (40,30) and
                        ' pointer (140,90) give width 100 and height 60.
                        MyRectangleShape.Width = e.X - MyRectangleShape.Left
                        MyRectangleShape.Height = e.Y - MyRectangleShape.Top

                        ' Fields are kind marker, shape name, known-colour number, then Top before
                        ' Left; the example above gives "...;30;40;100;60".
                        Forma.Tag = "Zimejums;" & "ObjektsKvadrats;" & CInt(MyRectangleShape.BorderColor.ToKnownColor()) & ";" & MyRectangleShape.Top & ";" & MyRectangleShape.Left & ";" & MyRectangleShape.Width & ";" & MyRectangleShape.Height
                        MyRectangleShape.Enabled = False
                        ' Clearing both flags ends this drag, so further moves add no rectangle
                        ' until the next press and release.
                        PeleAtlaista = False
                        shouldpaint = False

                    End If
                End If


                If Form1.KoZimet = "Aplis" Then
                    If PeleAtlaista Then

                        Dim Forma As New PowerPacks.ShapeContainer

                        Forma.Parent = Me
                        ' This Tag is replaced further down by the full record once the oval's
                        ' geometry is set.
                        Forma.Tag = "ObjektsAplis"
                        Forma.Name = "ObjektsAplis"
                        Dim MyOvalShape As New PowerPacks.OvalShape

                        MyOvalShape.Parent = Forma
                        MyOvalShape.BorderWidth = 2
                        MyOvalShape.Left = sakumsX
                        MyOvalShape.Top = sakumsY
                        MyOvalShape.Width = 10
                        MyOvalShape.Height = 10
                        MyOvalShape.Enabled = False
                        MyOvalShape.Name = "ObjektsAplis"
                        MyOvalShape.Width = e.X - MyOvalShape.Left
                        MyOvalShape.Height = e.Y - MyOvalShape.Top
                        Forma.Tag = "Zimejums;" & "ObjektsAplis;" & CInt(MyOvalShape.BorderColor.ToKnownColor()) & ";" & MyOvalShape.Top & ";" & MyOvalShape.Left & ";" & MyOvalShape.Width & ";" & MyOvalShape.Height

                        ' Unlike the rectangle branch, shouldpaint stays True here, and only the
                        ' next MouseUp lets another oval be created.
                        PeleNospiesta = False
                        PeleAtlaista = False
                    End If
                End If


                If Form1.KoZimet = "Linija" Then

                    If PeleAtlaista Then

                        Dim Forma As New PowerPacks.ShapeContainer
                        Forma.Parent = Me
                        Forma.Tag = "ObjektsLinija"
                        Forma.Name = "ObjektsLinija"
                        Dim shape As New PowerPacks.LineShape

                        shape.Parent = Forma
                        shape.BorderWidth = 2.0
                        shape.X1 = sakumsX
                        shape.Y1 = sakumsY

                        shape.Enabled = False
                        shape.Name = "ObjektsLinija"
                        shape.X2 = e.X
                        shape.Y2 = e.Y
                        ' A line's record holds its endpoints in X1;Y1;X2;Y2 order instead of top,
                        ' left, width and height.
                        Forma.Tag = "Zimejums;" & "ObjektsLinija;" & CInt(shape.BorderColor.ToKnownColor()) & ";" & shape.X1 & ";" & shape.Y1 & ";" & shape.X2 & ";" & shape.Y2
                        PeleNospiesta = False
                        PeleAtlaista = False
                    End If

                End If

                If Form1.KoZimet = "Skices" Then
                    Dim g As Graphics = Me.CreateGraphics()
                    g.Dispose()
                End If
            End If
        End If
    End Sub

    Private Sub Rezgis_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp, Panel1.MouseUp
        ' MouseUp is also wired to Panel1, so releasing over the panel arms shape creation as
        ' well.
        Form1.ScrollVieta()
        PeleAtlaista = True
    End Sub
    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork

    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Rezgis_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles MyBase.Scroll

    End Sub

    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Rezgis_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint

    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)

    End Sub
    Private Sub Panel1_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs)

    End Sub
    ''' <summary>
    ''' Paints Panel1 in layers: the grid, the rod chain with its labels, background bands along the
    ''' top and left at the current scroll offset, and the ruler text on top of those bands.
    ''' </summary>
    Private Sub DoubleBufferPanel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

        Dim gridPen As Pen = New Pen(Brushes.LightGray, 1)

        Dim x1 = 0
        Dim y1 = 0
        Dim x2 = 0
        Dim y2 = 0
        Dim brush2 As SolidBrush = New SolidBrush(Color.Black)
        Dim stringFormat As New StringFormat()
        stringFormat.Alignment = StringAlignment.Near

        Dim HorizontalLine As Integer
        Dim stienaGarums As Decimal

        ' 501 vertical lines at x = 100, 200 … 50100, each from y = 100 to 3600, one per 100
        ' pixels.
        For i = 0 To 500 Step 1
            x1 = x1 + 100
            y1 = 100
            x2 = x2 + 100
            y2 = 3600
            e.Graphics.DrawLine(gridPen, x1, y1, x2, y2)
        Next

        ' After the loop x2 is 50100, which becomes the right end of every horizontal line.
        HorizontalLine = x2

        x1 = 0
        y1 = 0
        x2 = 0
        y2 = 0

        ' 36 horizontal lines at y = 100 … 3600, spanning x = 100 to 50100.
        For i = 0 To 35 Step 1
            x1 = 100
            y1 = y1 + 100
            x2 = HorizontalLine
            y2 = y2 + 100
            e.Graphics.DrawLine(gridPen, x1, y1, x2, y2)
        Next

        x1 = 0
        y1 = 0
        x2 = 0
        y2 = 0

        Dim cX1 As Integer = 100
        Dim cY1 As Integer = 100
        Dim cX2 As Integer = 0
        Dim cY2 As Integer = 0

        ' The chain starts at the grid's left edge, PirmaStienaDzilums pixels below the top line.
        cY1 = 100 + Form1.ProjektaParametri.PirmaStienaDzilums
        stienaGarums = Form1.ProjektaParametri.StienaGarums

        Dim rod As Pen = New Pen(Brushes.DeepSkyBlue, 8)

        For i = 0 To Tabula.DataGridView1.Rows.Count - 1 Step 1
            ' Procenti is the slope in percent of the rod's length, as in the export. StienaGarums
            ' is the segment length in pixels, at 100 pixels per metre. Example: a length of 300
            ' at 10 gives dy = 0.10 * 300 = 30 and dx = sqrt(90000 - 900) ≈ 298.5.
            Tabula.DataGridView1.Rows.Item(i).Cells.Item("Yass").Value = CDbl(stienaGarums) * Tabula.DataGridView1.Rows.Item(i).Cells.Item("Procenti").Value / 100
            Tabula.DataGridView1.Rows.Item(i).Cells.Item("Xass").Value = Math.Sqrt(CDbl(stienaGarums) ^ 2 - Tabula.DataGridView1.Rows.Item(i).Cells.Item("Yass").Value ^ 2)

            ' Yass and Xass are recomputed from Procenti on each paint before the offset is added,
            ' so repeated paints do not compound the stored values.
            Tabula.DataGridView1.Rows.Item(i).Cells.Item("Yass").Value = cY1 + Tabula.DataGridView1.Rows.Item(i).Cells.Item("Yass").Value
            Tabula.DataGridView1.Rows.Item(i).Cells.Item("Xass").Value = cX1 + Tabula.DataGridView1.Rows.Item(i).Cells.Item("Xass").Value

            ' Endpoints are rounded to whole pixels for drawing, and the next segment starts from
            ' the rounded values.
            cX2 = (CInt(Tabula.DataGridView1.Rows.Item(i).Cells.Item("Xass").Value))
            cY2 = (CInt(Tabula.DataGridView1.Rows.Item(i).Cells.Item("Yass").Value))

            ' Odd rows get dark blue and even rows get blue, so neighbouring segments can be told
            ' apart. The pen before this row's is let go first.
            rod.Dispose()
            If i And 1 Then
                rod = New Pen(Brushes.DarkBlue, 4)
            Else
                rod = New Pen(Brushes.Blue, 4)
            End If


            ' A Bistams value of 1 overrides the alternating colours with red.
            If Tabula.DataGridView1.Rows.Item(i).Cells.Item("Bistams").Value = 1 Then
                rod.Dispose()
                rod = New Pen(Brushes.Red, 4)
            End If

            e.Graphics.DrawLine(rod, cX1, cY1, cX2, cY2)

            Dim Augstums As RectangleF = New RectangleF(cX2 - 10, cY2 + 10, 50, 50)
            ' Depth is measured from the chain's starting level. Example: PirmaStienaDzilums 200
            ' and cY2 330 give h=0.3, which is also stored in DzilumsKol.
            e.Graphics.DrawString("h=" & ((cY2 - 100 - Form1.ProjektaParametri.PirmaStienaDzilums) / 100), Me.Font, brush2, Augstums, stringFormat)
            Tabula.DataGridView1.Rows.Item(i).Cells.Item("DzilumsKol").Value = ((cY2 - 100 - Form1.ProjektaParametri.PirmaStienaDzilums) / 100).ToString() + " m"
            Dim Garums As RectangleF = New RectangleF(cX2 - 10, cY2 + 25, 150, 150)
            ' L is the horizontal distance from the grid's left edge, e.g. cX2 398 gives 2.98 m.
            e.Graphics.DrawString("L=" & ((cX2 - 100) / 100) & " m.", Me.Font, brush2, Garums, stringFormat)
            Dim SlipumaData As RectangleF = New RectangleF(cX2 - 150, cY2, 150, 150)
            e.Graphics.DrawString(Main1.LanguageText("Slīpums =") & Tabula.DataGridView1.Rows.Item(i).Cells.Item("Procenti").Value & " %", Me.Font, brush2, SlipumaData, stringFormat)
            cX1 = Tabula.DataGridView1.Rows.Item(i).Cells.Item("Xass").Value
            cY1 = Tabula.DataGridView1.Rows.Item(i).Cells.Item("Yass").Value
        Next

        ' The bands are placed at the absolute scroll offset of Form1.Rezgis1, so they cover the
        ' grid at the visible top and left edges and the rulers stay in view while scrolling.
        Dim bandBrush As SolidBrush = New SolidBrush(Main1.SplitContainer1.BackColor)
        Dim verticalBand As New Rectangle(Math.Abs(Form1.Rezgis1.AutoScrollPosition.X), Math.Abs(Form1.Rezgis1.AutoScrollPosition.Y), 35, Form1.Rezgis1.Height)
        e.Graphics.FillRectangle(bandBrush, verticalBand)


        Dim horizontalBand As New Rectangle(Math.Abs(Form1.Rezgis1.AutoScrollPosition.X), Math.Abs(Form1.Rezgis1.AutoScrollPosition.Y), Form1.Rezgis1.Width, 16)
        e.Graphics.FillRectangle(bandBrush, horizontalBand)

        x1 = 0
        y1 = 0
        x2 = 0
        y2 = 0

        For i = 0 To 500 Step 1
            x1 = x1 + 100
            y1 = 100
            x2 = x2 + 100
            y2 = 3600
            ' Label i sits 7 pixels left of vertical line i, which lies at x = 100·(i+1), so "0
            ' m." marks the grid's left edge.
            Dim newRectangleF As RectangleF = New RectangleF(x1 - 7, (Math.Abs(Form1.Rezgis1.AutoScrollPosition.Y) + 1), 50, 50)
            e.Graphics.DrawString(i & " m.", Me.Font, brush2, newRectangleF, stringFormat)
        Next



        x1 = 0
        y1 = 0
        x2 = 0
        y2 = 0

        ' The division gives a Double and assigning it to an Integer rounds to even, so 250 pixels
        ' gives 2, not 3.
        Dim plakne As Integer = (Form1.ProjektaParametri.PirmaStienaDzilums / 100)

        For i = 0 To 35 Step 1
            x1 = 100
            y1 = y1 + 100
            x2 = HorizontalLine
            y2 = y2 + 100

            Dim newRectangleF As RectangleF = New RectangleF((Math.Abs(Form1.Rezgis1.AutoScrollPosition.X) + 1), y1 - 10, 50, 50)
            ' Labels count from the chain's starting level. Example: plakne 2 labels y = 100 as -2
            ' m and y = 300, where the rods begin, as 0 m.
            e.Graphics.DrawString((i - plakne) & " m.", Me.Font, brush2, newRectangleF, stringFormat)
        Next

        e.Dispose()
        brush2.Dispose()
        stringFormat.Dispose()
        gridPen.Dispose()
        rod.Dispose()
        bandBrush.Dispose()
    End Sub
 
    ''' <summary>
    ''' Panel moves trigger a repaint of the whole control, so the grid and the rulers pinned to the
    ''' scroll offset are redrawn for the panel's new position.
    ''' </summary>
    Private Sub Panel1_Move(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel1.Move
        Me.Refresh()
    End Sub
End Class

''' <summary>
''' A Panel that turns on double buffering in its constructor, so each repaint is drawn off-screen
''' first and shown in one step without flicker.
''' </summary>
Public Class DoubleBufferPanel
    Inherits Panel

    Public Sub New()
        DoubleBuffered = True
    End Sub

End Class
