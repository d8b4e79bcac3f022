' Loads two PNG files into the blend panel when the button is clicked, sets its blend to one half,
' then repaints.
Imports System.Drawing.Imaging

Public Class frmMergeImages

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        BlendPanel1.Image2 = New Bitmap(IO.File.OpenRead("C:\Users\sampleuser\Downloads\Graph Background.png"))
        BlendPanel1.Image1 = New Bitmap(IO.File.OpenRead("C:\Users\sampleuser\Downloads\Graph Foreground.png"))
        BlendPanel1.Blend = 0.5
        ' Refresh forces an immediate repaint so the new images show.
        BlendPanel1.Refresh()
    End Sub
End Class
