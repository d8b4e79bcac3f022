<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlSyvaTro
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
        Me.components = New System.ComponentModel.Container()
        Me.txtProgress = New System.Windows.Forms.TextBox()
        Me.btnListen = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtXYZ = New System.Windows.Forms.TextBox()
        Me.txtBrg = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnReplay = New System.Windows.Forms.Button()
        Me.chkHistoric = New System.Windows.Forms.CheckedListBox()
        Me.chkstep = New System.Windows.Forms.CheckBox()
        Me.TimerInstruction = New System.Windows.Forms.Timer(Me.components)
        Me.txtHole = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chkLogAll = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblDist = New System.Windows.Forms.Label()
        Me.lblHeight = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblApex = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblUnigenCarry = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblCarry = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblLaunchSpeed = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TimerBeat = New System.Windows.Forms.Timer(Me.components)
        Me.btnPing = New System.Windows.Forms.Button()
        Me.btnStorage = New System.Windows.Forms.Button()
        Me.chkUseHistory = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtProgress
        '
        Me.txtProgress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtProgress.Location = New System.Drawing.Point(6, 183)
        Me.txtProgress.Multiline = True
        Me.txtProgress.Name = "txtProgress"
        Me.txtProgress.Size = New System.Drawing.Size(219, 199)
        Me.txtProgress.TabIndex = 0
        '
        'btnListen
        '
        Me.btnListen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnListen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnListen.Location = New System.Drawing.Point(6, 386)
        Me.btnListen.Name = "btnListen"
        Me.btnListen.Size = New System.Drawing.Size(117, 43)
        Me.btnListen.TabIndex = 1
        Me.btnListen.Text = "Listen"
        Me.btnListen.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(50, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Tee XYZ"
        '
        'txtXYZ
        '
        Me.txtXYZ.Location = New System.Drawing.Point(94, 3)
        Me.txtXYZ.Name = "txtXYZ"
        Me.txtXYZ.Size = New System.Drawing.Size(131, 20)
        Me.txtXYZ.TabIndex = 3
        '
        'txtBrg
        '
        Me.txtBrg.Location = New System.Drawing.Point(94, 25)
        Me.txtBrg.Name = "txtBrg"
        Me.txtBrg.Size = New System.Drawing.Size(50, 20)
        Me.txtBrg.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 28)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(43, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Bearing"
        '
        'btnReplay
        '
        Me.btnReplay.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnReplay.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnReplay.Location = New System.Drawing.Point(237, 387)
        Me.btnReplay.Name = "btnReplay"
        Me.btnReplay.Size = New System.Drawing.Size(99, 31)
        Me.btnReplay.TabIndex = 6
        Me.btnReplay.Text = "Replay"
        Me.btnReplay.UseVisualStyleBackColor = True
        Me.btnReplay.Visible = False
        '
        'chkHistoric
        '
        Me.chkHistoric.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.chkHistoric.FormattingEnabled = True
        Me.chkHistoric.Location = New System.Drawing.Point(237, 55)
        Me.chkHistoric.Name = "chkHistoric"
        Me.chkHistoric.Size = New System.Drawing.Size(394, 319)
        Me.chkHistoric.TabIndex = 7
        Me.chkHistoric.Visible = False
        '
        'chkstep
        '
        Me.chkstep.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkstep.AutoSize = True
        Me.chkstep.Location = New System.Drawing.Point(342, 395)
        Me.chkstep.Name = "chkstep"
        Me.chkstep.Size = New System.Drawing.Size(48, 17)
        Me.chkstep.TabIndex = 17
        Me.chkstep.Text = "Step"
        Me.chkstep.UseVisualStyleBackColor = True
        Me.chkstep.Visible = False
        '
        'TimerInstruction
        '
        '
        'txtHole
        '
        Me.txtHole.Location = New System.Drawing.Point(94, 51)
        Me.txtHole.Name = "txtHole"
        Me.txtHole.Size = New System.Drawing.Size(50, 20)
        Me.txtHole.TabIndex = 19
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(9, 54)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(62, 13)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "Active Hole"
        '
        'chkLogAll
        '
        Me.chkLogAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkLogAll.AutoSize = True
        Me.chkLogAll.Location = New System.Drawing.Point(140, 386)
        Me.chkLogAll.Name = "chkLogAll"
        Me.chkLogAll.Size = New System.Drawing.Size(85, 17)
        Me.chkLogAll.TabIndex = 20
        Me.chkLogAll.Text = "Log All MSG"
        Me.chkLogAll.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(88, 13)
        Me.Label4.TabIndex = 21
        Me.Label4.Text = "Live Carry (yards)"
        '
        'lblDist
        '
        Me.lblDist.AutoSize = True
        Me.lblDist.Location = New System.Drawing.Point(131, 16)
        Me.lblDist.Name = "lblDist"
        Me.lblDist.Size = New System.Drawing.Size(53, 13)
        Me.lblDist.TabIndex = 22
        Me.lblDist.Text = "Drive Dist"
        '
        'lblHeight
        '
        Me.lblHeight.AutoSize = True
        Me.lblHeight.Location = New System.Drawing.Point(131, 29)
        Me.lblHeight.Name = "lblHeight"
        Me.lblHeight.Size = New System.Drawing.Size(53, 13)
        Me.lblHeight.TabIndex = 24
        Me.lblHeight.Text = "Drive Dist"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(8, 29)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(53, 13)
        Me.Label7.TabIndex = 23
        Me.Label7.Text = "Height (ft)"
        '
        'lblApex
        '
        Me.lblApex.AutoSize = True
        Me.lblApex.Location = New System.Drawing.Point(131, 55)
        Me.lblApex.Name = "lblApex"
        Me.lblApex.Size = New System.Drawing.Size(53, 13)
        Me.lblApex.TabIndex = 26
        Me.lblApex.Text = "Drive Dist"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(8, 55)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(46, 13)
        Me.Label9.TabIndex = 25
        Me.Label9.Text = "Apex (ft)"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblUnigenCarry)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.lblCarry)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.lblLaunchSpeed)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.lblApex)
        Me.GroupBox1.Controls.Add(Me.lblDist)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.lblHeight)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 77)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(213, 100)
        Me.GroupBox1.TabIndex = 27
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Live"
        '
        'lblUnigenCarry
        '
        Me.lblUnigenCarry.AutoSize = True
        Me.lblUnigenCarry.Location = New System.Drawing.Point(131, 69)
        Me.lblUnigenCarry.Name = "lblUnigenCarry"
        Me.lblUnigenCarry.Size = New System.Drawing.Size(53, 13)
        Me.lblUnigenCarry.TabIndex = 32
        Me.lblUnigenCarry.Text = "Drive Dist"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(9, 69)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(102, 13)
        Me.Label8.TabIndex = 31
        Me.Label8.Text = "Unigen Carry (yards)"
        '
        'lblCarry
        '
        Me.lblCarry.AutoSize = True
        Me.lblCarry.Location = New System.Drawing.Point(131, 84)
        Me.lblCarry.Name = "lblCarry"
        Me.lblCarry.Size = New System.Drawing.Size(53, 13)
        Me.lblCarry.TabIndex = 30
        Me.lblCarry.Text = "Drive Dist"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(9, 84)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(116, 13)
        Me.Label6.TabIndex = 29
        Me.Label6.Text = "Syvatro Carry (yards)"
        '
        'lblLaunchSpeed
        '
        Me.lblLaunchSpeed.AutoSize = True
        Me.lblLaunchSpeed.Location = New System.Drawing.Point(131, 42)
        Me.lblLaunchSpeed.Name = "lblLaunchSpeed"
        Me.lblLaunchSpeed.Size = New System.Drawing.Size(53, 13)
        Me.lblLaunchSpeed.TabIndex = 28
        Me.lblLaunchSpeed.Text = "Drive Dist"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(8, 42)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(72, 13)
        Me.Label11.TabIndex = 27
        Me.Label11.Text = "Launch (mph)"
        '
        'TimerBeat
        '
        Me.TimerBeat.Interval = 1000
        '
        'btnPing
        '
        Me.btnPing.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnPing.BackColor = System.Drawing.Color.Yellow
        Me.btnPing.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPing.Location = New System.Drawing.Point(140, 403)
        Me.btnPing.Name = "btnPing"
        Me.btnPing.Size = New System.Drawing.Size(83, 24)
        Me.btnPing.TabIndex = 28
        Me.btnPing.Text = "Pinging..."
        Me.btnPing.UseVisualStyleBackColor = False
        Me.btnPing.Visible = False
        '
        'btnStorage
        '
        Me.btnStorage.BackColor = System.Drawing.Color.Yellow
        Me.btnStorage.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnStorage.Location = New System.Drawing.Point(146, 50)
        Me.btnStorage.Name = "btnStorage"
        Me.btnStorage.Size = New System.Drawing.Size(79, 24)
        Me.btnStorage.TabIndex = 29
        Me.btnStorage.Text = "Storing..."
        Me.btnStorage.UseVisualStyleBackColor = False
        Me.btnStorage.Visible = False
        '
        'chkUseHistory
        '
        Me.chkUseHistory.AutoSize = True
        Me.chkUseHistory.Location = New System.Drawing.Point(150, 27)
        Me.chkUseHistory.Name = "chkUseHistory"
        Me.chkUseHistory.Size = New System.Drawing.Size(80, 17)
        Me.chkUseHistory.TabIndex = 30
        Me.chkUseHistory.Text = "Use History"
        Me.chkUseHistory.UseVisualStyleBackColor = True
        '
        'ctlSyvaTro
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.chkUseHistory)
        Me.Controls.Add(Me.btnStorage)
        Me.Controls.Add(Me.btnPing)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.chkLogAll)
        Me.Controls.Add(Me.txtHole)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.chkstep)
        Me.Controls.Add(Me.chkHistoric)
        Me.Controls.Add(Me.btnReplay)
        Me.Controls.Add(Me.txtBrg)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtXYZ)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnListen)
        Me.Controls.Add(Me.txtProgress)
        Me.Name = "ctlSyvaTro"
        Me.Size = New System.Drawing.Size(646, 429)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtProgress As System.Windows.Forms.TextBox
    Friend WithEvents btnListen As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtXYZ As System.Windows.Forms.TextBox
    Friend WithEvents txtBrg As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnReplay As System.Windows.Forms.Button
    Friend WithEvents chkHistoric As System.Windows.Forms.CheckedListBox
    Friend WithEvents chkstep As System.Windows.Forms.CheckBox
    Friend WithEvents TimerInstruction As System.Windows.Forms.Timer
    Friend WithEvents txtHole As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkLogAll As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblDist As System.Windows.Forms.Label
    Friend WithEvents lblHeight As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblApex As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblLaunchSpeed As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TimerBeat As System.Windows.Forms.Timer
    Friend WithEvents lblCarry As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblUnigenCarry As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents btnPing As System.Windows.Forms.Button
    Friend WithEvents btnStorage As System.Windows.Forms.Button
    Friend WithEvents chkUseHistory As System.Windows.Forms.CheckBox

End Class
