''' <summary>
''' When the button is clicked, loads two image files into BlendPanel1 as Image2 and Image1, sets
''' Blend to 0.5, and calls Refresh so the panel redraws at once.
''' </summary>
Public Class frmMergeImages

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        BlendPanel1.Image2 = New Bitmap(IO.File.OpenRead("C:\Users\jdoe\Downloads\Graph Background.png"))
        BlendPanel1.Image1 = New Bitmap(IO.File.OpenRead("C:\Users\jdoe\Downloads\Graph Foreground.png"))
        BlendPanel1.Blend = 0.5F
        BlendPanel1.Refresh()
    End Sub
End Class
