''' <summary>
''' The rules the jobs rest on: the angle check, the % cell's range, the text table and the
''' settings, and the .ecdx files that Open must take.
''' </summary>
<Collection("Caurdure")>
Public Class RuleTests

    ''' <summary>
    ''' Puts rods with these slopes into the table, runs the check from the given row and returns
    ''' the slopes and the danger flags.
    ''' </summary>
    Private Shared Function Checked(ByVal fromRow As Integer, ByVal ParamArray slopes() As Decimal) As String
        ' Starting a new project empties the table, so only the rods added below are checked, as
        ' the exact strings asserted further down show.
        Main.NewToolStripButton.PerformClick()
        Dim grid = Forms.Tabula.DataGridView1
        For Each slope In slopes
            ' Rows.Add returns the index of the new row, which is used to set that row's % cell.
            grid.Rows(grid.Rows.Add()).Cells("Procenti").Value = slope
        Next
        Forms.Tabula.ParbauditLenkus(fromRow)
        ' Joins the slopes with spaces and marks a rod with "!" where its Bistams cell is 1, for
        ' example "17! 23".
        Return String.Join(" ", grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("Procenti").Value & If(r.Cells("Bistams").Value = 1, "!", "")))
    End Function

    <Fact>
    Public Sub AngleCheck_FirstRodLimitsAndStepsOfAtMostMaxliekums()
        Run(Sub()
                ' Steps of 6 pass, so no rod is flagged.
                Assert.Equal("18 24 30", Checked(0, 18, 24, 30))
                Assert.Equal("26", Checked(0, 26))
                ' 17 is below the first rod's range, 30 rises 7 from 23, and the last 17 falls 7
                ' from 24, so those three are flagged. The falls of 6, from 30 to 24, and the rise
                ' of 6, from 17 to 23, pass.
                Assert.Equal("17! 23 30! 24 17!", Checked(0, 17, 23, 30, 24, 17))
                ' 26 passed above but 27 is flagged, so with these settings the first rod must lie
                ' from 18 to 26.
                Assert.Equal("27!", Checked(0, 27))
            End Sub)
    End Sub

    <Fact>
    Public Sub MinAngles_RodsBelowTheEditedOneDropByMaxliekumsDownToMinus100()
        Run(Sub()
                Dim grid = Forms.Tabula.DataGridView1
                Main.NewToolStripButton.PerformClick()
                Try
                    ' When this box is checked, the check lowers the rods after the edited one.
                    Forms.Tabula.CheckBox1.Checked = True
                    For Each slope In {22, 30, 0, 0}
                        grid.Rows(grid.Rows.Add()).Cells("Procenti").Value = slope
                    Next
                    ' Checking from row 1 keeps 30 and fills the rods below it with 30−6=24 and
                    ' 24−6=18.
                    Forms.Tabula.ParbauditLenkus(1)
                    Assert.Equal({22, 30, 24, 18}, grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CInt(r.Cells("Procenti").Value)))
                    grid.Rows(0).Cells("Procenti").Value = -97
                    ' −97−6 would be −103, so the next rod is held at −100, and so are the rods
                    ' after it.
                    Forms.Tabula.ParbauditLenkus(0)
                    Assert.Equal({-97, -100, -100, -100}, grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CInt(r.Cells("Procenti").Value)))
                Finally
                    ' The box is unchecked in Finally because every test shares these same forms.
                    Forms.Tabula.CheckBox1.Checked = False
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub PercentCell_OfAnOpenedRodTakesDecimalsOnlyFromMinus100To100AndKeepsItsSlopeWhenEmptied()
        Dim path = Temp("stienis.ecdx")
        Run(Sub()
                Main.NewToolStripButton.PerformClick()
                ' Button1 gives the project its first rod, so row 0 exists once the saved file is
                ' reopened.
                Forms.Tabula.Button1.PerformClick()
            End Sub)
        Answering(Sub() Main.SaveToolStripButton.PerformClick(), path)
        Answering(Sub() Main.OpenToolStripButton.PerformClick(), path)
        Run(Sub()
                Dim grid = Forms.Tabula.DataGridView1
                For Each typed In {"", "100", "-100", "101", "-100.5", "abc"}
                    ' The event arguments' constructor is not public, so reflection builds them
                    ' for the % column, row 0 and the typed text.
                    Dim check = CType(Activator.CreateInstance(GetType(DataGridViewCellValidatingEventArgs), Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public, Nothing, New Object() {grid.Columns("Procenti").Index, 0, typed}, Nothing), DataGridViewCellValidatingEventArgs)
                    Raise(grid, "OnCellValidating", check)
                    ' Empty text passes. Non-numeric text must be cancelled, and so must any
                    ' number whose size is over 100: "101", "-100.5" and "abc" fail, while "100"
                    ' and "-100" pass.
                    Assert.True(check.Cancel = (typed <> "" AndAlso (Not IsNumeric(typed) OrElse Math.Abs(Val(typed)) > 100)), typed)
                Next
                Assert.True(TypeSlope(0, "22.5"))
                ' Emptying the cell is refused, and the rod keeps the 22.5 typed just before.
                Assert.False(TypeSlope(0, ""))
                Assert.Equal(22.5D, grid.Rows(0).Cells("Procenti").Value)
                Assert.Equal("Stienis nr. 1 = 22.5%", Main.StienuSaraksts.Parametri.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub TextsAndParameters_UnknownOnesAreAddedAndTheLanguageColumnIsRead()
        Run(Sub()
                Dim texts = Main.DataSet1.Language
                Dim before = texts.Rows.Count
                Assert.Equal("Jauns teksts", Main.LanguageText("Jauns teksts"))
                Assert.Equal(before + 1, texts.Rows.Count)
                Dim row = texts.Single(Function(r) r.Latvian = "Jauns teksts")
                ' An unknown Latvian text is added with the same words copied into the English and
                ' German columns.
                Assert.Equal("Jauns teksts|Jauns teksts", row.English & "|" & row.German)
                row.English = "New text"
                row.German = "Neuer Text"
                Try
                    ' The Language setting picks the column that LanguageText reads.
                    Main.Language = "English"
                    Assert.Equal("New text", Main.LanguageText("Jauns teksts"))
                    Main.Language = "German"
                    Assert.Equal("Neuer Text", Main.LanguageText("Jauns teksts"))
                Finally
                    Main.Language = "Latvian"
                    texts.Rows.Remove(row)
                End Try
                Assert.Equal("Jauns teksts", Main.LanguageText("Jauns teksts"))
                texts.Rows.Remove(texts.Single(Function(r) r.Latvian = "Jauns teksts"))

                Dim settings = Main.DataSet1.DefaultSettings
                Assert.Equal("7", Main.ParameterValue("JaunsParametrs", "7"))
                ' The first call stored 7, so the default of 8 passed here is ignored.
                Assert.Equal("7", Main.ParameterValue("JaunsParametrs", "8"))
                settings.Rows.Remove(settings.Single(Function(r) r.Parameter = "JaunsParametrs"))
                ' A parameter that already exists returns its stored 300, not the default passed
                ' in.
                Assert.Equal("300", Main.ParameterValue("StienaGarums", "1"))
            End Sub)
    End Sub

    <Fact>
    Public Sub Ecdx_AProjectWithNothingDrawnOpens()
        Dim path = Temp("tukss.ecdx")
        Run(Sub() Main.NewToolStripButton.PerformClick())
        Answering(Sub() Main.SaveToolStripButton.PerformClick(), path)
        Run(Sub()
                ' The project is changed after saving, so opening the empty file must undo these
                ' changes.
                Forms.Tabula.Button1.PerformClick()
                Main.ToolStripButton3.PerformClick()
            End Sub)
        Answering(Sub() Main.OpenToolStripButton.PerformClick(), path)
        Run(Sub()
                Assert.Equal(0, Forms.Tabula.DataGridView1.Rows.Count)
                ' The panel must hold only the rod list, with no drawing left over.
                Assert.Equal({CType(Main.StienuSaraksts, Control)}, Forms.Form1.Rezgis1.Panel1.Controls.Cast(Of Control))
                Assert.Equal("Nenosaukts Projekts", Forms.Form1.ProjektaParametri.Nosaukums)
            End Sub)
    End Sub

    <Fact>
    Public Sub Ecdx_AFileWithoutTheFirstDepthOpensWithDepth0()
        Dim path = Temp("vecs.ecdx")
        ' The file has no PirmaStienaDzilums element.
        IO.File.WriteAllText(path, "<CaurduresProjekts><Generaldata><Objekts>Vecs</Objekts><StienaGarums>200</StienaGarums>" &
                             "<PirmaStienaMINlenkis>10</PirmaStienaMINlenkis><PirmaStienaMAXlenkis>30</PirmaStienaMAXlenkis>" &
                             "<StienaMAXlenkis>4</StienaMAXlenkis></Generaldata></CaurduresProjekts>")
        ' The depth is set to 150 first, so a 0 after opening shows the value was reset, not kept.
        Run(Sub() Forms.Form1.ProjektaParametri.PirmaStienaDzilums = 150)
        Answering(Sub() Main.OpenToolStripButton.PerformClick(), path)
        Run(Sub()
                Dim p = Forms.Form1.ProjektaParametri
                Assert.Equal("Vecs 200 10 30 4 0", String.Join(" ", p.Nosaukums, p.StienaGarums, p.MINliekumsPirmais, p.MAXliekumsPirmais, p.MAXliekums, p.PirmaStienaDzilums))
            End Sub)
    End Sub
End Class
