<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form2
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
        Dim MetroColorScheme1 As MetroSuite.MetroButton.MainColorScheme = New MetroSuite.MetroButton.MainColorScheme()
        Me.MetroControlBox1 = New MetroSuite.MetroControlBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.MetroButton1 = New MetroSuite.MetroButton()
        Me.MetroLabel1 = New MetroSuite.MetroLabel()
        Me.MetroPictureBox1 = New MetroSuite.MetroPicturebox()
        Me.MetroLabel2 = New MetroSuite.MetroLabel()
        Me.SuspendLayout()
        '
        'MetroControlBox1
        '
        Me.MetroControlBox1.BoxClose = True
        Me.MetroControlBox1.BoxMaximize = True
        Me.MetroControlBox1.BoxMinimize = True
        Me.MetroControlBox1.FormHeight = Nothing
        Me.MetroControlBox1.FormWidth = Nothing
        Me.MetroControlBox1.Location = New System.Drawing.Point(309, -1)
        Me.MetroControlBox1.Name = "MetroControlBox1"
        Me.MetroControlBox1.Size = New System.Drawing.Size(88, 26)
        Me.MetroControlBox1.TabIndex = 0
        Me.MetroControlBox1.Text = "MetroControlBox1"
        Me.MetroControlBox1.UseMetroForm = True
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.Color.Silver
        Me.TextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(12, 116)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(370, 87)
        Me.TextBox1.TabIndex = 3
        Me.TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'MetroButton1
        '
        MetroColorScheme1.HoverFillColor = System.Drawing.Color.Green
        MetroColorScheme1.FillColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        MetroColorScheme1.PressFillColor = System.Drawing.Color.Green
        MetroColorScheme1.BorderColor = System.Drawing.Color.FromArgb(CType(CType(98, Byte), Integer), CType(CType(98, Byte), Integer), CType(CType(98, Byte), Integer))
        MetroColorScheme1.AccentColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(240, Byte), Integer))
        MetroColorScheme1.PressAccentColor = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(101, Byte), Integer))
        Me.MetroButton1.ColorScheme = MetroColorScheme1
        Me.MetroButton1.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MetroButton1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.MetroButton1.Location = New System.Drawing.Point(12, 210)
        Me.MetroButton1.Name = "MetroButton1"
        Me.MetroButton1.Size = New System.Drawing.Size(370, 29)
        Me.MetroButton1.Style = MetroSuite.Design.Style.Green
        Me.MetroButton1.TabIndex = 4
        Me.MetroButton1.Text = "Sterge virusul si inchide!"
        '
        'MetroLabel1
        '
        Me.MetroLabel1.AutoSize = True
        Me.MetroLabel1.Font = New System.Drawing.Font("Segoe UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MetroLabel1.ForeColor = System.Drawing.Color.White
        Me.MetroLabel1.ForeColorHover = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(148, Byte), Integer), CType(CType(29, Byte), Integer))
        Me.MetroLabel1.ForeColorNormal = System.Drawing.Color.Black
        Me.MetroLabel1.Location = New System.Drawing.Point(88, 52)
        Me.MetroLabel1.Name = "MetroLabel1"
        Me.MetroLabel1.Size = New System.Drawing.Size(262, 47)
        Me.MetroLabel1.TabIndex = 6
        Me.MetroLabel1.Text = "Virus detectat!"
        Me.MetroLabel1.UseHoverMode = False
        '
        'MetroPictureBox1
        '
        Me.MetroPictureBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.MetroPictureBox1.ColorScheme.BorderColor = System.Drawing.Color.Empty
        Me.MetroPictureBox1.DrawBorders = False
        Me.MetroPictureBox1.Image = My.Resources.Resources._1373981613_security_low
        Me.MetroPictureBox1.Location = New System.Drawing.Point(-36, 38)
        Me.MetroPictureBox1.Name = "MetroPictureBox1"
        Me.MetroPictureBox1.Size = New System.Drawing.Size(165, 72)
        Me.MetroPictureBox1.ImageMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.MetroPictureBox1.Text = ""
        Me.MetroPictureBox1.ForeColor = System.Drawing.Color.White
        Me.MetroPictureBox1.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.MetroPictureBox1.TabIndex = 5
        Me.MetroPictureBox1.TabStop = False
        '
        'MetroLabel2
        '
        Me.MetroLabel2.AutoSize = True
        Me.MetroLabel2.Font = New System.Drawing.Font("Segoe UI", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MetroLabel2.ForeColor = System.Drawing.Color.White
        Me.MetroLabel2.ForeColorHover = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(148, Byte), Integer), CType(CType(29, Byte), Integer))
        Me.MetroLabel2.ForeColorNormal = System.Drawing.Color.Black
        Me.MetroLabel2.Location = New System.Drawing.Point(6, 9)
        Me.MetroLabel2.Name = "MetroLabel2"
        Me.MetroLabel2.Size = New System.Drawing.Size(262, 32)
        Me.MetroLabel2.TabIndex = 7
        Me.MetroLabel2.Text = "DALDEDEX. Antivirus 5 PRO"
        Me.MetroLabel2.UseHoverMode = False
        '
        'Form2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(394, 251)
        Me.Controls.Add(Me.MetroLabel2)
        Me.Controls.Add(Me.MetroLabel1)
        Me.Controls.Add(Me.MetroPictureBox1)
        Me.Controls.Add(Me.MetroButton1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.MetroControlBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Form2"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Virus Detectat! - DALDEDEX. Antivirus 5 Pro"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MetroControlBox1 As MetroSuite.MetroControlBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents MetroButton1 As MetroSuite.MetroButton
    Friend WithEvents MetroPictureBox1 As MetroSuite.MetroPicturebox
    Friend WithEvents MetroLabel1 As MetroSuite.MetroLabel
    Friend WithEvents MetroLabel2 As MetroSuite.MetroLabel
End Class
