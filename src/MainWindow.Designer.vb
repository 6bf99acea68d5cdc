<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainWindow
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainWindow))
        Me.LabelGear1Teeth = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TextBoxGear1Points = New System.Windows.Forms.TextBox()
        Me.LabelGear1Points = New System.Windows.Forms.Label()
        Me.TextBoxGear1Offset = New System.Windows.Forms.TextBox()
        Me.LabelGear1Offset = New System.Windows.Forms.Label()
        Me.TextBoxGear1Teeth = New System.Windows.Forms.TextBox()
        Me.Labelmm1 = New System.Windows.Forms.Label()
        Me.LabelGearModule = New System.Windows.Forms.Label()
        Me.TextBoxModule = New System.Windows.Forms.TextBox()
        Me.ButtonDraw = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.LabelGear2Points = New System.Windows.Forms.Label()
        Me.TextBoxGear2Points = New System.Windows.Forms.TextBox()
        Me.TextBoxGear2Offset = New System.Windows.Forms.TextBox()
        Me.LabelGear2Offset = New System.Windows.Forms.Label()
        Me.TextBoxGear2Teeth = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.ButtonSaveDXF = New System.Windows.Forms.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.ButtonDirectory = New System.Windows.Forms.Button()
        Me.TextBoxDirectory = New System.Windows.Forms.TextBox()
        Me.LabelFileName = New System.Windows.Forms.Label()
        Me.TextBoxFileName = New System.Windows.Forms.TextBox()
        Me.LabelDirectory = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'LabelGear1Teeth
        '
        Me.LabelGear1Teeth.AutoSize = True
        Me.LabelGear1Teeth.Location = New System.Drawing.Point(18, 25)
        Me.LabelGear1Teeth.Name = "LabelGear1Teeth"
        Me.LabelGear1Teeth.Size = New System.Drawing.Size(35, 13)
        Me.LabelGear1Teeth.TabIndex = 1
        Me.LabelGear1Teeth.Text = "Teeth"
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.TextBoxGear1Points)
        Me.GroupBox1.Controls.Add(Me.LabelGear1Points)
        Me.GroupBox1.Controls.Add(Me.TextBoxGear1Offset)
        Me.GroupBox1.Controls.Add(Me.LabelGear1Offset)
        Me.GroupBox1.Controls.Add(Me.TextBoxGear1Teeth)
        Me.GroupBox1.Controls.Add(Me.LabelGear1Teeth)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Black
        Me.GroupBox1.Location = New System.Drawing.Point(20, 60)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(179, 106)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Spur Gear 1"
        '
        'TextBoxGear1Points
        '
        Me.TextBoxGear1Points.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxGear1Points.Location = New System.Drawing.Point(122, 74)
        Me.TextBoxGear1Points.Name = "TextBoxGear1Points"
        Me.TextBoxGear1Points.Size = New System.Drawing.Size(38, 20)
        Me.TextBoxGear1Points.TabIndex = 6
        Me.TextBoxGear1Points.Text = "100"
        '
        'LabelGear1Points
        '
        Me.LabelGear1Points.AutoSize = True
        Me.LabelGear1Points.Location = New System.Drawing.Point(18, 76)
        Me.LabelGear1Points.Name = "LabelGear1Points"
        Me.LabelGear1Points.Size = New System.Drawing.Size(98, 13)
        Me.LabelGear1Points.TabIndex = 6
        Me.LabelGear1Points.Text = "Segments per flank"
        '
        'TextBoxGear1Offset
        '
        Me.TextBoxGear1Offset.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxGear1Offset.Location = New System.Drawing.Point(122, 48)
        Me.TextBoxGear1Offset.Name = "TextBoxGear1Offset"
        Me.TextBoxGear1Offset.Size = New System.Drawing.Size(38, 20)
        Me.TextBoxGear1Offset.TabIndex = 5
        Me.TextBoxGear1Offset.Text = "0.0"
        '
        'LabelGear1Offset
        '
        Me.LabelGear1Offset.AutoSize = True
        Me.LabelGear1Offset.Location = New System.Drawing.Point(18, 50)
        Me.LabelGear1Offset.Name = "LabelGear1Offset"
        Me.LabelGear1Offset.Size = New System.Drawing.Size(86, 13)
        Me.LabelGear1Offset.TabIndex = 5
        Me.LabelGear1Offset.Text = "Profile correction"
        '
        'TextBoxGear1Teeth
        '
        Me.TextBoxGear1Teeth.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxGear1Teeth.Location = New System.Drawing.Point(122, 22)
        Me.TextBoxGear1Teeth.Name = "TextBoxGear1Teeth"
        Me.TextBoxGear1Teeth.Size = New System.Drawing.Size(38, 20)
        Me.TextBoxGear1Teeth.TabIndex = 2
        Me.TextBoxGear1Teeth.Text = "10"
        '
        'Labelmm1
        '
        Me.Labelmm1.AutoSize = True
        Me.Labelmm1.Location = New System.Drawing.Point(191, 28)
        Me.Labelmm1.Name = "Labelmm1"
        Me.Labelmm1.Size = New System.Drawing.Size(23, 13)
        Me.Labelmm1.TabIndex = 5
        Me.Labelmm1.Text = "mm"
        '
        'LabelGearModule
        '
        Me.LabelGearModule.AutoSize = True
        Me.LabelGearModule.Location = New System.Drawing.Point(38, 28)
        Me.LabelGearModule.Name = "LabelGearModule"
        Me.LabelGearModule.Size = New System.Drawing.Size(42, 13)
        Me.LabelGearModule.TabIndex = 4
        Me.LabelGearModule.Text = "Module"
        '
        'TextBoxModule
        '
        Me.TextBoxModule.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxModule.Location = New System.Drawing.Point(142, 26)
        Me.TextBoxModule.Name = "TextBoxModule"
        Me.TextBoxModule.Size = New System.Drawing.Size(38, 20)
        Me.TextBoxModule.TabIndex = 3
        Me.TextBoxModule.Text = "10"
        '
        'ButtonDraw
        '
        Me.ButtonDraw.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ButtonDraw.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonDraw.Location = New System.Drawing.Point(20, 284)
        Me.ButtonDraw.Name = "ButtonDraw"
        Me.ButtonDraw.Size = New System.Drawing.Size(179, 49)
        Me.ButtonDraw.TabIndex = 3
        Me.ButtonDraw.Text = "Redraw"
        Me.ButtonDraw.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox2.Controls.Add(Me.LabelGear2Points)
        Me.GroupBox2.Controls.Add(Me.TextBoxGear2Points)
        Me.GroupBox2.Controls.Add(Me.TextBoxGear2Offset)
        Me.GroupBox2.Controls.Add(Me.LabelGear2Offset)
        Me.GroupBox2.Controls.Add(Me.TextBoxGear2Teeth)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.ForeColor = System.Drawing.Color.Black
        Me.GroupBox2.Location = New System.Drawing.Point(20, 172)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(179, 106)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Spur Gear 2"
        '
        'LabelGear2Points
        '
        Me.LabelGear2Points.AutoSize = True
        Me.LabelGear2Points.Location = New System.Drawing.Point(18, 76)
        Me.LabelGear2Points.Name = "LabelGear2Points"
        Me.LabelGear2Points.Size = New System.Drawing.Size(98, 13)
        Me.LabelGear2Points.TabIndex = 7
        Me.LabelGear2Points.Text = "Segments per flank"
        '
        'TextBoxGear2Points
        '
        Me.TextBoxGear2Points.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxGear2Points.Location = New System.Drawing.Point(122, 74)
        Me.TextBoxGear2Points.Name = "TextBoxGear2Points"
        Me.TextBoxGear2Points.Size = New System.Drawing.Size(38, 20)
        Me.TextBoxGear2Points.TabIndex = 7
        Me.TextBoxGear2Points.Text = "100"
        '
        'TextBoxGear2Offset
        '
        Me.TextBoxGear2Offset.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxGear2Offset.Enabled = False
        Me.TextBoxGear2Offset.Location = New System.Drawing.Point(122, 48)
        Me.TextBoxGear2Offset.Name = "TextBoxGear2Offset"
        Me.TextBoxGear2Offset.Size = New System.Drawing.Size(38, 20)
        Me.TextBoxGear2Offset.TabIndex = 6
        Me.TextBoxGear2Offset.Text = "0.0"
        '
        'LabelGear2Offset
        '
        Me.LabelGear2Offset.AutoSize = True
        Me.LabelGear2Offset.Location = New System.Drawing.Point(18, 50)
        Me.LabelGear2Offset.Name = "LabelGear2Offset"
        Me.LabelGear2Offset.Size = New System.Drawing.Size(86, 13)
        Me.LabelGear2Offset.TabIndex = 6
        Me.LabelGear2Offset.Text = "Profile correction"
        '
        'TextBoxGear2Teeth
        '
        Me.TextBoxGear2Teeth.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxGear2Teeth.Location = New System.Drawing.Point(122, 22)
        Me.TextBoxGear2Teeth.Name = "TextBoxGear2Teeth"
        Me.TextBoxGear2Teeth.Size = New System.Drawing.Size(38, 20)
        Me.TextBoxGear2Teeth.TabIndex = 2
        Me.TextBoxGear2Teeth.Text = "10"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(18, 25)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(35, 13)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Teeth"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.GroupBox1)
        Me.GroupBox3.Controls.Add(Me.ButtonDraw)
        Me.GroupBox3.Controls.Add(Me.GroupBox2)
        Me.GroupBox3.Controls.Add(Me.LabelGearModule)
        Me.GroupBox3.Controls.Add(Me.TextBoxModule)
        Me.GroupBox3.Controls.Add(Me.Labelmm1)
        Me.GroupBox3.ForeColor = System.Drawing.Color.Black
        Me.GroupBox3.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(220, 343)
        Me.GroupBox3.TabIndex = 5
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Gearing"
        '
        'ButtonSaveDXF
        '
        Me.ButtonSaveDXF.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ButtonSaveDXF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonSaveDXF.Location = New System.Drawing.Point(20, 138)
        Me.ButtonSaveDXF.Name = "ButtonSaveDXF"
        Me.ButtonSaveDXF.Size = New System.Drawing.Size(179, 49)
        Me.ButtonSaveDXF.TabIndex = 6
        Me.ButtonSaveDXF.Text = "Save as DXF"
        Me.ButtonSaveDXF.UseVisualStyleBackColor = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.ButtonDirectory)
        Me.GroupBox4.Controls.Add(Me.TextBoxDirectory)
        Me.GroupBox4.Controls.Add(Me.LabelFileName)
        Me.GroupBox4.Controls.Add(Me.TextBoxFileName)
        Me.GroupBox4.Controls.Add(Me.LabelDirectory)
        Me.GroupBox4.Controls.Add(Me.ButtonSaveDXF)
        Me.GroupBox4.ForeColor = System.Drawing.Color.Black
        Me.GroupBox4.Location = New System.Drawing.Point(12, 361)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(220, 199)
        Me.GroupBox4.TabIndex = 7
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Output"
        '
        'ButtonDirectory
        '
        Me.ButtonDirectory.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonDirectory.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonDirectory.Location = New System.Drawing.Point(162, 91)
        Me.ButtonDirectory.Name = "ButtonDirectory"
        Me.ButtonDirectory.Size = New System.Drawing.Size(37, 33)
        Me.ButtonDirectory.TabIndex = 11
        Me.ButtonDirectory.Text = "..."
        Me.ButtonDirectory.UseVisualStyleBackColor = False
        '
        'TextBoxDirectory
        '
        Me.TextBoxDirectory.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxDirectory.Location = New System.Drawing.Point(20, 99)
        Me.TextBoxDirectory.Name = "TextBoxDirectory"
        Me.TextBoxDirectory.Size = New System.Drawing.Size(136, 20)
        Me.TextBoxDirectory.TabIndex = 10
        Me.TextBoxDirectory.Text = "c:\"
        '
        'LabelFileName
        '
        Me.LabelFileName.AutoSize = True
        Me.LabelFileName.Location = New System.Drawing.Point(17, 30)
        Me.LabelFileName.Name = "LabelFileName"
        Me.LabelFileName.Size = New System.Drawing.Size(52, 13)
        Me.LabelFileName.TabIndex = 8
        Me.LabelFileName.Text = "File name"
        '
        'TextBoxFileName
        '
        Me.TextBoxFileName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxFileName.Location = New System.Drawing.Point(20, 49)
        Me.TextBoxFileName.Name = "TextBoxFileName"
        Me.TextBoxFileName.Size = New System.Drawing.Size(179, 20)
        Me.TextBoxFileName.TabIndex = 8
        Me.TextBoxFileName.Text = "Gear.dxf"
        '
        'LabelDirectory
        '
        Me.LabelDirectory.AutoSize = True
        Me.LabelDirectory.Location = New System.Drawing.Point(17, 80)
        Me.LabelDirectory.Name = "LabelDirectory"
        Me.LabelDirectory.Size = New System.Drawing.Size(49, 13)
        Me.LabelDirectory.TabIndex = 9
        Me.LabelDirectory.Text = "Directory"
        '
        'MainWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(792, 572)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ForeColor = System.Drawing.Color.Black
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "MainWindow"
        Me.Text = "Involute Spur Gears v0.2"
        Me.TransparencyKey = System.Drawing.Color.Red
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelGear1Teeth As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxGear1Teeth As System.Windows.Forms.TextBox
    Friend WithEvents ButtonDraw As System.Windows.Forms.Button
    Friend WithEvents LabelGearModule As System.Windows.Forms.Label
    Friend WithEvents TextBoxModule As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxGear2Teeth As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Labelmm1 As System.Windows.Forms.Label
    Friend WithEvents TextBoxGear1Offset As System.Windows.Forms.TextBox
    Friend WithEvents LabelGear1Offset As System.Windows.Forms.Label
    Friend WithEvents TextBoxGear2Offset As System.Windows.Forms.TextBox
    Friend WithEvents LabelGear2Offset As System.Windows.Forms.Label
    Friend WithEvents LabelGear1Points As System.Windows.Forms.Label
    Friend WithEvents TextBoxGear1Points As System.Windows.Forms.TextBox
    Friend WithEvents LabelGear2Points As System.Windows.Forms.Label
    Friend WithEvents TextBoxGear2Points As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonSaveDXF As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonDirectory As System.Windows.Forms.Button
    Friend WithEvents TextBoxDirectory As System.Windows.Forms.TextBox
    Friend WithEvents LabelDirectory As System.Windows.Forms.Label
    Friend WithEvents TextBoxFileName As System.Windows.Forms.TextBox
    Friend WithEvents LabelFileName As System.Windows.Forms.Label

End Class
