''' <summary>
''' Runs the tests on one UI thread, the one that holds My.Forms' default forms (Main1, Form1,
''' Tabula), and answers the dialogs that the program opens.
''' </summary>
Friend Module Ui
    Private host As Form
    Private loopThread As Threading.Thread

    Friend ReadOnly Property Forms As Global.Caurdure.My.MyProject.MyForms
        Get
            Return Global.Caurdure.My.MyProject.Forms
        End Get
    End Property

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
        Run(Sub() Forms.Main1.Show())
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
        Run(Sub() Forms.Main1.Show())
    End Sub

    ''' <summary>
    ''' Runs the action and answers the dialogs it opens, in turn: a path is typed into a file
    ''' dialog and its button pressed, Nothing cancels it, a DialogResult closes a message box.
    ''' Returns the texts of the message boxes.
    ''' </summary>
    Friend Function Answering(ByVal action As Action, ByVal ParamArray answers() As Object) As List(Of String)
        Dim texts As New List(Of String)
        Dim pending As New Queue(Of Object)(answers)
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                       If pending.Count = 0 OrElse Not f.Visible Then Continue For
                                       If f.GetType.Name = "MessageBoxForm" Then
                                           texts.Add(Field(f, "msgbox_text"))
                                           f.DialogResult = pending.Dequeue()
                                       ElseIf f.GetType.Name = "DialogForm" Then
                                           Dim dialog = Field(f, "owner")
                                           Dim answer = pending.Dequeue()
                                           If answer Is Nothing Then
                                               Field(dialog, "cancelButton").PerformClick()
                                           Else
                                               Field(dialog, "fileNameComboBox").Text = answer
                                               Field(dialog, "openSaveButton").PerformClick()
                                           End If
                                       End If
                                       Exit For
                                   Next
                               End Sub
        Run(Sub()
                timer.Start()
                Try
                    action()
                Finally
                    timer.Dispose()
                End Try
            End Sub)
        Assert.Empty(pending)
        Return texts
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
        Dim t = target.GetType
        Dim m = t.GetMethod(method, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic, Nothing, {e.GetType}, Nothing)
        m.Invoke(target, {e})
    End Sub

    Friend Function Temp(ByVal name As String) As String
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath, "caurdure-tests")
        IO.Directory.CreateDirectory(folder)
        Dim path = IO.Path.Combine(folder, name)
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
