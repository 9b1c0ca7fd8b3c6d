<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FHonorCash
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Private mainMenu1 As System.Windows.Forms.MainMenu
    Private components As System.ComponentModel.IContainer
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FHonorCash))
        Me.mainMenu1 = New System.Windows.Forms.MainMenu
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.BtnRight = New System.Windows.Forms.Button
        Me.BtnLeft = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button4 = New System.Windows.Forms.Button
        Me.BTNSC1 = New System.Windows.Forms.Button
        Me.BTNSC2 = New System.Windows.Forms.Button
        Me.BTNSC3 = New System.Windows.Forms.Button
        Me.BTNSC4 = New System.Windows.Forms.Button
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.SuspendLayout()
        '
        'TextBox2
        '
        Me.TextBox2.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
        Me.TextBox2.Location = New System.Drawing.Point(64, 70)
        Me.TextBox2.MaxLength = 4
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ReadOnly = True
        Me.TextBox2.Size = New System.Drawing.Size(59, 29)
        Me.TextBox2.TabIndex = 67
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.Location = New System.Drawing.Point(1, 40)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(169, 22)
        Me.Label3.Text = "Lot Name"
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.Info
        Me.Button1.Location = New System.Drawing.Point(167, 140)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(67, 26)
        Me.Button1.TabIndex = 70
        Me.Button1.Text = "Store"
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.SystemColors.Info
        Me.Button2.Location = New System.Drawing.Point(184, 3)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(50, 26)
        Me.Button2.TabIndex = 68
        Me.Button2.TabStop = False
        Me.Button2.Text = "DONE"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(175, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(61, 22)
        Me.Label1.Text = "TIME"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(1, 70)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(66, 22)
        Me.Label2.Text = "Space"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
        Me.Label4.Location = New System.Drawing.Point(154, 70)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 22)
        Me.Label4.Text = "$"
        '
        'TextBox1
        '
        Me.TextBox1.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
        Me.TextBox1.Location = New System.Drawing.Point(122, 3)
        Me.TextBox1.MaxLength = 4
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(59, 29)
        Me.TextBox1.TabIndex = 78
        Me.TextBox1.Visible = False
        '
        'BtnRight
        '
        Me.BtnRight.BackColor = System.Drawing.SystemColors.Info
        Me.BtnRight.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BtnRight.Location = New System.Drawing.Point(54, 140)
        Me.BtnRight.Name = "BtnRight"
        Me.BtnRight.Size = New System.Drawing.Size(50, 26)
        Me.BtnRight.TabIndex = 80
        Me.BtnRight.Text = ">>>"
        '
        'BtnLeft
        '
        Me.BtnLeft.BackColor = System.Drawing.SystemColors.Info
        Me.BtnLeft.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BtnLeft.Location = New System.Drawing.Point(0, 140)
        Me.BtnLeft.Name = "BtnLeft"
        Me.BtnLeft.Size = New System.Drawing.Size(50, 26)
        Me.BtnLeft.TabIndex = 79
        Me.BtnLeft.Text = "<<<"
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.SystemColors.Info
        Me.Button3.Location = New System.Drawing.Point(123, 70)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(28, 29)
        Me.Button3.TabIndex = 86
        Me.Button3.Text = "GO"
        Me.Button3.Visible = False
        '
        'Button4
        '
        Me.Button4.BackColor = System.Drawing.SystemColors.Info
        Me.Button4.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Button4.Location = New System.Drawing.Point(110, 140)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(50, 26)
        Me.Button4.TabIndex = 92
        Me.Button4.Text = "Clear"
        '
        'BTNSC1
        '
        Me.BTNSC1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.BTNSC1.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BTNSC1.Location = New System.Drawing.Point(0, 108)
        Me.BTNSC1.Name = "BTNSC1"
        Me.BTNSC1.Size = New System.Drawing.Size(50, 26)
        Me.BTNSC1.TabIndex = 93
        Me.BTNSC1.Visible = False
        '
        'BTNSC2
        '
        Me.BTNSC2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.BTNSC2.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BTNSC2.Location = New System.Drawing.Point(54, 108)
        Me.BTNSC2.Name = "BTNSC2"
        Me.BTNSC2.Size = New System.Drawing.Size(50, 26)
        Me.BTNSC2.TabIndex = 94
        Me.BTNSC2.Visible = False
        '
        'BTNSC3
        '
        Me.BTNSC3.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.BTNSC3.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BTNSC3.Location = New System.Drawing.Point(110, 108)
        Me.BTNSC3.Name = "BTNSC3"
        Me.BTNSC3.Size = New System.Drawing.Size(50, 26)
        Me.BTNSC3.TabIndex = 95
        Me.BTNSC3.Visible = False
        '
        'BTNSC4
        '
        Me.BTNSC4.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.BTNSC4.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BTNSC4.Location = New System.Drawing.Point(166, 108)
        Me.BTNSC4.Name = "BTNSC4"
        Me.BTNSC4.Size = New System.Drawing.Size(50, 26)
        Me.BTNSC4.TabIndex = 96
        Me.BTNSC4.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(2, 2)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(100, 29)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'FHonorCash
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.BTNSC4)
        Me.Controls.Add(Me.BTNSC3)
        Me.Controls.Add(Me.BTNSC2)
        Me.Controls.Add(Me.BTNSC1)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.BtnRight)
        Me.Controls.Add(Me.BtnLeft)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Label2)
        Me.Menu = Me.mainMenu1
        Me.Name = "FHonorCash"
        Me.Text = "FHonorCash"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents BtnRight As System.Windows.Forms.Button
    Friend WithEvents BtnLeft As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents BTNSC1 As System.Windows.Forms.Button
    Friend WithEvents BTNSC2 As System.Windows.Forms.Button
    Friend WithEvents BTNSC3 As System.Windows.Forms.Button
    Friend WithEvents BTNSC4 As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
End Class
