Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: a run folder made from sample/ by scripts/run-folder.sh, taken as the
''' working folder; control lookup by name; pumping messages; answering message boxes.
''' </summary>
Public Module TestBed

    Public Function RepoRoot() As String
        Dim sDir As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until IO.File.Exists(IO.Path.Combine(sDir, "GolfBroadcast.sln"))
            sDir = IO.Path.GetDirectoryName(sDir.TrimEnd("/"c))
        Loop
        Return sDir
    End Function

    ''' <summary>
    ''' A fresh run folder in the temp folder, made the way the start script makes it, and
    ''' taken as the working folder so that "D:\..." paths resolve there.
    ''' </summary>
    Public Function NewRunFolder() As String
        Dim sRun As String = IO.Path.Combine(IO.Path.GetTempPath(), "tb-" & Guid.NewGuid().ToString("N"))
        Dim psi As New ProcessStartInfo("bash", """" & RepoRoot() & "/scripts/run-folder.sh""") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        psi.EnvironmentVariables("RUN_FOLDER") = sRun
        Using p As Process = Process.Start(psi)
            p.StandardOutput.ReadToEnd()
            p.WaitForExit()
        End Using
        Environment.CurrentDirectory = sRun
        Return sRun
    End Function

    Public Function Course(ByVal sRun As String) As String
        Return IO.Path.Combine(sRun, "D:/my UniGen Projects/IDE_World")
    End Function

    Public Function Find(Of T As Control)(ByVal parent As Control, ByVal sName As String) As T
        Return CType(parent.Controls.Find(sName, True)(0), T)
    End Function

    Public Function Field(ByVal o As Object, ByVal sName As String) As Object
        Return o.GetType().GetField(sName, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(o)
    End Function

    ''' <summary>Calls a control's protected On... method, as a user's mouse would.</summary>
    Public Sub Raise(ByVal c As Control, ByVal sMethod As String, ByVal e As EventArgs)
        c.GetType().GetMethod(sMethod, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, New Object() {e})
    End Sub

    Public Sub Pump(ByVal iMs As Integer)
        Dim dtEnd As DateTime = Now.AddMilliseconds(iMs)
        Do While Now < dtEnd
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>
    ''' Answers each message box (and other modal form) that opens while it runs: records its
    ''' text and closes it with Answer, so a test can go through code that asks the user.
    ''' </summary>
    Public Class ModalAnswerer
        Implements IDisposable

        Public ReadOnly Texts As New List(Of String)
        Public Answer As DialogResult = DialogResult.OK
        Public OnModal As Action(Of Form)
        Private WithEvents _timer As New Timer With {.Interval = 50, .Enabled = True}

        Private Sub _timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles _timer.Tick
            For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                If Not f.Modal OrElse Not f.Visible Then Continue For
                If f.GetType().Name = "MessageBoxForm" Then
                    Texts.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                    f.DialogResult = Answer
                ElseIf OnModal IsNot Nothing Then
                    OnModal(f)
                    f.Close()
                End If
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            _timer.Dispose()
        End Sub
    End Class

End Module
