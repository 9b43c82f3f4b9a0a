''' <summary>
''' Checks the pet window and the drawing canvas with xUnit facts. Nested subclasses call the forms'
''' protected event raisers to feed in clicks, drags and paints. The facts cover click-through
''' styles and following the pointer, closing on a middle click, recording left drags and painting
''' them on the pet, and opening .pet image files through Logic.GetGraphicFrom. The drawing fact
''' adds to the shared Data.Polys list, so its line stays for later facts.
''' </summary>
Public Class PetTests

    ' Derived only to raise the forms' own protected mouse events.
    Private Class Pet
        Inherits frmPet
        Public Sub ClickWith(Button As MouseButtons)
            OnClick(New MouseEventArgs(Button, 1, 0, 0, 0))
        End Sub
        Public Sub PaintOn(Picture As Bitmap)
            OnPaint(New PaintEventArgs(Graphics.FromImage(Picture), ClientRectangle))
        End Sub
    End Class

    Private Class Canvas
        Inherits frmDraw
        ''' <summary>
        ''' The first point becomes the press and the rest become moves with the same button, as in
        ''' a drag.
        ''' </summary>
        Public Sub Stroke(Button As MouseButtons, ParamArray Points As Point())
            OnMouseDown(New MouseEventArgs(Button, 1, Points(0).X, Points(0).Y, 0))
            For Each P In Points.Skip(1)
                OnMouseMove(New MouseEventArgs(Button, 0, P.X, P.Y, 0))
            Next
        End Sub
    End Class

    <Fact>
    Public Sub PetStartsClickThroughAndFollowsThePointer()
        Using Pet As New Pet
            Pet.Show()
            ' -20 reads the extended style, and &H80020 is the layered and transparent bits, both
            ' of which must be set.
            Assert.Equal(&H80020, frmPet.GetWindowLong(Pet.Handle, -20) And &H80020)
            For Each Pointer In {New Point(300, 200), New Point(120, 90)}
                Cursor.Position = Pointer
                Dim Until = Now.AddSeconds(5)
                ' This pumps messages for up to five seconds so the pet can move; a pointer at
                ' (300, 200) expects the window at (275, 175).
                Do Until Pet.Location = Pointer - New Size(25, 25) OrElse Now > Until
                    Application.DoEvents()
                Loop
                Assert.Equal(Pointer - New Size(25, 25), Pet.Location)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub OnlyTheMiddleButtonClosesThePet()
        Using Pet As New Pet
            Pet.Show()
            Pet.ClickWith(MouseButtons.Left)
            Assert.False(Pet.IsDisposed)
            Pet.ClickWith(MouseButtons.Middle)
            Assert.True(Pet.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub OnlyALeftDragDrawsALineForThePet()
        ' This is the same list as Data.Polys, so the count taken here sees the canvas's
        ' additions.
        Dim Polys = Data.GetPolys(Point.Empty)
        Dim Before = Polys.Count
        Using Canvas As New Canvas
            Canvas.Stroke(MouseButtons.Right, New Point(1, 1), New Point(2, 2))
            Assert.Equal(Before, Polys.Count)
            Canvas.Stroke(MouseButtons.Left, New Point(10, 10), New Point(20, 30), New Point(40, 35))
        End Using
        Assert.Equal({New Point(10, 10), New Point(20, 30), New Point(40, 35)}, Polys.Last)
        ' The pet paints its lines through the paint's own Graphics.
        Using Pet As New Pet, Picture As New Bitmap(50, 50)
            Pet.PaintOn(Picture)
            ' (20, 30) is a vertex of the new line, so a red pixel there shows the pet drew it in
            ' red.
            Assert.Equal(Color.Red.ToArgb, Picture.GetPixel(20, 30).ToArgb)
        End Using
    End Sub

    <Fact>
    Public Sub OnlyALowerCasePetFileOpens()
        Dim File = IO.Path.GetTempFileName() & ".pet"
        Call New Bitmap(7, 5).Save(File, Imaging.ImageFormat.Png)
        Assert.Equal(New SizeF(7, 5), Logic.GetGraphicFrom(File).VisibleClipBounds.Size)
        IO.File.Copy(File, File & ".PET")
        ' The same bytes under an upper-case extension give Nothing, so the extension check is
        ' case-sensitive.
        Assert.Null(Logic.GetGraphicFrom(File & ".PET"))
    End Sub

End Class
