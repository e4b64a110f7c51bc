Imports System.ComponentModel
Public Class Form1

    ''' <summary>
    ''' The project's parameters, edited in Main1.PropertyGrid1 and saved with the project.
    ''' </summary>
    Public Class CaurduresParametri
        <Category("Projekts"), Description("Projekta nosaukums")> _
        Public Property Nosaukums As String
        <Category("Stieņi"), Description("Stieņa garums (cm)")> _
        Public Property StienaGarums As Integer
        <Category("Stieņi"), Description("Pirmā stieņa mazākais pieļaujamais slīpums (%)")> _
        Public Property MINliekumsPirmais As Decimal
        <Category("Stieņi"), Description("Pirmā stieņa lielākais pieļaujamais slīpums (%)")> _
        Public Property MAXliekumsPirmais As Decimal
        <Category("Stieņi"), Description("Lielākā slīpuma maiņa no stieņa uz stieni (%)")> _
        Public Property MAXliekums As Decimal
        <Category("Stieņi"), Description("Pirmā stieņa sākuma dziļums (cm)")> _
        Public Property PirmaStienaDzilums As Integer
        ''' <summary>
        ''' Set while the project has unsaved changes.
        ''' </summary>
        <Browsable(False)> _
        Public Property xLabots As Boolean
    End Class

    Public ProjektaParametri As New CaurduresParametri

    ''' <summary>
    ''' The drawing mode that Rezgis reads.
    ''' </summary>
    Public KoZimet As String

    ''' <summary>
    ''' Shows the project's parameters in the property grid.
    ''' </summary>
    Public Sub setParametri()
        Main1.TextBoxPropertyObject.Text = Me.Name
        Main1.PropertyGrid1.SelectedObject = ProjektaParametri
    End Sub

    ''' <summary>
    ''' Redraws the grid at its current scroll place, so that the metre scales stand at the
    ''' visible edges.
    ''' </summary>
    Public Sub ScrollVieta()
        Rezgis1.Panel1.Refresh()
    End Sub
End Class
