''' <summary>
''' Runs the tests on one UI thread, the one that holds My.Forms' default forms (Main1, Form1,
''' Tabula), and answers the dialogs that the program opens.
''' </summary>
Friend Module Ui
    Private host As Form
    Private loopThread As Threading.Thread
    Friend ReadOnly Folder As String = IO.Path.Combine(IO.Path.GetTempPath, "caurdure-tests")
    Friend ReadOnly OpenedFile As String = IO.Path.Combine(Folder, "opened")

    Friend ReadOnly Property Forms As Global.Caurdure.My.MyProject.MyForms
        Get
            Return Global.Caurdure.My.MyProject.Forms
        End Get
    End Property

    Friend Function Main() As Global.Caurdure.Main1
        Return Forms.Main1
    End Function

    Friend Sub Run(ByVal action As Action)
        If host Is Nothing Then Start()
        Dim failure As Exception = Nothing
        host.Invoke(New MethodInvoker(Sub()
                                          Try
                                              action()
                                          Catch ex As Exception
                                              failure = ex
                                          End Try
                                      End Sub))
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    Private Sub Start()
        ' The desktop's xdg-open is replaced by one that notes what it was handed.
        Dim bin = IO.Path.Combine(Folder, "bin")
        IO.Directory.CreateDirectory(bin)
        IO.File.WriteAllText(IO.Path.Combine(bin, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" >> " & OpenedFile & vbLf)
        Process.Start("chmod", "+x " & IO.Path.Combine(bin, "xdg-open")).WaitForExit()
        Environment.SetEnvironmentVariable("PATH", bin & ":" & Environment.GetEnvironmentVariable("PATH"))
        Dim ready As New Threading.ManualResetEvent(False)
        loopThread = New Threading.Thread(Sub()
                                              host = New Form
                                              Dim handle = host.Handle
                                              ready.Set()
                                              Application.Run()
                                          End Sub)
        loopThread.IsBackground = True
        loopThread.SetApartmentState(Threading.ApartmentState.STA)
        loopThread.Start()
        ready.WaitOne()
        Run(Sub()
                Forms.Main1.Show()
                Pump()
            End Sub)
    End Sub

    ''' <summary>
    ''' Ends the UI thread once all tests have run, disposing the forms without the closing
    ''' question.
    ''' </summary>
    Friend Sub Finish()
        If host Is Nothing Then Return
        host.BeginInvoke(New MethodInvoker(Sub()
                                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                                   f.Dispose()
                                               Next
                                               Application.ExitThread()
                                           End Sub))
        loopThread.Join()
    End Sub

    ''' <summary>
    ''' Closes Main1 as the user does (answering its question with OK) and starts it again.
    ''' </summary>
    Friend Sub Restart()
        Answering(Sub() Forms.Main1.Close(), DialogResult.OK)
        Run(Sub()
                Forms.Main1.Show()
                Pump()
            End Sub)
    End Sub

    ''' <summary>
    ''' Lets the program paint and handle what it has queued.
    ''' </summary>
    Friend Sub Pump()
        For i = 1 To 5
            Application.DoEvents()
        Next
    End Sub

    ''' <summary>
    ''' Runs the action and answers the dialogs it opens, in turn: a path is typed into a file
    ''' dialog and its button pressed, Nothing cancels it, a DialogResult closes a message box, an
    ''' Action(Of Form) handles another dialog. A dialog with no answer left is cancelled.
    ''' Returns the texts of the message boxes.
    ''' </summary>
    Friend Function Answering(ByVal action As Action, ByVal ParamArray answers() As Object) As List(Of String)
        Dim texts As New List(Of String)
        Dim pending As New Queue(Of Object)(answers)
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                       If Not f.Visible OrElse Not f.Modal Then Continue For
                                       Dim answer = If(pending.Count > 0, pending.Dequeue(), Nothing)
                                       If f.GetType.Name = "MessageBoxForm" Then
                                           texts.Add(Field(f, "msgbox_text"))
                                           f.DialogResult = If(answer, DialogResult.Cancel)
                                       ElseIf f.GetType.Name = "DialogForm" Then
                                           Dim dialog = Field(f, "owner")
                                           If TypeOf answer Is String Then
                                               Field(dialog, "fileNameComboBox").Text = answer
                                               Field(dialog, "openSaveButton").PerformClick()
                                           Else
                                               Field(dialog, "cancelButton").PerformClick()
                                           End If
                                       ElseIf TypeOf answer Is Action(Of Form) Then
                                           DirectCast(answer, Action(Of Form)).Invoke(f)
                                       Else
                                           f.Close()
                                       End If
                                       Exit For
                                   Next
                               End Sub
        Run(Sub()
                timer.Start()
                Try
                    action()
                    Pump()
                Finally
                    timer.Dispose()
                End Try
            End Sub)
        Assert.Empty(pending)
        Return texts
    End Function

    ''' <summary>
    ''' Edits a property in Main1's property grid as the user does.
    ''' </summary>
    Friend Sub EditProperty(ByVal label As String, ByVal value As Object)
        Dim grid = Forms.Main1.PropertyGrid1
        Dim item = FindItem(grid.GetType.GetProperty("RootGridItem", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(grid), label)
        Dim args = New Object() {value, Nothing}
        item.GetType.GetMethod("SetValue", {GetType(Object), GetType(String).MakeByRefType}).Invoke(item, args)
        Assert.Null(args(1))
        Pump()
    End Sub

    Private Function FindItem(ByVal item As GridItem, ByVal label As String) As GridItem
        If item.Label = label Then Return item
        For Each child As GridItem In item.GridItems
            Dim found = FindItem(child, label)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    Private Function Field(ByVal target As Object, ByVal name As String) As Object
        Dim t = target.GetType
        Do Until t.GetField(name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic) IsNot Nothing
            t = t.BaseType
        Loop
        Return t.GetField(name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(target)
    End Function

    ''' <summary>
    ''' Raises a control's protected event method, as the mouse or the keyboard would.
    ''' </summary>
    Friend Sub Raise(ByVal target As Object, ByVal method As String, ByVal e As EventArgs)
        target.GetType.GetMethod(method, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic, Nothing, {e.GetType}, Nothing).Invoke(target, {e})
        Pump()
    End Sub

    ''' <summary>
    ''' Presses and releases the left button on a control through its window procedure, as the
    ''' mouse does, so that Windows Forms' own focus handling runs too.
    ''' </summary>
    Friend Sub Click(ByVal target As Control, ByVal x As Integer, ByVal y As Integer)
        Dim wndProc = GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        For Each button In {&H201, &H202}
            wndProc.Invoke(target, {Message.Create(target.Handle, button, New IntPtr(If(button = &H201, 1, 0)), New IntPtr(y * &H10000 + x))})
        Next
        Pump()
    End Sub

    ''' <summary>
    ''' The control in Main1 that really holds the focus, where the keyboard's keys go (an
    ''' ActiveControl need not hold it).
    ''' </summary>
    Friend Function Focused() As Control
        Dim found As Control = Forms.Main1
        Do
            Dim inner = found.Controls.Cast(Of Control).FirstOrDefault(Function(c) c.ContainsFocus)
            If inner Is Nothing Then Return found
            found = inner
        Loop
    End Function

    ''' <summary>
    ''' Types the text into a rod's % cell and leaves the cell; returns False, and cancels the
    ''' edit, where the table does not take it.
    ''' </summary>
    Friend Function TypeSlope(ByVal row As Integer, ByVal text As String) As Boolean
        Dim grid = Forms.Tabula.DataGridView1
        grid.CurrentCell = grid.Rows(row).Cells("Procenti")
        grid.BeginEdit(True)
        grid.EditingControl.Text = text
        Dim taken = grid.EndEdit()
        If Not taken Then grid.CancelEdit()
        Pump()
        Return taken
    End Function

    Friend Function Mouse(ByVal x As Integer, ByVal y As Integer) As MouseEventArgs
        Return New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)
    End Function

    Friend Function Temp(ByVal name As String) As String
        IO.Directory.CreateDirectory(Folder)
        Dim path = IO.Path.Combine(Folder, name)
        IO.File.Delete(path)
        Return path
    End Function
End Module

<CollectionDefinition("Caurdure")>
Public Class UiCollection
    Implements ICollectionFixture(Of UiFixture)
End Class

Public Class UiFixture
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        Finish()
    End Sub
End Class
