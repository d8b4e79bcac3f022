''' <summary>
''' A dialog for editing putt fly-through camera settings kept in a config file. myInit stores the
''' file path and selects the saved flight style. Changing the selection shows one of three panels
''' and loads that panel's values from the file. Button1 saves the window location, the mode and
''' only the shown panel's values, then raises eFlyThrouhOptionsSaved. myInit must run before any
''' selection change or save, since every read and write uses the path it stores.
''' </summary>
Public Class frmPuttFlyThroughOptions
  ''' <summary>
  ''' Raised only after Button1 has written everything, so a listener that rereads the file sees the
  ''' new values.
  ''' </summary>
  Public Event eFlyThrouhOptionsSaved()
  Dim _sConfigFile As String

  Public Sub myInit(ByVal sConfig As String)
    _sConfigFile = sConfig

    ' The stored mode is 1-based and the combo index 0-based, so mode "3" gives index 2 and style
    ' panel 2; setting SelectedIndex fires the change handler that loads the panel values.
    Dim sMODE As String = pelritoUtils.GetSetting("PUTFLYMODE", _sConfigFile, -1)
    cboFlightStyle.SelectedIndex = pelritoUtils.ToInt(sMODE) - 1
  End Sub

  Private Sub LoadFlightStyle1Settings()
    numExtend.Value = pelritoUtils.ToDouble(pelritoUtils.GetSetting("PUTEXTENDFACTOR", _sConfigFile, -1))
    numExtendEnd.Value = pelritoUtils.ToDouble(pelritoUtils.GetSetting("PUTEXTENDFACTOREND", _sConfigFile, -1))
    numLateral.Value = pelritoUtils.ToInt(pelritoUtils.GetSetting("PUTLATERALDIST", _sConfigFile, -1))
    numOverlap.Value = pelritoUtils.ToInt(pelritoUtils.GetSetting("PUTFLYPASTOVERLAP", _sConfigFile, -1))
    numInitialHgt.Value = pelritoUtils.ToDouble(pelritoUtils.GetSetting("PUTINITIALCAMERAHGT", _sConfigFile, -1))
    numRise.Value = pelritoUtils.ToDouble(pelritoUtils.GetSetting("PUTFINALSEGMENTRAISE", _sConfigFile, -1))
  End Sub

  Private Sub LoadFlightStyle2Settings()
    ' Read when the combo index is 2 or 3.
    numStartBehind.Value = pelritoUtils.ToInt(pelritoUtils.GetSetting("PUTSTARTBEHIND", _sConfigFile, -1))
    numPullBack.Value = pelritoUtils.ToInt(pelritoUtils.GetSetting("PUTPULLBACK", _sConfigFile, -1))
    numPullSide.Value = pelritoUtils.ToInt(pelritoUtils.GetSetting("PUTPULLSIDE", _sConfigFile, -1))
    numInitialHgt2.Value = pelritoUtils.ToDouble(pelritoUtils.GetSetting("PUTINITIALCAMERAHGT2", _sConfigFile, -1))
    numRise2.Value = pelritoUtils.ToDouble(pelritoUtils.GetSetting("PUTFINALSEGMENTRAISE2", _sConfigFile, -1))
  End Sub

  Private Sub LoadFlightStyle3Settings()
    ' Read when the combo index is 4 or 5.
    numStartBehindPin.Value = pelritoUtils.ToDouble(pelritoUtils.GetSetting("PUTSTARTBEHINDPIN", _sConfigFile, -1))
    numLatOffsetFromPin.Value = pelritoUtils.ToDouble(pelritoUtils.GetSetting("PUTLATOFFSETFROMPIN", _sConfigFile, -1))
    numInitialHgt3.Value = pelritoUtils.ToDouble(pelritoUtils.GetSetting("PUTINITIALCAMERAHGT3", _sConfigFile, -1))
  End Sub

  Private Sub frmPuttFlyThroughOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

  End Sub

  Private Sub cboFlightStyle_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFlightStyle.SelectedIndexChanged
    ' All panels are hidden first so that exactly one, or none, shows after the branch below.
    panelFlightStyle1.Visible = False
    panelFlightStyle2.Visible = False
    panelFlightStyle3.Visible = False
    ' Panels 2 and 3 are moved to panel 1's left edge so whichever is shown sits in the same
    ' place.
    panelFlightStyle2.Left = panelFlightStyle1.Left
    panelFlightStyle3.Left = panelFlightStyle1.Left

    ' Each pair of indexes shares one panel and key set, so indexes 0 and 1 both edit the
    ' PUTEXTEND… values; any other index leaves every panel hidden and loads nothing.
    If cboFlightStyle.SelectedIndex = 0 Or cboFlightStyle.SelectedIndex = 1 Then
      panelFlightStyle1.Visible = True
      LoadFlightStyle1Settings()
    ElseIf cboFlightStyle.SelectedIndex = 2 Or cboFlightStyle.SelectedIndex = 3 Then
      panelFlightStyle2.Visible = True
      LoadFlightStyle2Settings()
    ElseIf cboFlightStyle.SelectedIndex = 4 Or cboFlightStyle.SelectedIndex = 5 Then
      panelFlightStyle3.Visible = True
      LoadFlightStyle3Settings()
    End If
  End Sub

  Public Sub SaveSettings()
    ' Only the current style's keys are written below; keys of the other styles keep their old
    ' values in the file.
    pelritoUtils.SetSetting("PUTFLYMODE", cboFlightStyle.SelectedIndex + 1, _sConfigFile)
    If cboFlightStyle.SelectedIndex = 0 Or cboFlightStyle.SelectedIndex = 1 Then
      ' "0.00" keeps two decimals, so 1.5 is stored as "1.50"; the "0.0" keys keep one.
      pelritoUtils.SetSetting("PUTEXTENDFACTOR", numExtend.Value.ToString("0.00"), _sConfigFile)
      pelritoUtils.SetSetting("PUTEXTENDFACTOREND", numExtendEnd.Value.ToString("0.00"), _sConfigFile)
      ' No format string is given here, so the value's default text form is stored.
      pelritoUtils.SetSetting("PUTLATERALDIST", numLateral.Value.ToString(), _sConfigFile)
      pelritoUtils.SetSetting("PUTFLYPASTOVERLAP", numOverlap.Value.ToString(), _sConfigFile)
      pelritoUtils.SetSetting("PUTINITIALCAMERAHGT", numInitialHgt.Value.ToString("0.0"), _sConfigFile)
      pelritoUtils.SetSetting("PUTFINALSEGMENTRAISE", numRise.Value.ToString("0.0"), _sConfigFile)
    ElseIf cboFlightStyle.SelectedIndex = 2 Or cboFlightStyle.SelectedIndex = 3 Then
      pelritoUtils.SetSetting("PUTSTARTBEHIND", numStartBehind.Value.ToString(), _sConfigFile)
      pelritoUtils.SetSetting("PUTPULLBACK", numPullBack.Value.ToString(), _sConfigFile)
      pelritoUtils.SetSetting("PUTPULLSIDE", numPullSide.Value.ToString(), _sConfigFile)
      pelritoUtils.SetSetting("PUTINITIALCAMERAHGT2", numInitialHgt2.Value.ToString("0.0"), _sConfigFile)
      pelritoUtils.SetSetting("PUTFINALSEGMENTRAISE2", numRise2.Value.ToString("0.0"), _sConfigFile)
    ElseIf cboFlightStyle.SelectedIndex = 4 Or cboFlightStyle.SelectedIndex = 5 Then
      pelritoUtils.SetSetting("PUTSTARTBEHINDPIN", numStartBehindPin.Value.ToString("0.0"), _sConfigFile)
      pelritoUtils.SetSetting("PUTLATOFFSETFROMPIN", numLatOffsetFromPin.Value.ToString("0.0"), _sConfigFile)
      pelritoUtils.SetSetting("PUTINITIALCAMERAHGT3", numInitialHgt3.Value.ToString("0.0"), _sConfigFile)
    End If
  End Sub

  Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
    ' Location and settings are saved before the event is raised, so handlers never see stale
    ' data.
    pelritoUtils.SaveWindowLocation(Me, _sConfigFile, False)
    SaveSettings()
    RaiseEvent eFlyThrouhOptionsSaved()
  End Sub
End Class
