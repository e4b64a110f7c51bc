''' <summary>
''' Keeps a grid of rows, each holding a percentage in "Procenti", a row number and a "Bistams"
''' flag, and keeps that grid, the form Form1 and a text listing in Main1 in step. Editing a cell,
''' adding a row or removing the last row each set Form1.ProjektaParametri.xLabots, redraw
''' Form1.Rezgis1 and rebuild the listing through UpdateTeksts. Edits and additions also run
''' ParbauditLenkus, which can cascade values down the grid and then flags each row against the
''' limits held in Form1.ProjektaParametri. CellPainting then colours cells from those flags.
''' </summary>
Public Class Tabula


    Private Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

    End Sub

    Private Sub DataGridView1_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellEndEdit
        Form1.ProjektaParametri.xLabots = True
        ' Renumbers only the edited row from its position, so row index 0 shows 1.
        DataGridView1.Rows(e.RowIndex).Cells("StienaNumurs").Value = e.RowIndex + 1


        Me.Cursor = Cursors.WaitCursor

        Me.Cursor = Cursors.Default

        ' Passing the edited row means that, with CheckBox1 checked, every row below it is
        ' rewritten from the new value before the flags are recomputed.
        ParbauditLenkus(e.RowIndex)
        Form1.Rezgis1.Refresh()
        UpdateTeksts()




    End Sub

    ''' <summary>
    ''' Works in two passes: an optional cascade that rewrites values below rowINdeks, then a flag
    ''' pass over every row. The returned string is the fixed msg value in every case, and the
    ''' callers shown here discard it.
    ''' </summary>
    Public Function ParbauditLenkus(ByVal rowINdeks As Integer)
        Dim msg As String = "Kļūda"


        Dim row As Integer
        ' Each row after rowINdeks becomes the row above minus MAXliekums, floored at -100. For
        ' example, with MAXliekums 5 and row 2 edited to 20, row 3 becomes 15 and row 4 becomes
        ' 10. Because the loop runs top-down, each row reads the value just written above it.
        If Me.CheckBox1.Checked Then
            For row = 0 To Me.DataGridView1.RowCount - 1
                If row > rowINdeks Then
                    If row = 0 Then

                    Else
                        Me.DataGridView1.Rows(row).Cells("Procenti").Value = Me.DataGridView1.Rows(row - 1).Cells("Procenti").Value - Form1.ProjektaParametri.MAXliekums
                        If Me.DataGridView1.Rows(row).Cells("Procenti").Value < -100 Then Me.DataGridView1.Rows(row).Cells("Procenti").Value = -100
                    End If
                End If
            Next
        End If


        ' Sets "Bistams" to 1 or 0 on every row, including rows the cascade did not touch.
        For row = 0 To Me.DataGridView1.RowCount - 1
            If row = 0 Then
                ' The first row has no predecessor, so it is checked against the absolute bounds
                ' MINliekumsPirmais..MAXliekumsPirmais instead of a step size.
                If (Me.DataGridView1.Rows(row).Cells("Procenti").Value > Form1.ProjektaParametri.MAXliekumsPirmais) Or (Me.DataGridView1.Rows(row).Cells("Procenti").Value < Form1.ProjektaParametri.MINliekumsPirmais) Then
                    Me.DataGridView1.Rows(row).Cells("Bistams").Value = 1
                Else
                    Me.DataGridView1.Rows(row).Cells("Bistams").Value = 0

                End If

            Else
                ' Every other row is flagged when its step from the row above exceeds MAXliekums
                ' in either direction. For example, 22 followed by 30 with MAXliekums 5 gives a
                ' step of 8, which is flagged. A step of exactly MAXliekums passes.
                If (Me.DataGridView1.Rows(row).Cells("Procenti").Value - Me.DataGridView1.Rows(row - 1).Cells("Procenti").Value > Form1.ProjektaParametri.MAXliekums) Or (Me.DataGridView1.Rows(row).Cells("Procenti").Value - Me.DataGridView1.Rows(row - 1).Cells("Procenti").Value < -Form1.ProjektaParametri.MAXliekums) Then
                    Me.DataGridView1.Rows(row).Cells("Bistams").Value = 1
                Else
                    Me.DataGridView1.Rows(row).Cells("Bistams").Value = 0
                End If
            End If
        Next

        ' The repaint lets CellPainting pick up the new flags.
        Me.DataGridView1.Refresh()

        Return (msg)
    End Function

    Private Sub Tabula_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        GroupBox1.Text = Main1.LanguageText("Caurdures stieņi")
        CheckBox1.Text = Main1.LanguageText("MIN leņķi")
        ' Headers are set by column index, so this depends on the column order.
        DataGridView1.Columns(0).HeaderText = Main1.LanguageText("Stieņa numurs")
        DataGridView1.Columns(5).HeaderText = Main1.LanguageText("Dziļums")

        ' Places this form 10 pixels below the bottom edge of Form1.
        Me.Top = Form1.Top + Form1.Height + 10

    End Sub

    Private Sub Tabula_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Move

    End Sub

    Private Sub DataGridView1_CellPainting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles DataGridView1.CellPainting
        If e.RowIndex < 0 Or e.ColumnIndex < 0 Then Exit Sub
        ' Empty cells keep their default style.
        If e.FormattedValue = "" Then Exit Sub
        If (DataGridView1.Columns(e.ColumnIndex).Name = "Procenti") Or (DataGridView1.Columns(e.ColumnIndex).Name = "StienaNumurs") Or (DataGridView1.Columns(e.ColumnIndex).Name = "DzilumsKol") Then
            ' A flag of 1 colours all three columns of the row red.
            If DataGridView1.Rows(e.RowIndex).Cells("Bistams").Value = 1 Then
                e.CellStyle.BackColor = Color.Red
            Else

                ' Unflagged rows show StienaNumurs and DzilumsKol in silver and Procenti in white.
                If (DataGridView1.Columns(e.ColumnIndex).Name = "StienaNumurs") Or (DataGridView1.Columns(e.ColumnIndex).Name = "DzilumsKol") Then e.CellStyle.BackColor = Color.Silver Else e.CellStyle.BackColor = Color.White
            End If
        End If
    End Sub

    Private Sub DataGridView1_CellParsing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellParsingEventArgs) Handles DataGridView1.CellParsing

    End Sub

    Private Sub DataGridView1_CellValidating(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles DataGridView1.CellValidating
        ' An empty cell passes without a range check. Any other value that is no number, or lies
        ' outside -100..100, cancels the edit and keeps the user in the cell. Mono hands over the
        ' parsed value rather than the edited text, so it is compared as text.
        If Convert.ToString(e.FormattedValue) = "" Then Exit Sub
        If DataGridView1.Columns(e.ColumnIndex).Name = "Procenti" Then

        Else
            Exit Sub
        End If


        If Not IsNumeric(e.FormattedValue) Then
            e.Cancel = True
            Exit Sub
        End If
        ' The bounds are inclusive, so 100 and -100 are accepted.
        If e.FormattedValue > 100 Then e.Cancel = True
        If e.FormattedValue < -100 Then e.Cancel = True
    End Sub

    Private Sub DataGridView1_CellValueNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValueEventArgs) Handles DataGridView1.CellValueNeeded

    End Sub

    Private Sub DataGridView1_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.RowEnter
        If IsDBNull(Me.DataGridView1.Rows(e.RowIndex).Cells("Procenti").Value) Then
            ' An empty value is filled from the row above when the row is entered.
            Me.DataGridView1.Rows(e.RowIndex).Cells("Procenti").Value = DataGridView1.Rows(e.RowIndex - 1).Cells("Procenti").Value
        End If

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Form1.ProjektaParametri.xLabots = True
        DataGridView1.Rows.Add()

        ' The new row's number is the row count, which matches its position because rows are only
        ' added and removed at the end.
        Me.DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells("StienaNumurs").Value = DataGridView1.Rows.Count

        If DataGridView1.Rows.Count = 1 Then
            ' The first row starts at 22 as a Decimal. Later rows copy the last value, and the
            ' check then runs from the row before the new one. With CheckBox1 checked and
            ' MAXliekums 5, a previous value of 22 gives the new row 17.
            Me.DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells("Procenti").Value = 22D
        Else
            Me.DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells("Procenti").Value = Me.DataGridView1.Rows(DataGridView1.Rows.Count - 2).Cells("Procenti").Value
            ParbauditLenkus(DataGridView1.Rows.Count - 2)
        End If


        Form1.Rezgis1.Refresh()

        UpdateTeksts()

    End Sub

    ''' <summary>
    ''' Rebuilds the listing as one line per row in the form "label n = value%", joined with
    ''' newlines.
    ''' </summary>
    Public Sub UpdateTeksts()
        Main1.StienuSaraksts.Parametri.Text = ""


        For i = 0 To DataGridView1.Rows.Count - 1

            If i = 0 Then
                Main1.StienuSaraksts.Parametri.Text = Main1.LanguageText("Stienis nr.") & " " & i + 1 & " = " & Me.DataGridView1.Rows(i).Cells("Procenti").Value.ToString & "%"
            Else
                Main1.StienuSaraksts.Parametri.Text = Main1.StienuSaraksts.Parametri.Text & vbNewLine & Main1.LanguageText("Stienis nr.") & " " & i + 1 & " = " & Me.DataGridView1.Rows(i).Cells("Procenti").Value.ToString & "%"
            End If

        Next
        ' With no rows, the listing shows a heading text in place of the lines.
        If DataGridView1.Rows.Count = 0 Then Main1.StienuSaraksts.Parametri.Text = Main1.LanguageText("Stieņu saraksts")
        Form1.Rezgis1.Refresh()


    End Sub

    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.Enter

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Form1.ProjektaParametri.xLabots = True
        If DataGridView1.Rows.Count > 0 Then
            ' Removes only the last row, so the numbering of the remaining rows stays valid. The
            ' flags are not recomputed here.
            DataGridView1.Rows.RemoveAt(DataGridView1.Rows.Count - 1)
        End If

        Form1.Rezgis1.Refresh()

        UpdateTeksts()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
End Class
