Imports System.Drawing.Imaging

''' <summary>
''' A panel that paints Image2 and then Image1 over it, Image1 drawn at the Blend opacity (0 to 1).
''' </summary>
Public Class BlendPanel
    Inherits Panel

    Public Property Image1 As Image
    Public Property Image2 As Image
    Public Property Blend As Single

    Public Sub New()
        DoubleBuffered = True
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim rect As New Rectangle(0, 0, ClientSize.Width, ClientSize.Height)
        If Image2 IsNot Nothing Then e.Graphics.DrawImage(Image2, rect)
        If Image1 IsNot Nothing Then
            Dim cm As New ColorMatrix()
            cm.Matrix33 = Math.Max(0, Math.Min(1, Blend))
            Using ia As New ImageAttributes()
                ia.SetColorMatrix(cm)
                e.Graphics.DrawImage(Image1, rect, 0, 0, Image1.Width, Image1.Height, GraphicsUnit.Pixel, ia)
            End Using
        End If
    End Sub

End Class
