<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPuttFlyThroughOptions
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
        Me.numOverlap = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.numLateral = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.numExtend = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.panelFlightStyle1 = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.numInitialHgt = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.numRise = New System.Windows.Forms.NumericUpDown()
        Me.cboFlightStyle = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.panelFlightStyle2 = New System.Windows.Forms.Panel()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.numInitialHgt2 = New System.Windows.Forms.NumericUpDown()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.numRise2 = New System.Windows.Forms.NumericUpDown()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.numPullSide = New System.Windows.Forms.NumericUpDown()
        Me.numStartBehind = New System.Windows.Forms.NumericUpDown()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.numPullBack = New System.Windows.Forms.NumericUpDown()
        Me.numExtendEnd = New System.Windows.Forms.NumericUpDown()
        Me.Label12 = New System.Windows.Forms.Label()
        CType(Me.numOverlap, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numLateral, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numExtend, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelFlightStyle1.SuspendLayout()
        CType(Me.numInitialHgt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numRise, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelFlightStyle2.SuspendLayout()
        CType(Me.numInitialHgt2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numRise2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPullSide, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numStartBehind, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPullBack, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numExtendEnd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'numOverlap
        '
        Me.numOverlap.Location = New System.Drawing.Point(124, 81)
        Me.numOverlap.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.numOverlap.Name = "numOverlap"
        Me.numOverlap.Size = New System.Drawing.Size(58, 20)
        Me.numOverlap.TabIndex = 12
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 83)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(113, 13)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "FlyPast Overlap (degs)"
        '
        'numLateral
        '
        Me.numLateral.Location = New System.Drawing.Point(124, 55)
        Me.numLateral.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.numLateral.Name = "numLateral"
        Me.numLateral.Size = New System.Drawing.Size(58, 20)
        Me.numLateral.TabIndex = 10
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 57)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(87, 13)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Lateral Offset (m)"
        '
        'numExtend
        '
        Me.numExtend.DecimalPlaces = 2
        Me.numExtend.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numExtend.Location = New System.Drawing.Point(124, 3)
        Me.numExtend.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.numExtend.Name = "numExtend"
        Me.numExtend.Size = New System.Drawing.Size(58, 20)
        Me.numExtend.TabIndex = 8
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(98, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Start Extend Factor"
        '
        'panelFlightStyle1
        '
        Me.panelFlightStyle1.Controls.Add(Me.numExtendEnd)
        Me.panelFlightStyle1.Controls.Add(Me.Label12)
        Me.panelFlightStyle1.Controls.Add(Me.Label6)
        Me.panelFlightStyle1.Controls.Add(Me.numInitialHgt)
        Me.panelFlightStyle1.Controls.Add(Me.Label5)
        Me.panelFlightStyle1.Controls.Add(Me.numRise)
        Me.panelFlightStyle1.Controls.Add(Me.numExtend)
        Me.panelFlightStyle1.Controls.Add(Me.numOverlap)
        Me.panelFlightStyle1.Controls.Add(Me.Label1)
        Me.panelFlightStyle1.Controls.Add(Me.Label3)
        Me.panelFlightStyle1.Controls.Add(Me.Label2)
        Me.panelFlightStyle1.Controls.Add(Me.numLateral)
        Me.panelFlightStyle1.Location = New System.Drawing.Point(80, 39)
        Me.panelFlightStyle1.Name = "panelFlightStyle1"
        Me.panelFlightStyle1.Size = New System.Drawing.Size(192, 168)
        Me.panelFlightStyle1.TabIndex = 13
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(3, 107)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(107, 13)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "Initial Camera Hgt (m)"
        '
        'numInitialHgt
        '
        Me.numInitialHgt.DecimalPlaces = 1
        Me.numInitialHgt.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numInitialHgt.Location = New System.Drawing.Point(124, 105)
        Me.numInitialHgt.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.numInitialHgt.Name = "numInitialHgt"
        Me.numInitialHgt.Size = New System.Drawing.Size(58, 20)
        Me.numInitialHgt.TabIndex = 16
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 131)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(115, 13)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "Final Segment Rise (m)"
        '
        'numRise
        '
        Me.numRise.DecimalPlaces = 1
        Me.numRise.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numRise.Location = New System.Drawing.Point(124, 129)
        Me.numRise.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.numRise.Name = "numRise"
        Me.numRise.Size = New System.Drawing.Size(58, 20)
        Me.numRise.TabIndex = 14
        '
        'cboFlightStyle
        '
        Me.cboFlightStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFlightStyle.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboFlightStyle.FormattingEnabled = True
        Me.cboFlightStyle.Items.AddRange(New Object() {"Rotate to Right", "Rotate to Left", "Pullback to Left", "Pullback to Right"})
        Me.cboFlightStyle.Location = New System.Drawing.Point(86, 12)
        Me.cboFlightStyle.Name = "cboFlightStyle"
        Me.cboFlightStyle.Size = New System.Drawing.Size(186, 21)
        Me.cboFlightStyle.TabIndex = 14
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 15)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(58, 13)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "Flight Style"
        '
        'Button1
        '
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Location = New System.Drawing.Point(166, 213)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(106, 35)
        Me.Button1.TabIndex = 16
        Me.Button1.Text = "Refresh"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'panelFlightStyle2
        '
        Me.panelFlightStyle2.Controls.Add(Me.Label10)
        Me.panelFlightStyle2.Controls.Add(Me.numInitialHgt2)
        Me.panelFlightStyle2.Controls.Add(Me.Label11)
        Me.panelFlightStyle2.Controls.Add(Me.numRise2)
        Me.panelFlightStyle2.Controls.Add(Me.Label9)
        Me.panelFlightStyle2.Controls.Add(Me.numPullSide)
        Me.panelFlightStyle2.Controls.Add(Me.numStartBehind)
        Me.panelFlightStyle2.Controls.Add(Me.Label7)
        Me.panelFlightStyle2.Controls.Add(Me.Label8)
        Me.panelFlightStyle2.Controls.Add(Me.numPullBack)
        Me.panelFlightStyle2.Location = New System.Drawing.Point(295, 39)
        Me.panelFlightStyle2.Name = "panelFlightStyle2"
        Me.panelFlightStyle2.Size = New System.Drawing.Size(192, 141)
        Me.panelFlightStyle2.TabIndex = 17
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(3, 83)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(107, 13)
        Me.Label10.TabIndex = 20
        Me.Label10.Text = "Initial Camera Hgt (m)"
        '
        'numInitialHgt2
        '
        Me.numInitialHgt2.DecimalPlaces = 1
        Me.numInitialHgt2.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numInitialHgt2.Location = New System.Drawing.Point(131, 81)
        Me.numInitialHgt2.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.numInitialHgt2.Name = "numInitialHgt2"
        Me.numInitialHgt2.Size = New System.Drawing.Size(58, 20)
        Me.numInitialHgt2.TabIndex = 21
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(3, 107)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(115, 13)
        Me.Label11.TabIndex = 18
        Me.Label11.Text = "Final Segment Rise (m)"
        '
        'numRise2
        '
        Me.numRise2.DecimalPlaces = 1
        Me.numRise2.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numRise2.Location = New System.Drawing.Point(131, 105)
        Me.numRise2.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.numRise2.Name = "numRise2"
        Me.numRise2.Size = New System.Drawing.Size(58, 20)
        Me.numRise2.TabIndex = 19
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(3, 59)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(101, 13)
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "Lateral Distance (m)"
        '
        'numPullSide
        '
        Me.numPullSide.Location = New System.Drawing.Point(131, 57)
        Me.numPullSide.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.numPullSide.Name = "numPullSide"
        Me.numPullSide.Size = New System.Drawing.Size(58, 20)
        Me.numPullSide.TabIndex = 17
        '
        'numStartBehind
        '
        Me.numStartBehind.Location = New System.Drawing.Point(131, 5)
        Me.numStartBehind.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.numStartBehind.Name = "numStartBehind"
        Me.numStartBehind.Size = New System.Drawing.Size(58, 20)
        Me.numStartBehind.TabIndex = 15
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(3, 7)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(120, 13)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "Distance behind ball (m)"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(3, 33)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(114, 13)
        Me.Label8.TabIndex = 13
        Me.Label8.Text = "Pull Back Distance (m)"
        '
        'numPullBack
        '
        Me.numPullBack.Location = New System.Drawing.Point(131, 31)
        Me.numPullBack.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.numPullBack.Name = "numPullBack"
        Me.numPullBack.Size = New System.Drawing.Size(58, 20)
        Me.numPullBack.TabIndex = 14
        '
        'numExtendEnd
        '
        Me.numExtendEnd.DecimalPlaces = 2
        Me.numExtendEnd.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numExtendEnd.Location = New System.Drawing.Point(124, 29)
        Me.numExtendEnd.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.numExtendEnd.Name = "numExtendEnd"
        Me.numExtendEnd.Size = New System.Drawing.Size(58, 20)
        Me.numExtendEnd.TabIndex = 18
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(3, 31)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(95, 13)
        Me.Label12.TabIndex = 17
        Me.Label12.Text = "End Extend Factor"
        '
        'frmPuttFlyThroughOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(283, 261)
        Me.Controls.Add(Me.panelFlightStyle2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cboFlightStyle)
        Me.Controls.Add(Me.panelFlightStyle1)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmPuttFlyThroughOptions"
        Me.Text = "Putt Fly Through Options"
        CType(Me.numOverlap, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numLateral, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numExtend, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelFlightStyle1.ResumeLayout(False)
        Me.panelFlightStyle1.PerformLayout()
        CType(Me.numInitialHgt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numRise, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelFlightStyle2.ResumeLayout(False)
        Me.panelFlightStyle2.PerformLayout()
        CType(Me.numInitialHgt2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numRise2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPullSide, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numStartBehind, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPullBack, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numExtendEnd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents numOverlap As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents numLateral As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents numExtend As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents panelFlightStyle1 As System.Windows.Forms.Panel
    Friend WithEvents cboFlightStyle As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents numRise As System.Windows.Forms.NumericUpDown
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents numInitialHgt As System.Windows.Forms.NumericUpDown
    Friend WithEvents panelFlightStyle2 As System.Windows.Forms.Panel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents numPullSide As System.Windows.Forms.NumericUpDown
    Friend WithEvents numStartBehind As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents numPullBack As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents numInitialHgt2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents numRise2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents numExtendEnd As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label12 As System.Windows.Forms.Label
End Class
