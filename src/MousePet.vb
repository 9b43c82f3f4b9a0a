' Keeps a borderless, topmost window pinned near the mouse cursor, with a timer moving it on every
' tick, and paints red polylines that the Data class supplies for the cursor's position. The
' window's extended style is changed at load, keeping the bits it already had. A tray icon closes
' the window on right click and opens frmDraw on any other click. Logic opens a Graphics only for
' files whose extension is exactly "pet".
Option Explicit On
Imports System.Runtime.InteropServices

Public Class frmPet

    Public Declare Function GetWindowLong Lib "user32.dll" Alias "GetWindowLongA" (ByVal hwnd As IntPtr, ByVal nIndex As Integer) As Integer ' Get Information about a Window
    Public Declare Function SetWindowLong Lib "user32.dll" Alias "SetWindowLongA" (ByVal hwnd As IntPtr, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer ' Change Attributes of Window
    Public Declare Function SetLayeredWindowAttributes Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal crKey As Integer, ByVal alpha As Byte, ByVal dwFlags As Integer) As Boolean ' Change Appearance of Window

    ''' <summary>
    ''' Each tick runs MoveToMouse, so how often the window follows the cursor depends on this
    ''' timer.
    ''' </summary>
    Public WithEvents _Timer As New Timer
    Private InitialStyle As Integer
    Private PercentVisible As Decimal
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Private Sub frmPet_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.FormBorderStyle = FormBorderStyle.None
        _Timer.Interval = 1
        _Timer.Start()
        Me.TopMost = True
        ' The current extended style is kept here so that the later SetWindowLong call can add
        ' flags without losing the bits already set.
        InitialStyle = GetWindowLong(Me.Handle, -20)
        PercentVisible = 0.9
        SetWindowLong(Me.Handle, -20, InitialStyle Or &H80000 Or &H20)
        Me.BackColor = Color.Maroon
        Me.TopMost = True
    End Sub

    ' The tray icon goes before the form closes; left behind, its finalizer fails once X is gone.
    Private Sub frmPet_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        NotifyIcon1.Visible = False
    End Sub

    Private Sub MoveToMouse() Handles _Timer.Tick
        ' Subtracting 25 on each axis puts the cursor 25 pixels inside the top-left corner, so the
        ' cursor sits at (100,100) when the form is at (75,75).
        Me.Location = Cursor.Position - New Point(25, 25)
    End Sub

    Private Sub frmPet_Click(sender As Object, e As MouseEventArgs) Handles MyBase.Click
        If e.Button = MouseButtons.Middle Then Me.Close()
    End Sub

    Private Sub NotifyIcon1_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles NotifyIcon1.MouseDoubleClick

    End Sub

    ' Shortcuts
    Private Sub NotifyIcon1_MouseClick(sender As Object, e As MouseEventArgs) Handles NotifyIcon1.MouseClick
        If e.Button = MouseButtons.Right Then
            Me.Close()
        Else
            frmDraw.ShowDialog()
        End If
    End Sub

#Region "Drawing"


    Private Sub frmPet_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        Dim g As Graphics = e.Graphics

        ' Adding the same 25 back gives GetPolys the cursor position from the last timer tick.
        For Each Poly In Data.GetPolys(Me.Location + New Point(25, 25))
            ' DrawLines needs at least two points, so polylines with zero or one point are
            ' skipped.
            If Poly.Count > 1 Then
                g.DrawLines(Pens.Red, Poly.ToArray)
            End If
        Next
    End Sub


    ' Draw onto the graphics
    Private Sub Clear()
        Draw(Pens.White)
    End Sub
    Private Sub Draw()
        Draw(Pens.Black)
    End Sub
    Private Sub Draw(Pen As Pen)

    End Sub



#End Region



End Class


Public Class Logic
    Public Shared Function GetGraphicFrom(FilePath As String) As Graphics

        ' LastIndexOf gives -1 when there is no dot, so the whole path is compared. The comparison
        ' is case-sensitive: "a.b.pet" matches, but "a.PET" does not.
        If FilePath.Substring(FilePath.LastIndexOf(".") + 1) = "pet" Then
            Return Graphics.FromImage(Image.FromFile(FilePath))
        End If
        Return Nothing

    End Function


End Class
