<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FPrintPics
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Private mainMenu1 As System.Windows.Forms.MainMenu

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FPrintPics))
        Me.mainMenu1 = New System.Windows.Forms.MainMenu
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.FirstPicture = New System.Windows.Forms.PictureBox
        Me.SecondPicture = New System.Windows.Forms.PictureBox
        Me.ThirdPicture = New System.Windows.Forms.PictureBox
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.CheckBox2 = New System.Windows.Forms.CheckBox
        Me.CheckBox3 = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Lbl1 = New System.Windows.Forms.Label
        Me.Lbl2 = New System.Windows.Forms.Label
        Me.lbl3 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(2, 2)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(100, 29)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.Info
        Me.Button1.Location = New System.Drawing.Point(164, 140)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(73, 26)
        Me.Button1.TabIndex = 35
        Me.Button1.TabStop = False
        Me.Button1.Text = "Finish"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.Location = New System.Drawing.Point(106, 5)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(132, 42)
        Me.Label3.Text = "Print Pictures?"
        '
        'FirstPicture
        '
        Me.FirstPicture.Location = New System.Drawing.Point(6, 34)
        Me.FirstPicture.Name = "FirstPicture"
        Me.FirstPicture.Size = New System.Drawing.Size(72, 54)
        Me.FirstPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'SecondPicture
        '
        Me.SecondPicture.Location = New System.Drawing.Point(84, 34)
        Me.SecondPicture.Name = "SecondPicture"
        Me.SecondPicture.Size = New System.Drawing.Size(72, 54)
        Me.SecondPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'ThirdPicture
        '
        Me.ThirdPicture.Location = New System.Drawing.Point(162, 34)
        Me.ThirdPicture.Name = "ThirdPicture"
        Me.ThirdPicture.Size = New System.Drawing.Size(72, 54)
        Me.ThirdPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'CheckBox1
        '
        Me.CheckBox1.Location = New System.Drawing.Point(27, 88)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(24, 23)
        Me.CheckBox1.TabIndex = 43
        Me.CheckBox1.TabStop = False
        '
        'CheckBox2
        '
        Me.CheckBox2.Location = New System.Drawing.Point(106, 89)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(24, 23)
        Me.CheckBox2.TabIndex = 44
        Me.CheckBox2.TabStop = False
        '
        'CheckBox3
        '
        Me.CheckBox3.Location = New System.Drawing.Point(187, 88)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(24, 23)
        Me.CheckBox3.TabIndex = 45
        Me.CheckBox3.TabStop = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(2, 120)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(234, 39)
        Me.Label1.Text = "Select picture(s) to print"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(51, 123)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(49, 21)
        Me.TextBox1.TabIndex = 51
        Me.TextBox1.Text = "TextBox1"
        '
        'Lbl1
        '
        Me.Lbl1.BackColor = System.Drawing.Color.Transparent
        Me.Lbl1.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Lbl1.ForeColor = System.Drawing.Color.Red
        Me.Lbl1.Location = New System.Drawing.Point(14, 105)
        Me.Lbl1.Name = "Lbl1"
        Me.Lbl1.Size = New System.Drawing.Size(57, 18)
        Me.Lbl1.Text = "Press 1"
        Me.Lbl1.Visible = False
        '
        'Lbl2
        '
        Me.Lbl2.BackColor = System.Drawing.Color.Transparent
        Me.Lbl2.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Lbl2.ForeColor = System.Drawing.Color.Red
        Me.Lbl2.Location = New System.Drawing.Point(93, 106)
        Me.Lbl2.Name = "Lbl2"
        Me.Lbl2.Size = New System.Drawing.Size(57, 18)
        Me.Lbl2.Text = "Press 2"
        Me.Lbl2.Visible = False
        '
        'lbl3
        '
        Me.lbl3.BackColor = System.Drawing.Color.Transparent
        Me.lbl3.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lbl3.ForeColor = System.Drawing.Color.Red
        Me.lbl3.Location = New System.Drawing.Point(174, 106)
        Me.lbl3.Name = "lbl3"
        Me.lbl3.Size = New System.Drawing.Size(57, 17)
        Me.lbl3.Text = "Press 3"
        Me.lbl3.Visible = False
        '
        'FPrintPics
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CheckBox3)
        Me.Controls.Add(Me.CheckBox2)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.ThirdPicture)
        Me.Controls.Add(Me.SecondPicture)
        Me.Controls.Add(Me.FirstPicture)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.lbl3)
        Me.Controls.Add(Me.Lbl2)
        Me.Controls.Add(Me.Lbl1)
        Me.Menu = Me.mainMenu1
        Me.Name = "FPrintPics"
        Me.Text = "FPrintPics"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents FirstPicture As System.Windows.Forms.PictureBox
    Friend WithEvents SecondPicture As System.Windows.Forms.PictureBox
    Friend WithEvents ThirdPicture As System.Windows.Forms.PictureBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Lbl1 As System.Windows.Forms.Label
    Friend WithEvents Lbl2 As System.Windows.Forms.Label
    Friend WithEvents lbl3 As System.Windows.Forms.Label
End Class
