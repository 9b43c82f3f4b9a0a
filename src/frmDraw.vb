''' <summary>
''' Left-button drags on the form record strokes into the shared Data.Polys list. A left press
''' starts a new line at the pointer, each move with the left button held adds a point to the last
''' line and repaints, and painting draws each line in black.
''' </summary>
Public Class frmDraw

    ' The canvas's top-left stands for the pet window's top-left.
    Private Sub frmDraw_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        If e.Button = MouseButtons.Left Then Data.Polys.Add(New List(Of Point) From {e.Location})
    End Sub

    Private Sub frmDraw_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove
        If e.Button <> MouseButtons.Left Then Return
        Data.Polys.Last.Add(e.Location)
        Me.Invalidate()
    End Sub

    Private Sub frmDraw_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        For Each Poly In Data.Polys
            ' A press with no move leaves a one-point line, which is kept but not drawn.
            If Poly.Count > 1 Then e.Graphics.DrawLines(Pens.Black, Poly.ToArray)
        Next
    End Sub

End Class
