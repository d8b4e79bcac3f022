Imports System.Runtime.InteropServices

''' <summary>
''' Polls joystick 0 through winmm's joyGetPosEx. hasMoved reports a push left or right since its
''' last call; with myInit(True) the control shows the stick position.
''' </summary>
Public Class ctlJoystick
    Inherits UserControl

    ''' <summary>
    ''' Sequential layout keeps the fields in declaration order, so the structure matches the native
    ''' record that joyGetPosEx fills in; every field is a 32-bit integer.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Private Structure JOYINFOEX
        Public dwSize As Integer
        Public dwFlags As Integer
        Public dwXpos As Integer
        Public dwYpos As Integer
        Public dwZpos As Integer
        Public dwRpos As Integer
        Public dwUpos As Integer
        Public dwVpos As Integer
        Public dwButtons As Integer
        Public dwButtonNumber As Integer
        Public dwPOV As Integer
        Public dwReserved1 As Integer
        Public dwReserved2 As Integer
    End Structure

    ''' <summary>
    ''' The flag that asks joyGetPosEx to fill every position, button and POV field.
    ''' </summary>
    Private Const JOY_RETURNALL As Integer = &HFF
    Private Const JOY_CENTRE As Integer = 32767
    ''' <summary>
    ''' With centre 32767 and this dead zone, X below 16383 counts as left and X above 49151 as
    ''' right; anything between leaves _iDir unchanged.
    ''' </summary>
    Private Const JOY_DEADZONE As Integer = 16384

    <DllImport("winmm.dll")>
    Private Shared Function joyGetPosEx(ByVal uJoyID As Integer, ByRef pji As JOYINFOEX) As Integer
    End Function

    Private WithEvents _timer As New Timer With {.Interval = 100}
    Private ReadOnly _lblReadout As New Label With {.Dock = DockStyle.Fill}
    ''' <summary>
    ''' Latches the last push the timer saw until hasMoved reads and clears it, so a push is still
    ''' reported even if the stick is back at centre by then.
    ''' </summary>
    Private _iDir As Integer = 0

    Public Sub New()
        Controls.Add(_lblReadout)
    End Sub

    Public Sub myInit(ByVal bShow As Boolean)
        Visible = bShow
        ' The timer also runs when the control is hidden, so hasMoved works without the readout.
        _timer.Enabled = True
    End Sub

    ''' <summary>
    ''' True, with iDir -1 (left) or +1 (right), when the stick was pushed since the last call.
    ''' </summary>
    Public Function hasMoved(ByRef iDir As Integer) As Boolean
        iDir = _iDir
        _iDir = 0
        Return iDir <> 0
    End Function

    Private Sub _timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles _timer.Tick
        ' dwSize must hold the structure's size before the call.
        Dim ji As New JOYINFOEX With {.dwSize = Marshal.SizeOf(GetType(JOYINFOEX)), .dwFlags = JOY_RETURNALL}
        Dim iRes As Integer
        Try
            iRes = joyGetPosEx(0, ji)
        Catch ex As DllNotFoundException
            iRes = -1
        End Try
        If iRes <> 0 Then
            _lblReadout.Text = "No joystick"
            Return
        End If
        If ji.dwXpos < JOY_CENTRE - JOY_DEADZONE Then _iDir = -1
        If ji.dwXpos > JOY_CENTRE + JOY_DEADZONE Then _iDir = 1
        _lblReadout.Text = "X: " & ji.dwXpos & Environment.NewLine & "Y: " & ji.dwYpos & Environment.NewLine & "Buttons: " & ji.dwButtons
    End Sub

End Class
