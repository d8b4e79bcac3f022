<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProfileSettings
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
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.numEdge = New System.Windows.Forms.NumericUpDown()
        Me.numBottom = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.numHeight = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.panelBackColor = New System.Windows.Forms.Panel()
        Me.panelSkyColor = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.panelGroundColor = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.panelPlayedColor = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.numWhiteLineHgt = New System.Windows.Forms.NumericUpDown()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.numPuttSpeed = New System.Windows.Forms.NumericUpDown()
        Me.Label11 = New System.Windows.Forms.Label()
        CType(Me.numEdge, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numWhiteLineHgt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPuttSpeed, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Location = New System.Drawing.Point(361, 195)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(106, 35)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Refresh"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(17, 35)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Edge Margin"
        '
        'numEdge
        '
        Me.numEdge.Location = New System.Drawing.Point(127, 33)
        Me.numEdge.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.numEdge.Name = "numEdge"
        Me.numEdge.Size = New System.Drawing.Size(106, 20)
        Me.numEdge.TabIndex = 2
        '
        'numBottom
        '
        Me.numBottom.Location = New System.Drawing.Point(127, 59)
        Me.numBottom.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.numBottom.Name = "numBottom"
        Me.numBottom.Size = New System.Drawing.Size(106, 20)
        Me.numBottom.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(17, 61)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(75, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Bottom Margin"
        '
        'numHeight
        '
        Me.numHeight.Location = New System.Drawing.Point(127, 85)
        Me.numHeight.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.numHeight.Name = "numHeight"
        Me.numHeight.Size = New System.Drawing.Size(106, 20)
        Me.numHeight.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(17, 87)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(38, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Height"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(17, 129)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(92, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Background Color"
        '
        'panelBackColor
        '
        Me.panelBackColor.BackColor = System.Drawing.Color.Ivory
        Me.panelBackColor.Location = New System.Drawing.Point(130, 124)
        Me.panelBackColor.Name = "panelBackColor"
        Me.panelBackColor.Size = New System.Drawing.Size(103, 22)
        Me.panelBackColor.TabIndex = 8
        '
        'panelSkyColor
        '
        Me.panelSkyColor.BackColor = System.Drawing.Color.Ivory
        Me.panelSkyColor.Location = New System.Drawing.Point(130, 152)
        Me.panelSkyColor.Name = "panelSkyColor"
        Me.panelSkyColor.Size = New System.Drawing.Size(103, 22)
        Me.panelSkyColor.TabIndex = 10
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(17, 157)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Sky Color"
        '
        'panelGroundColor
        '
        Me.panelGroundColor.BackColor = System.Drawing.Color.Ivory
        Me.panelGroundColor.Location = New System.Drawing.Point(130, 180)
        Me.panelGroundColor.Name = "panelGroundColor"
        Me.panelGroundColor.Size = New System.Drawing.Size(103, 22)
        Me.panelGroundColor.TabIndex = 12
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(17, 185)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(96, 13)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Initial Ground Color"
        '
        'panelPlayedColor
        '
        Me.panelPlayedColor.BackColor = System.Drawing.Color.Ivory
        Me.panelPlayedColor.Location = New System.Drawing.Point(130, 208)
        Me.panelPlayedColor.Name = "panelPlayedColor"
        Me.panelPlayedColor.Size = New System.Drawing.Size(103, 22)
        Me.panelPlayedColor.TabIndex = 14
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(17, 213)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(104, 13)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "Played Ground Color"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(2, 9)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(77, 13)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "Profile Settings"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(265, 9)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(67, 13)
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "Putt Settings"
        '
        'numWhiteLineHgt
        '
        Me.numWhiteLineHgt.DecimalPlaces = 2
        Me.numWhiteLineHgt.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.numWhiteLineHgt.Location = New System.Drawing.Point(394, 33)
        Me.numWhiteLineHgt.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.numWhiteLineHgt.Name = "numWhiteLineHgt"
        Me.numWhiteLineHgt.Size = New System.Drawing.Size(73, 20)
        Me.numWhiteLineHgt.TabIndex = 18
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(284, 35)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(95, 13)
        Me.Label10.TabIndex = 17
        Me.Label10.Text = "White Line Hgt (m)"
        '
        'numPuttSpeed
        '
        Me.numPuttSpeed.DecimalPlaces = 1
        Me.numPuttSpeed.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numPuttSpeed.Location = New System.Drawing.Point(394, 59)
        Me.numPuttSpeed.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.numPuttSpeed.Name = "numPuttSpeed"
        Me.numPuttSpeed.Size = New System.Drawing.Size(73, 20)
        Me.numPuttSpeed.TabIndex = 20
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(284, 61)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(93, 13)
        Me.Label11.TabIndex = 19
        Me.Label11.Text = "Putt Speed Factor"
        '
        'frmProfileSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(485, 242)
        Me.Controls.Add(Me.numPuttSpeed)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.numWhiteLineHgt)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.panelPlayedColor)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.panelGroundColor)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.panelSkyColor)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.panelBackColor)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.numHeight)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.numBottom)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.numEdge)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button1)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmProfileSettings"
        Me.Text = "frmProfileSettings"
        CType(Me.numEdge, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numBottom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numWhiteLineHgt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPuttSpeed, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents numEdge As System.Windows.Forms.NumericUpDown
    Friend WithEvents numBottom As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents numHeight As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents panelBackColor As System.Windows.Forms.Panel
    Friend WithEvents panelSkyColor As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents panelGroundColor As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents panelPlayedColor As System.Windows.Forms.Panel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents numWhiteLineHgt As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents numPuttSpeed As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label11 As System.Windows.Forms.Label
End Class
