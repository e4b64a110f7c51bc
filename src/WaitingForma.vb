''' <summary>
''' A progress window that other threads can drive. BarLong sets the bar's maximum, and ShowBar
''' shows the window, sets the bar value and the heading label. Both methods re-run themselves on
''' the window's thread through Invoke, and ShowBar closes the window once the value reaches 100.
''' </summary>
Public Class WaitingForma

    Private Sub WaitingForma_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub

    Public Delegate Sub SetProgressBarDelegate(ByVal max As Integer)

    Public Sub BarLong(ByVal MemCount As Integer)
        ' Invoke waits until the UI thread has set the maximum, so a following ShowBar call sees
        ' it.
        If Me.InvokeRequired Then
            Dim d As New SetProgressBarDelegate(AddressOf BarLong)
            Me.Invoke(d, New Object() {MemCount})
        Else
            ProgressBar1.Maximum = MemCount
        End If
    End Sub

    Public Delegate Sub UpdateProgressBarDelegate(ByVal value As Integer, ByVal value1 As String, ByVal value2 As String)

    Public Sub ShowBar(ByVal SoFar As Integer, ByVal VirsRaksts As String, ByVal Teksts As String)
        ' A call from another thread is re-run on the UI thread, which alone shows and closes the
        ' window.
        If Me.InvokeRequired Then
            Dim d As New UpdateProgressBarDelegate(AddressOf ShowBar)
            Me.Invoke(d, New Object() {SoFar, VirsRaksts, Teksts})
        Else
            ' The close test uses the fixed value 100, not ProgressBar1.Maximum.
            If SoFar >= 100 Then
                Me.Close()
                Exit Sub
            End If

            ' Show is called on every update, so the first call also opens the window.
            Me.Show()

            ProgressBar1.Value = SoFar
            Label1.Text = VirsRaksts
            Label1.Refresh()
        End If
    End Sub
End Class
