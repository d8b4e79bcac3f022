' Edits the putt fly-through camera options kept in a settings file. myInit must run first: it
' stores the file path and selects the saved flight style, and that selection fires the change
' handler. The handler shows one of two panels and fills its fields from the file. The button
' writes the window location and the active panel's values back to the file, then raises the saved
' event.
Option Strict Off

Public Class frmPuttFlyThroughOptions
    Public Event eFlyThrouhOptionsSaved()
    ''' <summary>
    ''' Path passed to myInit; every GetSetting and SetSetting call here reads or writes through it,
    ''' so it must be set before any style change or save.
    ''' </summary>
    Dim _sConfigFile As String
    Public Sub myInit(ByVal sConfig As String)

        Dim sData As String

        _sConfigFile = sConfig

        ' The stored mode is 1-based and the combo index is 0-based, so a stored "3" selects index
        ' 2, which is the style-two panel.
        sData = GetSetting("PUTFLYMODE", _sConfigFile, -1)
        cboFlightStyle.SelectedIndex = ToInt(sData) - 1

    End Sub

    Private Sub LoadFlightStyle1Settings()

        numExtend.Value = ToDouble(GetSetting("PUTEXTENDFACTOR", _sConfigFile, -1))
        numExtendEnd.Value = ToDouble(GetSetting("PUTEXTENDFACTOREND", _sConfigFile, -1))
        numLateral.Value = ToInt(GetSetting("PUTLATERALDIST", _sConfigFile, -1))
        numOverlap.Value = ToInt(GetSetting("PUTFLYPASTOVERLAP", _sConfigFile, -1))
        numInitialHgt.Value = ToDouble(GetSetting("PUTINITIALCAMERAHGT", _sConfigFile, -1))
        numRise.Value = ToDouble(GetSetting("PUTFINALSEGMENTRAISE", _sConfigFile, -1))

    End Sub

    Private Sub LoadFlightStyle2Settings()

        numStartBehind.Value = ToInt(GetSetting("PUTSTARTBEHIND", _sConfigFile, -1))
        numPullBack.Value = ToInt(GetSetting("PUTPULLBACK", _sConfigFile, -1))
        numPullSide.Value = ToInt(GetSetting("PUTPULLSIDE", _sConfigFile, -1))
        numInitialHgt2.Value = ToDouble(GetSetting("PUTINITIALCAMERAHGT2", _sConfigFile, -1))
        numRise2.Value = ToDouble(GetSetting("PUTFINALSEGMENTRAISE2", _sConfigFile, -1))

    End Sub

    Private Sub frmPuttFlyThroughOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


    End Sub

    Private Sub cboFlightStyle_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFlightStyle.SelectedIndexChanged

        panelFlightStyle1.Visible = False
        panelFlightStyle2.Visible = False

        ' Both panels take the same horizontal position, so whichever one is shown sits in the
        ' same place.
        panelFlightStyle2.Left = panelFlightStyle1.Left
        ' Styles 1 and 2 share the first panel's fields, and styles 3 and 4 share the second's.
        ' Any other index leaves both panels hidden.
        If cboFlightStyle.SelectedIndex = 0 Or cboFlightStyle.SelectedIndex = 1 Then
            panelFlightStyle1.Visible = True
            LoadFlightStyle1Settings()

        ElseIf cboFlightStyle.SelectedIndex = 2 Or cboFlightStyle.SelectedIndex = 3 Then
            panelFlightStyle2.Visible = True
            LoadFlightStyle2Settings()
        End If
    End Sub
    Public Sub SaveSettings()

        ' Only the visible style's fields are written, so the values stored for the other style
        ' stay as they were.
        SetSetting("PUTFLYMODE", CStr(cboFlightStyle.SelectedIndex + 1), _sConfigFile)

        If cboFlightStyle.SelectedIndex = 0 Or cboFlightStyle.SelectedIndex = 1 Then

            ' Extend factors keep two decimals; the heights and raises below keep one.
            SetSetting("PUTEXTENDFACTOR", numExtend.Value.ToString("0.00"), _sConfigFile)
            SetSetting("PUTEXTENDFACTOREND", numExtendEnd.Value.ToString("0.00"), _sConfigFile)
            SetSetting("PUTLATERALDIST", numLateral.Value.ToString, _sConfigFile)
            SetSetting("PUTFLYPASTOVERLAP", numOverlap.Value.ToString, _sConfigFile)
            SetSetting("PUTINITIALCAMERAHGT", numInitialHgt.Value.ToString("0.0"), _sConfigFile)
            SetSetting("PUTFINALSEGMENTRAISE", numRise.Value.ToString("0.0"), _sConfigFile)

        ElseIf cboFlightStyle.SelectedIndex = 2 Or cboFlightStyle.SelectedIndex = 3 Then

            SetSetting("PUTSTARTBEHIND", numStartBehind.Value.ToString, _sConfigFile)
            SetSetting("PUTPULLBACK", numPullBack.Value.ToString, _sConfigFile)
            SetSetting("PUTPULLSIDE", numPullSide.Value.ToString, _sConfigFile)
            SetSetting("PUTINITIALCAMERAHGT2", numInitialHgt2.Value.ToString("0.0"), _sConfigFile)
            SetSetting("PUTFINALSEGMENTRAISE2", numRise2.Value.ToString("0.0"), _sConfigFile)
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The event is raised last, so anything handling it reads settings that are already saved.
        SaveWindowLocation(Me, _sConfigFile, False)
        SaveSettings()
        RaiseEvent eFlyThrouhOptionsSaved()
    End Sub
End Class
