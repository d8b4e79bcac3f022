<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.myJoystick = New TestBedControl.ctlJoystick()
        Me.MyProfileView = New TestBedControl.ctlProfileView()
        Me.MyTimeLine2 = New TestBedControl.ctlTimeLine()
        Me.MyTimeLine1 = New TestBedControl.ctlTimeLine()
        Me.CtlSyvaTro1 = New TestBedControl.ctlSyvaTro()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(635, 219)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(111, 41)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Load"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(87, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Camera Location"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 110)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(99, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Camera Focal Point"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(752, 219)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(111, 41)
        Me.Button2.TabIndex = 5
        Me.Button2.Text = "Save"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(518, 219)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(111, 41)
        Me.Button3.TabIndex = 6
        Me.Button3.Text = "Gen"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(814, 509)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(111, 41)
        Me.Button4.TabIndex = 8
        Me.Button4.Text = "Profile Settings"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(177, 605)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(111, 41)
        Me.Button5.TabIndex = 10
        Me.Button5.Text = "Init Joystick"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(814, 556)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(111, 41)
        Me.Button6.TabIndex = 11
        Me.Button6.Text = "Flight Settings"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(686, 509)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(111, 41)
        Me.Button7.TabIndex = 12
        Me.Button7.Text = "Stop watch"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(12, 219)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(111, 41)
        Me.Button8.TabIndex = 13
        Me.Button8.Text = "Gen"
        Me.Button8.UseVisualStyleBackColor = True
        '
        'myJoystick
        '
        Me.myJoystick.Location = New System.Drawing.Point(19, 532)
        Me.myJoystick.Name = "myJoystick"
        Me.myJoystick.Size = New System.Drawing.Size(152, 114)
        Me.myJoystick.TabIndex = 9
        '
        'MyProfileView
        '
        Me.MyProfileView.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MyProfileView.BackColor = System.Drawing.Color.Ivory
        Me.MyProfileView.Location = New System.Drawing.Point(11, 266)
        Me.MyProfileView.Name = "MyProfileView"
        Me.MyProfileView.Size = New System.Drawing.Size(922, 237)
        Me.MyProfileView.TabIndex = 7
        '
        'MyTimeLine2
        '
        Me.MyTimeLine2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MyTimeLine2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MyTimeLine2.Location = New System.Drawing.Point(11, 126)
        Me.MyTimeLine2.Name = "MyTimeLine2"
        Me.MyTimeLine2.Size = New System.Drawing.Size(922, 74)
        Me.MyTimeLine2.TabIndex = 2
        '
        'MyTimeLine1
        '
        Me.MyTimeLine1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MyTimeLine1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MyTimeLine1.Location = New System.Drawing.Point(12, 28)
        Me.MyTimeLine1.Name = "MyTimeLine1"
        Me.MyTimeLine1.Size = New System.Drawing.Size(922, 74)
        Me.MyTimeLine1.TabIndex = 0
        '
        'CtlSyvaTro1
        '
        Me.CtlSyvaTro1.Location = New System.Drawing.Point(213, 114)
        Me.CtlSyvaTro1.Name = "CtlSyvaTro1"
        Me.CtlSyvaTro1.Size = New System.Drawing.Size(346, 302)
        Me.CtlSyvaTro1.TabIndex = 14
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(946, 585)
        Me.Controls.Add(Me.CtlSyvaTro1)
        Me.Controls.Add(Me.Button8)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.myJoystick)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.MyProfileView)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.MyTimeLine2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.MyTimeLine1)
        Me.Name = "Form1"
        Me.Text = "Form1"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MyTimeLine1 As TestBedControl.ctlTimeLine
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents MyTimeLine2 As TestBedControl.ctlTimeLine
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents MyProfileView As TestBedControl.ctlProfileView
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents myJoystick As TestBedControl.ctlJoystick
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents CtlSyvaTro1 As TestBedControl.ctlSyvaTro

End Class
