''' <summary>
''' Runs the main window of a horizontal drilling planner: it embeds Form1 (the drawing grid) and
''' Tabula (the rod table) and handles new, open, save, image export, shape creation and deletion.
''' Project state sits in three places: Form1.ProjektaParametri, child controls of
''' Form1.Rezgis1.Panel1 told apart by their Tag strings, and Tabula.DataGridView1 rows whose
''' Procenti gives each rod's slope. Open and save move that state through a two-table XML DataSet,
''' so both must agree on table order and column names. Text and default settings come from
''' DataSet1, read from CaurdureData.ini, and the lookups add any missing key. Main1_Load must run
''' first, and xLabots decides whether closing asks to confirm.
''' </summary>
Public Class Main1

    ''' <summary>
    ''' Read from the "Language" setting in Main1_Load. LanguageText only reacts to "English" and
    ''' "German", so any other value, including the default "Latvian", leaves texts in their Latvian
    ''' key form.
    ''' </summary>
    Public Language As String
    ''' <summary>
    ''' One Teksts instance kept for the window's whole life. NodzesamZimejumus leaves it undisposed
    ''' and adds it back to Panel1, so New and Open reuse it rather than create a second rod list.
    ''' </summary>
    Public StienuSaraksts As New Teksts
    ''' <summary>
    ''' Set only as the last step of Main1_Load. Until then LanguageBindingSource_ListChanged writes
    ''' nothing to the settings file, so list changes raised while settings are read and lookups add
    ''' rows cause no writes.
    ''' </summary>
    Private LoadComplete As Boolean

    Private m_ChildFormNumber As Integer
    ''' <summary>
    ''' Path.Combine with a single argument returns that argument, so this is the program's base
    ''' directory. Main1_Load and SaveSettings append "\CaurdureData.ini" to it.
    ''' </summary>
    Dim TextFilePath As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory)
    ''' <summary>
    ''' Holds the ShapeContainer found on Panel1 while the JPEG export draws line shapes.
    ''' </summary>
    Dim linija As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    ''' <summary>
    ''' Starts as "None" in BackgroundWorker1_DoWork and is replaced by whatever text the licence
    ''' server sends back.
    ''' </summary>
    Dim SoftwareLicenceLevel As String

    ''' <summary>
    ''' Starts a blank project. Besides the New button, OpenFile and Main1_Load reach it through
    ''' PerformClick. Each limit comes from ParameterValue, which stores the given default when the
    ''' key is missing. So on a first run "StienaGarums" is saved as "300" and converted back to 300
    ''' here. A stored value that Convert.ToInt16 cannot parse throws here.
    ''' </summary>
    Private Sub ShowNewForm(ByVal sender As Object, ByVal e As EventArgs) Handles NewToolStripButton.Click

        NodzesamZimejumus()

        Form1.ProjektaParametri.Nosaukums = LanguageText("Nenosaukts Projekts")
        Form1.ProjektaParametri.StienaGarums = Convert.ToInt16(ParameterValue("StienaGarums", 300))
        Form1.ProjektaParametri.MINliekumsPirmais = Convert.ToInt16(ParameterValue("MINliekumsPirmais", 18))
        Form1.ProjektaParametri.MAXliekumsPirmais = Convert.ToInt16(ParameterValue("MAXliekumsPirmais", 26))
        Form1.ProjektaParametri.MAXliekums = Convert.ToInt16(ParameterValue("MAXliekums", 6))

        ' Clears the unsaved-changes flag, so closing a fresh project does not ask to confirm.
        Form1.ProjektaParametri.xLabots = False

        ' Removes every rod row, so a new project and a loaded one start from an empty rod table.
        Tabula.DataGridView1.Rows.Clear()
        Form1.Rezgis1.Panel1.Refresh()

    End Sub

    ''' <summary>
    ''' Empties Panel1 and puts the shared rod list back at 120,250 with size 50x16. ShowNewForm and
    ''' OpenFile both call it, so an Open clears the drawing twice: once through New and once
    ''' directly. Tabula.CheckBox1 is unchecked before the controls go.
    ''' </summary>
    Private Sub NodzesamZimejumus()

        'Nodzēšam stienu sarakstu
        Tabula.CheckBox1.Checked = False
        ' Controls.Clear detaches child controls without disposing them, so the drawn shapes are
        ' disposed first, and the same StienuSaraksts instance can be added again below.
        For Each zimejums As Control In Form1.Rezgis1.Panel1.Controls.Cast(Of Control).ToArray()
            ' The loop walks a snapshot array because disposing a child control removes it from
            ' Panel1.Controls. Changing the live collection while enumerating it would skip
            ' controls or throw.
            If zimejums IsNot StienuSaraksts Then zimejums.Dispose()
        Next
        Form1.Rezgis1.Panel1.Controls.Clear()

        'Pievienojam stienu sarakstu un atgūstam parametrus (Parametrs - 23.01.2012)
        StienuSaraksts.Parametri.Zīmējums = "StienuSaraksts"
        ' ToolStripButton1_Click refuses to delete anything whose Name is "StienuSaraksts". The
        ' JPEG export finds the rod list by this Tag and draws it.
        StienuSaraksts.Name = "StienuSaraksts"
        StienuSaraksts.Tag = "StienuSaraksts"
        StienuSaraksts.Parametri.Text = LanguageText("Stienu saraksts")
        StienuSaraksts.Parametri.Color = Color.Blue
        StienuSaraksts.Refresh()
        ' The control is added to Panel1 before Left, Top and size are set, so the position is in
        ' Panel1's coordinates.
        Form1.Rezgis1.Panel1.Controls.Add(StienuSaraksts)
        StienuSaraksts.Left = 120
        StienuSaraksts.Top = 250
        StienuSaraksts.Height = 16
        StienuSaraksts.Width = 50
        StienuSaraksts.setParametri()

    End Sub

    'Cieta aizeja šeit
    Private Sub OpenFile(ByVal sender As Object, ByVal e As EventArgs) Handles OpenToolStripButton.Click
        ' Returns the grid's view to its top-left corner and repaints Form1 before the file dialog
        ' opens.
        Form1.Rezgis1.AutoScrollPosition = New Point(0, 0)
        Form1.Refresh()

        Dim OpenFileDialogs As New OpenFileDialog
        ' Reads the same .ecdx XML that SaveToolStripButton_Click writes. "All Files" lets any
        ' file be chosen, but ReadXml below needs the same table and column layout.
        OpenFileDialogs.Filter = "Caurdures (*.ecdx)|*.ecdx|All Files (*.*)|*.*"
        If OpenFileDialogs.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            ' Starting a new project resets the parameters, the rod table and xLabots before
            ' loading. Cancelling the dialog returns at once and leaves the current project as it
            ' was.
            NewToolStripButton.PerformClick()
        Else
            Exit Sub
        End If

        Cursor = Cursors.WaitCursor

        'Inicializējam 
        NodzesamZimejumus()

        Dim reader As Xml.XmlReader
        Dim ds1 As New DataSet
        Dim ctr As Integer
        ' ReadXml infers the schema from the file. Tables are then taken by index: 0 is
        ' Generaldata and 1 is KomunikacijuObjekti, in the order the save handler adds them.
        reader = Xml.XmlReader.Create(OpenFileDialogs.FileName, New Xml.XmlReaderSettings())

        ds1.ReadXml(reader)
        reader.Close()

        ' Generaldata holds one row, so only row 0 is read.
        ctr = 0

        ' These five columns are read without a fallback, so a file without one of them stops the
        ' load here. Only PirmaStienaDzilums below falls back to a default.
        Form1.ProjektaParametri.Nosaukums = CStr(ds1.Tables(0).Rows(ctr).Item("Objekts"))
        Form1.ProjektaParametri.StienaGarums = CInt(ds1.Tables(0).Rows(ctr).Item("StienaGarums"))
        Form1.ProjektaParametri.MAXliekumsPirmais = CDec(ds1.Tables(0).Rows(ctr).Item("PirmaStienaMAXlenkis"))
        Form1.ProjektaParametri.MINliekumsPirmais = CDec(ds1.Tables(0).Rows(ctr).Item("PirmaStienaMINlenkis"))
        Form1.ProjektaParametri.MAXliekums = CDec(ds1.Tables(0).Rows(ctr).Item("StienaMAXlenkis"))
        Try
            ' A file without this column, or with a value CInt cannot convert, loads a first-rod
            ' depth of 0.
            Form1.ProjektaParametri.PirmaStienaDzilums = CInt(ds1.Tables(0).Rows(ctr).Item("PirmaStienaDzilums"))
        Catch ex As Exception
            Form1.ProjektaParametri.PirmaStienaDzilums = 0
        End Try

        ' WriteXml writes no elements for an empty table, so ReadXml then infers no second table.
        ' A project saved with no shapes, texts or rods therefore loads with only Generaldata, and
        ' this branch skips the object loop.
        If ds1.Tables.Count < 2 Then
        Else
            ' Each row of KomunikacijuObjekti is matched against four separate kind checks on
            ' KomunikacijasVeids. A row whose kind matches none of them adds nothing.
            For ctr = 0 To ds1.Tables(1).Rows.Count - 1

                If ds1.Tables(1).Rows(ctr)("KomunikacijasVeids") = "Aplis" Then

                    ' Rebuilds a circle object. Tag "KomunikacijasObjektsOvals" is what save and
                    ' export look for. Label2 gets the kind text back, and save writes Label2 as
                    ' KomunikacijasVeids, so the row reads "Aplis" again on the next save.
                    Dim OvalForma As New OvalsAplis
                    OvalsAplis.AplaParametri.KomunikacijasVeids = "Kvadrats"

                    ' A new GUID becomes the control's Name, the key RemoveByKey deletes by. The
                    ' ID column from the file is not used on load.
                    OvalForma.Name = Guid.NewGuid.ToString 'Nepieciešams sakarā ar to, ka varētu būt vairāki gadījumi
                    OvalForma.Tag = "KomunikacijasObjektsOvals"
                    OvalForma.Label1.Text = CStr(ds1.Tables(1).Rows(ctr)("KomunikacijasNosaukums"))
                    OvalForma.Label2.Text = CStr(ds1.Tables(1).Rows(ctr)("KomunikacijasVeids"))

                    ' The colour was saved as a single ARGB integer with ToArgb, and FromArgb
                    ' turns it back into the same colour.
                    Dim LinijasKrasa As Color = System.Drawing.Color.FromArgb(CInt(ds1.Tables(1).Rows(ctr)("LinijasKrasa")))
                    ' Save records only OvalShape1's width and colour, and load gives the same
                    ' values to both the oval and the square shape inside the control.
                    OvalForma.OvalShape1.BorderWidth = CInt(ds1.Tables(1).Rows(ctr)("LinijasBiezums"))
                    OvalForma.Kvadrats.BorderWidth = CInt(ds1.Tables(1).Rows(ctr)("LinijasBiezums"))
                    OvalForma.OvalShape1.BorderColor = LinijasKrasa
                    OvalForma.Kvadrats.BorderColor = LinijasKrasa
                    Form1.Rezgis1.Panel1.Controls.Add(OvalForma)

                    OvalForma.Left = CInt(ds1.Tables(1).Rows(ctr)("X"))
                    OvalForma.Top = CInt(ds1.Tables(1).Rows(ctr)("Y"))

                    OvalForma.Width = CInt(ds1.Tables(1).Rows(ctr)("Platums"))
                    OvalForma.Height = CInt(ds1.Tables(1).Rows(ctr)("Augstums"))

                    'Pacelsim priekšu visas zīmētās forma, jo citādi tās pazudīs bakā (zem stienu saraksta)
                    OvalForma.BringToFront()

                End If

                ' Same rebuild as the "Aplis" case, except for Tag "KomunikacijasObjektsKvadrats".
                ' Save and export treat both tags alike.
                If ds1.Tables(1).Rows(ctr)("KomunikacijasVeids") = "Kvadrats" Then

                    Dim OvalForma As New OvalsAplis
                    OvalsAplis.AplaParametri.KomunikacijasVeids = "Kvadrats"

                    OvalForma.Name = Guid.NewGuid.ToString 'Nepieciešams sakarā ar to, ka varētu būt vairāki gadījumi
                    OvalForma.Tag = "KomunikacijasObjektsKvadrats"
                    OvalForma.Label1.Text = CStr(ds1.Tables(1).Rows(ctr)("KomunikacijasNosaukums"))
                    OvalForma.Label2.Text = CStr(ds1.Tables(1).Rows(ctr)("KomunikacijasVeids"))

                    Dim LinijasKrasa As Color = System.Drawing.Color.FromArgb(CInt(ds1.Tables(1).Rows(ctr)("LinijasKrasa")))
                    OvalForma.OvalShape1.BorderWidth = CInt(ds1.Tables(1).Rows(ctr)("LinijasBiezums"))
                    OvalForma.Kvadrats.BorderWidth = CInt(ds1.Tables(1).Rows(ctr)("LinijasBiezums"))
                    OvalForma.OvalShape1.BorderColor = LinijasKrasa
                    OvalForma.Kvadrats.BorderColor = LinijasKrasa
                    Form1.Rezgis1.Panel1.Controls.Add(OvalForma)

                    OvalForma.Left = CInt(ds1.Tables(1).Rows(ctr)("X"))
                    OvalForma.Top = CInt(ds1.Tables(1).Rows(ctr)("Y"))

                    OvalForma.Width = CInt(ds1.Tables(1).Rows(ctr)("Platums"))
                    OvalForma.Height = CInt(ds1.Tables(1).Rows(ctr)("Augstums"))

                    'Pacelsim priekšu visas zīmētās forma, jo citādi tās pazudīs bakā (zem stienu saraksta)
                    OvalForma.BringToFront()
                End If

                ' Rebuilds a text object. Parametri.Zīmējums is set to "Teksts", the value save
                ' writes as KomunikacijasVeids for text, so the kind survives another save.
                If ds1.Tables(1).Rows(ctr)("KomunikacijasVeids") = "Teksts" Then

                    Dim TekstaForma As New Teksts
                    TekstaForma.Parametri.Zīmējums = "Teksts"
                    TekstaForma.Name = Guid.NewGuid.ToString 'Nepieciešams sakarā ar to, ka varētu būt vairāki mainīgie
                    TekstaForma.Tag = "KomunikacijasTeksts"
                    TekstaForma.Parametri.Text = CStr(ds1.Tables(1).Rows(ctr)("KomunikacijasNosaukums"))

                    Dim xFonts As System.ComponentModel.TypeConverter = System.ComponentModel.TypeDescriptor.GetConverter(GetType(Font))
                    ' Reverses the ConvertToString that save uses for Fonts. Both go through the
                    ' Font TypeConverter, which turns a font into a string and back.
                    TekstaForma.Parametri.Fonts = xFonts.ConvertFromString(CStr(ds1.Tables(1).Rows(ctr)("Fonts")))

                    Dim LinijasKrasa As Color = System.Drawing.Color.FromArgb(CInt(ds1.Tables(1).Rows(ctr)("LinijasKrasa")))
                    ' For text the saved LinijasKrasa is the text colour. Text rows carry no
                    ' LinijasBiezums.
                    TekstaForma.Parametri.Color = LinijasKrasa

                    Form1.Rezgis1.Panel1.Controls.Add(TekstaForma)

                    TekstaForma.Left = CInt(ds1.Tables(1).Rows(ctr)("X"))
                    TekstaForma.Top = CInt(ds1.Tables(1).Rows(ctr)("Y"))

                    TekstaForma.Width = CInt(ds1.Tables(1).Rows(ctr)("Platums"))
                    TekstaForma.Height = CInt(ds1.Tables(1).Rows(ctr)("Augstums"))

                    'Pacelsim priekšu visas zīmētās forma, jo citādi tās pazudīs bakā (zem stienu saraksta)
                    TekstaForma.BringToFront()

                End If

                ' Each rod row appends one grid row. StienaNumurs comes from the grid's row count
                ' after the add, and the slope percentage comes from the X column, where save puts
                ' Procenti. Rods are read in file order, which is the table order they were saved
                ' in.
                If ds1.Tables(1).Rows(ctr)("KomunikacijasVeids") = "Stienis" Then
                    Tabula.DataGridView1.Rows.Add()
                    Tabula.DataGridView1.Rows(Tabula.DataGridView1.Rows.Count - 1).Cells("StienaNumurs").Value = Tabula.DataGridView1.Rows.Count
                    Tabula.DataGridView1.Rows(Tabula.DataGridView1.Rows.Count - 1).Cells("Procenti").Value = CDec(ds1.Tables(1).Rows(ctr)("X"))
                    'Parbauda un attēlo krāsā stieņa leņķi, ja tas sakrīt ar pieļaujamo
                    Tabula.ParbauditLenkus(Tabula.DataGridView1.Rows.Count - 2)
                End If

                ' Runs once for every row of table 1, whatever its kind, not only for rods.
                Tabula.UpdateTeksts()
            Next
        End If

        ' Panel1 goes to the back of Rezgis1's controls, so the two border markers that Main1_Load
        ' put directly on Rezgis1 stay drawn above it.
        Form1.Rezgis1.Panel1.Refresh()
        Form1.Rezgis1.AutoScrollPosition = New System.Drawing.Point(0, 0)
        Form1.Rezgis1.Panel1.SendToBack()
        Form1.Refresh()

        ' The wait cursor is restored only when the load gets this far.
        Cursor = Cursors.Default
    End Sub

    'Šajā apakšprogrammā tiek saglabāts stienu saraksts (X veids + Leņķis)
    Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Writes a plain-text list, not the XML project format.
        Dim SaveFileDialogs As New SaveFileDialog
        SaveFileDialogs.Filter = "Caurdures (*.ecd)|*.ecd"
        SaveFileDialogs.RestoreDirectory = True

        If SaveFileDialogs.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

            ' The second argument opens the file for appending, so choosing an existing file adds
            ' these lines after its current content.
            Dim sw As IO.StreamWriter = New IO.StreamWriter(SaveFileDialogs.FileName, True)


            'Saglabā visus stienus
            Dim Ctr As Integer
            For Ctr = 0 To Tabula.DataGridView1.Rows.Count - 1
                ' One line per rod: its Procenti value followed by ";StienuLenki", so a value of
                ' 12.5 is written as "12.5;StienuLenki".
                sw.WriteLine(Tabula.DataGridView1.Rows(Ctr).Cells("Procenti").Value & ";StienuLenki")
            Next

            'Saglabā visas zīmētās formas
            For Ctr = Form1.Controls.Count - 1 To 0 Step -1
                ' Scans Form1's direct child controls from last to first. The Tag of each one
                ' named ObjektsKvadrats, ObjektsAplis or ObjektsLinija is written as a line.
                If (Form1.Controls(Ctr).Name = "ObjektsKvadrats") Or (Form1.Controls(Ctr).Name = "ObjektsAplis") Or (Form1.Controls(Ctr).Name = "ObjektsLinija") Then
                    sw.WriteLine(Form1.Controls(Ctr).Tag)
                End If
            Next

            sw.Close()
        End If
    End Sub

    'Iziet
    Private Sub ExitToolsStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Closing goes through Main1_Closing, which asks for confirmation while xLabots is set.
        Close()
    End Sub

    Private Sub CutToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    Private Sub CopyToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    Private Sub PasteToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    Private Sub CascadeToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        LayoutMdi(MdiLayout.Cascade)
    End Sub

    Private Sub TileVerticalToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        LayoutMdi(MdiLayout.TileVertical)
    End Sub

    Private Sub TileHorizontalToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        LayoutMdi(MdiLayout.TileHorizontal)
    End Sub

    Private Sub ArrangeIconsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        LayoutMdi(MdiLayout.ArrangeIcons)
    End Sub

    ''' <summary>
    ''' Closes each MDI child in turn. Any of them can still cancel its own close.
    ''' </summary>
    Private Sub CloseAllToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Close all child forms of the parent.
        For Each ChildForm As Form In Me.MdiChildren
            ChildForm.Close()
        Next
    End Sub

    ''' <summary>
    ''' Runs on every activation of the window, not only the first one.
    ''' </summary>
    Private Sub Main1_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Form1.ScrollVieta()
    End Sub

    Private Sub Main1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus

    End Sub


    ''' <summary>
    ''' Translates a text by using its Latvian form as the key. With Language "English" or "German"
    ''' the matching column of the first row with that key is returned, and otherwise the key
    ''' itself. The table is searched row by row on each call. A missing key is added as a new row
    ''' with all three columns equal to the key, so a later lookup finds it. For example, "Teksts"
    ''' in English returns "Teksts" until someone edits that row.
    ''' </summary>
    Function LanguageText(ByVal teksts As String) As String
        Dim ret As String
        Dim row As DataSet1.LanguageRow

        ret = teksts

        For Each row In Me.DataSet1.Language
            If row.Latvian = teksts Then

                If Language = "English" Then ret = row.English
                If Language = "German" Then ret = row.German

                Return ret
            End If
        Next

        ' Stores the new key so it can be translated later. SaveSettings or
        ' LanguageBindingSource_ListChanged writes it to the file.
        row = Me.DataSet1.Language.NewLanguageRow
        row.Latvian = teksts
        row.English = teksts
        row.German = teksts

        Me.DataSet1.Language.Rows.Add(row)

        Return ret
    End Function

    ''' <summary>
    ''' Looks up a setting by name in DefaultSettings and returns its stored string. When the name
    ''' is missing it stores defValue under that name and returns it. For example, a first call
    ''' ParameterValue("MAXliekums", 6) adds the row "MAXliekums" = "6" and returns "6". Callers
    ''' convert the string themselves.
    ''' </summary>
    Function ParameterValue(ByVal ParameterName As String, ByVal defValue As String) As String
        Dim ret As String
        Dim row As DataSet1.DefaultSettingsRow

        ret = defValue

        For Each row In Me.DataSet1.DefaultSettings
            If row.Parameter = ParameterName Then
                ret = row.Value
                Return ret
            End If
        Next

        row = Me.DataSet1.DefaultSettings.NewDefaultSettingsRow
        row.Parameter = ParameterName
        row.Value = defValue

        Me.DataSet1.DefaultSettings.Rows.Add(row)

        Return ret
    End Function

    ''' <summary>
    ''' Changes an existing setting or adds it if missing. Both paths return "OK", because ret is
    ''' set to "OK" before each return. The change stays in memory until SaveSettings writes the
    ''' DataSet.
    ''' </summary>
    Function SetParameterValue(ByVal ParameterName As String, ByVal NewValue As String) As String
        Dim ret As String
        Dim row As DataSet1.DefaultSettingsRow

        ret = "Error"

        For Each row In Me.DataSet1.DefaultSettings
            If row.Parameter = ParameterName Then
                row.Value = NewValue
                ret = "OK"
                Return ret
            End If
        Next

        row = Me.DataSet1.DefaultSettings.NewDefaultSettingsRow
        row.Parameter = ParameterName
        row.Value = NewValue

        Me.DataSet1.DefaultSettings.Rows.Add(row)

        ret = "OK"
        Return ret
    End Function

    Private Sub Main1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim myComputerInfo As New ComputerInfo

        ' Shows the settings folder in the status bar of the AppSettings window.
        AppSettings.ToolStripStatusLabel1.Text = TextFilePath

        Try
            ' A missing or unreadable settings file is ignored. DataSet1 then stays empty, and the
            ' lookups below fall back to their defaults and add those as rows.
            Me.DataSet1.ReadXml(TextFilePath & "\CaurdureData.ini")
        Catch ex As Exception
        End Try

        ' "Latvian" is stored when no language is set. The status bar shows the setting, and
        ' ToolStripStatusLabel1_DoubleClick toggles it.
        Language = ParameterValue("Language", "Latvian")
        ToolStripStatusLabel1.Text = Language

        ' Under a debugger the title is a separate translation key that includes the debug marker.
        If Not System.Diagnostics.Debugger.IsAttached Then
            Text = LanguageText("Caurdures plānošana.") & " (Version : 1.04.02)"
        Else
            Text = LanguageText("Caurdures plānošana. (Debug Mode)")
        End If

        'Parāda mūsu loga formu.
        Form1.TopLevel = False
        ' Form1 must stop being a top-level window before it can go into another control's
        ' Controls, because WinForms refuses to add a top-level form as a child control. It is
        ' shown borderless and fills Panel1 of the split container.
        Form1.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        Form1.Visible = True
        SplitContainer1.Panel1.Controls.Add(Form1)
        Form1.Dock = DockStyle.Fill

        Form1.Rezgis1.AutoScrollPosition = New Point(0, 0)

        'Parāda tabulu
        Tabula.TopLevel = False
        Tabula.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        Tabula.Visible = True
        ' The rod table is embedded the same way, docked to the left edge of Panel2.
        SplitContainer1.Panel2.Controls.Add(Tabula)
        Tabula.Dock = DockStyle.Left

        ' The blank project is set up only after both forms are embedded, because ShowNewForm uses
        ' Form1.Rezgis1 and Tabula.DataGridView1.
        NewToolStripButton.PerformClick()
        Form1.setParametri()

        'Pievieno apakšējo kreiso stūru, kas apzīmēs paplašinātās zonas beigas
        Dim OvalForma As New OvalsAplis
        OvalsAplis.AplaParametri.KomunikacijasVeids = "Mala"

        OvalForma.Name = Guid.NewGuid.ToString 'Nepieciešams sakarā ar to, ka varētu būt vairāki gadījumi
        OvalForma.Tag = "KomunikacijasObjektsMala"
        OvalForma.Label1.Text = "Robeža"
        OvalForma.Label2.Text = "Robeža"

        ' This marker sets the far corner of the grid's scroll area, so the grid scrolls to 320 m.
        ' No window can be wider than 32767 pixels under X11, so it stays below that.
        OvalForma.Left = 32000
        ' At the 100-pixels-per-metre scale the JPEG export draws, a Top of 3000 is 30 m down.
        OvalForma.Top = 3000

        OvalForma.Width = 10
        OvalForma.Height = 10
        OvalForma.OvalShape1.BorderColor = Color.Red
        OvalForma.Kvadrats.BorderColor = Color.Red

        OvalForma.OvalShape1.BorderWidth = 2
        OvalForma.Kvadrats.BorderWidth = 2

        ' The border markers go on Rezgis1 itself, not Panel1. NodzesamZimejumus, the save loop
        ' and the export loops only touch Panel1.Controls, so the markers survive New and Open and
        ' are never saved. They are no tab stops, so the focus of a removed shape does not move
        ' to them and scroll the grid there.
        OvalForma.TabStop = False
        Form1.Rezgis1.Controls.Add(OvalForma)
        ' Returns the view to the origin after the far-off marker is added.
        Form1.Rezgis1.AutoScrollPosition = New Point(0, 0)

        'Pievieno apakšējo kreiso stūru, kas apzīmēs paplašinātās zonas beigas
        OvalForma = New OvalsAplis
        OvalsAplis.AplaParametri.KomunikacijasVeids = "Mala"

        OvalForma.Name = Guid.NewGuid.ToString 'Nepieciešams sakarā ar to, ka varētu būt vairāki gadījumi
        OvalForma.Tag = "KomunikacijasObjektsMala"
        OvalForma.Label1.Text = "Robeža"
        OvalForma.Label2.Text = "Robeža"

        ' The second marker sits at 0,0, so both ends of the scroll area carry a marker.
        OvalForma.Left = 0
        OvalForma.Top = 0

        OvalForma.Width = 10
        OvalForma.Height = 10
        OvalForma.OvalShape1.BorderColor = Color.Red
        OvalForma.Kvadrats.BorderColor = Color.Red

        OvalForma.OvalShape1.BorderWidth = 2
        OvalForma.Kvadrats.BorderWidth = 2

        OvalForma.TabStop = False
        Form1.Rezgis1.Controls.Add(OvalForma)
        Form1.Rezgis1.AutoScrollPosition = New Point(0, 0)

        PropertyGrid1.Focus()

        ' Set after New cleared it, so the first close right after start still asks for
        ' confirmation until a save clears the flag.
        Form1.ProjektaParametri.xLabots = True


        'Pievienojam stienu sarakstu un atgūstam parametrus (Parametrs - 23.01.2012)
        StienuSaraksts.Parametri.Zīmējums = "StienuSaraksts"
        StienuSaraksts.Name = "StienuSaraksts"
        StienuSaraksts.Tag = "StienuSaraksts"
        ' The rod list's caption goes through LanguageText, so it follows the chosen language.
        StienuSaraksts.Parametri.Text = LanguageText("Stienu saraksts")
        StienuSaraksts.Parametri.Color = Color.Blue
        ' The rod list is flagged as non-removable and, as in NodzesamZimejumus, is given the
        ' fixed name "StienuSaraksts".
        StienuSaraksts.CanNotBeRemoved = True
        StienuSaraksts.Refresh()
        Form1.Rezgis1.Panel1.Controls.Add(StienuSaraksts)
        StienuSaraksts.Left = 120
        StienuSaraksts.Top = 250
        StienuSaraksts.Height = 16
        StienuSaraksts.Width = 50
        StienuSaraksts.setParametri()
        StienuSaraksts.Refresh()

        ' These captions and the help text are looked up by their Latvian text. The help text's
        ' key includes the line break.
        GroupBox1.Text = LanguageText("Parametri")
        GroupBox2.Text = LanguageText("Apraksts")
        RichTextBox1.Text = LanguageText("1. Stienis grafiski sarkanā krāsā nozīmē par nepieļaujamu stieņu leņķi" & vbNewLine & "2. ")

        ' From here on, changes to the bound list are written to the settings file.
        LoadComplete = True

    End Sub

    Private Sub ToolStripComboBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ToolStripDropDownButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    'Uzstada kvadrāta zīmēšanu
    Private Sub KvadrātsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' These menu handlers only set Form1.KoZimet to a mode string, and Form1 acts on it.
        ' "Kvadratu", "Aplis", "Linija", "Skices", "Neko" and "Dzest" are the values set here.
        Form1.KoZimet = "Kvadratu"
    End Sub

    'Uzstada aplja zīmēšanu
    Private Sub AplisToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Form1.KoZimet = "Aplis"
    End Sub

    'Uzstada taisnas līnijas zīmēšanu
    Private Sub LīnijaToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Form1.KoZimet = "Linija"
    End Sub

    Private Sub NekoToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Form1.KoZimet = "Skices"
    End Sub

    Private Sub NekoToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As EventArgs)
        Form1.KoZimet = "Neko"
    End Sub

    ''' <summary>
    ''' Writes the project as .ecdx XML. Table 0 holds the general parameters. Table 1 holds every
    ''' shape, text and rod, each with its kind in KomunikacijasVeids, which is what OpenFile reads
    ''' back by index and column name.
    ''' </summary>
    Private Sub SaveToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click

        Dim SaveFileDialogs As New SaveFileDialog
        SaveFileDialogs.Filter = "Caurdures (*.ecdx)|*.ecdx"
        SaveFileDialogs.RestoreDirectory = True
        Dim dsXMLdata As DataSet
        Dim dRow As DataRow
        Dim rowCtl As Control

        If SaveFileDialogs.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            Try
                ' Deletes the chosen file first. The error when the file does not exist is
                ' ignored.
                My.Computer.FileSystem.DeleteFile(SaveFileDialogs.FileName)
            Catch ex As Exception
            End Try
        Else
            Exit Sub
        End If
        ' Tables are added in a fixed order because OpenFile takes Tables(0) and Tables(1) by
        ' position.
        dsXMLdata = New DataSet
        dsXMLdata.DataSetName = "CaurduresProjekts"

        dsXMLdata.Tables.Add("Generaldata")
        ' Columns are added without a type, so they default to String and every number is stored
        ' as text.
        dsXMLdata.Tables("Generaldata").Columns.Add("Objekts")
        dsXMLdata.Tables("Generaldata").Columns.Add("StienaGarums")
        dsXMLdata.Tables("Generaldata").Columns.Add("PirmaStienaMINlenkis")
        dsXMLdata.Tables("Generaldata").Columns.Add("PirmaStienaMAXlenkis")
        dsXMLdata.Tables("Generaldata").Columns.Add("StienaMINlenkis")
        dsXMLdata.Tables("Generaldata").Columns.Add("StienaMAXlenkis")
        dsXMLdata.Tables("Generaldata").Columns.Add("PirmaStienaDzilums")

        dRow = dsXMLdata.Tables("Generaldata").NewRow

        dRow.Item("Objekts") = Form1.ProjektaParametri.Nosaukums
        dRow.Item("StienaGarums") = Form1.ProjektaParametri.StienaGarums
        dRow.Item("PirmaStienaMINlenkis") = Form1.ProjektaParametri.MINliekumsPirmais
        dRow.Item("PirmaStienaMAXlenkis") = Form1.ProjektaParametri.MAXliekumsPirmais
        dRow.Item("StienaMAXlenkis") = Form1.ProjektaParametri.MAXliekums
        dRow.Item("PirmaStienaDzilums") = Form1.ProjektaParametri.PirmaStienaDzilums
        dsXMLdata.Tables("Generaldata").Rows.Add(dRow)

        ' Shapes, texts and rods share one table. Columns that do not apply to a kind are left
        ' unset, such as Fonts for circles or everything but X for rods.
        dsXMLdata.Tables.Add("KomunikacijuObjekti")
        dsXMLdata.Tables("KomunikacijuObjekti").Columns.Add("ID")
        dsXMLdata.Tables("KomunikacijuObjekti").Columns.Add("KomunikacijasNosaukums")
        dsXMLdata.Tables("KomunikacijuObjekti").Columns.Add("KomunikacijasVeids")
        dsXMLdata.Tables("KomunikacijuObjekti").Columns.Add("X")
        dsXMLdata.Tables("KomunikacijuObjekti").Columns.Add("Y")
        dsXMLdata.Tables("KomunikacijuObjekti").Columns.Add("Augstums")
        dsXMLdata.Tables("KomunikacijuObjekti").Columns.Add("Platums")
        dsXMLdata.Tables("KomunikacijuObjekti").Columns.Add("LinijasBiezums")
        dsXMLdata.Tables("KomunikacijuObjekti").Columns.Add("LinijasKrasa")
        dsXMLdata.Tables("KomunikacijuObjekti").Columns.Add("Fonts")

        ' Only Panel1's children are scanned, and each is matched by its Tag.
        For Each rowCtl In Form1.Rezgis1.Panel1.Controls

            If (rowCtl.Tag = "KomunikacijasObjektsKvadrats") Or (rowCtl.Tag = "KomunikacijasObjektsOvals") Then
                ' Relies on Option Strict being off for the implicit cast. The two tags checked
                ' are only set on OvalsAplis controls in the shown code.
                Dim Komunikacija As OvalsAplis = rowCtl
                dRow = dsXMLdata.Tables("KomunikacijuObjekti").NewRow
                dRow.Item("ID") = rowCtl.Name
                dRow.Item("KomunikacijasNosaukums") = Komunikacija.Label1.Text
                dRow.Item("X") = Komunikacija.Left
                dRow.Item("Y") = Komunikacija.Top
                dRow.Item("Augstums") = Komunikacija.Height
                dRow.Item("Platums") = Komunikacija.Width
                ' Only the oval shape's width and colour are written, and OpenFile gives them to
                ' both shapes.
                dRow.Item("LinijasBiezums") = Komunikacija.OvalShape1.BorderWidth
                Dim LinijasKrasa As Color = Komunikacija.OvalShape1.BorderColor
                ' Stored as a signed ARGB integer. Color.Red (0xFFFF0000), for example, is saved
                ' as -65536.
                dRow.Item("LinijasKrasa") = LinijasKrasa.ToArgb
                ' Label2 holds "Aplis" or "Kvadrats", and OpenFile uses that value to decide which
                ' branch rebuilds the object.
                dRow.Item("KomunikacijasVeids") = Komunikacija.Label2.Text
                dsXMLdata.Tables("KomunikacijuObjekti").Rows.Add(dRow)
            End If

            If rowCtl.Tag = "KomunikacijasTeksts" Then
                Dim Komunikacija As Teksts = rowCtl
                dRow = dsXMLdata.Tables("KomunikacijuObjekti").NewRow
                dRow.Item("ID") = rowCtl.Name
                dRow.Item("KomunikacijasNosaukums") = Komunikacija.Parametri.Text
                dRow.Item("X") = Komunikacija.Left
                dRow.Item("Y") = Komunikacija.Top
                dRow.Item("Augstums") = Komunikacija.Height
                dRow.Item("Platums") = Komunikacija.Width
                Dim LinijasKrasa As Color = Komunikacija.Parametri.Color
                dRow.Item("LinijasKrasa") = LinijasKrasa.ToArgb
                Dim xFonts As System.ComponentModel.TypeConverter = System.ComponentModel.TypeDescriptor.GetConverter(GetType(Font))
                ' The Font converter's string form, which OpenFile turns back with
                ' ConvertFromString.
                dRow.Item("Fonts") = xFonts.ConvertToString(Komunikacija.Parametri.Fonts)
                dRow.Item("KomunikacijasVeids") = Komunikacija.Parametri.Zīmējums
                dsXMLdata.Tables("KomunikacijuObjekti").Rows.Add(dRow)
            End If
        Next

        ' Rods come after all shapes and texts, in grid order. ID is the grid row index and X
        ' carries the slope percentage.
        For Ctr As Integer = 0 To Tabula.DataGridView1.Rows.Count - 1
            dRow = dsXMLdata.Tables("KomunikacijuObjekti").NewRow
            dRow.Item("ID") = Ctr
            dRow.Item("KomunikacijasNosaukums") = "Stienis"
            dRow.Item("KomunikacijasVeids") = "Stienis"
            dRow.Item("X") = Tabula.DataGridView1.Rows(Ctr).Cells("Procenti").Value
            dsXMLdata.Tables("KomunikacijuObjekti").Rows.Add(dRow)
        Next

        Try
            dsXMLdata.WriteXml(SaveFileDialogs.FileName)

            ' This clears the unsaved-changes flag checked in Main1_Closing, once the file is
            ' written.
            Form1.ProjektaParametri.xLabots = False
        Catch ex As Exception
            ' Shown when writing the XML fails. The project stays flagged as unsaved.
            MsgBox("Neizdevās saglabāt !")
        End Try
    End Sub

    Private Sub DzēstToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Form1.KoZimet = "Dzest"

    End Sub

    ''' <summary>
    ''' Runs the same save as the toolbar button.
    ''' </summary>
    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SaveToolStripButton.PerformClick()

    End Sub

    Private Sub SplitContainer1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SplitContainer1.KeyPress

    End Sub

    Private Sub SplitContainer1_Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles SplitContainer1.Panel1.Paint

    End Sub


    ''' <summary>
    ''' Deletes the Panel1 control whose Name matches TextBoxPropertyObject.Text. The loop first
    ''' refuses when that name is "StienuSaraksts" and such a control exists, so the shared rod list
    ''' cannot be removed this way.
    ''' </summary>
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        Dim varr As Integer
        Dim nosaukums As String

        For varr = 0 To Form1.Rezgis1.Panel1.Controls.Count - 1
            nosaukums = Form1.Rezgis1.Panel1.Controls(varr).Name
            If (Form1.Rezgis1.Panel1.Controls(varr).Name = TextBoxPropertyObject.Text) And (TextBoxPropertyObject.Text = "StienuSaraksts") Then
                MsgBox("Cant remove this element!")
                Exit Sub
            End If
        Next


        Try
            'Dzēšam objektu
            Form1.Rezgis1.Panel1.Controls.RemoveByKey(TextBoxPropertyObject.Text)
            TextBoxPropertyObject.Text = ""
            ' Clears the selection so the property grid no longer points at the removed control.
            Me.PropertyGrid1.SelectedObject = Nothing

        Catch ex As Exception

        End Try

    End Sub

    Private Sub PrintToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Paints the grid, rods, line shapes and controls of Panel1 into a bitmap of Panel1's size and
    ''' saves it as a JPEG. Later layers cover earlier ones, so controls are drawn over rods and
    ''' rods over the grid. The progress form only reports the stage reached.
    ''' </summary>
    Private Sub PrintPreviewToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintPreviewToolStripButton.Click

        Dim SaveFileDialogs As New SaveFileDialog
        SaveFileDialogs.Filter = "Pictures (*.jpg)|*.jpg"
        SaveFileDialogs.RestoreDirectory = True

        If SaveFileDialogs.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

        Else
            Exit Sub
        End If

        Dim FrmWaiting As New WaitingForma

        FrmWaiting.Label1.Text = "Uzgaidiet"
        FrmWaiting.ProgressBar1.Maximum = 100
        FrmWaiting.ProgressBar1.Value = 10
        FrmWaiting.Show()
        FrmWaiting.Refresh()

        Dim Platums, Augstums As Integer

        'Konstruājam bitmapu 
        Platums = Form1.Rezgis1.Panel1.Width
        Augstums = Form1.Rezgis1.Panel1.Height

        ' A 24-bit format with no alpha channel, matching JPEG, which has no transparency.
        Dim MyBitmap As New Bitmap(Platums, Augstums, Imaging.PixelFormat.Format24bppRgb)

        'Sagatavojam grafisko objektu
        '------------------------------------------------------------------------------
        Dim oGraphics As Graphics = Graphics.FromImage(MyBitmap)
        'Notīram bufferi
        oGraphics.Clear(Color.White)

        'Zīmējam koordinātu tīkliņu
        Dim myPen As Pen = New Pen(Brushes.LightGray, 1)

        Dim startX As Integer = 0
        Dim startY As Integer = 0
        Dim lengthX As Integer = 0
        Dim lengthY As Integer = 0
        Dim myBrush As New SolidBrush(Color.Black)
        Dim strFormat As New StringFormat

        strFormat.Alignment = StringAlignment.Near

        Dim metriX As Integer = 0
        ' startX and lengthX grow together, so each pass draws a vertical line from y=100 to
        ' y=3600. Passes run for metriX 0 to 500, which makes 501 lines. The first is at x=100
        ' with label "0 m." and the last at x=50100 with label "500 m.".
        Do
            startX += (1 * 100)
            startY = 100
            lengthX += 100
            lengthY = 3600


            oGraphics.DrawLine(myPen, startX, startY, lengthX, lengthY)

            Dim newRectangleF As New RectangleF(startX, startY, 50, 50)
            oGraphics.DrawString(metriX & " m.", Font, myBrush, newRectangleF, strFormat)

            metriX += 1
        Loop Until (metriX > 500)

        FrmWaiting.ProgressBar1.Value = 30
        FrmWaiting.Refresh()

        ' The last vertical line's x, 50100, becomes the right end of each horizontal line.
        Dim HorizontalLine As Integer = lengthX

        startX = 0
        startY = 0
        lengthX = 0
        lengthY = 0

        ' The first-rod depth is turned into whole metres for the depth labels. CInt rounds halves
        ' to even, so a depth of 250 gives 2 and the first horizontal line is labelled "-2 m.".
        Dim pirma_stienas_dzilums As Integer = CInt(Form1.ProjektaParametri.PirmaStienaDzilums / 100)

        Dim metriY As Integer = 0
        ' Draws 36 horizontal lines, at y=100 to y=3600 in steps of 100, each spanning from x=100
        ' to x=50100.
        Do
            startX = 100
            startY += (1 * 100)
            lengthX = HorizontalLine
            lengthY += 100


            oGraphics.DrawLine(myPen, startX, startY, lengthX, lengthY)

            Dim newRectangleF As New RectangleF(startX, startY, 50, 50)
            oGraphics.DrawString(metriY - pirma_stienas_dzilums & " m.", Font, myBrush, newRectangleF, strFormat)

            metriY += 1
        Loop Until (metriY > 35)

        FrmWaiting.ProgressBar1.Value = 50
        FrmWaiting.Refresh()

        'Zīmējam stieņus
        startX = 0
        startY = 0
        lengthX = 0
        lengthY = 0

        ' Rods form a chain from (100, 100 + first-rod depth). Each rod of length L drops
        ' Procenti/100 * L and runs sqrt(L² - drop²) across. With L=300 and 20 %, for example, the
        ' drop is 60 and the run is sqrt(86400) ≈ 293.9. That end point becomes the next rod's
        ' start.
        Dim X3 As Integer = 100
        Dim Y3 As Integer = 100
        Dim P4 As Integer = 0
        Dim P5 As Integer = 0

        Dim stienaGarums As Decimal
        Y3 = 100 + Form1.ProjektaParametri.PirmaStienaDzilums
        stienaGarums = Form1.ProjektaParametri.StienaGarums

        Dim rod As Pen = New Pen(Brushes.DeepSkyBlue, 8)
        Dim i As Integer
        For i = 0 To Tabula.DataGridView1.Rows.Count - 1
            'Aprēķina stieņa garumu un uzliek sākuma kordtopetnātes
            Tabula.DataGridView1.Rows(i).Cells("Yass").Value = (Tabula.DataGridView1.Rows(i).Cells("Procenti").Value / 100) * stienaGarums
            ' The square root is real only while |Procenti| is at most 100. A negative percentage
            ' gives a negative drop, and the rod then rises.
            Tabula.DataGridView1.Rows(i).Cells("Xass").Value = Math.Sqrt((stienaGarums * stienaGarums) - (Tabula.DataGridView1.Rows(i).Cells("Yass").Value * Tabula.DataGridView1.Rows(i).Cells("Yass").Value))

            ' The Yass and Xass cells are overwritten with absolute bitmap coordinates, so the
            ' table keeps these values after the export.
            Tabula.DataGridView1.Rows(i).Cells("Yass").Value = Y3 + Tabula.DataGridView1.Rows(i).Cells("Yass").Value
            Tabula.DataGridView1.Rows(i).Cells("Xass").Value = X3 + Tabula.DataGridView1.Rows(i).Cells("Xass").Value

            'Piešam stieņus
            P4 = Tabula.DataGridView1.Rows(i).Cells("Xass").Value
            ' Storing into Integer rounds, so 393.9 becomes 394 and the next rod starts from the
            ' rounded point.
            P5 = Tabula.DataGridView1.Rows(i).Cells("Yass").Value

            ' Even and odd rods alternate between Blue and DarkBlue so neighbouring rods can be
            ' told apart. A Bistams value of 1 overrides both with Red. The pen before this rod's
            ' is let go first.
            rod.Dispose()
            If (i And 1) Then
                rod = New Pen(Brushes.DarkBlue, 4)
            Else
                rod = New Pen(Brushes.Blue, 4)
            End If
            If Tabula.DataGridView1.Rows(i).Cells("Bistams").Value = 1 Then
                rod.Dispose()
                rod = New Pen(Brushes.Red, 4)
            End If

            ' Each rod runs from the previous end point to its own end point.
            oGraphics.DrawLine(rod, X3, Y3, P4, P5)
            Dim newRectangleH As New RectangleF(P4 - 10, P5 + 10, 50, 50)
            ' h is the end point's depth below the first-rod depth in metres, for example (160 +
            ' depth - 100 - depth) / 100 = 0.6. L is its horizontal distance from the start, for
            ' example (394 - 100) / 100 = 2.94 m.
            oGraphics.DrawString(LanguageText("h=") & (P5 - 100 - Form1.ProjektaParametri.PirmaStienaDzilums) / 100, Font, myBrush, newRectangleH, strFormat)

            Dim newRectangleL As New RectangleF(P4 - 10, P5 + 25, 150, 150)
            oGraphics.DrawString(LanguageText("L=") & (P4 - 100) / 100 & " m.", Font, myBrush, newRectangleL, strFormat)

            Dim newRectangleslipums As New RectangleF(P4 - 150, P5, 150, 150)
            oGraphics.DrawString(LanguageText("Slīpums =") & Tabula.DataGridView1.Rows(i).Cells("Procenti").Value & " %", Font, myBrush, newRectangleslipums, strFormat)

            ' The next rod starts from this rod's end point.
            X3 = Tabula.DataGridView1.Rows(i).Cells("Xass").Value
            Y3 = Tabula.DataGridView1.Rows(i).Cells("Yass").Value
        Next

        FrmWaiting.ProgressBar1.Value = 70
        FrmWaiting.Refresh()

        'Piešam komunikācijas elementus
        '------------------------------------------------------------------------------

        Dim iCtr As Integer
        ' Line shapes live inside a ShapeContainer on Panel1. It is found by its type name, and
        ' each LineShape in it is drawn into the bitmap.
        For iCtr = 0 To Form1.Rezgis1.Panel1.Controls.Count - 1

            'Piešam stieņu līnijas
            If Form1.Rezgis1.Panel1.Controls(iCtr).GetType.ToString = "Microsoft.VisualBasic.PowerPacks.ShapeContainer" Then

                linija = Form1.Rezgis1.Panel1.Controls(iCtr)
                Dim ob As Object
                Dim Lines As PowerPacks.LineShape
                Dim firstline As Integer

                For Each ob In linija.Shapes

                    If ob.GetType.ToString = "Microsoft.VisualBasic.PowerPacks.LineShape" Then

                        Lines = ob
                        Lines.BringToFront()
                        firstline = firstline + 1

                        ' Puts the smaller Y in Y3 and the larger Y in P5, whichever end of the
                        ' line was given first.
                        If ob.Y1 >= ob.Y2 Then

                            X3 = ob.X1
                            Y3 = ob.Y2
                            P4 = ob.X2
                            P5 = ob.Y1
                        Else
                            X3 = ob.X1
                            Y3 = ob.Y1
                            P4 = ob.X2
                            P5 = ob.Y2
                        End If

                        Dim r1 As New Rectangle(X3, Y3, P4, P5)
                        Try
                            Lines.DrawToBitmap(MyBitmap, r1)
                        Catch ex As Exception
                            MsgBox(LanguageText("Kaut kas nav kārtībā ar Saglabāšanu bildē!"))
                        End Try

                    End If
                Next
            End If
        Next

        FrmWaiting.ProgressBar1.Value = 80
        FrmWaiting.Refresh()

        'Zīmējam teksta objektus
        '---------------------------------------------------------------------------
        Dim iCtr3 As Integer
        ' Texts, the rod list and the circle and square objects are drawn at their Left and Top
        ' positions in Panel1 order, so later controls cover earlier ones where they overlap. Each
        ' one drawn is also logged to the console.
        For iCtr3 = 0 To Form1.Rezgis1.Panel1.Controls.Count - 1
            If Form1.Rezgis1.Panel1.Controls(iCtr3).Tag = "KomunikacijasTeksts" Then
                Console.WriteLine(Form1.Rezgis1.Panel1.Controls(iCtr3).Tag & " -> " & Form1.Rezgis1.Panel1.Controls(iCtr3).Name)
                Dim FormTeksts As Teksts = Form1.Rezgis1.Panel1.Controls(iCtr3)
                X3 = FormTeksts.Left
                Y3 = FormTeksts.Top
                P4 = FormTeksts.Width
                P5 = FormTeksts.Height

                Dim r1 As New Rectangle(X3, Y3, P4, P5)
                Try
                    FormTeksts.DrawToBitmap(MyBitmap, r1)
                Catch ex As Exception
                    MsgBox(LanguageText("Kaut kas nav kārtībā ar Saglabāšanu bildē!"))
                End Try
            End If

            If Form1.Rezgis1.Panel1.Controls(iCtr3).Tag = "StienuSaraksts" Then
                Console.WriteLine(Form1.Rezgis1.Panel1.Controls(iCtr3).Tag & " -> " & Form1.Rezgis1.Panel1.Controls(iCtr3).Name)
                Dim FormTeksts As Teksts = Form1.Rezgis1.Panel1.Controls(iCtr3)
                X3 = FormTeksts.Left
                Y3 = FormTeksts.Top
                P4 = FormTeksts.Width
                P5 = FormTeksts.Height

                Dim r1 As New Rectangle(X3, Y3, P4, P5)
                Try
                    FormTeksts.DrawToBitmap(MyBitmap, r1)
                Catch ex As Exception
                    MsgBox(LanguageText("Kaut kas nav kārtībā ar Saglabāšanu bildē!"))
                End Try
            End If

            '---------------------------------------------------------------------------

            'Zīmējam komunikācijas objektus
            '---------------------------------------------------------------------------
            If (Form1.Rezgis1.Panel1.Controls(iCtr3).Tag = "KomunikacijasObjektsOvals") Or (Form1.Rezgis1.Panel1.Controls(iCtr3).Tag = "KomunikacijasObjektsKvadrats") Then
                Console.WriteLine(Form1.Rezgis1.Panel1.Controls(iCtr3).Tag & " -> " & Form1.Rezgis1.Panel1.Controls(iCtr3).Name)
                Dim FormKomunikacija As OvalsAplis = Form1.Rezgis1.Panel1.Controls(iCtr3)
                X3 = FormKomunikacija.Left
                Y3 = FormKomunikacija.Top
                P4 = FormKomunikacija.Width
                P5 = FormKomunikacija.Height

                Dim r1 As New Rectangle(X3, Y3, P4, P5)
                Try
                    FormKomunikacija.DrawToBitmap(MyBitmap, r1)
                Catch ex As Exception
                    MsgBox(ex.Message, , LanguageText("Kaut kas nav kārtībā ar Saglabāšanu bildē!"))
                End Try
            End If
        Next
        FrmWaiting.ProgressBar1.Value = 100
        FrmWaiting.Refresh()

        ' The image is written as JPEG. Process.Start then opens the file with the application the
        ' shell associates with .jpg. Mono's shell execute hands no file to the desktop, so on Unix
        ' the desktop's xdg-open gets it.
        MyBitmap.Save(SaveFileDialogs.FileName, Imaging.ImageFormat.Jpeg)

        ' Graphics and bitmap are disposed only after the save, because Save still needs the
        ' bitmap.
        oGraphics.Dispose()
        MyBitmap.Dispose()
        myPen.Dispose()
        rod.Dispose()
        FrmWaiting.Dispose()

        If Environment.OSVersion.Platform = PlatformID.Unix Then
            Process.Start("xdg-open", """" & SaveFileDialogs.FileName & """")
        Else
            Process.Start(SaveFileDialogs.FileName)
        End If

    End Sub

    Private Sub SplitContainer1_Panel1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles SplitContainer1.Panel1.Scroll

    End Sub

    ''' <summary>
    ''' Adds a 100x100 red circle object and marks the project as changed. Label2 "Aplis" is the
    ''' kind that save writes and OpenFile dispatches on.
    ''' </summary>
    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click

        Form1.ProjektaParametri.xLabots = True

        Dim OvalForma As New OvalsAplis

        OvalForma.Name = Guid.NewGuid.ToString 'Nepieciešams sakarā ar to, ka varētu būt vairāki gadījumi
        OvalsAplis.AplaParametri.KomunikacijasVeids = "Ovals"
        OvalForma.Tag = "KomunikacijasObjektsOvals"
        OvalForma.Label1.Text = LanguageText("Komunikācija")
        OvalForma.Label2.Text = "Aplis"

        OvalForma.Width = 100
        OvalForma.Height = 100
        OvalForma.OvalShape1.BorderColor = Color.Red
        OvalForma.Kvadrats.BorderColor = Color.Red

        OvalForma.OvalShape1.BorderWidth = 2
        OvalForma.Kvadrats.BorderWidth = 2

        Form1.Rezgis1.Panel1.Controls.Add(OvalForma)

        ' AutoScrollPosition is negative once the view is scrolled, so Abs gives the scroll
        ' offset. The object then lands 35,20 inside the visible area. For a view scrolled to
        ' (-500, 0), Left becomes 535.
        OvalForma.Left = Math.Abs(Form1.Rezgis1.AutoScrollPosition.X) + 35
        OvalForma.Top = Math.Abs(Form1.Rezgis1.AutoScrollPosition.Y) + 20
    End Sub

    Private Sub PropertyGrid1_ChangeUICues(ByVal sender As Object, ByVal e As System.Windows.Forms.UICuesEventArgs) Handles PropertyGrid1.ChangeUICues

    End Sub

    Private Sub PropertyGrid1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PropertyGrid1.Click

    End Sub

    Private Sub PropertyGrid1_ContextMenuChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PropertyGrid1.ContextMenuChanged

    End Sub

    Private Sub PropertyGrid1_CursorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PropertyGrid1.CursorChanged

    End Sub

    Private Sub PropertyGrid1_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PropertyGrid1.ParentChanged

    End Sub

    ''' <summary>
    ''' Repaints both the form and the grid after any property edit, so the drawn object shows the
    ''' new value.
    ''' </summary>
    Private Sub PropertyGrid1_PropertyValueChanged(ByVal s As System.Object, ByVal e As System.Windows.Forms.PropertyValueChangedEventArgs) Handles PropertyGrid1.PropertyValueChanged
        Form1.Refresh()
        Form1.Rezgis1.Refresh()
    End Sub

    Private Sub PropertyGrid1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PropertyGrid1.TextChanged
        ' Shows the selected object's text each time the property grid's Text changes.
        MsgBox(PropertyGrid1.SelectedObject.ToString)
    End Sub

    ''' <summary>
    ''' Adds a 100x100 red square object placed like the circle. Label2 "Kvadrats" and its Tag make
    ''' save and open treat it as a square.
    ''' </summary>
    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        Form1.ProjektaParametri.xLabots = True

        Dim OvalForma As New OvalsAplis
        OvalsAplis.AplaParametri.KomunikacijasVeids = "Kvadrats"

        OvalForma.Name = Guid.NewGuid.ToString 'Nepieciešams sakarā ar to, ka varētu būt vairāki gadījumi
        OvalForma.Tag = "KomunikacijasObjektsKvadrats"
        OvalForma.Label1.Text = LanguageText("Betona elements")
        OvalForma.Label2.Text = "Kvadrats"

        OvalForma.Width = 100
        OvalForma.Height = 100
        OvalForma.OvalShape1.BorderColor = Color.Red
        OvalForma.Kvadrats.BorderColor = Color.Red

        OvalForma.OvalShape1.BorderWidth = 2
        OvalForma.Kvadrats.BorderWidth = 2

        Form1.Rezgis1.Panel1.Controls.Add(OvalForma)

        OvalForma.Left = Math.Abs(Form1.Rezgis1.AutoScrollPosition.X) + 35
        OvalForma.Top = Math.Abs(Form1.Rezgis1.AutoScrollPosition.Y) + 20

    End Sub

    ''' <summary>
    ''' Adds a 50x16 text object at the same offset from the visible corner. Its Parametri.Zīmējums
    ''' "Teksts" is what save writes as its kind.
    ''' </summary>
    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton4.Click

        Form1.ProjektaParametri.xLabots = True

        Dim TekstaForma As New Teksts
        TekstaForma.Parametri.Zīmējums = "Teksts"
        TekstaForma.Name = Guid.NewGuid.ToString 'Nepieciešams sakarā ar to, ka varētu būt vairāki mainīgie
        TekstaForma.Tag = "KomunikacijasTeksts"
        TekstaForma.Parametri.Text = LanguageText("Teksts")
        Form1.Rezgis1.Panel1.Controls.Add(TekstaForma)

        TekstaForma.Left = Math.Abs(Form1.Rezgis1.AutoScrollPosition.X) + 35
        TekstaForma.Top = Math.Abs(Form1.Rezgis1.AutoScrollPosition.Y) + 20
        TekstaForma.Height = 16
        TekstaForma.Width = 50


    End Sub

    Private Sub ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ToolStripButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub SaveFileDialog1_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SaveFileDialog1.FileOk

    End Sub

    Private Sub SplitContainer1_Panel2_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles SplitContainer1.Panel2.Paint

    End Sub

    Private Sub SplitContainer1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SplitContainer1.MouseClick

    End Sub

    ''' <summary>
    ''' A click on the table's panel makes Form1 re-run setParametri.
    ''' </summary>
    Private Sub SplitContainer1_Panel2_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SplitContainer1.Panel2.MouseClick

        Form1.setParametri()

    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Button1_Click_1(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Asks a licence server for this installation's level and stores the reply in
    ''' SoftwareLicenceLevel. The request is one ASCII line, "ASKlicence;title;serial;IP;IP;user;",
    ''' with the IP sent twice. Only ArgumentNullException and SocketException are caught in the
    ''' network part, and after those the level stays "None".
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs)

        SoftwareLicenceLevel = "None"

        'Iegūst Motherboard serial
        Dim Serial As String
        Try
            Dim objWMI As Object = GetObject("WinMgmts:")
            Dim colItems As Object = objWMI.InstancesOf("Win32_BaseBoard")
            Dim objItem As Object
            For Each objItem In colItems
                ' Each board serial is appended after ", ", and Mid(...,3) removes the first
                ' separator. Serials "A" and "B" give ", A, B", which becomes "A, B". When WMI
                ' fails, Serial stays empty.
                Serial += ", " & objItem.SerialNumber
            Next
            If Len(Serial) > 0 Then Serial = Mid(Serial, 3)
        Catch ex As Exception
        End Try

        Dim Host As String = System.Net.Dns.GetHostName()
        ' Only the first address the host name resolves to is sent.
        Dim IP As String = System.Net.Dns.GetHostByName(Host).AddressList(0).ToString()

        Dim ntIdentity As System.Security.Principal.WindowsIdentity = System.Security.Principal.WindowsIdentity.GetCurrent()
        Dim ntName As String = ntIdentity.Name.Substring(ntIdentity.Name.IndexOf("\") + 1)

        Try
            'Portu maina, ir svarīgs, jo tam jāsakrīt gan ar serverim, gan ar kleitiem
            Dim Port As Integer = 10101
            Dim client As Net.Sockets.TcpClient = New Net.Sockets.TcpClient("licence.example", Port)
            ' Socket and stream operations give up after 3000 ms.
            client.ReceiveTimeout = 3000
            client.SendTimeout = 3000

            'Serverim jānosūta noteiktā formātā, lai viņš zina kādā formātā gaidīt datus
            Dim teksts As String
            teksts = "ASKlicence;" & Me.Text & ";" & Serial & ";" & IP & ";" & IP & ";" & ntName & ";"

            'Board izmainīgo padod kā baitu masīvu
            Dim Board As Byte() = System.Text.ASCIIEncoding.ASCII.GetBytes(teksts)

            Dim nwStream As Net.Sockets.NetworkStream = client.GetStream()
            nwStream.ReadTimeout = 3000
            nwStream.WriteTimeout = 3000

            'Tagad raksta tīklu (kura īpašības dod client.GetStream() klases izsaukums)
            nwStream.Write(Board, 0, Board.Length)

            'Lasam atbildi
            Board = New Byte(256) {}

            'Mainīgais, kam nolasām 
            Dim ReturnData As String = String.Empty

            'Lasa un atgriež lasīto vērtību
            Dim bytes As Integer = nwStream.Read(Board, 0, Board.Length)

            ' A single Read of at most 257 bytes, since New Byte(256) has 257 elements. Only the
            ' bytes actually received are decoded.
            ReturnData = System.Text.Encoding.ASCII.GetString(Board, 0, bytes)

            SoftwareLicenceLevel = ReturnData

            'Aizver savienojumu un stream
            nwStream.Close()
            client.Close()

        Catch ex As ArgumentNullException
        Catch ex As System.Net.Sockets.SocketException
        End Try

    End Sub

    Private Sub ToolStripButton5_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' While xLabots is set, asks before closing. OK lets the window close and Cancel keeps it open
    ''' with the project intact. With no unsaved changes it closes without asking.
    ''' </summary>
    Private Sub Main1_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        If Form1.ProjektaParametri.xLabots = True Then

            Dim ret = MessageBox.Show(LanguageText("Nesaglabāts projekts, aizvērt?"), "Horizontal drilling calculator", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning)
            If ret = System.Windows.Forms.DialogResult.OK Then
                e.Cancel = False

            Else

                e.Cancel = True

            End If
        Else

        End If

    End Sub

    Private Sub LanguageBindingSource_CurrentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LanguageBindingSource.CurrentChanged


    End Sub

    ''' <summary>
    ''' After loading, each change to the bound list writes all of DataSet1 to CaurdureData.ini in
    ''' the startup folder. Errors here are not caught.
    ''' </summary>
    Private Sub LanguageBindingSource_ListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs) Handles LanguageBindingSource.ListChanged
        Console.WriteLine("Labots")
        If LoadComplete = True Then
            Me.DataSet1.WriteXml(Application.StartupPath & "\CaurdureData.ini")
        End If
    End Sub

    ''' <summary>
    ''' Writes all of DataSet1, settings and translations together, to the file Main1_Load reads,
    ''' and reports any failure in a message box.
    ''' </summary>
    Sub SaveSettings()

        'Settings saglabāšana
        Try

            Me.DataSet1.WriteXml(TextFilePath & "\CaurdureData.ini")

        Catch ex As Exception
            MsgBox("Error saving file: " & ex.Message)
        End Try
    End Sub
    Private Sub ToolStripButton5_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton5.Click

        AppSettings.ShowDialog()

    End Sub

    Private Sub ToolStripStatusLabel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripStatusLabel1.Click

    End Sub

    ''' <summary>
    ''' Toggles the stored language only between Latvian and English. The Language field is not
    ''' changed, so the new language applies after a restart. With any other value nothing changes,
    ''' but the settings are still written.
    ''' </summary>
    Private Sub ToolStripStatusLabel1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripStatusLabel1.DoubleClick

        If ToolStripStatusLabel1.Text = "Latvian" Then
            SetParameterValue("Language", "English")
            ToolStripStatusLabel1.Text = "English"
            MsgBox("Language changed to : English" & vbNewLine & "Restart application")
        ElseIf ToolStripStatusLabel1.Text = "English" Then
            SetParameterValue("Language", "Latvian")
            ToolStripStatusLabel1.Text = "Latvian"
            MsgBox("Language changed to : Latvian" & vbNewLine & "Restart application")
        Else
        End If
        'Save settings
        SaveSettings()
    End Sub

    Private Sub ToolStripStatusLabel3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripStatusLabel3.Click

        'Atver saiti pārlūkā
        Dim myProcess As New ProcessStartInfo(ToolStripStatusLabel3.Text)
        ' Mono's shell execute hands no address to the desktop, so on Unix the desktop's xdg-open
        ' gets it as a web address.
        If Environment.OSVersion.Platform = PlatformID.Unix Then myProcess = New ProcessStartInfo("xdg-open", "http://" & ToolStripStatusLabel3.Text)
        ' On platforms other than Unix, the label text is passed unchanged and the shell decides
        ' what opens it.
        Process.Start(myProcess)


    End Sub

    Private Sub GroupBox1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox1.Paint

    End Sub

    Private Sub Main1_ContextMenuChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ContextMenuChanged

    End Sub

End Class
