<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Tabula
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.StienaNumurs = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Xass = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Yass = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Procenti = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Bistams = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DzilumsKol = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.BackgroundColor = System.Drawing.Color.White
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.StienaNumurs, Me.Xass, Me.Yass, Me.Procenti, Me.Bistams, Me.DzilumsKol})
        Me.DataGridView1.Location = New System.Drawing.Point(5, 45)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.RowTemplate.Height = 18
        Me.DataGridView1.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView1.Size = New System.Drawing.Size(244, 330)
        Me.DataGridView1.TabIndex = 2
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(65, 20)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(71, 17)
        Me.CheckBox1.TabIndex = 3
        Me.CheckBox1.Text = "MIN leņķi"
        Me.ToolTip1.SetToolTip(Me.CheckBox1, "Automātiski likt MIN leņķi nākošiem stieņiem")
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.Button2)
        Me.GroupBox1.Controls.Add(Me.DataGridView1)
        Me.GroupBox1.Controls.Add(Me.CheckBox1)
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(254, 380)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Caurdures stieņi"
        '
        'Button2
        '
        Me.Button2.Image = My.Resources.Resources.Remove
        Me.Button2.Location = New System.Drawing.Point(35, 15)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(25, 25)
        Me.Button2.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.Button2, "Dzēst stieni")
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Button1.Image = My.Resources.Resources.Add
        Me.Button1.Location = New System.Drawing.Point(5, 15)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(25, 25)
        Me.Button1.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.Button1, "Jauns stienis")
        Me.Button1.UseVisualStyleBackColor = True
        '
        'StienaNumurs
        '
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.StienaNumurs.DefaultCellStyle = DataGridViewCellStyle1
        Me.StienaNumurs.HeaderText = "StieņaNumurs"
        Me.StienaNumurs.Name = "StienaNumurs"
        Me.StienaNumurs.ReadOnly = True
        Me.StienaNumurs.Width = 80
        '
        'Xass
        '
        Me.Xass.HeaderText = "X ass"
        Me.Xass.Name = "Xass"
        Me.Xass.Visible = False
        '
        'Yass
        '
        Me.Yass.HeaderText = "Y ass"
        Me.Yass.Name = "Yass"
        Me.Yass.Visible = False
        '
        'Procenti
        '
        Me.Procenti.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle2.Format = "N1"
        Me.Procenti.DefaultCellStyle = DataGridViewCellStyle2
        Me.Procenti.HeaderText = "%"
        Me.Procenti.Name = "Procenti"
        '
        'Bistams
        '
        Me.Bistams.HeaderText = "Bistams"
        Me.Bistams.Name = "Bistams"
        Me.Bistams.Visible = False
        '
        'DzilumsKol
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.DzilumsKol.DefaultCellStyle = DataGridViewCellStyle3
        Me.DzilumsKol.HeaderText = "Dziļums"
        Me.DzilumsKol.Name = "DzilumsKol"
        Me.DzilumsKol.ReadOnly = True
        Me.DzilumsKol.Width = 80
        '
        'Tabula
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(255, 382)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "Tabula"
        Me.Text = "Tabula"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents StienaNumurs As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Xass As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Yass As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Procenti As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Bistams As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DzilumsKol As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
