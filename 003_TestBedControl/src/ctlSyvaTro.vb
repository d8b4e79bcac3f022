' Listens on a WebSocket for ball-flight messages and keeps only those for the active hole. It
' turns each live trajectory into world coordinates measured from the tee, then shows them on the
' form, in a live XML snapshot and in numbered trajectory text files. Messages for every hole are
' stored under History by hole and shot Id, and the heartbeat timer renames them to numbered
' .history files once the socket goes quiet. A polled Instruction.TXT file lets another process
' replay stored shots, post a carry value or re-initialise. Socket callbacks arrive off the UI
' thread, so each method that touches controls first marshals itself through Invoke.
Imports System
Imports System.Text
Imports System.IO
Imports WebSocket4Net

Public Class ctlSyvaTro

#Region "clsDefinitions"


    ''' <summary>
    ''' One trajectory sample: its time and its position in world coordinates.
    ''' </summary>
    Private Class clsLoc
        Public dTime As Double
        Public dPT As pelritoMaths.dPT3d
    End Class
#End Region

#Region "Output Events"
    Private Delegate Sub ClearTextBoxDelegate()
    Private Delegate Sub SetTextBoxDelegate(ByVal TB As TextBox, ByVal txt As String, ByVal bLive As Boolean, ByVal sBallID As String)
    Private Delegate Sub SetButtonTextDelegate(ByVal B As Button, ByVal txt As String)

    Private Delegate Sub SetButtonVisDelegate(ByVal B As Button, ByVal bVis As Boolean)
    Public Event eNewDriveLocation(ByVal iNum As Integer, ByVal dDist As Double, ByVal dHeight As Double, ByVal dOffset As Double)
#End Region

#Region "Files and Folder"

    ''' <summary>
    ''' Writes a single line "ball,x,y,z" with three decimals to ball.TXT in the config folder,
    ''' replacing any earlier content.
    ''' </summary>
    Private Sub WriteResults(ByVal iBall As Integer, ByVal dNewX As Double, ByVal dNewY As Double, ByVal dNewZ As Double)

        pelritoUtils.WriteCompleteFile(_sConfigFolder & "\" & iBall.ToString & ".TXT", iBall.ToString & "," &
                                   dNewX.ToString("0.000") & "," & dNewY.ToString("0.000") & "," & dNewZ.ToString("0.000"))

    End Sub

    Private Sub ClearAllFolder()
        Dim sFiles() As String = Directory.GetFiles(NativePath(_sConfigFolder), "*.TXT")
        For Each sFile As String In sFiles
            ' Only names under 7 characters go, such as "0.TXT" or "3B.TXT" trajectory files.
            ' "SyvaTro.TXT" and "Instruction.TXT" stay.
            If Path.GetFileNameWithoutExtension(sFile).Length < 7 Then pelritoUtils.DeleteFile(sFile)
        Next

    End Sub
#End Region

#Region "Parse, Save and Rename History"
    ''' <summary>
    ''' Returns the value that follows the first occurrence of sFieldName and its colon, with
    ''' surrounding double quotes removed. For example, with "Id" on {"Id":"abc","HoleNumber":3}, it
    ''' reads from after the colon to the comma, giving abc. With "HoleNumber", it stops at the "}"
    ''' and gives 3. A missing field gives "". The value is assumed to have no space after the
    ''' colon.
    ''' </summary>
    Private Function SimpleExtract(ByVal sFieldName As String, ByVal sLine As String) As String

        Dim iPos As Integer = sLine.IndexOf(sFieldName)
        If iPos < 0 Then Return ""

        ' Skips the quoted name and the colon that follows it.
        iPos += sFieldName.Length + 1
        Dim iEndPos As Integer = sLine.IndexOf(",", iPos)
        Dim iEndPos2 As Integer = sLine.IndexOf("}", iPos)
        ' The value ends at the nearer of a comma and a "}" that follow it; with neither, the
        ' result is empty.
        If iEndPos2 >= 0 AndAlso (iEndPos < 0 OrElse iEndPos2 < iEndPos) Then iEndPos = iEndPos2
        If iEndPos < 0 Then Return ""
        Dim sRes As String = sLine.Substring(iPos, iEndPos - iPos)
        sRes = sRes.Trim(""""c)

        Return sRes

    End Function
    ''' <summary>
    ''' Saves the message to History\&lt;hole&gt;\&lt;Id&gt;.msg, so later updates for the same shot
    ''' Id overwrite the same file. Missing Id or HoleNumber fields mean nothing is saved. The
    ''' heartbeat timer later renames these files to .history.
    ''' </summary>
    Private Sub SaveCompleteHistory(ByVal sMsg As String)
        ' The tee boxes are read below, so a call from the socket's thread moves onto the UI thread.
        If InvokeRequired Then Invoke(New Action(Of String)(AddressOf SaveCompleteHistory), sMsg) : Exit Sub

        Dim sId As String = SimpleExtract("""Id""", sMsg)
        If sId = "" Then Exit Sub
        Dim sHole As String = SimpleExtract("""HoleNumber""", sMsg)
        If sHole = "" Then Exit Sub
        Dim sHistoryFolder As String = _sConfigFolder & "\History"
        Dim sHoleFolder As String = sHistoryFolder & "\" & sHole
        Dim sTarget As String = sHoleFolder & "\" & sId & ".msg"
        ' Refuses an Id or hole whose resolved path would leave the History folder, for instance
        ' one containing "..".
        If Not IsInsideFolder(sHistoryFolder, sHoleFolder) OrElse Not IsInsideFolder(sHoleFolder, sTarget) Then Exit Sub
        ' The storage button shows that a save happened; TimerBeat_Tick hides it again on its next
        ' tick.
        SetButtonVis(btnStorage, True) ' INDICATION OF STORAGE
        Directory.CreateDirectory(NativePath(_sConfigFolder & "\History\" & sHole))

        ' Appends the tee origin and bearing used for this shot so a replay can restore them.
        ' Commas in the XYZ text become spaces because SimpleExtract stops at the first comma;
        ' UpdateOrigin turns them back into commas.
        Dim sAdd As String = ",{""ShotOrigin"":""{XYZ}"",""ShotOrientation"":""{BRG}"",}"
        sAdd = sAdd.Replace("{XYZ}", txtXYZ.Text.Replace(",", " "))
        sAdd = sAdd.Replace("{BRG}", txtBrg.Text)
        sMsg &= sAdd

        pelritoUtils.WriteCompleteFile(_sConfigFolder & "\History\" & sHole & "\" & sId & ".msg", sMsg)

    End Sub
    ''' <summary>
    ''' True when sPath resolves to a location under sBase. The base gets exactly one trailing
    ''' separator, so a base of "History" does not match a sibling such as "History2". A path that
    ''' cannot be resolved counts as outside.
    ''' </summary>
    Private Function IsInsideFolder(ByVal sBase As String, ByVal sPath As String) As Boolean
        Try
            Dim sFullBase As String = Path.GetFullPath(NativePath(sBase)).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar
            Dim sFull As String = Path.GetFullPath(NativePath(sPath))
            Return sFull.StartsWith(sFullBase, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Renames every .msg file in the folder to "Shot N.history". N starts at the count of existing
    ''' .history files plus one and is raised until the name is free. For example, with Shot 1 and
    ''' Shot 3 present the count is 2, Shot 3 exists, so the file becomes Shot 4.
    ''' </summary>
    Private Sub RenameAllFilesInSingleFolder(ByVal sFolder As String)

        Dim sFiles() As String = Directory.GetFiles(sFolder, "*.msg")
        For Each sFile As String In sFiles

            Dim iNum As Integer = pelritoUtils.GetFileCount(sFolder, "*.history") + 1
            Dim sNew As String = sFolder & "\Shot " & iNum.ToString & ".history"
            While File.Exists(NativePath(sNew))
                iNum += 1
                sNew = sFolder & "\Shot " & iNum.ToString & ".history"
            End While
            pelritoUtils.RenameFile(sFile, sNew)
        Next

    End Sub
    ''' <summary>
    ''' Runs once per quiet spell from TimerBeat_Tick, finalising the stored messages in every hole
    ''' folder under History.
    ''' </summary>
    Private Sub RenameAllFiles()

        Dim sHoleFolders() As String = Directory.GetDirectories(NativePath(_sConfigFolder & "\History"))
        For Each sholeFolder As String In sHoleFolders
            RenameAllFilesInSingleFolder(sholeFolder)
        Next

    End Sub
#End Region

#Region "Xlate to UniGen"
    ''' <summary>
    ''' Resets the cached apex, launch speed and carry strings and blanks their labels, so values
    ''' from the previous shot are not shown for a new one. A call from the socket thread is
    ''' re-invoked on the UI thread.
    ''' </summary>
    Private Sub clearSummaries()

        If lblApex.InvokeRequired Then
            lblApex.Invoke(New ClearTextBoxDelegate(AddressOf clearSummaries))
            Exit Sub
        End If
        _bGrowing = True
        _sApex = ""
        _sLaunchSpeed = ""
        _sCarry = ""
        txtProgress.Text = ""
        lblApex.Text = ""
        lblDist.Text = ""
        lblHeight.Text = ""
        lblLaunchSpeed.Text = ""
        lblCarry.Text = ""
        txtProgress.Text = ""
        lblUnigenCarry.Text = ""

    End Sub
    ''' <summary>
    ''' Rewrites the live XML snapshot from the current label and hole text. It runs once for each
    ''' trajectory sample, so the file always holds the latest values.
    ''' </summary>
    Private Sub UpdateLiveXML()

        Dim sXML As String = "<?xml version=""1.0"" encoding=""UTF-8""?>" & Environment.NewLine & "<PINPOINT>" & Environment.NewLine
        sXML &= " <HOLE>" & txtHole.Text & "</HOLE>" & Environment.NewLine
        sXML &= " <DIST>" & lblDist.Text & "</DIST>" & Environment.NewLine
        sXML &= " <HGT>" & lblHeight.Text & "</HGT>" & Environment.NewLine
        sXML &= " <APEX>" & lblApex.Text & "</APEX>" & Environment.NewLine
        sXML &= " <UNIGENCARRY>" & lblUnigenCarry.Text & "</UNIGENCARRY>" & Environment.NewLine
        sXML &= " <SYVATROCARRY>" & lblCarry.Text & "</SYVATROCARRY>" & Environment.NewLine
        sXML &= " <LAUNCH>" & lblLaunchSpeed.Text & "</LAUNCH>" & Environment.NewLine
        sXML &= " </PINPOINT>" & Environment.NewLine

        ' make sure nothing open
        pelritoUtils.RetriedWriteCompleteFile(_sXML, sXML, False)
    End Sub
    ''' <summary>
    ''' Writes the trajectory as "|"-separated rows of "index,time,point", adding four evenly spaced
    ''' points between each pair of samples. For example, 3 samples give 2 segments of 5 rows (steps
    ''' 0 to 4 from the earlier sample) plus the landing row: 11 rows numbered 0 to 10. After a
    ''' newline comes the launch speed label text and a comma. With fewer than two samples, only
    ''' that last line is written.
    ''' </summary>
    Private Sub OutputFullArray(ByVal sFile As String, ByVal lstLocs As List(Of clsLoc))

        Dim sb As StringBuilder = New StringBuilder
        Dim iNum As Integer = 0

        For i As Integer = 1 To lstLocs.Count - 1

            Dim dBrg As Double = pelritoMaths.GetBearing(lstLocs(i - 1).dPT.X, lstLocs(i - 1).dPT.Y, lstLocs(i).dPT.X, lstLocs(i).dPT.Y)
            Dim dDist As Double = pelritoMaths.GetDist(lstLocs(i - 1).dPT.X, lstLocs(i - 1).dPT.Y, lstLocs(i).dPT.X, lstLocs(i).dPT.Y)
            Dim dHgt As Double = lstLocs(i).dPT.Z - lstLocs(i - 1).dPT.Z
            Dim dtime As Double = lstLocs(i).dTime - lstLocs(i - 1).dTime

            ' Each segment is split into fifths of its horizontal distance, height change and
            ' elapsed time.
            Dim dSecDist As Double = dDist / 5
            Dim dSecHgt As Double = dHgt / 5
            Dim dSecTime As Double = dtime / 5

            For iStep As Integer = 0 To 4

                Dim dPT As pelritoMaths.dPT3d = New pelritoMaths.dPT3d

                pelritoMaths.BrgDistCalc2D(lstLocs(i - 1).dPT.X, lstLocs(i - 1).dPT.Y, dBrg, dSecDist * iStep, dPT.X, dPT.Y)
                dPT.Z = lstLocs(i - 1).dPT.Z + (dSecHgt * iStep)
                Dim dNewTime As Double = lstLocs(i - 1).dTime + (dSecTime * iStep)

                sb.Append(iNum.ToString & "," & dNewTime.ToString("0.000") & "," & dPT.asXYZ & "|")
                iNum += 1
            Next
        Next
        ' The final sample, the landing point, ends the rows.
        If lstLocs.Count > 1 Then sb.Append(iNum.ToString & "," & lstLocs.Last.dTime.ToString("0.000") & "," & lstLocs.Last.dPT.asXYZ & "|")

        Dim sRes As String = sb.ToString.Trim("|"c) & Environment.NewLine & lblLaunchSpeed.Text & ","
        pelritoUtils.WriteCompleteFile(sFile, sRes)

    End Sub

#End Region

#Region "Main XML Loop"
    ''' <summary>
    ''' Turns one trajectory message into world positions. Each "}"-separated chunk holding "Time"
    ''' and a "Position" array gives one sample. The sample's X runs along the tee bearing, Z runs
    ''' to the side at bearing plus 90 degrees, and Y is added to the tee height. Messages for
    ''' another hole only show "Ignore:" and the hole. Live messages are also saved to history, but
    ''' replays are not.
    ''' </summary>
    Private Sub UpdateTextBox(ByVal txt As TextBox, ByVal sMsg As String, ByVal bLive As Boolean, ByVal sBallID As String)

        If txt.InvokeRequired Then
            txt.Invoke(New SetTextBoxDelegate(AddressOf UpdateTextBox), txt, sMsg, bLive, sBallID)
            Exit Sub
        End If

        Dim sHole As String = SimpleExtract("""HoleNumber""", sMsg)
        If _iActiveHole <> pelritoUtils.ToInt(sHole) Then
            txt.Text = "Ignore:" & sHole
            Exit Sub
        End If

        Dim aryLines() As String = sMsg.Split("}"c)
        If bLive Then SaveCompleteHistory(sMsg)

        ' Tee origin comes from the comma-separated XYZ box and the bearing, in degrees, from its
        ' box. A replay may first have replaced both with the stored values.
        Dim dTX As Double = pelritoUtils.getCSVFieldN(0, txtXYZ.Text, ",")
        Dim dTY As Double = pelritoUtils.getCSVFieldN(1, txtXYZ.Text, ",")
        Dim dTZ As Double = pelritoUtils.getCSVFieldN(2, txtXYZ.Text, ",")
        Dim dBrg As Double = pelritoUtils.ToDouble(txtBrg.Text)

        Dim i As Integer = 0
        Dim sLast As String = ""
        Dim sOut As String = ""
        Dim lstLocs As New List(Of clsLoc)

        For Each sLine As String In aryLines
            Dim iPos As Integer = sLine.IndexOf("""Time""")
            If iPos = -1 Then Continue For
            Dim iPosEnd As Integer = sLine.IndexOf(",", iPos)
            ' The offset of 7 skips the 6-character quoted "Time" and its colon, so "Time":1.25,
            ' yields 1.25.
            Dim sTime As String = sLine.Substring(iPos + 7, iPosEnd - (iPos + 7))
            Dim iApos As Integer = sLine.IndexOf("[", iPos)
            If iApos = -1 Then Continue For
            Dim iAposEnd As Integer = sLine.IndexOf("]", iApos)
            If iAposEnd = -1 Then Continue For
            Dim sXYZ As String = sLine.Substring(iApos + 1, iAposEnd - iApos - 1)
            Dim iPos2 As Integer = sLine.IndexOf("""Position""", iPos)
            ' The bracket must belong to a "Position" key lying between "Time" and the "[", or the
            ' chunk is skipped.
            If iPos2 = -1 Or iPos2 > iApos Then Continue For
            Dim dX As Double = 0
            Dim dY As Double = 0
            Dim dZ As Double = 0

            Dim dTim As Double = pelritoUtils.ToDouble(sTime)
            dX = pelritoUtils.getCSVFieldN(0, sXYZ, ",")
            dY = pelritoUtils.getCSVFieldN(1, sXYZ, ",")
            dZ = pelritoUtils.getCSVFieldN(2, sXYZ, ",")

            ' The height label shows Y in feet and the distance label shows X in yards. Apex,
            ' launch speed and carry come from the values cached by the message handler.
            lblHeight.Text = mtoft(dY).ToString("0")
            lblDist.Text = mtoyard(dX).ToString("0")
            lblApex.Text = _sApex
            lblLaunchSpeed.Text = _sLaunchSpeed
            lblCarry.Text = _sCarry
            UpdateLiveXML()

            Dim dTrgX As Double = 0
            Dim dTrgY As Double = 0
            Dim dTrgZ As Double = 0
            ' The first call moves dX metres along the bearing from the tee. The second starts
            ' from that point and moves dZ metres at right angles to it.
            pelritoMaths.BrgDistCalc2D(dTX, dTY, pelritoMaths.asRads(dBrg), dX, dTrgX, dTrgY)
            pelritoMaths.BrgDistCalc2D(dTrgX, dTrgY, pelritoMaths.asRads(dBrg) + (Math.PI / 2), dZ, dTrgX, dTrgY)
            dTrgZ = dTZ + dY

            Dim cLoc As clsLoc = New clsLoc
            cLoc.dPT = New pelritoMaths.dPT3d(dTrgX, dTrgY, dTrgZ)
            cLoc.dTime = dTim
            lstLocs.Add(cLoc)

            sLast = i.ToString & "," & dTrgX.ToString("0.000") & "," & dTrgY.ToString("0.000") & "," & dTrgZ.ToString("0.000")

            i += 1

        Next

        ' Only messages that gave at least one sample produce output. The last world point goes to
        ' the progress box, and all samples go to file _iUpdateNum plus the ball letter, such as
        ' 0.TXT, then 1.TXT for the next live message.
        If sLast <> "" Then
            txt.AppendText(sLast & Environment.NewLine)
            OutputFullArray(_sConfigFolder & "\" & _iUpdateNum.ToString & sBallID & ".TXT", lstLocs)
            _iUpdateNum += 1
        End If

        _iLastLine = aryLines.Count - 4
        _iLastLength = sMsg.Length

    End Sub
    Private Sub SetButtonText(ByVal B As Button, ByVal sMsg As String)

        If B.InvokeRequired Then
            B.Invoke(New SetButtonTextDelegate(AddressOf SetButtonText), B, sMsg)
            Exit Sub
        End If

        B.Text = sMsg

    End Sub
    ''' <summary>
    ''' Public so callers off the UI thread can use it, since it marshals itself. Refresh repaints
    ''' at once instead of waiting for the next paint cycle.
    ''' </summary>
    Public Sub SetButtonVis(ByVal B As Button, ByVal bVis As Boolean)

        If InvokeRequired Then
            Invoke(New SetButtonVisDelegate(AddressOf SetButtonVis), B, bVis)
            Exit Sub
        End If

        If B.Visible <> bVis Then B.Visible = bVis
        B.Refresh()

    End Sub
#End Region

#Region "WebSocket"
    ''' <summary>
    ''' Asks the server for the Broadcast topic. This is sent on open and again by the heartbeat
    ''' when messages stop.
    ''' </summary>
    Private Sub SubScribe()
        Dim sSub As String = "{""Type"": ""Subscribe"",""Payload"": {""Topics"": [""Broadcast""]}}"
        _ws.Send(sSub)

    End Sub
    ''' <summary>
    ''' Runs on the socket's thread, so button updates go through the marshalling helpers.
    ''' </summary>
    Private Sub wsOpened(ByVal sender As Object, ByVal e As System.EventArgs)
        _bIsOpen = True
        SetButtonText(btnListen, "Open..")
        SetButtonVis(btnPing, True)
        SubScribe()

    End Sub
    ' A dropped connection lets StartListening open a new one.
    Private Sub wsClosed(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Comparing with _ws means a close event from an older socket cannot clear the flag
        ' belonging to its replacement.
        If sender Is _ws Then _bIsOpen = False
    End Sub
    Private Sub StartListening()
        ' _bIsOpen is set when the socket reports Opened and cleared when it reports Closed.
        If _bIsOpen Then Exit Sub
        ' A socket that is still connecting, or has dropped, is closed before its replacement.
        If _ws IsNot Nothing Then _ws.Close()

        _ws = New WebSocket4Net.WebSocket(_sServer, "", Nothing, Nothing, "", "", WebSocketVersion.None, Nothing)
        AddHandler _ws.MessageReceived, AddressOf wsMessageRecieved
        AddHandler _ws.Opened, AddressOf wsOpened
        AddHandler _ws.Closed, AddressOf wsClosed
        _ws.Open()
        ' Starts the heartbeat that measures time since the last message.
        TimerBeat.Enabled = True

    End Sub
    ''' <summary>
    ''' Loads tee position, bearing, active hole and server address from SyvaTro.TXT, falling back
    ''' to defaults where a setting is empty, then re-initialises. It is also called on load and by
    ''' an INIT instruction.
    ''' </summary>
    Private Sub btnListen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnListen.Click

        Dim sXYZ As String
        Dim sBrg As String
        Dim sHole As String
        sXYZ = pelritoUtils.GetSetting("TEEXYZ", _sConfigFolder & "\SyvaTro.TXT", -1)
        sBrg = pelritoUtils.GetSetting("TEEBRG", _sConfigFolder & "\SyvaTro.TXT", -1)
        sHole = pelritoUtils.GetSetting("ACTIVEHOLE", _sConfigFolder & "\SyvaTro.TXT", -1)

        If sXYZ = "" Then sXYZ = "750,750,10"
        If sBrg = "" Then sBrg = "90"
        If sBrg = "" Then sBrg = "90"
        _sServer = pelritoUtils.GetSetting("SERVER", _sConfigFolder & "\SyvaTro.TXT", -1)
        If _sServer = "" Then _sServer = "ws://localhost:9501"
        myInit(sXYZ, sBrg, sHole)

    End Sub
    ''' <summary>
    ''' Creates the working folders, puts the settings into the form, clears old trajectory files
    ''' and connects. Any leftover Instruction.TXT is deleted before its poll timer starts, so a
    ''' stale instruction is never acted on.
    ''' </summary>
    Sub myInit(ByVal sXYZ As String, ByVal sBrg As String, ByVal sHole As String)

        _sXML = "c:\temp\pinpoint\SyvaTroLive.XML"
        Directory.CreateDirectory(Path.GetDirectoryName(_sXML))
        Directory.CreateDirectory(NativePath(_sConfigFolder))
        Directory.CreateDirectory(NativePath(_sConfigFolder & "\History"))
        txtXYZ.Text = sXYZ
        txtBrg.Text = sBrg
        txtHole.Text = sHole
        _iActiveHole = pelritoUtils.ToInt(sHole)
        Directory.CreateDirectory(NativePath(_sConfigFolder & "\History\" & sHole))
        ClearAllFolder()
        StartListening()
        pelritoUtils.DeleteFile(_sConfigFolder & "\Instruction.TXT")
        TimerInstruction.Enabled = True
    End Sub
    Private Sub ctlSyvaTro_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Data lives in a folder beside the application, except when the path contains "Debug",
        ' where a fixed folder is used.
        _sConfigFolder = pelritoUtils.getAppPath & "\..\data\SyvaTro"
        If _sConfigFolder.Contains("Debug") Then
            _sConfigFolder = "D:\my UniGen Projects\unigineApp\data\SyvaTro"
        End If
        btnListen_Click(sender, e)
        ' Removes the per-message .MSG logs written when "log all" is checked.
        pelritoUtils.DeleteFiles(_sConfigFolder, "*.MSG")
    End Sub
    Private Sub txtXYZ_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtXYZ.TextChanged

    End Sub
    ''' <summary>
    ''' Restores the tee stored with a history message, turning the spaces written by
    ''' SaveCompleteHistory back into commas.
    ''' </summary>
    Private Sub UpdateOrigin(ByVal sOrigin As String, ByVal sOrientation As String)

        txtXYZ.Text = sOrigin.Replace(" ", ",")
        txtBrg.Text = sOrientation

    End Sub
    ''' <summary>
    ''' Replays one stored shot, or a comma-separated list of them, from the active hole's History
    ''' folder through the same path as live messages. Each file restarts the file numbering.
    ''' Earlier files in a list get a letter suffix: with three files, i runs 2, 1, 0, giving
    ''' 0C.TXT, 0B.TXT and then 0.TXT for the last.
    ''' </summary>
    Private Sub ReplaySyvatro(ByVal sFileName As String)

        _iLastLine = 0
        _iUpdateNum = 0
        ClearAllFolder()
        clearSummaries()
        Dim i As Integer = 0
        Dim sLetter As String = ""

        If Not sFileName.Contains(",") Then
            ' assume single
            Dim sFile As String = _sConfigFolder & "\History\" & txtHole.Text & "\" & sFileName
            Dim sTxt As String = File.ReadAllText(sFile)
            txtProgress.Text = "Start:" & Path.GetFileName(sFile)
            ' BallSpeed is read in metres per second and shown in miles per hour.
            _sLaunchSpeed = mpstomph(pelritoUtils.ToDouble(SimpleExtract("""BallSpeed""", sTxt))).ToString("0")
            Dim sOrigin As String = SimpleExtract("""ShotOrigin""", sTxt)
            Dim sOrientation As String = SimpleExtract("""ShotOrientation""", sTxt)
            If chkUseHistory.Checked And sOrigin <> "" And sOrientation <> "" Then UpdateOrigin(sOrigin, sOrientation)
            UpdateTextBox(txtProgress, sTxt, False, "")
        Else

            Dim sFiles() As String = sFileName.Split(","c)
            i = sFiles.Length - 1
            For Each sFile As String In sFiles
                Dim sSingleFile As String = _sConfigFolder & "\History\" & txtHole.Text & "\" & sFile
                Dim sTxt As String = File.ReadAllText(sSingleFile)
                txtProgress.Text = "Start:" & Path.GetFileName(sSingleFile)
                _sLaunchSpeed = mpstomph(pelritoUtils.ToDouble(SimpleExtract("""BallSpeed""", sTxt))).ToString("0")
                Dim sOrigin As String = SimpleExtract("""ShotOrigin""", sTxt)
                Dim sOrientation As String = SimpleExtract("""ShotOrientation""", sTxt)

                If chkUseHistory.Checked And sOrigin <> "" And sOrientation <> "" Then UpdateOrigin(sOrigin, sOrientation)

                sLetter = ""
                _iUpdateNum = 0
                If i > 0 Then sLetter = Convert.ToChar(65 + i).ToString
                UpdateTextBox(txtProgress, sTxt, False, sLetter)
                i -= 1
            Next sFile

        End If

    End Sub

    ''' <summary>
    ''' Returns field 1 of the first selected list item, split on "|" and trimmed, with ".msg"
    ''' added. Returns "" when nothing is selected.
    ''' </summary>
    Private Function FirstSelectedTrack() As String
        Dim i As Integer
        For i = 0 To chkHistoric.Items.Count - 1
            If chkHistoric.GetSelected(i) Then
                Dim sName As String = chkHistoric.Items(i).ToString
                sName = pelritoUtils.getCSVField(1, sName, "|")
                sName = sName.Trim & ".msg"
                Return sName
            End If
        Next


        Return ""

    End Function


    Private Sub chkHistoric_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkHistoric.SelectedIndexChanged


    End Sub


    ''' <summary>
    ''' Polls for Instruction.TXT. The file is read and then deleted so each instruction runs once.
    ''' If the read fails, there is a beep and the file stays for the next tick. The text takes the
    ''' form "PLAY:files", "CARRY:metres" or "INIT".
    ''' </summary>
    Private Sub TimerInstruction_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerInstruction.Tick

        Dim sFile As String = NativePath(_sConfigFolder & "\Instruction.TXT")
        If Not IO.File.Exists(sFile) Then Exit Sub

        Dim sIns As String = ""
        Try
            sIns = IO.File.ReadAllText(sFile)
            pelritoUtils.DeleteFile(sFile)
        Catch ex As Exception
            Beep()
            Exit Sub
        End Try

        If sIns.StartsWith("PLAY") Then
            Dim sPlayFile As String = pelritoUtils.getCSVField(1, sIns, ":")
            ReplaySyvatro(sPlayFile)
        ElseIf sIns.StartsWith("CARRY") Then
            ' Carry arrives in metres and is shown in whole yards.
            lblUnigenCarry.Text = mtoyard(pelritoUtils.getCSVFieldN(1, sIns, ":")).ToString("0")

        ElseIf sIns.StartsWith("INIT") Then
            btnListen_Click(sender, e)

        End If

    End Sub
    ''' <summary>
    ''' 1 m/s is 2.23694 mph, so 70 m/s becomes 156.59, shown as "157".
    ''' </summary>
    Private Function mpstomph(ByVal dmps As Double) As Double
        Return dmps * 2.23694
    End Function
    Private Function mtoft(ByVal dm As Double) As Double
        Return dm * 3.28084
    End Function
    Private Function mtoyard(ByVal dm As Double) As Double
        Return dm * 1.0936133333333
    End Function
    ''' <summary>
    ''' Runs on the socket's thread for every message. Any message resets the silence count and
    ''' hides the ping button. Messages for another hole are saved and dropped. A message without a
    ''' HoleNumber passes through.
    ''' </summary>
    Private Sub wsMessageRecieved(ByVal sender As Object, ByVal e As WebSocket4Net.MessageReceivedEventArgs)

        _iRCnt += 1
        _iTimeSinceComs = 0
        SetButtonVis(btnPing, False)
        Dim sHole As String = SimpleExtract("""HoleNumber""", e.Message)
        If sHole <> "" AndAlso _iActiveHole <> pelritoUtils.ToInt(sHole) Then
            SaveCompleteHistory(e.Message)
            Exit Sub
        End If

        Dim sID As String = SimpleExtract("""Id""", e.Message)
        ' A shot Id different from the last one starts a fresh shot. Numbering, trajectory files
        ' and summaries are cleared, and _sCurrentShotID is only updated at the end, so this runs
        ' once per shot.
        If sID <> "" And sID <> _sCurrentShotID Then
            _iLastLine = 0
            _iUpdateNum = 0
            ClearAllFolder()
            clearSummaries()
        End If

        ' The type is found by substring, in this order, so a message containing both
        ' "LiveTrajectory" and "LiveApex" takes the trajectory branch.
        If e.Message.Contains("LaunchData") Then
            If chkLogAll.Checked Then pelritoUtils.WriteCompleteFile(_sConfigFolder & "\Launch" & _iRCnt.ToString & ".MSG", e.Message)
            _sLaunchSpeed = mpstomph(pelritoUtils.ToDouble(SimpleExtract("""BallSpeed""", e.Message))).ToString("0")

        ElseIf e.Message.Contains("LiveTrajectory") Then
            If chkLogAll.Checked Then pelritoUtils.WriteCompleteFile(_sConfigFolder & "\Traj" & _iRCnt.ToString & ".MSG", e.Message)
            UpdateTextBox(txtProgress, e.Message, True, "")
            If e.Message.Contains("Measurement") Then
                ' Carry is cached after UpdateTextBox has already filled the labels, so its label
                ' shows it from the next trajectory message.
                Dim sCarry As String = SimpleExtract("""Carry""", e.Message)
                If sCarry <> "" Then _sCarry = mtoyard(pelritoUtils.ToDouble(sCarry)).ToString("0")
            End If

        ElseIf e.Message.Contains("LiveApex") Then
            If chkLogAll.Checked Then pelritoUtils.WriteCompleteFile(_sConfigFolder & "\Apex" & _iRCnt.ToString & ".MSG", e.Message)
            _sApex = mtoft(pelritoUtils.ToDouble(SimpleExtract("""MaxHeight""", e.Message))).ToString("0")

        ElseIf e.Message.Contains("Ack") Then
            If chkLogAll.Checked Then pelritoUtils.WriteCompleteFile(_sConfigFolder & "\Ack" & _iRCnt.ToString & ".MSG", e.Message)
            SetButtonText(btnListen, "Listening")

        Else
            If chkLogAll.Checked Then pelritoUtils.WriteCompleteFile(_sConfigFolder & "\Unk" & _iRCnt.ToString & ".MSG", e.Message)
        End If

        If sID <> "" Then _sCurrentShotID = sID

    End Sub
#End Region

#Region "Density"
    Private Sub chkstep_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkstep.CheckedChanged

    End Sub
#End Region

#Region "Beat"
    ''' <summary>
    ''' Each tick counts one more interval of silence. Messages reset the count to 0, and the green
    ''' colour is set only while it is below 5.
    ''' </summary>
    Private Sub TimerBeat_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerBeat.Tick
        _iTimeSinceComs += 1
        SetButtonVis(btnStorage, False)

        If _iTimeSinceComs < 5 Then
            btnListen.BackColor = Color.Green
        ElseIf _iTimeSinceComs = 5 Then
            RenameAllFiles()
            SetButtonVis(btnPing, True)
            SubScribe()

        ElseIf _iTimeSinceComs > 10 Then
            _iTimeSinceComs = 4
            SetButtonVis(btnPing, False)
            btnListen.BackColor = Color.Red
            Beep()

        End If

    End Sub
#End Region


#Region "Globals"
    ''' <summary>
    ''' Set to 0 when a new shot starts or a replay begins.
    ''' </summary>
    Dim _iLastLine As Integer = 0
    Dim _ws As WebSocket4Net.WebSocket
    Dim _iLastLength As Integer = 0
    ''' <summary>
    ''' Number for the next trajectory file; reset to 0 for each new shot and for each replayed
    ''' file.
    ''' </summary>
    Dim _iUpdateNum As Integer = 0
    ''' <summary>
    ''' Count of messages received, used to give each "log all" file a unique name.
    ''' </summary>
    Dim _iRCnt As Integer = 0
    ''' <summary>
    ''' True between the socket's Opened and Closed events; StartListening uses it to avoid opening
    ''' a second connection.
    ''' </summary>
    Dim _bIsOpen As Boolean = False
    Dim _sConfigFolder As String = ""
    Dim _sServer As String = ""
    Dim _iCountDown As Integer = 0
    ''' <summary>
    ''' Cached display strings for apex in feet, launch speed in mph and carry in yards. The message
    ''' handler sets them and UpdateTextBox copies them to the labels.
    ''' </summary>
    Dim _sApex As String = ""
    Dim _sLaunchSpeed As String = ""
    Dim _sCarry As String = ""
    Dim _sXML As String = ""
    ''' <summary>
    ''' Id of the shot being shown; a different Id in a message starts a new shot.
    ''' </summary>
    Dim _sCurrentShotID As String = ""
    ''' <summary>
    ''' Ticks since the last message, counted by TimerBeat_Tick.
    ''' </summary>
    Dim _iTimeSinceComs As Integer = 0
    ''' <summary>
    ''' Hole whose messages are shown; it comes from the ACTIVEHOLE setting.
    ''' </summary>
    Dim _iActiveHole As Integer
    Dim _bGrowing As Boolean = False


#End Region

    Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.Click

    End Sub

    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.Enter

    End Sub

    Private Sub btnStorage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStorage.Click

    End Sub
End Class
