' Edits a set of profile and putt display settings kept in a config file: myInit reads the values
' into numeric boxes and four colour panels, clicking a panel picks a new colour, and Button1
' writes everything back. myInit must run before Button1 is clicked, because it is the only place
' the config path is stored. Colours are stored as signed ARGB integers and numbers as text, all
' read and written through pelritoUtils.
Option Strict On

Public Class frmProfileSettings
    ''' <summary>
    ''' Config path passed to every GetSetting and SetSetting call in this form.
    ''' </summary>
    Private _sConfigFile As String
    ''' <summary>
    ''' Raised only after the settings have been written, so handlers can re-read the file and see
    ''' the new values.
    ''' </summary>
    Public Event eProfileSettingsChanged()

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Saving the window location and the settings both come before the event, so listeners
        ' never read stale values.
        pelritoUtils.SaveWindowLocation(Me, _sConfigFile, False)
        SaveSettings()
        RaiseEvent eProfileSettingsChanged()
    End Sub

    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click

    End Sub

    Private Sub frmProfileSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Keys here must match the ones read in myInit. A colour is saved as its ToArgb integer; for
    ''' example, opaque red (alpha 255, red 255) is saved as "-65536".
    ''' </summary>
    Private Sub SaveSettings()
        pelritoUtils.SetSetting("PROFILEEDGE", numEdge.Value.ToString, _sConfigFile)
        pelritoUtils.SetSetting("PROFILEBOTTOM", numBottom.Value.ToString, _sConfigFile)
        pelritoUtils.SetSetting("PROFILEHEIGHT", numHeight.Value.ToString, _sConfigFile)

        pelritoUtils.SetSetting("PROFILECOLORBACK", panelBackColor.BackColor.ToArgb.ToString, _sConfigFile)
        pelritoUtils.SetSetting("PROFILECOLORSKY", panelSkyColor.BackColor.ToArgb.ToString, _sConfigFile)
        pelritoUtils.SetSetting("PROFILECOLORGROUND", panelGroundColor.BackColor.ToArgb.ToString, _sConfigFile)
        pelritoUtils.SetSetting("PROFILECOLORPLAYED", panelPlayedColor.BackColor.ToArgb.ToString, _sConfigFile)

        ' The fixed formats round to two and one decimal places. For example, a speed of 2.25 is
        ' written as "2.3" (or "2.2", depending on the rounding mode), and that is the value read
        ' back next time.
        pelritoUtils.SetSetting("PUTTWHITELINEHGT", numWhiteLineHgt.Value.ToString("0.00"), _sConfigFile)
        pelritoUtils.SetSetting("PUTTSPEED", numPuttSpeed.Value.ToString("0.0"), _sConfigFile)

    End Sub

    ''' <summary>
    ''' Setting NumericUpDown.Value outside the control's Minimum and Maximum throws, so a stored
    ''' number outside those limits stops the rest of this load.
    ''' </summary>
    Public Sub myInit(ByVal sConfig As String)
        _sConfigFile = sConfig

        numEdge.Value = CDec(pelritoUtils.ToInt(pelritoUtils.GetSetting("PROFILEEDGE", _sConfigFile, -1)))
        numBottom.Value = CDec(pelritoUtils.ToInt(pelritoUtils.GetSetting("PROFILEBOTTOM", _sConfigFile, -1)))
        numHeight.Value = CDec(pelritoUtils.ToInt(pelritoUtils.GetSetting("PROFILEHEIGHT", _sConfigFile, -1)))

        ' FromArgb takes the alpha from the top byte, so an integer written by SaveSettings gives
        ' back the same colour.
        panelBackColor.BackColor = Color.FromArgb(pelritoUtils.ToInt(pelritoUtils.GetSetting("PROFILECOLORBACK", _sConfigFile, -1)))
        panelSkyColor.BackColor = Color.FromArgb(pelritoUtils.ToInt(pelritoUtils.GetSetting("PROFILECOLORSKY", _sConfigFile, -1)))
        panelGroundColor.BackColor = Color.FromArgb(pelritoUtils.ToInt(pelritoUtils.GetSetting("PROFILECOLORGROUND", _sConfigFile, -1)))
        panelPlayedColor.BackColor = Color.FromArgb(pelritoUtils.ToInt(pelritoUtils.GetSetting("PROFILECOLORPLAYED", _sConfigFile, -1)))

        numWhiteLineHgt.Value = CDec(pelritoUtils.ToDouble(pelritoUtils.GetSetting("PUTTWHITELINEHGT", _sConfigFile, -1)))
        numPuttSpeed.Value = CDec(pelritoUtils.ToDouble(pelritoUtils.GetSetting("PUTTSPEED", _sConfigFile, -1)))
    End Sub

    Private Sub panelBackColor_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles panelBackColor.Paint

    End Sub

    Private Sub numHeight_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numHeight.ValueChanged

    End Sub

    ''' <summary>
    ''' The dialog starts on the panel's current colour. The result of ShowDialog is not read, so
    ''' the caller gets whatever ColorDialog1.Color holds when the dialog closes.
    ''' </summary>
    Private Function SelectColor(ByVal cDefault As Color) As Color
        ColorDialog1.Color = cDefault
        ColorDialog1.ShowDialog()
        Return ColorDialog1.Color
    End Function
    ''' <summary>
    ''' Changes only the on-screen panel; nothing is written until Button1 is clicked.
    ''' </summary>
    Private Sub panelBackColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles panelBackColor.Click
        panelBackColor.BackColor = SelectColor(panelBackColor.BackColor)
    End Sub

    Private Sub panelSkyColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles panelSkyColor.Click
        panelSkyColor.BackColor = SelectColor(panelSkyColor.BackColor)
    End Sub

    Private Sub panelSkyColor_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles panelSkyColor.Paint

    End Sub

    Private Sub panelGroundColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles panelGroundColor.Click
        panelGroundColor.BackColor = SelectColor(panelGroundColor.BackColor)
    End Sub

    Private Sub panelGroundColor_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles panelGroundColor.Paint

    End Sub

    Private Sub panelPlayedColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles panelPlayedColor.Click
        panelPlayedColor.BackColor = SelectColor(panelPlayedColor.BackColor)
    End Sub

    Private Sub panelPlayedColor_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles panelPlayedColor.Paint

    End Sub

    Private Sub numWhiteLineHgt_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numWhiteLineHgt.ValueChanged

    End Sub
End Class
