' The pet's lines, each a List(Of Point), in the pet window's client coordinates.
Public Module Data
    Public ReadOnly Polys As New List(Of List(Of Point))

    ' The pet window keeps the pointer at (25, 25), wherever Pointer is on the screen, so the
    ' lines need no shift.
    Public Function GetPolys(Pointer As Point) As List(Of List(Of Point))
        Return Polys
    End Function
End Module
