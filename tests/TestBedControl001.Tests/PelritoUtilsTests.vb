''' <summary>
''' Checks that SetSetting rewrites an existing key on its first line instead of adding another, and
''' that GetSetting returns "" for an absent key or file.
''' </summary>
Public Class PelritoUtilsTests

    <Fact>
    Public Sub SettingsRoundTripThroughAFile()
        Dim sFile As String = IO.Path.GetTempFileName()
        pelritoUtils.SetSetting("OriginX", "12.5", sFile)
        pelritoUtils.SetSetting("OriginY", "3", sFile)
        pelritoUtils.SetSetting("OriginX", "7", sFile)
        Dim iLine As Integer = -1
        Assert.Equal("7", pelritoUtils.GetSetting("OriginX", sFile, iLine))
        Assert.Equal(0, iLine)
        Assert.Equal("", pelritoUtils.GetSetting("Missing", sFile))
        Assert.Equal("", pelritoUtils.GetSetting("OriginX", sFile & ".none"))
    End Sub

End Class
