Public Class Stienis

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub

    Private Sub LineShape1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LineShape1.Click
        ' The selected point is kept as this label's text, and MouseMove compares these exact
        ' strings.
        IzveletaisPunkts.Text = "Stienis"
    End Sub
    
    
    Private Sub OvalShape1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OvalShape1.Click
        IzveletaisPunkts.Text = "SakumaPunkts"
    End Sub

    Private Sub OvalShape1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles OvalShape1.MouseDown

    End Sub
    ''' <summary>
    ''' Centres the line ends on both ovals and returns the length. The slope is rise over length
    ''' times 100, so dx=100, dy=4 gives L=100.08 and 4.00.
    ''' </summary>
    Public Function Linija() 'izsuada linijas garumu
        LineShape1.X1 = OvalShape1.Left + (OvalShape1.Width) / 2
        LineShape1.Y1 = OvalShape1.Top + (OvalShape1.Height) / 2
        LineShape1.X2 = OvalShape2.Left + (OvalShape2.Width) / 2
        LineShape1.Y2 = OvalShape2.Top + (OvalShape2.Height) / 2
        Dim X_starpiba As Decimal = 0
        Dim Y_starpiba As Decimal = 0
        Dim garums As Decimal = 0

        X_starpiba = LineShape1.X2 - LineShape1.X1
        Y_starpiba = LineShape1.Y2 - LineShape1.Y1
        'pitagora teorema
        garums = CDec(Math.Sqrt((X_starpiba * X_starpiba) + (Y_starpiba * Y_starpiba)))


        Label1.Text = "L=" & Format(garums, "0.00")
        'slīpuma noteikšana
        Label2.Text = "Slīpums =" & Format(If(garums = 0, 0, (LineShape1.Y2 - LineShape1.Y1) / garums * 100), "0.00")

        Return garums


    End Function


    ''' <summary>
    ''' ShapeContainer1 covers the whole control, so the mouse moves over it. It lies at (0, 0),
    ''' so e's places are the control's own, as the shapes' are.
    ''' </summary>
    Private Sub Stienis_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ShapeContainer1.MouseMove

        ' A point moves only while the left button is held.
        If Control.MouseButtons = Windows.Forms.MouseButtons.Left Then

        Else
            Exit Sub
        End If
        'ja izvēlēts starta punkts vienmēr labajā pusē vienam no taškiem par konkrēto piestiprināt labajā pusē starta punkts
        'uzskats ka stienis izvietots vienmēr gareinā stāvoklī 
        If IzveletaisPunkts.Text = "SakumaPunkts" Then

            ' The length is taken before this move, so one step can carry the rod past 300. The
            ' start point is assumed to be on the left, so only moves further left are refused.
            If (Linija() > 300) And (e.X < OvalShape1.Left) Then
                OvalShape1.Left = OvalShape1.Left
                OvalShape1.Top = OvalShape1.Top
            Else
                OvalShape1.Left = e.X
                OvalShape1.Top = e.Y
            End If

        End If

        If IzveletaisPunkts.Text = "BeiguPunkts" Then
            ' The end point is assumed to be on the right, so only moves further right are
            ' refused.
            If (Linija() > 300) And (e.X > OvalShape2.Left) Then
                OvalShape2.Left = OvalShape2.Left
                OvalShape2.Top = OvalShape2.Top

            Else
                OvalShape2.Left = e.X
                OvalShape2.Top = e.Y
            End If
        End If
        'ja tās abas izvēlētas abas
        If IzveletaisPunkts.Text = "Stienis" Then
        End If
        
        ' The line and its labels follow the point just moved.
        Linija()
    End Sub

    Private Sub OvalShape2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OvalShape2.Click

    End Sub

    Private Sub OvalShape2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles OvalShape2.MouseDown
        IzveletaisPunkts.Text = "BeiguPunkts"
    End Sub

    Private Sub Stienis_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
