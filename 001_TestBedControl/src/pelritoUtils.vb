Imports System.Globalization
Imports System.IO

''' <summary>
''' Settings files, CSV fields, file helpers and window positions shared by the controls.
''' A settings file holds one KEY=value a line.
''' </summary>
Public Module pelritoUtils

    ''' <summary>
    ''' The value of KEY in a settings file, or "" when the key or the file is missing.
    ''' iLine returns the index of the line that holds the key, -1 when none does.
    ''' </summary>
    Public Function GetSetting(ByVal sKey As String, ByVal sFile As String, Optional ByRef iLine As Integer = -1) As String
        iLine = -1
        Dim lines As List(Of String) = ReadAllLines(sFile)
        For i As Integer = 0 To lines.Count - 1
            Dim iEq As Integer = lines(i).IndexOf("="c)
            If iEq > 0 AndAlso String.Equals(lines(i).Substring(0, iEq).Trim, sKey, StringComparison.OrdinalIgnoreCase) Then
                iLine = i
                Return lines(i).Substring(iEq + 1)
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Writes KEY=value over the key's line, or adds the line; the file is made when missing.
    ''' </summary>
    Public Sub SetSetting(ByVal sKey As String, ByVal sValue As String, ByVal sFile As String)
        Dim iLine As Integer = -1
        GetSetting(sKey, sFile, iLine)
        Dim lines As List(Of String) = ReadAllLines(sFile)
        If iLine = -1 Then
            lines.Add(sKey & "=" & sValue)
        Else
            lines(iLine) = lines(iLine).Substring(0, lines(iLine).IndexOf("="c) + 1) & sValue
        End If
        WriteCompleteFile(sFile, String.Join(Environment.NewLine, lines) & Environment.NewLine)
    End Sub

    Public Function ToDouble(ByVal sValue As Object) As Double
        Dim d As Double = 0
        Double.TryParse(CStr(sValue).Trim, NumberStyles.Float, CultureInfo.InvariantCulture, d)
        Return d
    End Function

    Public Function ToInt(ByVal sValue As Object) As Integer
        Dim d As Double = ToDouble(sValue)
        If d > Integer.MaxValue OrElse d < Integer.MinValue Then Return 0
        Return CInt(Math.Truncate(d))
    End Function

    Public Function isOdd(ByVal iValue As Integer) As Boolean
        Return iValue Mod 2 <> 0
    End Function

    ''' <summary>
    ''' Field iIndex (from 0) of sText split at sSep, or "" past the last field.
    ''' </summary>
    Public Function getCSVField(ByVal iIndex As Integer, ByVal sText As String, ByVal sSep As String) As String
        If sText Is Nothing Then Return ""
        Dim fields() As String = sText.Split(New String() {sSep}, StringSplitOptions.None)
        If iIndex < 0 OrElse iIndex >= fields.Length Then Return ""
        Return fields(iIndex)
    End Function

    Public Function getCSVFieldN(ByVal iIndex As Integer, ByVal sText As String, ByVal sSep As String) As Double
        Return ToDouble(getCSVField(iIndex, sText, sSep))
    End Function

    Public Function getCSVFieldI(ByVal iIndex As Integer, ByVal sText As String, ByVal sSep As String) As Integer
        Return ToInt(getCSVField(iIndex, sText, sSep))
    End Function

    ''' <summary>
    ''' Fields iIndex onward, joined again with sSep, so their own separators survive.
    ''' </summary>
    Public Function getCSVRemainingFields(ByVal iIndex As Integer, ByVal sText As String, ByVal sSep As String) As String
        If sText Is Nothing Then Return ""
        Dim fields() As String = sText.Split(New String() {sSep}, StringSplitOptions.None)
        If iIndex >= fields.Length Then Return ""
        Return String.Join(sSep, fields, iIndex, fields.Length - iIndex)
    End Function

    ''' <summary>
    ''' The file's lines; an empty list when the file is missing.
    ''' </summary>
    Public Function ReadAllLines(ByVal sFile As String) As List(Of String)
        sFile = NativePath(sFile)
        If Not File.Exists(sFile) Then Return New List(Of String)
        Return New List(Of String)(File.ReadAllLines(sFile))
    End Function

    Public Function ReadCompleteFile(ByVal sFile As String) As String
        sFile = NativePath(sFile)
        If Not File.Exists(sFile) Then Return ""
        Return File.ReadAllText(sFile)
    End Function

    ''' <summary>
    ''' Writes the text over the file, making its folder when missing.
    ''' </summary>
    Public Sub WriteCompleteFile(ByVal sFile As String, ByVal sText As String, Optional ByVal bAppend As Boolean = False)
        sFile = NativePath(sFile)
        Dim sFolder As String = Path.GetDirectoryName(sFile)
        If sFolder <> "" AndAlso Not Directory.Exists(sFolder) Then Directory.CreateDirectory(sFolder)
        If bAppend Then
            File.AppendAllText(sFile, sText)
        Else
            File.WriteAllText(sFile, sText)
        End If
    End Sub

    ''' <summary>
    ''' As WriteCompleteFile, tried again for a second while another program holds the file open.
    ''' </summary>
    Public Sub RetriedWriteCompleteFile(ByVal sFile As String, ByVal sText As String, Optional ByVal bAppend As Boolean = False)
        For iTry As Integer = 1 To 10
            Try
                WriteCompleteFile(sFile, sText, bAppend)
                Return
            Catch ex As IOException
                If iTry = 10 Then Throw
                Threading.Thread.Sleep(100)
            End Try
        Next
    End Sub

    Public Sub DeleteFile(ByVal sFile As String)
        sFile = NativePath(sFile)
        If File.Exists(sFile) Then File.Delete(sFile)
    End Sub

    Public Sub DeleteFiles(ByVal sFolder As String, ByVal sPattern As String)
        sFolder = NativePath(sFolder)
        If Not Directory.Exists(sFolder) Then Return
        For Each sFile As String In Directory.GetFiles(sFolder, sPattern)
            File.Delete(sFile)
        Next
    End Sub

    Public Function GetFileCount(ByVal sFolder As String, ByVal sPattern As String) As Integer
        sFolder = NativePath(sFolder)
        If Not Directory.Exists(sFolder) Then Return 0
        Return Directory.GetFiles(sFolder, sPattern).Length
    End Function

    Public Sub RenameFile(ByVal sFrom As String, ByVal sTo As String)
        File.Move(NativePath(sFrom), NativePath(sTo))
    End Sub

    ''' <summary>
    ''' The path with "\" turned into the system's separator, the same path on Windows. Under Mono,
    ''' File.Exists, Directory.* and new files do not follow MONO_IOMAP's "\".
    ''' </summary>
    Public Function NativePath(ByVal sPath As String) As String
        Return sPath.Replace("\"c, Path.DirectorySeparatorChar)
    End Function

    ''' <summary>
    ''' The folder that holds the running program, without a closing separator.
    ''' </summary>
    Public Function getAppPath() As String
        Return AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar)
    End Function

    ''' <summary>
    ''' The value of "field": in a one-line JSON record, without its quotes; "" when absent.
    ''' </summary>
    Public Function ExtractJSONfield(ByVal sField As String, ByVal sJSON As String) As String
        Dim sKey As String = """" & sField & """"
        Dim iPos As Integer = sJSON.IndexOf(sKey)
        If iPos = -1 Then Return ""
        iPos = sJSON.IndexOf(":"c, iPos + sKey.Length)
        If iPos = -1 Then Return ""
        Dim sRest As String = sJSON.Substring(iPos + 1).TrimStart
        If sRest.StartsWith("""") Then
            Dim iEnd As Integer = sRest.IndexOf(""""c, 1)
            If iEnd = -1 Then Return ""
            Return sRest.Substring(1, iEnd - 1)
        End If
        Dim iStop As Integer = sRest.IndexOfAny(New Char() {","c, "}"c})
        If iStop = -1 Then Return sRest.Trim
        Return sRest.Substring(0, iStop).Trim
    End Function

    ''' <summary>
    ''' Saves the form's place (and its size when bSaveSize) under its name in a settings file.
    ''' </summary>
    Public Sub SaveWindowLocation(ByVal f As Form, ByVal sFile As String, Optional ByVal bSaveSize As Boolean = False)
        SetSetting(f.Name & "_LEFT", f.Left.ToString, sFile)
        SetSetting(f.Name & "_TOP", f.Top.ToString, sFile)
        If bSaveSize Then
            SetSetting(f.Name & "_WIDTH", f.Width.ToString, sFile)
            SetSetting(f.Name & "_HEIGHT", f.Height.ToString, sFile)
        End If
    End Sub

    ''' <summary>
    ''' Puts the form back where SaveWindowLocation left it; a form never saved stays as it is.
    ''' </summary>
    Public Sub RestoreWindowLocation(ByVal f As Form, ByVal sFile As String)
        Dim sX As String = GetSetting(f.Name & "_LEFT", sFile)
        Dim sY As String = GetSetting(f.Name & "_TOP", sFile)
        If sX = "" OrElse sY = "" Then Return
        f.StartPosition = FormStartPosition.Manual
        f.Location = New Point(ToInt(sX), ToInt(sY))
        Dim sWidth As String = GetSetting(f.Name & "_WIDTH", sFile)
        Dim sHeight As String = GetSetting(f.Name & "_HEIGHT", sFile)
        If sWidth <> "" AndAlso sHeight <> "" Then f.Size = New Size(ToInt(sWidth), ToInt(sHeight))
    End Sub

End Module
