' Listens on a WebSocket for ball-flight messages and turns each trajectory's tee-relative samples
' into world coordinates, using the tee position and bearing in the text boxes. It writes those
' samples as interpolated point files in the config folder, plus a small XML summary of distance,
' height, apex, carry and launch speed. Messages for the active hole drive the display, and
' messages with an Id and hole number are stored under History by hole. A heartbeat timer renames
' stored messages to numbered .history files once messages stop arriving. A polling timer reads
' Instruction.TXT to replay stored shots, show a carry or repeat setup. Socket callbacks arrive
' off the UI thread, so control updates go through the Invoke wrappers.
Imports System
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Text
Imports System.Windows.Forms
Imports System.IO
Imports WebSocket4Net
Partial Public Class ctlSyvaTro
    ''' <summary>
    ''' Delegate signatures used to re-run the matching update methods on the UI thread when they
    ''' are called from the socket's thread.
    ''' </summary>
    Private Delegate Sub SetTextBoxDelegate(ByVal TB As TextBox, ByVal txt As String, ByVal bLive As Boolean, ByVal sBallID As String)
    Private Delegate Sub SetButtonTextDelegate(ByVal B As Button, ByVal txt As String)
    Private Delegate Sub SetButtonVisDelegate(ByVal B As Button, ByVal bVis As Boolean)
    Private Delegate Sub ClearTextBoxDelegate()
    Public Event eNewDriveLocation(ByVal iNum As Integer, ByVal dDist As Double, ByVal dHeight As Double, ByVal dOffset As Double)

    ''' <summary>
    ''' One trajectory sample: the time read from the message and its world position after the tee
    ''' transformation.
    ''' </summary>
    Private Class clsLoc
        Public dTime As Double
        Public dPT As pelritoMaths.dPT3d
    End Class


    Private _iLastLine As Integer = 0
    Private _ws As WebSocket
    Private _iLastLength As Integer = 0
    ''' <summary>
    ''' Sequence number for trajectory output files, reset to zero at each new shot Id and each
    ''' replay so file names restart at 0.
    ''' </summary>
    Private _iUpdateNum As Integer = 0
    ''' <summary>
    ''' Count of every received message, used only to give logged .MSG files distinct names.
    ''' </summary>
    Private _iRCnt As Integer = 0
    ''' <summary>
    ''' True between the socket's Opened and Closed events; StartListening builds a new socket only
    ''' while it is False.
    ''' </summary>
    Private _bIsOpen As Boolean = False
    Private _sConfigFolder As String = ""
    Private _sServer As String = ""
    Private _iCountDown As Integer = 0
    ''' <summary>
    ''' Latest apex in feet, launch speed in mph and carry in yards, held as display strings until
    ''' the next trajectory point copies them to the labels.
    ''' </summary>
    Private _sApex As String = ""
    Private _sLaunchSpeed As String = ""
    Private _sCarry As String = ""
    Private _sXML As String = ""
    ''' <summary>
    ''' Id of the shot being shown; a message with a different non-empty Id starts a new shot.
    ''' </summary>
    Private _sCurrentShotID As String = ""
    ''' <summary>
    ''' Timer ticks since the last message; each message resets it to zero, and TimerBeat_Tick acts
    ''' at 5 and above 10.
    ''' </summary>
    Private _iTimeSinceComs As Integer = 0
    ''' <summary>
    ''' Hole number from settings; trajectory messages for other holes are stored but not shown.
    ''' </summary>
    Private _iActiveHole As Integer
    Private _bGrowing As Boolean = False


    ''' <summary>
    ''' Writes one ball's position as ball,x,y,z with three decimals to &lt;ball&gt;.TXT, e.g. ball
    ''' 2 at 1.5,2,3 gives 2,1.500,2.000,3.000 in 2.TXT.
    ''' </summary>
    Private Sub WriteResults(ByVal iBall As Integer, ByVal dNewX As Double, ByVal dNewY As Double, ByVal dNewZ As Double)
        pelritoUtils.WriteCompleteFile(_sConfigFolder & "\" & iBall.ToString & ".TXT", iBall.ToString & "," & dNewX.ToString("0.000") & "," & dNewY.ToString("0.000") & "," & dNewZ.ToString("0.000"))
    End Sub
    ''' <summary>
    ''' Removes the previous shot's trajectory files from the top of the config folder before a new
    ''' shot or replay writes its own.
    ''' </summary>
    Private Sub ClearAllFolder()
        Dim aryFiles() As String = Directory.GetFiles(NativePath(_sConfigFolder), "*.TXT")
        For Each sFile In aryFiles
            ' Trajectory files are named by update number and ball letter, all under 7 characters.
            ' "SyvaTro" has 7 and "Instruction" more, so settings and instructions are kept.
            If Path.GetFileNameWithoutExtension(sFile).Length < 7 Then
                pelritoUtils.DeleteFile(sFile)
            End If
        Next


    End Sub


    ''' <summary>
    ''' Returns the text after a field name up to the next comma or closing brace, whichever comes
    ''' first, with surrounding quotes trimmed. Example: field "Carry" in {"Carry":123.4,"X":1}
    ''' gives 123.4. Only the first occurrence is read, and it returns an empty string when the
    ''' field is absent or nothing ends the value.
    ''' </summary>
    Private Function SimpleExtract(ByVal sFieldName As String, ByVal sLine As String) As String
        Dim I As Integer = sLine.IndexOf(sFieldName)
        If I < 0 Then
            Return ""
        End If
        ' Skips the name and the one character after it, expected to be the colon; a space after
        ' the colon stays in the result.
        I = I + (sFieldName.Length + 1)
        Dim iEnd As Integer = sLine.IndexOf(",", I)
        Dim J As Integer = sLine.IndexOf("}", I)
        ' A brace that comes before any comma ends the value, so the last field of an object is
        ' read too.
        If J >= 0 AndAlso (iEnd < 0 OrElse J < iEnd) Then
            iEnd = J
        End If
        If iEnd < 0 Then
            Return ""
        End If
        Return sLine.Substring(I, iEnd - I).Trim(New Char() {ControlChars.Quote})

    End Function

    Private Sub SaveCompleteHistory(ByVal sMsg As String)
        ' The tee boxes are read below, so a call from the socket's thread moves onto the UI thread.
        If InvokeRequired Then Invoke(New Action(Of String)(AddressOf SaveCompleteHistory), sMsg) : Exit Sub
        Dim sShotID As String = SimpleExtract("""Id""", sMsg)

        ' Only messages that carry both an Id and a HoleNumber are stored.
        If sShotID = "" Then Exit Sub
        Dim sHoleNum As String = SimpleExtract("""HoleNumber""", sMsg)
        If sHoleNum = "" Then Exit Sub
        ' Both values become parts of the stored path, so each must be a plain single name.
        If Not IsPlainName(sHoleNum) OrElse Not IsPlainName(sShotID) Then Exit Sub


        ' Shows the storage button as a sign that a shot was written; the next TimerBeat tick
        ' hides it again.
        SetButtonVis(btnStorage, True)


        Directory.CreateDirectory(NativePath(_sConfigFolder & "\History\" & sHoleNum))
        ' Appends the tee origin and bearing as an extra object, where ReplaySyvatro's
        ' SimpleExtract finds them. Commas become spaces because SimpleExtract stops at a comma:
        ' tee 750,750,10 is stored as "750 750 10", and UpdateOrigin turns it back.
        Const sExtraBit As String = ",{""ShotOrigin"":""{XYZ}"",""ShotOrientation"":""{BRG}"",}"
        Dim sAdd As String = sExtraBit
        sAdd = sAdd.Replace("{XYZ}", txtXYZ.Text.Replace(",", " "))
        sAdd = sAdd.Replace("{BRG}", txtBrg.Text)
        sMsg &= sAdd

        ' Later messages with the same Id and hole write the same file name.
        pelritoUtils.WriteCompleteFile(_sConfigFolder & "\History\" & sHoleNum & "\" & sShotID & ".msg", sMsg)


    End Sub
    ''' <summary>
    ''' Rejects names holding invalid file-name characters, which include the path separators, and
    ''' names made only of dots and spaces such as "..".
    ''' </summary>
    Private Function IsPlainName(ByVal sName As String) As Boolean
        Return NativePath(sName).IndexOfAny(Path.GetInvalidFileNameChars()) < 0 AndAlso sName.Trim("."c, " "c) <> ""
    End Function
    ''' <summary>
    ''' Turns each stored .msg in one hole folder into "Shot N.history". N starts at the current
    ''' .history count plus one and steps past existing names: with Shot 1 and Shot 3 present, the
    ''' count 2 gives Shot 3, which exists, so Shot 4 is used.
    ''' </summary>
    Private Sub RenameAllFilesInSingleFolder(ByVal sFolder As String)

        Dim aryFiles() As String = Directory.GetFiles(sFolder, "*.msg")
        For Each sFile In aryFiles
            ' The count is taken again for each file, so every rename raises the next starting
            ' number.
            Dim iVal As Integer = pelritoUtils.GetFileCount(sFolder, "*.history")
            iVal += 1
            Dim sNewFileName As String = sFolder & "\Shot " & iVal.ToString & ".history"
            Do While File.Exists(NativePath(sNewFileName))
                iVal += 1
                sNewFileName = sFolder & "\Shot " & iVal.ToString & ".history"
            Loop
            pelritoUtils.RenameFile(sFile, sNewFileName)

        Next
    End Sub

    ''' <summary>
    ''' Applies the .history renaming to every hole folder under History.
    ''' </summary>
    Private Sub RenameAllFiles()

        Dim aryFolders() As String = Directory.GetDirectories(NativePath(_sConfigFolder & "\History"))
        For Each sFolder In aryFolders
            RenameAllFilesInSingleFolder(sFolder)

        Next
    End Sub
    ''' <summary>
    ''' Blanks the held summary strings and every result label for a new shot or replay, moving to
    ''' the UI thread first when needed.
    ''' </summary>
    Private Sub clearSummaries()
        If lblApex.InvokeRequired Then
            lblApex.Invoke(New ClearTextBoxDelegate(AddressOf clearSummaries), New Object() {})
        Else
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
        End If


    End Sub

    ''' <summary>
    ''' Rebuilds the whole XML summary from the hole box and current label texts, so the labels must
    ''' be set before it runs, as UpdateTextBox does on each point.
    ''' </summary>
    Private Sub UpdateLiveXML()
        Dim sOutput As String = "<?xml version=""1.0"" encoding=""UTF-8""?>" & Environment.NewLine & "<PINPOINT>" & Environment.NewLine

        sOutput &= " <HOLE>" & txtHole.Text & "</HOLE>" & Environment.NewLine
        sOutput &= " <DIST>" & lblDist.Text & "</DIST>" & Environment.NewLine
        sOutput &= " <HGT>" & lblHeight.Text & "</HGT>" & Environment.NewLine
        sOutput &= " <APEX>" & lblApex.Text & "</APEX>" & Environment.NewLine
        sOutput &= " <UNIGENCARRY>" & lblUnigenCarry.Text & "</UNIGENCARRY>" & Environment.NewLine
        sOutput &= " <SYVATROCARRY>" & lblCarry.Text & "</SYVATROCARRY>" & Environment.NewLine
        sOutput &= " <LAUNCH>" & lblLaunchSpeed.Text & "</LAUNCH>" & Environment.NewLine
        sOutput &= " </PINPOINT>" & Environment.NewLine


        pelritoUtils.RetriedWriteCompleteFile(_sXML, sOutput)


    End Sub

    ''' <summary>
    ''' Writes a trajectory as one line of index,time,x,y,z rows joined by '|', followed by a second
    ''' line holding the launch speed label and a comma.
    ''' </summary>
    Private Sub OutputFullArray(ByVal sFile As String, ByVal lstLocs As List(Of clsLoc))
        Dim sb As New Text.StringBuilder
        Dim iCnt As Integer = 0

        ' Each segment between samples is split into five steps starting at its first point, and
        ' the final sample (the landing point) ends the rows. So n samples give 5*(n-1)+1 rows, and
        ' fewer than two samples give no rows. Example: 3 samples give 11 rows.
        For iPart = 1 To lstLocs.Count - 1
            ' Bearing and horizontal distance come from the segment's end points; each step
            ' advances a fifth of that distance along the bearing, with height and time moved a
            ' fifth of their change. Example: a segment from time 1.0 to 1.5 gives step times 1.0,
            ' 1.1, 1.2, 1.3 and 1.4.
            Dim dBrg As Double = pelritoMaths.GetBearing(lstLocs(iPart - 1).dPT.X, lstLocs(iPart - 1).dPT.Y, lstLocs(iPart).dPT.X, lstLocs(iPart).dPT.Y)
            Dim dDist As Double = pelritoMaths.GetDist(lstLocs(iPart - 1).dPT.X, lstLocs(iPart - 1).dPT.Y, lstLocs(iPart).dPT.X, lstLocs(iPart).dPT.Y)
            Dim dZDist As Double = lstLocs(iPart).dPT.Z - lstLocs(iPart - 1).dPT.Z
            Dim dTDist As Double = lstLocs(iPart).dTime - lstLocs(iPart - 1).dTime


            Dim dDist1 As Double = dDist / 5
            Dim dZDist1 As Double = dZDist / 5
            Dim dTDist1 As Double = dTDist / 5

            For I = 0 To 4
                Dim dNew As New pelritoMaths.dPT3d
                Dim rCurr As Double = I
                pelritoMaths.BrgDistCalc2D(lstLocs(iPart - 1).dPT.X, lstLocs(iPart - 1).dPT.Y, dBrg, (dDist1 * rCurr), dNew.X, dNew.Y)
                dNew.Z = lstLocs(iPart - 1).dPT.Z + (dZDist1 * rCurr)
                Dim dTNew As Double = lstLocs(iPart - 1).dTime + (dTDist1 * rCurr)


                sb.Append(iCnt.ToString & "," & dTNew.ToString("0.000") & "," & dNew.asXYZ & "|")
                iCnt += 1
            Next
        Next
        If lstLocs.Count > 1 Then sb.Append(iCnt.ToString & "," & lstLocs.Last.dTime.ToString("0.000") & "," & lstLocs.Last.dPT.asXYZ & "|")
        ' Trimming removes the '|' left after the last row.
        Dim sOutput As String = sb.ToString.Trim(New Char() {"|"c}) & Environment.NewLine & lblLaunchSpeed.Text & ","

        pelritoUtils.WriteCompleteFile(sFile, sOutput)

    End Sub
    ''' <summary>
    ''' Parses a trajectory message, converts each sample to world coordinates and publishes it:
    ''' each point refreshes the labels and XML file, the last point's line is appended to the text
    ''' box, and the full list goes to a numbered trajectory file. Messages for another hole only
    ''' show Ignore: and the hole number. Live calls also store the message; replays pass False and
    ''' a ball letter.
    ''' </summary>
    Private Sub UpdateTextBox(ByVal txt As TextBox, ByVal sMsg As String, ByVal bLive As Boolean, ByVal sBallID As String)
        If txt.InvokeRequired Then
            txt.Invoke(New SetTextBoxDelegate(AddressOf UpdateTextBox), New Object() {txt, sMsg, bLive, sBallID})
        Else
            Dim sHoleNum As String = SimpleExtract("""HoleNumber""", sMsg)
            If _iActiveHole <> pelritoUtils.ToInt(sHoleNum) Then
                txt.Text = "Ignore:" & sHoleNum
                Exit Sub
            End If


            ' Splitting on '}' gives each sample its own piece, as each sample's object closes
            ' after its Position array.
            Dim aryLines() As String = sMsg.Split(New Char() {"}"c})
            If bLive Then
                SaveCompleteHistory(sMsg)
            End If
            Dim dxTee As Double = pelritoUtils.getCSVFieldN(0, txtXYZ.Text, ",")
            Dim dyTee As Double = pelritoUtils.getCSVFieldN(1, txtXYZ.Text, ",")
            Dim dzTee As Double = pelritoUtils.getCSVFieldN(2, txtXYZ.Text, ",")
            Dim dBrg As Double = pelritoUtils.ToDouble(txtBrg.Text)
            Dim iCnt As Integer = 0
            Dim sOutput As String = ""
            Dim lstLocs As List(Of clsLoc) = New List(Of clsLoc)
            For I = 0 To aryLines.Count - 1
                Dim sLine As String = aryLines(I)
                ' A piece counts as a sample only when it holds "Time", a later "Position" key,
                ' and a [ ... ] array after that key.
                Dim iTimePos As Integer = sLine.IndexOf("""Time""")
                If iTimePos <> -1 Then
                    Dim iEndTime As Integer = sLine.IndexOf(",", iTimePos)
                    ' The offset 7 is the six characters of the quoted name "Time" plus the colon,
                    ' so the time runs from there to the next comma.
                    Dim sTime As String = sLine.Substring(iTimePos + 7, iEndTime - (iTimePos + 7))
                    Dim iStartPos As Integer = sLine.IndexOf("[", iTimePos)
                    If iStartPos <> -1 Then
                        Dim iEndPos As Integer = sLine.IndexOf("]", iStartPos)
                        If iEndPos <> -1 Then
                            Dim sData As String = sLine.Substring(iStartPos + 1, iEndPos - iStartPos - 1)
                            Dim iPos As Integer = sLine.IndexOf("""Position""", iTimePos)
                            If Not (iPos = -1 Or iPos > iStartPos) Then

                                Dim dX As Double = 0
                                Dim dY As Double = 0
                                Dim dZ As Double = 0
                                Dim dTime As Double = pelritoUtils.ToDouble(sTime)
                                ' Array values are used as forward distance, height and sideways
                                ' offset, in that order.
                                dX = pelritoUtils.getCSVFieldN(0, sData, ",")
                                dY = pelritoUtils.getCSVFieldN(1, sData, ",")
                                dZ = pelritoUtils.getCSVFieldN(2, sData, ",")

                                ' Labels show the latest point in feet and yards together with the
                                ' held apex, speed and carry.
                                lblHeight.Text = mtoft(dY).ToString("0")
                                lblDist.Text = mtoyard(dX).ToString("0")
                                lblApex.Text = _sApex
                                lblLaunchSpeed.Text = _sLaunchSpeed
                                lblCarry.Text = _sCarry
                                UpdateLiveXML()


                                Dim dNewX As Double = 0
                                Dim dNewY As Double = 0
                                Dim dNewZ As Double = 0
                                ' Moves dX from the tee along the tee bearing, then dZ at the
                                ' bearing plus a right angle; height is the tee height plus dY.
                                ' Example: with the default tee 750,750,10 and bearing 90, sample
                                ' 100,20,5 lies 100 along bearing 90 and 5 along 180 from the tee,
                                ' at height 30.
                                pelritoMaths.BrgDistCalc2D(dxTee, dyTee, pelritoMaths.asRads(dBrg), dX, dNewX, dNewY)
                                pelritoMaths.BrgDistCalc2D(dNewX, dNewY, pelritoMaths.asRads(dBrg) + (Math.PI / 2), dZ, dNewX, dNewY)
                                dNewZ = dzTee + dY
                                Dim cLoc As New clsLoc
                                cLoc.dPT = New pelritoMaths.dPT3d(dNewX, dNewY, dNewZ)
                                cLoc.dTime = dTime

                                lstLocs.Add(cLoc)

                                ' Each sample replaces this line, so the text box receives only
                                ' the last sample of each message.
                                sOutput = iCnt.ToString & "," & dNewX.ToString("0.000") & "," & dNewY.ToString("0.000") & "," & dNewZ.ToString("0.000")
                                iCnt += 1
                            End If
                        End If


                    End If


                End If
            Next
            ' A message with no readable sample writes no file and leaves the update number
            ' unchanged.
            If sOutput <> "" Then
                txt.AppendText(sOutput & Environment.NewLine)
                ' _iUpdateNum gives each message its own file, such as "3.TXT" or, in a replay,
                ' "0B.TXT". These names stay under 7 characters so ClearAllFolder removes them.
                OutputFullArray(_sConfigFolder & "\" & _iUpdateNum.ToString & sBallID & ".TXT", lstLocs)
                _iUpdateNum += 1
            End If
            _iLastLine = aryLines.Count - 4
            _iLastLength = sMsg.Length
        End If
    End Sub
    ''' <summary>
    ''' Sets a button caption from any thread by re-running on the UI thread.
    ''' </summary>
    Private Sub SetButtonText(ByVal B As Button, ByVal sMsg As String)
        If B.InvokeRequired Then
            B.Invoke(New SetButtonTextDelegate(AddressOf SetButtonText), New Object() {B, sMsg})
        Else
            B.Text = sMsg
        End If

    End Sub
    ''' <summary>
    ''' Shows or hides a button from any thread; Visible is set only when it changes, and the button
    ''' is repainted on each call.
    ''' </summary>
    Public Sub SetButtonVis(ByVal B As Button, ByVal bVis As Boolean)
        If InvokeRequired Then
            Invoke(New SetButtonVisDelegate(AddressOf SetButtonVis), New Object() {B, bVis})
        Else
            If B.Visible <> bVis Then
                B.Visible = bVis
            End If
            B.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Asks the server for the Broadcast topic; sent on open and again by TimerBeat once messages
    ''' stop.
    ''' </summary>
    Private Sub SubScribe()
        Dim sSendStr As String = "{""Type"": ""Subscribe"",""Payload"": {""Topics"": [""Broadcast""]}}"
        _ws.Send(sSendStr)

    End Sub
    ''' <summary>
    ''' Marks the connection live, changes the listen caption, shows the ping button and subscribes;
    ''' an Ack reply later sets the caption to Listening.
    ''' </summary>
    Private Sub wsOpened(sender As Object, e As EventArgs)
        _bIsOpen = True
        SetButtonText(btnListen, "Open..")
        SetButtonVis(btnPing, True)
        SubScribe()

    End Sub
    ' A dropped connection lets StartListening open a new one.
    Private Sub wsClosed(sender As Object, e As EventArgs)
        ' Only the current socket's close clears the flag, so a replaced socket closing later does
        ' not mark the new one closed.
        If sender Is _ws Then _bIsOpen = False
    End Sub
    ''' <summary>
    ''' Creates and opens a socket for _sServer with its handlers while none is open, and starts the
    ''' heartbeat timer; _bIsOpen turns True only in wsOpened.
    ''' </summary>
    Private Sub StartListening()
        If Not _bIsOpen Then 'start connection .. restart connection
            ' A socket that is still connecting, or has dropped, is closed before its replacement.
            If _ws IsNot Nothing Then _ws.Close()
            _ws = New WebSocket(_sServer)

            AddHandler _ws.MessageReceived, AddressOf wsMessageRecieved
            AddHandler _ws.Opened, AddressOf wsOpened
            AddHandler _ws.Closed, AddressOf wsClosed
            _ws.Open()
            TimerBeat.Enabled = True
        End If


    End Sub
    ''' <summary>
    ''' Reads tee position, bearing, active hole and server address from SyvaTro.TXT, applies
    ''' defaults and runs myInit; the load handler and the INIT instruction call it too.
    ''' </summary>
    Private Sub btnListen_Click(sender As System.Object, e As System.EventArgs) Handles btnListen.Click


        Dim sTeeXYZ As String = pelritoUtils.GetSetting("TEEXYZ", _sConfigFolder & "\SyvaTro.TXT")
        Dim sTeeBrg As String = pelritoUtils.GetSetting("TEEBRG", _sConfigFolder & "\SyvaTro.TXT")
        Dim sActiveHole As String = pelritoUtils.GetSetting("ACTIVEHOLE", _sConfigFolder & "\SyvaTro.TXT")
        ' Defaults when SyvaTro.TXT has no value: tee 750,750,10, bearing 90 degrees.
        If sTeeXYZ = "" Then
            sTeeXYZ = "750,750,10"

        End If
        If sTeeBrg = "" Then
            sTeeBrg = "90"

        End If
        If sTeeBrg = "" Then
            sTeeBrg = "90"

        End If

        _sServer = pelritoUtils.GetSetting("SERVER", _sConfigFolder & "\SyvaTro.TXT")

        If _sServer = "" Then
            ' Server default is a local socket on port 9501.
            _sServer = "ws://localhost:9501"
        End If
        myInit(sTeeXYZ, sTeeBrg, sActiveHole)
    End Sub
    ''' <summary>
    ''' Sets the tee boxes and active hole, creates the XML, config and History folders, clears old
    ''' trajectory files and connects. The instruction file is deleted before its polling starts, so
    ''' an instruction left from an earlier run is not acted on.
    ''' </summary>
    Public Sub myInit(ByVal sXYZ As String, ByVal sBrg As String, ByVal sHole As String)

        ' The live XML path is a constant, and its folder is created before the first write.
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
    ''' <summary>
    ''' Resolves the config folder beside the application, using a constant folder when that path
    ''' contains Debug, then sets up and connects through btnListen_Click and deletes logged .MSG
    ''' files from the top of the config folder.
    ''' </summary>
    Private Sub ctlSyvaTro_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        _sConfigFolder = pelritoUtils.getAppPath & "\..\data\SyvaTro"
        If _sConfigFolder.Contains("Debug") Then
            _sConfigFolder = "D:\my UniGen Projects\unigineApp\data\SyvaTro"

        End If
        btnListen_Click(sender, e)

        pelritoUtils.DeleteFiles(_sConfigFolder, "*.MSG")

    End Sub

    Private Sub txtXYZ_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtXYZ.TextChanged

    End Sub
    ''' <summary>
    ''' Restores a stored origin to the comma form the tee box uses and sets the bearing.
    ''' </summary>
    Private Sub UpdateOrigin(ByVal sOrigin As String, ByVal sOrientation As String)
        txtXYZ.Text = sOrigin.Replace(" ", ",")
        txtBrg.Text = sOrientation


    End Sub
    ''' <summary>
    ''' Replays stored shots of the current hole through UpdateTextBox after clearing trajectory
    ''' files and summaries. A single name draws one track with no ball letter; a comma list gives
    ''' each file a letter counting down, so three files get C, B and no letter.
    ''' </summary>
    Private Sub ReplaySyvatro(ByVal sFileName As String)
        _iLastLine = 0
        _iUpdateNum = 0
        ClearAllFolder()
        clearSummaries()
        Dim iCnt As Integer = 0
        Dim sBallID As String = ""
        If Not sFileName.Contains(",") Then
            Dim sTargetFile As String = _sConfigFolder & "\History\" & txtHole.Text & "\" & sFileName
            Dim sData As String = File.ReadAllText(sTargetFile)
            txtProgress.Text = "Start:" & Path.GetFileName(sTargetFile)
            ' Launch speed comes from the stored message, converted to mph, before the labels are
            ' filled.
            _sLaunchSpeed = mpstomph(pelritoUtils.ToDouble(SimpleExtract("""BallSpeed""", sData))).ToString("0")
            Dim sOrigin As String = SimpleExtract("""ShotOrigin""", sData)
            Dim sOrientation As String = SimpleExtract("""ShotOrientation""", sData)

            ' The stored tee is used only when the box is ticked and both values were found;
            ' otherwise the current boxes apply.
            If chkUseHistory.Checked And sOrigin <> "" And sOrientation <> "" Then
                UpdateOrigin(sOrigin, sOrientation)
            End If
            ' Passing False keeps a replay from being stored again.
            UpdateTextBox(txtProgress, sData, False, "")

        Else

            Dim aryF() As String = sFileName.Split(New Char() {","})
            iCnt = aryF.Length - 1
            For Each sF In aryF
                Dim sTargetFile As String = _sConfigFolder & "\History\" & txtHole.Text & "\" & sF
                Dim sData As String = File.ReadAllText(sTargetFile)
                txtProgress.Text = "Start:" & Path.GetFileName(sTargetFile)
                _sLaunchSpeed = mpstomph(pelritoUtils.ToDouble(SimpleExtract("""BallSpeed""", sData))).ToString("0")

                Dim sOrigin As String = SimpleExtract("""ShotOrigin""", sData)
                Dim sOrientation As String = SimpleExtract("""ShotOrientation""", sData)
                If chkUseHistory.Checked And sOrigin <> "" And sOrientation <> "" Then
                    UpdateOrigin(sOrigin, sOrientation)
                End If
                sBallID = ""
                ' Each ball's files restart at 0 and are kept apart by the letter, e.g. 0C.TXT and
                ' 0B.TXT.
                _iUpdateNum = 0
                If iCnt > 0 Then
                    sBallID = Convert.ToChar(65 + iCnt).ToString
                End If
                UpdateTextBox(txtProgress, sData, False, sBallID)
                iCnt -= 1
            Next
        End If


    End Sub
    ''' <summary>
    ''' Returns the stored file name for the first selected entry, from its second '|' field plus
    ''' .msg, or an empty string when nothing is selected.
    ''' </summary>
    Private Function FirstSelectedTrack() As String
        For I = 0 To chkHistoric.Items.Count - 1
            If chkHistoric.GetSelected(I) Then
                Dim sData As String = chkHistoric.Items(I).ToString
                sData = pelritoUtils.getCSVField(1, sData, "|")
                sData = sData.Trim & ".msg"
                Return sData
            End If
        Next
        Return ""


    End Function
    Private Sub chkHistoric_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles chkHistoric.SelectedIndexChanged

    End Sub
    ''' <summary>
    ''' Polls for Instruction.TXT, reads and deletes it, then acts on its prefix: PLAY replays
    ''' stored shots, CARRY shows a carry in yards, INIT repeats setup. A read or delete failure
    ''' beeps, and a file still present is tried again on the next tick.
    ''' </summary>
    Private Sub TimerInstruction_Tick(sender As System.Object, e As System.EventArgs) Handles TimerInstruction.Tick
        Dim sFile As String = NativePath(_sConfigFolder & "\Instruction.TXT")
        If File.Exists(sFile) Then
            Dim sData As String = ""
            Try
                sData = File.ReadAllText(sFile)
                pelritoUtils.DeleteFile(sFile)
            Catch ex As Exception
                Beep()
                Exit Sub
            End Try
            If sData.StartsWith("PLAY") Then
                ' The second colon-separated field is the single file name or comma list passed to
                ' the replay.
                Dim sParam = pelritoUtils.getCSVField(1, sData, ":")
                ReplaySyvatro(sParam)
            ElseIf sData.StartsWith("CARRY") Then
                lblUnigenCarry.Text = mtoyard(pelritoUtils.getCSVFieldN(1, sData, ":")).ToString("0")
            ElseIf sData.StartsWith("INIT") Then
                btnListen_Click(sender, e)

            End If
        End If


    End Sub
    ''' <summary>
    ''' Unit conversions used for display: metres per second to mph, metres to feet, metres to
    ''' yards.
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
    ''' Runs on the socket's thread for every message: resets the silence counter, hides the ping
    ''' button, stores other holes' shots and stops, starts a new shot when the Id changes, then
    ''' dispatches on the type name the message contains.
    ''' </summary>
    Private Sub wsMessageRecieved(sender As Object, e As MessageReceivedEventArgs)
        _iRCnt += 1
        _iTimeSinceComs = 0
        SetButtonVis(btnPing, False)
        Dim sHoleNum As String = SimpleExtract("""HoleNumber""", e.Message)
        If sHoleNum <> "" Then


            ' Messages with no HoleNumber go on to the checks below.
            If _iActiveHole <> pelritoUtils.ToInt(sHoleNum) Then
                SaveCompleteHistory(e.Message)
                Exit Sub
            End If
        End If

        Dim sShotID As String = SimpleExtract("""Id""", e.Message)
        ' A new non-empty Id clears the last shot's files and summaries before this message's data
        ' is used.
        If sShotID <> "" And sShotID <> _sCurrentShotID Then
            _iLastLine = 0
            _iUpdateNum = 0
            ClearAllFolder()

            clearSummaries()

        End If

        ' Checks run in order on plain substrings, so a message is handled by the first type name
        ' it contains.
        If e.Message.Contains("LaunchData") Then


            If chkLogAll.Checked Then
                pelritoUtils.WriteCompleteFile(_sConfigFolder & "\Launch" & _iRCnt.ToString & ".MSG", e.Message)
            End If
            _sLaunchSpeed = mpstomph(pelritoUtils.ToDouble(SimpleExtract("""BallSpeed""", e.Message))).ToString("0")

        ElseIf e.Message.Contains("LiveTrajectory") Then

            If chkLogAll.Checked Then
                pelritoUtils.WriteCompleteFile(_sConfigFolder & "\Traj" & _iRCnt.ToString & ".MSG", e.Message)
            End If
            UpdateTextBox(txtProgress, e.Message, True, "")
            ' Carry is set after the trajectory is drawn, so it reaches the label on the next
            ' trajectory message.
            If e.Message.Contains("Measurement") Then
                If SimpleExtract("""Carry""", e.Message) <> "" Then
                    _sCarry = mtoyard(pelritoUtils.ToDouble(SimpleExtract("""Carry""", e.Message))).ToString("0")
                End If
            End If
        ElseIf e.Message.Contains("LiveApex") Then
            If chkLogAll.Checked Then
                pelritoUtils.WriteCompleteFile(_sConfigFolder & "\Apex" & _iRCnt.ToString & ".MSG", e.Message)
            End If
            ' Apex is held in feet until the next trajectory point shows it.
            _sApex = mtoft(pelritoUtils.ToDouble(SimpleExtract("""MaxHeight""", e.Message))).ToString("0")

        ElseIf e.Message.Contains("Ack") Then

            If chkLogAll.Checked Then
                pelritoUtils.WriteCompleteFile(_sConfigFolder & "\Ack" & _iRCnt.ToString & ".MSG", e.Message)
            End If
            SetButtonText(btnListen, "Listening")
        Else
            If chkLogAll.Checked Then
                pelritoUtils.WriteCompleteFile(_sConfigFolder & "\Unk" & _iRCnt.ToString & ".MSG", e.Message)
            End If

        End If
        ' The Id is remembered after handling, so the comparison above always sees the previous
        ' shot's Id.
        If sShotID <> "" Then
            _sCurrentShotID = sShotID
        End If

    End Sub

    Private Sub chkstep_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkstep.CheckedChanged

    End Sub

    ''' <summary>
    ''' Each tick without a message raises the counter. Below 5 the listen button is green; at 5
    ''' stored shots become .history files, the ping button shows and a subscribe is sent. Above 10
    ''' the counter drops to 4 with a red button and a beep, so the step at 5 repeats every seven
    ''' ticks while silence lasts.
    ''' </summary>
    Private Sub TimerBeat_Tick(sender As System.Object, e As System.EventArgs) Handles TimerBeat.Tick
        _iTimeSinceComs += 1
        SetButtonVis(btnStorage, False)
        If _iTimeSinceComs < 5 Then
            btnListen.BackColor = Color.Green

        ElseIf _iTimeSinceComs = 5 Then
            RenameAllFiles()
            'ringup
            SetButtonVis(btnPing, True)
            SubScribe()

        ElseIf _iTimeSinceComs > 10 Then
            _iTimeSinceComs = 4
            SetButtonVis(btnPing, False)
            btnListen.BackColor = Color.Red
            Beep()
        End If


    End Sub

    Private Sub Label6_Click(sender As System.Object, e As System.EventArgs) Handles Label6.Click

    End Sub

    Private Sub GroupBox1_Enter(sender As System.Object, e As System.EventArgs) Handles GroupBox1.Enter

    End Sub

    Private Sub btnStorage_Click(sender As System.Object, e As System.EventArgs) Handles btnStorage.Click

    End Sub
End Class
