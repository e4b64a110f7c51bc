''' <summary>
''' One test a job of shared/JOBS.md, through the program's own forms as Main1 joins them.
''' </summary>
<Collection("Caurdure")>
Public Class JobTests

    Private Shared Function Rows() As DataGridViewRowCollection
        Return Forms.Tabula.DataGridView1.Rows
    End Function

    Private Shared Function Drawn() As List(Of Control)
        ' Each call returns a fresh list, so a list taken earlier stays as it was. Job6 takes one
        ' before a key press and compares it element by element with a later one.
        Return Forms.Form1.Rezgis1.Panel1.Controls.Cast(Of Control).ToList()
    End Function

    Private Shared Sub AddRods(ByVal count As Integer)
        For i = 1 To count
            ' Each click of Tabula's Button1 adds one rod. Job4 shows that each new rod gets 22%,
            ' which lies inside the default first-rod bounds of 18 to 26 set in Job2.
            Forms.Tabula.Button1.PerformClick()
        Next
        Pump()
    End Sub

    <Fact>
    Public Sub Job1_Start_Main1OpensWithGridTableAndRodList()
        Run(Sub()
                ' The title is the translated text for "Caurdures plānošana." followed by the
                ' version, so the check holds in whichever language is set.
                Assert.Equal(Main.LanguageText("Caurdures plānošana.") & " (Version : 1.04.02)", Main.Text)
                Assert.Contains(Forms.Form1, Main.SplitContainer1.Panel1.Controls.Cast(Of Control))
                Assert.Contains(Forms.Tabula, Main.SplitContainer1.Panel2.Controls.Cast(Of Control))
                ' The rod list is a control on the grid's Panel1 from the start. Job2 and Job7
                ' show it is the one drawn control that New and delete leave in place.
                Assert.Contains(Main.StienuSaraksts, Drawn)
                ' The status bar shows the language name, and Job11 double-clicks this same label
                ' to switch the language.
                Assert.Equal(Main.Language, Main.ToolStripStatusLabel1.Text)
                Assert.Equal(Main.LanguageText("Parametri"), Main.GroupBox1.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub Job2_New_ClearsTheDrawingAndResetsTheParameters()
        Run(Sub()
                Main.ToolStripButton3.PerformClick()
                AddRods(2)
                Forms.Form1.ProjektaParametri.StienaGarums = 100
                ' Two rods, a changed rod length and an added and clicked oval give New something
                ' to reset in each place checked below: the drawing, the scroll, the table and the
                ' parameters.
                Click(Drawn.OfType(Of Global.Caurdure.OvalsAplis).Single().ShapeContainer1, 50, 50)
                Main.NewToolStripButton.PerformClick()
                Assert.Equal({CType(Main.StienuSaraksts, Control)}, Drawn)
                Assert.Equal(Point.Empty, Forms.Form1.Rezgis1.AutoScrollPosition)
                Assert.Equal(0, Rows.Count)
                Dim p = Forms.Form1.ProjektaParametri
                Assert.Equal("Nenosaukts Projekts", p.Nosaukums)
                ' These are the defaults: a rod length of 300 cm, a first-rod slope from 18% to
                ' 26%, and at most a 6% change from rod to rod. The slope checks of Job4 and Job5
                ' build on them.
                Assert.Equal({300D, 18D, 26D, 6D}, {p.StienaGarums, p.MINliekumsPirmais, p.MAXliekumsPirmais, p.MAXliekums})
            End Sub)
        Dim closed As Global.Caurdure.Main1 = Nothing
        ' Nothing has changed since New, so closing asks nothing and no message box is answered.
        ' Job12 shows the question that an added rod brings.
        Assert.Empty(Answering(Sub()
                                   closed = Main()
                                   closed.Close()
                               End Sub))
        Assert.True(closed.IsDisposed)
        ' The window just closed is disposed, so Main.Show brings a main window back for the jobs
        ' that follow.
        Run(Sub() Main.Show())
    End Sub

    <Fact>
    Public Sub Job3_ProjectParameters_ShownOnAClickAndTheirEditsRedrawThePath()
        Run(Sub()
                Main.NewToolStripButton.PerformClick()
                AddRods(1)
                ' SelectedObject is cleared before each click, so each of the two places is shown
                ' to select the parameters on its own.
                Main.PropertyGrid1.SelectedObject = Nothing
                Raise(Forms.Form1.Rezgis1.Panel1, "OnMouseClick", Mouse(300, 300))
                Assert.Same(Forms.Form1.ProjektaParametri, Main.PropertyGrid1.SelectedObject)
                Main.PropertyGrid1.SelectedObject = Nothing
                Raise(Main.SplitContainer1.Panel2, "OnMouseClick", Mouse(300, 300))
                Assert.Same(Forms.Form1.ProjektaParametri, Main.PropertyGrid1.SelectedObject)
                EditProperty("StienaGarums", 500)
                ' The expected depths fit a running sum of rod length times slope: 500 cm at the
                ' default 22% is 110 cm, written as 1.1 m.
                Assert.Equal("1.1 m", Rows(0).Cells("DzilumsKol").Value)
                EditProperty("PirmaStienaDzilums", 200)
                ' The start depth moves only the rod's Yass: it becomes 410 while the depth column
                ' stays at 1.1 m, so DzilumsKol counts only the drop along the rods.
                Assert.Equal(410, CInt(Rows(0).Cells("Yass").Value))
                Assert.Equal("1.1 m", Rows(0).Cells("DzilumsKol").Value)
            End Sub)
    End Sub

    <Fact>
    Public Sub Job4_RodTable_AddEditCheckAndRemove()
        Run(Sub()
                Main.NewToolStripButton.PerformClick()
                AddRods(3)
                ' Each new rod takes 22%, and 300 cm at 22% gives the first rod's 0.66 m.
                Assert.Equal({22, 22, 22}, Rows.Cast(Of DataGridViewRow).Select(Function(r) CInt(r.Cells("Procenti").Value)))
                Assert.Equal("Stienis nr. 1 = 22%" & vbNewLine & "Stienis nr. 2 = 22%" & vbNewLine & "Stienis nr. 3 = 22%", Main.StienuSaraksts.Parametri.Text)
                Assert.Equal("0.66 m", Rows(0).Cells("DzilumsKol").Value)
                ' 30% after 22% is a change of 8, above the default limit of 6. The third rod is
                ' therefore flagged in Bistams and its slope cell is painted red.
                Assert.True(TypeSlope(2, "30"))
                Assert.Equal(1, Rows(2).Cells("Bistams").Value)
                Dim grid = Forms.Tabula.DataGridView1
                Dim cell = grid.GetCellDisplayRectangle(grid.Columns("Procenti").Index, 2, False)
                ' Clearing the selection keeps the selection colour from covering the red cell.
                ' The test reads the pixel three points in from the cell's left edge, at mid
                ' height, from the grid drawn to a bitmap.
                grid.ClearSelection()
                Using picture As New Bitmap(grid.Width, grid.Height)
                    grid.DrawToBitmap(picture, New Rectangle(0, 0, grid.Width, grid.Height))
                    Assert.Equal(Color.Red.ToArgb, picture.GetPixel(cell.X + 3, cell.Y + cell.Height \ 2).ToArgb)
                End Using
                Assert.True(TypeSlope(1, "22.5"))
                ' The running sum again: 66 cm plus 300 × 22.5% = 67.5 cm gives 133.5 cm, shown
                ' rounded as 1.34 m.
                Assert.Equal("1.34 m", Rows(1).Cells("DzilumsKol").Value)
                ' An empty slope is refused: TypeSlope reports False and the cell keeps 22.5.
                Assert.False(TypeSlope(1, ""))
                Assert.Equal(22.5D, Rows(1).Cells("Procenti").Value)
                Assert.Equal("Stienis nr. 1 = 22%" & vbNewLine & "Stienis nr. 2 = 22.5%" & vbNewLine & "Stienis nr. 3 = 30%", Main.StienuSaraksts.Parametri.Text)
                ' Button2 removes the last rod, here the third, and the rod list's text loses that
                ' rod's line.
                Forms.Tabula.Button2.PerformClick()
                Assert.Equal(2, Rows.Count)
                Assert.Equal("Stienis nr. 1 = 22%" & vbNewLine & "Stienis nr. 2 = 22.5%", Main.StienuSaraksts.Parametri.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub Job5_Path_RodsChainedWithLabelsAndColours()
        Run(Sub()
                Main.NewToolStripButton.PerformClick()
                AddRods(3)
                Rows(2).Cells("Procenti").Value = 10
                ' The value was set from code, so the rod check and a redraw are called directly
                ' before the coordinates are read.
                Forms.Tabula.ParbauditLenkus(1)
                Forms.Form1.Rezgis1.Refresh()
                Pump()
                ' Yass steps down by 66 and then 30, that is 300 cm at 22% and then at 10%.
                Assert.Equal({166, 232, 262}, Rows.Cast(Of DataGridViewRow).Select(Function(r) CInt(r.Cells("Yass").Value)))
                ' Xass steps by 293 and then 298, which fit 300 divided by √(1 + s²) for s = 0.22
                ' and s = 0.10. The first rod's 393 and 166 therefore put its start at (100, 100).
                Assert.Equal({393, 686, 984}, Rows.Cast(Of DataGridViewRow).Select(Function(r) CInt(r.Cells("Xass").Value)))
                ' 0.66 + 0.66 + 0.30 = 1.62 m.
                Assert.Equal("1.62 m", Rows(2).Cells("DzilumsKol").Value)
                Using picture As New Bitmap(1100, 400)
                    Forms.Form1.Rezgis1.Panel1.DrawToBitmap(picture, New Rectangle(0, 0, 1100, 400))
                    ' Each sampled pixel is the middle of one rod. (100+393)/2 and (100+166)/2
                    ' give (246, 133); the next two are (539.5, 199) and (835, 247). The third rod
                    ' is flagged for its 12% change and drawn red.
                    Assert.Equal(Color.Blue.ToArgb, picture.GetPixel(246, 133).ToArgb)
                    Assert.Equal(Color.DarkBlue.ToArgb, picture.GetPixel(540, 199).ToArgb)
                    Assert.Equal(Color.Red.ToArgb, picture.GetPixel(835, 247).ToArgb)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub Job6_Shapes_AddSelectEditDragResizeAndRemove()
        Run(Sub()
                Main.NewToolStripButton.PerformClick()
                Main.ToolStripButton3.PerformClick()
                Click(Drawn.OfType(Of Global.Caurdure.OvalsAplis).Single().ShapeContainer1, 50, 50)
                Main.NewToolStripButton.PerformClick()
                ' The grid is scrolled away from its origin, and no click or drag below moves it.
                Forms.Form1.Rezgis1.AutoScrollPosition = New Point(7700, 1500)
                ' AutoScrollPosition reads back negative and may be clamped to the scroll range,
                ' so the place actually reached is taken from it rather than from the numbers set.
                Dim visible = Forms.Form1.Rezgis1.AutoScrollPosition
                Main.ToolStripButton3.PerformClick()
                Dim oval = Drawn.OfType(Of Global.Caurdure.OvalsAplis).Single()
                ' A new oval lies 35 and 20 pixels from the visible corner. If the position reads
                ' back as (−7700, −1500), the oval's Location in Panel1 is (7735, 1520).
                Assert.Equal(New Point(35 - visible.X, 20 - visible.Y), oval.Location)
                Dim height = oval.Height
                Assert.Equal("Komunikācija", oval.Label1.Text)
                Click(oval.ShapeContainer1, 50, 50)
                Assert.Equal(oval.Name, Main.TextBoxPropertyObject.Text)
                ' Platums sets only the width; the earlier height is checked next to the new width
                ' of 150.
                EditProperty("Platums", 150)
                EditProperty("LinijasKrasa", Color.Green)
                EditProperty("AplaLīnijasBiezums", 4)
                Assert.Equal(New Size(150, height), oval.Size)
                Assert.True(oval.OvalShape1.Visible)
                Assert.False(oval.Kvadrats.Visible)
                Using picture As New Bitmap(150, height)
                    oval.DrawToBitmap(picture, New Rectangle(0, 0, 150, height))
                    ' The oval's left outline at mid height is drawn in the new green.
                    Assert.Equal(Color.Green.ToArgb, picture.GetPixel(1, height \ 2).ToArgb)
                End Using
                Cursor.Position = New Point(400, 300)
                Raise(oval.ShapeContainer1, "OnMouseDown", Mouse(10, 10))
                Raise(oval.ShapeContainer1, "OnMouseMove", Mouse(10, 10))
                Dim grabbed = oval.Location
                ' The cursor and the mouse points both move by (100, 40), so the drag gives the
                ' same shift whichever of the two it follows.
                Cursor.Position = New Point(500, 340)
                Raise(oval.ShapeContainer1, "OnMouseMove", Mouse(110, 50))
                Raise(oval.ShapeContainer1, "OnMouseUp", Mouse(110, 50))
                Assert.Equal(New Point(grabbed.X + 100, grabbed.Y + 40), oval.Location)
                Dim handle = oval.RectangleShape1
                ' The first drag on the handle adds 17 to the width and 7 to the height; the
                ' second drag below adds 10 to each, giving 177 by height + 17.
                Raise(oval.ShapeContainer1, "OnMouseDown", Mouse(handle.Left + 2, handle.Top + 2))
                Raise(oval.ShapeContainer1, "OnMouseMove", Mouse(handle.Left + 22, handle.Top + 12))
                Raise(oval.ShapeContainer1, "OnMouseUp", Mouse(handle.Left + 22, handle.Top + 12))
                Assert.Equal(New Size(167, height + 7), oval.Size)
                Main.ToolStripButton2.PerformClick()
                Dim square = Drawn.OfType(Of Global.Caurdure.OvalsAplis).Single(Function(s) s IsNot oval)
                Pump()
                Assert.Equal("Betona elements", square.Label1.Text)
                Assert.True(square.Kvadrats.Visible)
                ' The handle of a shape other than the selected one resizes its own shape.
                Dim squareSize = square.Size
                Click(square.ShapeContainer1, 50, 50)
                ' These events go to the oval's container although the square was clicked last,
                ' and only the oval changes size.
                Raise(oval.ShapeContainer1, "OnMouseDown", Mouse(handle.Left + 5, handle.Top + 5))
                Raise(oval.ShapeContainer1, "OnMouseMove", Mouse(handle.Left + 15, handle.Top + 15))
                ' The button is released back at the press point, yet the size keeps what the last
                ' move gave it.
                Raise(oval.ShapeContainer1, "OnMouseUp", Mouse(handle.Left + 5, handle.Top + 5))
                Assert.Equal(New Size(177, height + 17), oval.Size)
                Assert.Equal(squareSize, square.Size)
                Main.ToolStripButton4.PerformClick()
                Dim text = Drawn.OfType(Of Global.Caurdure.Teksts).Last()
                Pump()
                Assert.Equal("Teksts", text.Controls(0).Text)
                Click(oval.ShapeContainer1, 50, 50)
                Click(text, 2, 2)
                Assert.Same(text.Parametri, Main.PropertyGrid1.SelectedObject)
                Assert.InRange(Val(text.Parametri.Attālums), 76, 80)
                EditProperty("Text", "Gāzes vads")
                EditProperty("Color", Color.Red)
                Assert.Equal("Gāzes vads", text.Controls(0).Text)
                Assert.Equal(Color.Red, text.Controls(0).ForeColor)
                ' A key removes the oval or square clicked last, and none after a click on a text.
                Dim shown = Drawn()
                ' The key goes to whichever control has the focus now; after a click on a text it
                ' removes nothing.
                Raise(Focused(), "OnKeyPress", New KeyPressEventArgs("x"c))
                Assert.Equal(shown, Drawn)
                For Each shape In {oval, square}
                    Dim others = Drawn.Where(Function(c) c IsNot shape).ToList()
                    Click(shape.ShapeContainer1, 50, 50)
                    Raise(Focused(), "OnKeyPress", New KeyPressEventArgs("x"c))
                    Assert.Equal(others, Drawn)
                Next
                ' No click, drag or removal has moved the scroll. ShapeContainer.OnMouseDown keeps
                ' it in place by focusing the parent with Focus rather than Select.
                Assert.Equal(visible, Forms.Form1.Rezgis1.AutoScrollPosition)
            End Sub)
    End Sub

    <Fact>
    Public Sub Job7_DeleteRemovesTheSelectedObjectButNotTheRodList()
        Run(Sub()
                Main.NewToolStripButton.PerformClick()
                Main.ToolStripButton3.PerformClick()
                Dim oval = Drawn.OfType(Of Global.Caurdure.OvalsAplis).Single()
                ' A press and release on the oval select it for the delete button.
                Raise(oval.ShapeContainer1, "OnMouseDown", Mouse(50, 50))
                Raise(oval.ShapeContainer1, "OnMouseUp", Mouse(50, 50))
                Main.ToolStripButton1.PerformClick()
                Assert.DoesNotContain(oval, Drawn)
                ' Deleting the selected object also clears the property grid.
                Assert.Null(Main.PropertyGrid1.SelectedObject)
                ' Selecting the rod list makes the next delete try to remove it.
                Raise(Main.StienuSaraksts, "OnMouseDown", Mouse(2, 2))
                Raise(Main.StienuSaraksts, "OnMouseUp", Mouse(2, 2))
            End Sub)
        ' This delete opens a message box, so it is answered outside Run. After OK, the rod list
        ' is still drawn.
        Assert.Equal({"Cant remove this element!"}, Answering(Sub() Main.ToolStripButton1.PerformClick(), DialogResult.OK))
        Run(Sub() Assert.Contains(Main.StienuSaraksts, Drawn))
    End Sub

    <Fact>
    Public Sub Job8_SaveAndOpen_BringTheProjectBack()
        Dim path = Temp("projekts.ecdx")
        Dim font As Font = Nothing
        Run(Sub()
                Main.NewToolStripButton.PerformClick()
                Dim p = Forms.Form1.ProjektaParametri
                p.Nosaukums = "Ielas caurdure"
                p.StienaGarums = 250
                p.MINliekumsPirmais = 15
                p.PirmaStienaDzilums = 150
                Main.ToolStripButton3.PerformClick()
                Dim oval = Drawn.OfType(Of Global.Caurdure.OvalsAplis).Single()
                oval.Bounds = New Rectangle(300, 250, 120, 80)
                oval.OvalShape1.BorderWidth = 3
                oval.OvalShape1.BorderColor = Color.Green
                Main.ToolStripButton2.PerformClick()
                Main.ToolStripButton4.PerformClick()
                Dim text = Drawn.OfType(Of Global.Caurdure.Teksts).Last()
                text.Parametri.Text = "Gāzes vads"
                text.Parametri.Color = Color.Red
                ' The font is kept so the reloaded font can be compared with the name it really
                ' got, which may differ from "Tahoma" where that family is substituted.
                font = New Font("Tahoma", 12)
                text.Parametri.Fonts = font
                ' A second, untouched text is added to check that its default black also survives
                ' the save and reopen.
                Main.ToolStripButton4.PerformClick()
                AddRods(2)
                Rows(1).Cells("Procenti").Value = 10
            End Sub)
        Answering(Sub() Main.SaveToolStripButton.PerformClick(), path)
        ' A click after saving changes the selection, so Open has a state to replace.
        Run(Sub() Click(Drawn.OfType(Of Global.Caurdure.OvalsAplis).First().ShapeContainer1, 50, 50))
        Answering(Sub() Main.OpenToolStripButton.PerformClick(), path)
        Run(Sub()
                Dim p = Forms.Form1.ProjektaParametri
                ' The values that were set come back, and the two slope limits that were not set
                ' keep their defaults of 26 and 6.
                Assert.Equal("Ielas caurdure 250 15 26 6 150", String.Join(" ", p.Nosaukums, p.StienaGarums, p.MINliekumsPirmais, p.MAXliekumsPirmais, p.MAXliekums, p.PirmaStienaDzilums))
                Dim shapes = Drawn.OfType(Of Global.Caurdure.OvalsAplis).ToList()
                Dim oval = shapes.Single(Function(s) s.Label2.Text = "Aplis")
                Assert.Equal(New Rectangle(300, 250, 120, 80), oval.Bounds)
                Assert.Equal("Komunikācija", oval.Label1.Text)
                Assert.Equal(3, oval.OvalShape1.BorderWidth)
                Assert.Equal(Color.Green.ToArgb, oval.OvalShape1.BorderColor.ToArgb)
                Assert.Equal("Betona elements", shapes.Single(Function(s) s.Label2.Text = "Kvadrats").Label1.Text)
                ' Opening a project resets the scroll to the origin.
                Assert.Equal(Point.Empty, Forms.Form1.Rezgis1.AutoScrollPosition)
                Dim text = Drawn.OfType(Of Global.Caurdure.Teksts).Single(Function(t) t.Parametri.Text = "Gāzes vads")
                Assert.Equal("Gāzes vads", text.Parametri.Text)
                Assert.Equal(Color.Red.ToArgb, text.Parametri.Color.ToArgb)
                Assert.Equal(font.Name & " 12", text.Parametri.Fonts.Name & " " & text.Parametri.Fonts.Size)
                Assert.Equal("Gāzes vads", text.Controls(0).Text)
                Dim plain = Drawn.OfType(Of Global.Caurdure.Teksts).Single(Function(t) t.Parametri.Text = "Teksts")
                Assert.Equal(Color.Black.ToArgb, plain.Controls(0).ForeColor.ToArgb)
                Assert.Equal({"22", "10"}, Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("Procenti").Value)))
                ' The flags are worked out again on load: 22% followed by 10% is a 12% change,
                ' above the limit of 6.
                Assert.Equal({0, 1}, Rows.Cast(Of DataGridViewRow).Select(Function(r) CInt(r.Cells("Bistams").Value)))
                ' A third rod is added after loading, so the project has unsaved changes for the
                ' saves below.
                Forms.Tabula.Button1.PerformClick()
            End Sub)
        ' Open and Save given Nothing instead of a path must leave the project as it is, as the
        ' counts below show.
        Answering(Sub() Main.OpenToolStripButton.PerformClick(), New Object() {Nothing})
        Answering(Sub() Main.SaveToolStripButton.PerformClick(), New Object() {Nothing})
        ' A save that cannot be written leaves the project unsaved.
        Assert.Equal({"Neizdevās saglabāt !"}, Answering(Sub() Main.SaveToolStripButton.PerformClick(), "/proc/projekts.ecdx", DialogResult.OK))
        Run(Sub()
                Assert.Equal(3, Rows.Count)
                ' There are five drawn controls: the rod list, the oval, the square and the two
                ' texts.
                Assert.Equal(5, Drawn.Count)
                ' xLabots is still True because the failed save under /proc did not mark the
                ' project as saved.
                Assert.True(Forms.Form1.ProjektaParametri.xLabots)
            End Sub)
    End Sub

    <Fact>
    Public Sub Job9_Export_WritesTheDrawingToAJpegAndOpensIt()
        Dim path = Temp("zimejums.jpg")
        ' A record left by an earlier job is deleted first, so only this export's opening can make
        ' the last check pass.
        If IO.File.Exists(OpenedFile) Then IO.File.Delete(OpenedFile)
        Run(Sub()
                Main.NewToolStripButton.PerformClick()
                AddRods(2)
                Main.ToolStripButton3.PerformClick()
                Drawn.OfType(Of Global.Caurdure.OvalsAplis).Single().Location = New Point(500, 150)
                Main.ToolStripButton4.PerformClick()
                Dim text = Drawn.OfType(Of Global.Caurdure.Teksts).Last()
                text.Parametri.Text = "Gāzes vads"
                text.Parametri.Color = Color.Red
                text.Parametri.Fonts = New Font("Tahoma", 12)
                Main.ToolStripButton4.PerformClick()
                Drawn.OfType(Of Global.Caurdure.Teksts).Last().Location = New Point(700, 400)
                Pump()
            End Sub)
        Answering(Sub() Main.PrintPreviewToolStripButton.PerformClick(), path)
        Run(Sub()
                ' The first rod's Yass of 166 shows the rods sit as in Job5, so their midpoint
                ' (246, 133) can be sampled again.
                Assert.Equal(166, CInt(Rows(0).Cells("Yass").Value))
                Using picture As New Bitmap(path)
                    Assert.Equal(Forms.Form1.Rezgis1.Panel1.Size, picture.Size)
                    Dim rod = picture.GetPixel(246, 133)
                    ' JPEG compression shifts colours, so pixels are checked by channel ranges
                    ' instead of the exact colours used in Job5.
                    Assert.True(rod.B > 150 AndAlso rod.R < 100, rod.ToString)
                    ' This pixel is expected on a light grey line of the grid.
                    Dim line = picture.GetPixel(300, 500)
                    Assert.True(line.R > 180 AndAlso line.R < 240 AndAlso line.G > 180 AndAlso line.G < 240, line.ToString)
                    ' This pixel lies just inside the oval's left edge, which was moved to x =
                    ' 500.
                    Dim outline = picture.GetPixel(501, 200)
                    Assert.True(outline.R > 150 AndAlso outline.G < 120, outline.ToString)
                    ' Each text's letters are there in its colour: the red one, the new black one and
                    ' the rod list's blue lines.
                    For Each shown In Drawn.OfType(Of Global.Caurdure.Teksts)
                        Dim letters = 0
                        For x = shown.Left To shown.Right - 1
                            For y = shown.Top To shown.Bottom - 1
                                Dim seen = picture.GetPixel(x, y)
                                ' A pixel counts as a letter when its three channels differ from
                                ' the text's colour by less than 150 in total, which still allows
                                ' for the JPEG shift.
                                If Math.Abs(CInt(seen.R) - shown.Parametri.Color.R) + Math.Abs(CInt(seen.G) - shown.Parametri.Color.G) + Math.Abs(CInt(seen.B) - shown.Parametri.Color.B) < 150 Then letters += 1
                            Next
                        Next
                        ' More than 20 such pixels inside the text's bounds show that the text was
                        ' drawn; the failure message names the text and the count.
                        Assert.True(letters > 20, shown.Parametri.Text & ": " & letters)
                    Next
                End Using
            End Sub)
        ' The exported file was handed on to be opened, and that opening records its path in
        ' OpenedFile.
        Assert.Equal(path, IO.File.ReadAllText(OpenedFile).Trim())
    End Sub

    <Fact>
    Public Sub Job10_Settings_EditDefaultsAndTextsKeptInCaurdureDataIni()
        Dim ini = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "CaurdureData.ini")
        ' The settings dialog's status label shows the folder that holds the ini.
        Run(Sub() Assert.Equal(AppDomain.CurrentDomain.BaseDirectory, Forms.AppSettings.ToolStripStatusLabel1.Text))
        Try
            ' The dialog action types 350 and "Parameters" and closes the dialog. Its FormClosed
            ' handler then ends the edits and saves.
            Answering(Sub() Main.ToolStripButton5.PerformClick(), Settings("350", "Parameters"))
            Dim saved = IO.File.ReadAllText(ini)
            Assert.Contains("<Value>350</Value>", saved)
            Assert.Contains("<English>Parameters</English>", saved)
            ' After a restart the ini is read again, so a new project starts from the saved rod
            ' length.
            Restart()
            Run(Sub()
                    Main.NewToolStripButton.PerformClick()
                    Assert.Equal(350, Forms.Form1.ProjektaParametri.StienaGarums)
                End Sub)
        Finally
            ' The defaults are typed back so that later jobs find them as before: Job2 expects 300
            ' and Job1 the Latvian "Parametri".
            Answering(Sub() Main.ToolStripButton5.PerformClick(), Settings("300", "Parametri"))
        End Try
    End Sub

    ''' <summary>
    ''' Types the rod length and the English text for "Parametri" into the settings dialog.
    ''' </summary>
    Private Shared Function Settings(ByVal rodLength As String, ByVal english As String) As Action(Of Form)
        Return Sub(dialog)
                   Dim settingsDialog = DirectCast(dialog, Global.Caurdure.AppSettings)
                   For Each row As DataGridViewRow In settingsDialog.DataGridView1.Rows
                       ' Rows are found by their Parameter or Latvian text, so their order in the
                       ' ini does not matter.
                       If row.Cells("Parameter").Value = "StienaGarums" Then row.Cells("Value").Value = rodLength
                   Next
                   For Each row As DataGridViewRow In settingsDialog.DataGridView2.Rows
                       If row.Cells("Latvian").Value = "Parametri" Then row.Cells("English").Value = english
                   Next
                   ' Closing is what saves: AppSettings_FormClosed ends both edits and calls
                   ' Main1.SaveSettings.
                   dialog.Close()
               End Sub
    End Function

    <Fact>
    Public Sub Job11_Language_SwitchedInTheStatusBarAndReadAfterARestart()
        Run(Sub()
                ' An English text for Parametri is saved first, so the group box can be seen to
                ' change after the switch.
                Main.DataSet1.Language.Single(Function(r) r.Latvian = "Parametri").English = "Parameters"
                Main.SaveSettings()
            End Sub)
        Try
            ' The double-click answers with a message, and the new language applies only after a
            ' restart.
            Assert.Equal({"Language changed to : English" & vbNewLine & "Restart application"},
                         Answering(Sub() Raise(Main.ToolStripStatusLabel1, "OnDoubleClick", EventArgs.Empty), DialogResult.OK))
            Restart()
            Run(Sub()
                    Assert.Equal("English", Main.ToolStripStatusLabel1.Text)
                    Assert.Equal("Parameters", Main.GroupBox1.Text)
                End Sub)
        Finally
            ' A second double-click switches the language back, and the restart makes the Latvian
            ' text show again.
            Answering(Sub() Raise(Main.ToolStripStatusLabel1, "OnDoubleClick", EventArgs.Empty), DialogResult.OK)
            Restart()
        End Try
        Run(Sub() Assert.Equal("Parametri", Main.GroupBox1.Text))
    End Sub

    <Fact>
    Public Sub Job12_ClosingWithUnsavedChangesAsksAndCancelKeepsTheWindow()
        Run(Sub()
                Main.NewToolStripButton.PerformClick()
                AddRods(1)
            End Sub)
        Dim window As Global.Caurdure.Main1 = Nothing
        ' The added rod leaves unsaved changes, so closing asks first, and Cancel is the answer
        ' given.
        Assert.Equal({"Nesaglabāts projekts, aizvērt?"}, Answering(Sub()
                                                                       window = Main()
                                                                       window.Close()
                                                                   End Sub, DialogResult.Cancel))
        Run(Sub() Assert.True(window.Visible AndAlso Not window.IsDisposed))
    End Sub

    <Fact>
    Public Sub Job13_WebLinkOpensInTheDesktopsBrowser()
        If IO.File.Exists(OpenedFile) Then IO.File.Delete(OpenedFile)
        Run(Sub() Raise(Main.ToolStripStatusLabel3, "OnClick", EventArgs.Empty))
        ' The test waits up to 50 times 100 ms, 5 seconds in all, for the link to be opened.
        For i = 1 To 50
            If IO.File.Exists(OpenedFile) Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.Equal("http://www.drilling-planner.example", IO.File.ReadAllText(OpenedFile).Trim())
    End Sub

    <Fact>
    Public Sub Job14_ComputerInfo_GathersTheFactsAndTheLicenceServerRefuses()
        Dim info As Global.Caurdure.ComputerInfo = Nothing
        Dim finished = False
        Run(Sub()
                info = New Global.Caurdure.ComputerInfo
                AddHandler info.LicenceReiceived, Sub() finished = True
            End Sub)
        ' The test waits up to 300 rounds of 100 ms, 30 seconds in all, with a pump each round so
        ' the licence answer can arrive.
        For i = 1 To 300
            If finished Then Exit For
            Run(Sub() Pump())
            Threading.Thread.Sleep(100)
        Next
        Assert.True(finished)
        For Each fact In {info.ComputerName, info.OS, info.UserName, info.AppName, info.Version, info.ProcessorId, info.UUID}
            Assert.False(String.IsNullOrEmpty(fact))
        Next
        ' The address service answers with the caller's address, which here is the loopback
        ' address.
        Assert.Equal("127.0.0.1", info.PublicIP)
        Assert.Empty(info.Licence)
        ' The licence server sends an empty LicencesList and a refusal naming the computer it was
        ' sent, so this machine's name comes back.
        Assert.Equal("No licence for computer " & Environment.MachineName, info.Description)
    End Sub
End Class
