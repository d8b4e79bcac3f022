''' <summary>
''' Keeps a set of profile display settings in a config file and lets the user edit them: three
''' whole-number sizes, four colors, a white line height and a putt speed. myInit stores the config
''' path and fills the controls from it. Each color panel opens a color picker when clicked. Button1
''' writes everything back and raises eProfileSettingsChanged. ApplyProfileGroup loads values from a
''' .putlib file into the controls and then saves them into the config file. Call myInit first,
''' because every save and library lookup uses the path it stores.
''' </summary>
Public Class frmProfileSettings

    ''' <summary>
    ''' Raised only after Button1 has written all settings, so a handler that reads the config file
    ''' sees the new values.
    ''' </summary>
    Public Event eProfileSettingsChanged()
    ''' <summary>
    ''' Config path set by myInit; SaveSettings and ApplyProfileGroup use it.
    ''' </summary>
    Dim _sConfigFile As String
    ''' <summary>
    ''' Saves the window location first, then the settings, and only then notifies listeners.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        SaveWindowLocation(Me, _sConfigFile, False)
        SaveSettings(_sConfigFile)
        RaiseEvent eProfileSettingsChanged()
    End Sub

    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click

    End Sub
    ''' <summary>
    ''' Builds the library path from the folder of NativePath(_sConfigFile), for example sLib "Club"
    ''' gives "&lt;that folder&gt;\Club.putlib". It loads those values into the controls and then
    ''' writes them to the config file, so the library's values replace the stored profile.
    ''' </summary>
    Public Sub ApplyProfileGroup(ByVal sLib As String)
        RestoreLib(IO.Path.GetDirectoryName(NativePath(_sConfigFile)) & "\" & sLib & ".putlib")
        SaveSettings(_sConfigFile)
    End Sub
    Private Sub frmProfileSettings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub
    ''' <summary>
    ''' Writes every value to the config file; LoadSettings and myInit read these same keys back.
    ''' </summary>
    Private Sub SaveSettings(ByVal sConfigFile As String)
        SetSetting("PROFILEEDGE", numEdge.Value.ToString, sConfigFile)
        SetSetting("PROFILEBOTTOM", numBottom.Value.ToString, sConfigFile)
        SetSetting("PROFILEHEIGHT", numHeight.Value.ToString, sConfigFile)

        ' Colors are stored as their ARGB integer. For example, opaque red gives -65536, which
        ' Color.FromArgb turns back into the same color on load.
        SetSetting("PROFILECOLORBACK", panelBackColor.BackColor.ToArgb.ToString, sConfigFile)
        SetSetting("PROFILECOLORSKY", panelSkyColor.BackColor.ToArgb.ToString, sConfigFile)
        SetSetting("PROFILECOLORGROUND", panelGroundColor.BackColor.ToArgb.ToString, sConfigFile)
        SetSetting("PROFILECOLORPLAYED", panelPlayedColor.BackColor.ToArgb.ToString, sConfigFile)
        ' Fixed formats: a height of 1.5 is stored as "1.50" and a speed of 3 as "3.0".
        SetSetting("PUTTWHITELINEHGT", numWhiteLineHgt.Value.ToString("0.00"), sConfigFile)
        SetSetting("PUTTSPEED", numPuttSpeed.Value.ToString("0.0"), sConfigFile)
    End Sub
    ''' <summary>
    ''' Each stored number must lie within the Minimum and Maximum of its NumericUpDown, or setting
    ''' Value throws ArgumentOutOfRangeException.
    ''' </summary>
    Public Sub myInit(ByVal sConfig As String)
        _sConfigFile = sConfig
        numEdge.Value = ToInt(GetSetting("PROFILEEDGE", _sConfigFile, -1))
        numBottom.Value = ToInt(GetSetting("PROFILEBOTTOM", _sConfigFile, -1))
        numHeight.Value = ToInt(GetSetting("PROFILEHEIGHT", _sConfigFile, -1))

        panelBackColor.BackColor = Color.FromArgb(ToInt(GetSetting("PROFILECOLORBACK", _sConfigFile, -1)))
        panelSkyColor.BackColor = Color.FromArgb(ToInt(GetSetting("PROFILECOLORSKY", _sConfigFile, -1)))
        panelGroundColor.BackColor = Color.FromArgb(ToInt(GetSetting("PROFILECOLORGROUND", _sConfigFile, -1)))
        panelPlayedColor.BackColor = Color.FromArgb(ToInt(GetSetting("PROFILECOLORPLAYED", _sConfigFile, -1)))

        numWhiteLineHgt.Value = ToDouble(GetSetting("PUTTWHITELINEHGT", _sConfigFile, -1))
        numPuttSpeed.Value = ToDouble(GetSetting("PUTTSPEED", _sConfigFile, -1))
    End Sub

    Private Sub panelBackColor_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles panelBackColor.Paint

    End Sub

    Private Sub numHeight_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numHeight.ValueChanged

    End Sub

    ''' <summary>
    ''' Opens the dialog on the panel's current color and returns the dialog's Color without
    ''' checking the dialog result.
    ''' </summary>
    Private Function SelectColor(ByVal cDefault As Color) As Color
        ColorDialog1.Color = cDefault
        ColorDialog1.ShowDialog()

        Return ColorDialog1.Color

    End Function
    ''' <summary>
    ''' All four panel Click handlers work the same way: the panel's BackColor is the value that
    ''' SaveSettings stores.
    ''' </summary>
    Private Sub panelBackColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles panelBackColor.Click
        panelBackColor.BackColor = SelectColor(panelBackColor.BackColor)
    End Sub

    Private Sub panelSkyColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles panelSkyColor.Click
        panelSkyColor.BackColor = SelectColor(panelSkyColor.BackColor)
    End Sub

    Private Sub panelSkyColor_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles panelSkyColor.Paint

    End Sub

    Private Sub panelGroundColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles panelGroundColor.Click
        panelGroundColor.BackColor = SelectColor(panelGroundColor.BackColor)
    End Sub

    Private Sub panelGroundColor_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles panelGroundColor.Paint

    End Sub

    Private Sub panelPlayedColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles panelPlayedColor.Click
        panelPlayedColor.BackColor = SelectColor(panelPlayedColor.BackColor)
    End Sub

    Private Sub panelPlayedColor_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles panelPlayedColor.Paint

    End Sub

    Private Sub numWhiteLineHgt_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numWhiteLineHgt.ValueChanged

    End Sub
    ''' <summary>
    ''' Reads the same keys as myInit, but from the file passed in, and leaves _sConfigFile
    ''' unchanged.
    ''' </summary>
    Private Sub LoadSettings(ByVal sConfigFile As String)
        numEdge.Value = ToInt(GetSetting("PROFILEEDGE", sConfigFile, -1))
        numBottom.Value = ToInt(GetSetting("PROFILEBOTTOM", sConfigFile, -1))
        numHeight.Value = ToInt(GetSetting("PROFILEHEIGHT", sConfigFile, -1))

        panelBackColor.BackColor = Color.FromArgb(ToInt(GetSetting("PROFILECOLORBACK", sConfigFile, -1)))
        panelSkyColor.BackColor = Color.FromArgb(ToInt(GetSetting("PROFILECOLORSKY", sConfigFile, -1)))
        panelGroundColor.BackColor = Color.FromArgb(ToInt(GetSetting("PROFILECOLORGROUND", sConfigFile, -1)))
        panelPlayedColor.BackColor = Color.FromArgb(ToInt(GetSetting("PROFILECOLORPLAYED", sConfigFile, -1)))

        numWhiteLineHgt.Value = ToDouble(GetSetting("PUTTWHITELINEHGT", sConfigFile, -1))
        numPuttSpeed.Value = ToDouble(GetSetting("PUTTSPEED", sConfigFile, -1))
    End Sub
    ''' <summary>
    ''' Reads the library file with LoadSettings, so a .putlib uses the same keys as the config
    ''' file.
    ''' </summary>
    Private Sub RestoreLib(ByVal sLib As String)
        LoadSettings(sLib)
    End Sub

End Class
