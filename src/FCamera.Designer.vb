<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FCamera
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FCamera))
        Me.mainMenu1 = New System.Windows.Forms.MainMenu
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.BTNYes = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.BtnNo = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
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
        'BTNYes
        '
        Me.BTNYes.BackColor = System.Drawing.SystemColors.Info
        Me.BTNYes.Location = New System.Drawing.Point(97, 140)
        Me.BTNYes.Name = "BTNYes"
        Me.BTNYes.Size = New System.Drawing.Size(67, 26)
        Me.BTNYes.TabIndex = 70
        Me.BTNYes.Text = "YES"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.Location = New System.Drawing.Point(0, 40)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(234, 22)
        Me.Label3.Text = "Take a Picture?"
        '
        'BtnNo
        '
        Me.BtnNo.BackColor = System.Drawing.SystemColors.Info
        Me.BtnNo.Location = New System.Drawing.Point(170, 140)
        Me.BtnNo.Name = "BtnNo"
        Me.BtnNo.Size = New System.Drawing.Size(67, 26)
        Me.BtnNo.TabIndex = 69
        Me.BtnNo.Text = "NO"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(170, 3)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(67, 26)
        Me.Button2.TabIndex = 68
        Me.Button2.TabStop = False
        Me.Button2.Text = " ESC"
        '
        'FCamera
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.BTNYes)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.BtnNo)
        Me.Controls.Add(Me.Button2)
        Me.Menu = Me.mainMenu1
        Me.Name = "FCamera"
        Me.Text = "FCamera"
        Me.ResumeLayout(False)

    End Sub
    Private mainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents BTNYes As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents BtnNo As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
