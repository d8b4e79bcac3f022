<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlTimeLine
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.picGraph = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblZ = New System.Windows.Forms.Label()
        Me.lblY = New System.Windows.Forms.Label()
        Me.lblX = New System.Windows.Forms.Label()
        Me.lblID = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lnkDel = New System.Windows.Forms.LinkLabel()
        Me.lnkSetStart = New System.Windows.Forms.LinkLabel()
        Me.lnkSetEnd = New System.Windows.Forms.LinkLabel()
        Me.lnkSetFocusStart = New System.Windows.Forms.LinkLabel()
        Me.lnkInfo = New System.Windows.Forms.LinkLabel()
        CType(Me.picGraph, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picGraph
        '
        Me.picGraph.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picGraph.Location = New System.Drawing.Point(24, 10)
        Me.picGraph.Name = "picGraph"
        Me.picGraph.Size = New System.Drawing.Size(575, 41)
        Me.picGraph.TabIndex = 0
        Me.picGraph.TabStop = False
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(627, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(14, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "X"
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(627, 36)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(14, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Y"
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(627, 50)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(14, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Z"
        '
        'lblZ
        '
        Me.lblZ.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblZ.AutoSize = True
        Me.lblZ.ForeColor = System.Drawing.Color.White
        Me.lblZ.Location = New System.Drawing.Point(647, 50)
        Me.lblZ.Name = "lblZ"
        Me.lblZ.Size = New System.Drawing.Size(70, 13)
        Me.lblZ.TabIndex = 6
        Me.lblZ.Text = "8888888.888"
        '
        'lblY
        '
        Me.lblY.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblY.AutoSize = True
        Me.lblY.ForeColor = System.Drawing.Color.White
        Me.lblY.Location = New System.Drawing.Point(647, 36)
        Me.lblY.Name = "lblY"
        Me.lblY.Size = New System.Drawing.Size(70, 13)
        Me.lblY.TabIndex = 5
        Me.lblY.Text = "8888888.888"
        '
        'lblX
        '
        Me.lblX.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblX.AutoSize = True
        Me.lblX.ForeColor = System.Drawing.Color.White
        Me.lblX.Location = New System.Drawing.Point(647, 22)
        Me.lblX.Name = "lblX"
        Me.lblX.Size = New System.Drawing.Size(70, 13)
        Me.lblX.TabIndex = 4
        Me.lblX.Text = "8888888.888"
        '
        'lblID
        '
        Me.lblID.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblID.AutoSize = True
        Me.lblID.ForeColor = System.Drawing.Color.White
        Me.lblID.Location = New System.Drawing.Point(647, 7)
        Me.lblID.Name = "lblID"
        Me.lblID.Size = New System.Drawing.Size(70, 13)
        Me.lblID.TabIndex = 8
        Me.lblID.Text = "8888888.888"
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(627, 7)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(18, 13)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "ID"
        '
        'lnkDel
        '
        Me.lnkDel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkDel.AutoSize = True
        Me.lnkDel.Location = New System.Drawing.Point(718, 7)
        Me.lnkDel.Name = "lnkDel"
        Me.lnkDel.Size = New System.Drawing.Size(14, 13)
        Me.lnkDel.TabIndex = 9
        Me.lnkDel.TabStop = True
        Me.lnkDel.Text = "X"
        '
        'lnkSetStart
        '
        Me.lnkSetStart.AutoSize = True
        Me.lnkSetStart.LinkColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lnkSetStart.Location = New System.Drawing.Point(3, 0)
        Me.lnkSetStart.Name = "lnkSetStart"
        Me.lnkSetStart.Size = New System.Drawing.Size(87, 13)
        Me.lnkSetStart.TabIndex = 25
        Me.lnkSetStart.TabStop = True
        Me.lnkSetStart.Text = "Set Camera Start"
        Me.lnkSetStart.Visible = False
        '
        'lnkSetEnd
        '
        Me.lnkSetEnd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkSetEnd.AutoSize = True
        Me.lnkSetEnd.LinkColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lnkSetEnd.Location = New System.Drawing.Point(538, 0)
        Me.lnkSetEnd.Name = "lnkSetEnd"
        Me.lnkSetEnd.Size = New System.Drawing.Size(84, 13)
        Me.lnkSetEnd.TabIndex = 26
        Me.lnkSetEnd.TabStop = True
        Me.lnkSetEnd.Text = "Set Camera End"
        Me.lnkSetEnd.Visible = False
        '
        'lnkSetFocusStart
        '
        Me.lnkSetFocusStart.AutoSize = True
        Me.lnkSetFocusStart.LinkColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lnkSetFocusStart.Location = New System.Drawing.Point(474, 0)
        Me.lnkSetFocusStart.Name = "lnkSetFocusStart"
        Me.lnkSetFocusStart.Size = New System.Drawing.Size(101, 13)
        Me.lnkSetFocusStart.TabIndex = 27
        Me.lnkSetFocusStart.TabStop = True
        Me.lnkSetFocusStart.Text = "Set initial focal point"
        Me.lnkSetFocusStart.Visible = False
        '
        'lnkInfo
        '
        Me.lnkInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkInfo.AutoSize = True
        Me.lnkInfo.Location = New System.Drawing.Point(605, 50)
        Me.lnkInfo.Name = "lnkInfo"
        Me.lnkInfo.Size = New System.Drawing.Size(9, 13)
        Me.lnkInfo.TabIndex = 0
        Me.lnkInfo.TabStop = True
        Me.lnkInfo.Text = "i"
        '
        'ctlTimeLine
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lnkInfo)
        Me.Controls.Add(Me.lnkSetFocusStart)
        Me.Controls.Add(Me.lnkSetEnd)
        Me.Controls.Add(Me.lnkSetStart)
        Me.Controls.Add(Me.lnkDel)
        Me.Controls.Add(Me.lblID)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblZ)
        Me.Controls.Add(Me.lblY)
        Me.Controls.Add(Me.lblX)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.picGraph)
        Me.Name = "ctlTimeLine"
        Me.Size = New System.Drawing.Size(736, 74)
        CType(Me.picGraph, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents picGraph As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblZ As System.Windows.Forms.Label
    Friend WithEvents lblY As System.Windows.Forms.Label
    Friend WithEvents lblX As System.Windows.Forms.Label
    Friend WithEvents lblID As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lnkDel As System.Windows.Forms.LinkLabel
    Private WithEvents lnkSetStart As System.Windows.Forms.LinkLabel
    Private WithEvents lnkSetEnd As System.Windows.Forms.LinkLabel
    Private WithEvents lnkSetFocusStart As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkInfo As System.Windows.Forms.LinkLabel

End Class
