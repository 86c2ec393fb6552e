' A drawing surface that keeps a Document of shapes and a view matrix mapping world coordinates,
' with y pointing up, to pixels. Mouse and key events first update MousePoint and HitRect, then
' pass to the current TOOL, which holds a link back to this control. Each event ends in DrawShap,
' which repaints the whole scene into an off-screen buffer. ScaleByPoint and SetCenterMatrix
' change the view matrix, and GetMousePoint inverts it.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Drawing2D

Partial Public Class Film
    Public Zoom As Single = 1
    Public bGrp As BufferedGraphics = Nothing
    Private bGrpTarget As Graphics = Nothing
    Public DrawBase As BaseShape = Nothing
    Public MousePoint As PointF

    Event onOtherDraw(g As Graphics, z As Single)
    Private _TooL As TOOL
    Public Document As Document = New Document
    ''' <summary>
    ''' The starting view flips y and puts world origin at pixel (30, 550), so world (100, 100)
    ''' lands at pixel (130, 450).
    ''' </summary>
    Private newMatrix As Matrix = New Matrix(1, 0, 0, -1, 30, 550)

    Public HitRect As RectangleF

    Public GPointS As List(Of GPoint) = New List(Of GPoint)
    Public SeleGPoint As GPoint = Nothing
    Private _SeleBase As BaseShape = Nothing
    Private OldMouse As PointF
    Private MouseMovePoint As Point

    Private scaleNum As Single = 1

    Public Property SeleBase() As BaseShape
        Get
            Return _SeleBase
        End Get
        Set(ByVal Value As BaseShape)
            _SeleBase = Value
            ' A fresh list is made on each set, so grips of the previous shape are dropped, and
            ' setting Nothing leaves none.
            GPointS = New List(Of GPoint)
            SeleGPoint = Nothing
            If _SeleBase IsNot Nothing Then
                _SeleBase.GetGripPoints(GPointS)
            End If
        End Set
    End Property

    Property TooL() As TOOL
        Get
            Return _TooL
        End Get
        Set(ByVal Value As TOOL)
            _TooL = Value
            ' The tool reaches this control through the link, and any shape it was in the middle
            ' of drawing is discarded.
            _TooL.CAD = Me
            DrawBase = Nothing
        End Set
    End Property

    Private Sub SmallCAD_Load(ByVal sender As Object, ByVal e As EventArgs) Handles _
    MyBase.Load
        TooL = New TOOL
        NewBuffer()
        ' Background erasing is turned off because DrawShap clears and fills the whole buffer
        ' itself.
        Me.SetStyle(ControlStyles.Opaque Or ControlStyles.AllPaintingInWmPaint, True)
    End Sub

 
    Protected Overrides Sub OnSizeChanged(ByVal e As EventArgs)
        MyBase.OnSizeChanged(e)
        If Me.ClientRectangle.Width > 0 And Me.ClientRectangle.Height > 0 Then
            NewBuffer()
        End If
    End Sub

    ' The old buffer and the Graphics it drew to are released before a new pair is made for the
    ' client area.
    Private Sub NewBuffer()
        If bGrp IsNot Nothing Then bGrp.Dispose()
        If bGrpTarget IsNot Nothing Then bGrpTarget.Dispose()
        bGrpTarget = Me.CreateGraphics()
        bGrp = BufferedGraphicsManager.Current.Allocate(bGrpTarget, Me.ClientRectangle)
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        OldMouse = GetMousePoint(e.X, e.Y)
        SetMousePoint(e)
        If Me.Controls.Count > 0 Then
            ' Each TextBox child is an in-place editor: its text is written back to the object in
            ' its Tag and it is removed. The loop runs backwards so removals don't shift indices
            ' still to be visited. Focus then returns here so keys reach ProcessDialogKey.
            For i As Integer = Me.Controls.Count - 1 To 0 Step -1
                If TypeOf (Me.Controls(i)) Is System.Windows.Forms.TextBox Then
                    Me.Controls(i).Tag.text = Me.Controls(i).Text
                    Me.Controls.RemoveAt(i)
                End If
            Next
            Me.Focus()
        End If
        TooL.MouseDown(e)
        DrawShap()
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseUp(e)
        TooL.MouseUp(e)
        DrawShap()
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        SetMousePoint(e)
        TooL.MouseMove(e)
        DrawShap()
    End Sub

    ''' <summary>
    ''' 鼠标所在的图上点，和以它为中心、边长6像素的拾取框
    ''' </summary>
    Private Sub SetMousePoint(ByVal e As MouseEventArgs)
        MousePoint = GetMousePoint(e.X, e.Y)
        ' At Zoom 2 the box is 3 world units wide, which is still 6 pixels on screen.
        HitRect = New RectangleF(MousePoint.X - 3 / Zoom, MousePoint.Y - 3 / Zoom, 6 / Zoom, 6 / Zoom)
    End Sub

    Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
        ' The tool sees every key first. Arrow keys return False so they are not used to move
        ' focus between controls.
        TooL.KeyDown(keyData)
        If keyData = Keys.Left Or keyData = Keys.Right Or keyData = Keys.Up Or keyData = Keys.Down Then
            Return False
        End If
        Return MyBase.ProcessDialogKey(keyData)
    End Function

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        DrawShap()
    End Sub

    Public Overridable Sub DrawShap()
        ' Nothing is drawn below 51 pixels in either direction. Layers go back to front:
        ' onOtherDraw handlers, the document, the shape being drawn, then grip handles on top.
        If Me.Width > 50 And Me.Height > 50 Then
            bGrp.Graphics.Clear(Me.BackColor)
            bGrp.Graphics.Transform = newMatrix
            Dim hdc As Drawing2D.GraphicsContainer
            hdc = bGrp.Graphics.BeginContainer

            ' The 1/Zoom scale cancels the scale that SetCenterMatrix put into newMatrix, while
            ' Zoom itself is passed on to every Draw call.
            bGrp.Graphics.ScaleTransform(1 / Zoom, 1 / Zoom)
            RaiseEvent onOtherDraw(bGrp.Graphics, Zoom)
            If Document IsNot Nothing Then
                Document.Draw(bGrp.Graphics, Zoom)
            End If
            If DrawBase IsNot Nothing Then
                DrawBase.Draw(bGrp.Graphics, Zoom)
            End If
            If GPointS IsNot Nothing Then
                For Each gp As GPoint In GPointS
                    gp.Draw(bGrp.Graphics, Zoom)
                Next
            End If
            ' Ending the container restores the plain view transform before the buffer is copied
            ' to the screen.
            bGrp.Graphics.EndContainer(hdc)
            bGrp.Render()
        End If
    End Sub

    Public Sub SetControl()
        If Me.Controls.Count > 0 Then
            For i As Integer = 0 To Me.Controls.Count - 1
                If TypeOf (Me.Controls(i)) Is System.Windows.Forms.TextBox Then
                    ' Tag is late-bound, so the object it holds must offer a SetControl that takes
                    ' the TextBox and this control.
                    Me.Controls(i).Tag.SetControl(Me.Controls(i), Me)
                    DrawShap()
                End If
            Next
        End If
    End Sub

    Public Function ScaleByPoint(ByVal scaleFactor As Single, ByVal scalePoint As PointF) As Matrix
        Dim myMatrix As Matrix
        ' Maps x to s·x + (1 − s)·p, which keeps p fixed: with s = 2 and p = (10, 5), the point
        ' (20, 5) moves to (30, 5). Prepending applies this in world units before the existing
        ' view. The shared matrix is changed in place and then returned.
        myMatrix = New Matrix(scaleFactor, 0, 0, scaleFactor, (1 - scaleFactor) * scalePoint.X, (1 - scaleFactor) * scalePoint.Y)
        newMatrix.Multiply(myMatrix, Drawing.Drawing2D.MatrixOrder.Prepend)
        Return newMatrix
    End Function

    Public Function ScaleByPoint(ByVal scaleFactor As Single, ByVal xx As Single, ByVal yy As Single) As Matrix
        Dim myMatrix As Matrix
        myMatrix = New Matrix(scaleFactor, 0, 0, scaleFactor, (1 - scaleFactor) * xx, (1 - scaleFactor) * yy)
        newMatrix.Multiply(myMatrix, Drawing.Drawing2D.MatrixOrder.Prepend)
        Return newMatrix
    End Function

    Function GetMousePoint(ByVal point As PointF) As PointF
        ' Only the scale and offset elements are used: x = (px − e4)/e0 and y = (py − e5)/e3.
        ' Rotation and shear terms are ignored.
        Dim Ma As New Matrix(1 / newMatrix.Elements(0), 0, 0, 1 / newMatrix.Elements(3), -(newMatrix.Elements(4) / newMatrix.Elements(0)), -(newMatrix.Elements(5) / newMatrix.Elements(3)))
        Dim vv() As PointF = {point}
        Ma.TransformPoints(vv)
        Return vv(0)
    End Function

    Public Function GetMousePoint(ByVal X As Single, ByVal Y As Single) As PointF
        Dim Ma As New Matrix(1 / newMatrix.Elements(0), 0, 0, 1 / newMatrix.Elements(3), -(newMatrix.Elements(4) / newMatrix.Elements(0)), -(newMatrix.Elements(5) / newMatrix.Elements(3)))
        Dim vv() As PointF = {New PointF(X, Y)}
        Ma.TransformPoints(vv)
        Return vv(0)
    End Function

    Public Function GetFromPoint(ByVal X As Single, ByVal Y As Single) As Point
        Dim pf As PointF = GetMousePoint(0, 0)
        ' Measures from the world point under pixel (0, 0) and flips y. With the starting view
        ' that point is (−30, 550), so world (100, 100) gives pixel (130, 450).
        Dim px As Single = (X - pf.X) * Zoom
        Dim py As Single = (pf.Y - Y) * Zoom
        Return New Point(CInt(px), CInt(py))
    End Function

    ''' <summary>
    ''' 以比例nscale显示，使图上点(X, Y)位于控件中心
    ''' </summary>
    Public Sub SetCenterMatrix(ByVal nscale As Single, ByVal X As Single, ByVal Y As Single)
        ' The offsets cancel the scaled coordinates, so world X maps to Width/2 and world Y to
        ' Height/2 at any scale.
        newMatrix = New Matrix(nscale, 0, 0, -nscale, Me.Width / 2 - X * nscale, Me.Height / 2 + Y * nscale)
        Zoom = nscale
    End Sub

    Public Sub SetCenterMatrix(ByVal minPt As PointF, ByVal maxPt As PointF)
        Dim nscale As Single = 1
        Dim yscale As Single = 1
        Dim width As Single = Math.Abs(maxPt.X - minPt.X)
        Dim Height As Single = Math.Abs(maxPt.Y - minPt.Y)
        ' Each ratio is the control's size over the box's extent, or 1 when that extent is zero.
        ' The smaller ratio wins so both axes fit: a 200×100 box in a 400×400 control gives 2 and
        ' 4, so 2 is used.
        If width > 0 Then nscale = Me.Width / width
        If Height > 0 Then yscale = Me.Height / Height
        Dim xscale As Single = Math.Min(nscale, yscale)
        Dim xsaleX As Single = (maxPt.X + minPt.X) / 2
        Dim xsaleY As Single = (maxPt.Y + minPt.Y) / 2
        SetCenterMatrix(xscale, xsaleX, xsaleY)
    End Sub

    '显示所有实体
    Public Sub DisplayAll()
        ' MinPoint and MaxPoint throw on an empty document, so the view is left unchanged in that
        ' case.
        If Document.ModelSpace.Count() = 0 Then Return
        Dim minpt As PointF = Document.MinPoint()
        Dim maxpt As PointF = Document.MaxPoint()
        SetCenterMatrix(minpt, maxpt)
        DrawShap()
    End Sub

End Class
