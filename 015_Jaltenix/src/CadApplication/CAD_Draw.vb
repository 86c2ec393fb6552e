Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Namespace Global.CadApplication.CADDraw
    ''' <summary>
    ''' 画布：Chameleon.Film 之上的图层图纸。Layers 是当前图纸（按名称的图层），Document 是叠加显示的一组图形，
    ''' BaseTool 收鼠标键盘；SeleBaseShape(0) 是选中的图形，(1) 是其中选中的子图形。
    ''' </summary>
    Public Class CAD_Draw
        Inherits Chameleon.Film
        Private _Layers As Layers
        ''' <summary>
        ''' Hides the base Document. These shapes are drawn over the layers and searched by
        ''' SelectOut.
        ''' </summary>
        Public Shadows Document As List(Of BaseShape)
        ''' <summary>
        ''' Two slots: 0 holds the selected shape and 1 holds its selected control.
        ''' </summary>
        Public SeleBaseShape(1) As Object
        Public BaseShape As BaseShape
        Public CADTU As Object
        Public DrawObject As Object
        Public MStyle As MouseStyle
        ''' <summary>
        ''' When not empty, this is drawn in yellow at the bottom-left in pixel coordinates.
        ''' </summary>
        Public EditeString As String = ""
        Public 光标1 As Cursor
        ''' <summary>上次鼠标所在的图上点；上次画出的图上范围</summary>
        Public OldMouse As PointF, drawRegionRect As RectangleF
        Public Event onDrawEnd(ByVal g As Graphics, ByVal zoom As Single)
        Public Event onSetControl(ByVal Cad As Object)
        ''' <summary>
        ''' Last mouse position in pixels, used to turn each middle-button move into a delta.
        ''' </summary>
        Private PanAt As Point

        Public Sub New()
            BackColor = Color.Black
            TooL = New ToolBase
        End Sub

        Public Property Layers As Layers
            Get
                Return _Layers
            End Get
            Set(ByVal value As Layers)
                _Layers = value
                ' The selection belongs to the previous sheet, so it is cleared whenever the sheet
                ' is replaced.
                SeleBaseShape(0) = Nothing
                SeleBaseShape(1) = Nothing
            End Set
        End Property

        Public Property BaseTool As ToolBase
            Get
                Return TooL
            End Get
            Set(ByVal value As ToolBase)
                ' The back-reference is set before the tool becomes active so its picking methods
                ' can reach this canvas.
                value.CAD_Draw = Me
                TooL = value
                DrawShap()
            End Set
        End Property

        ''' <summary>
        ''' Draw order: layers, then Document, then the shape being drawn, then onDrawEnd. Each
        ''' draws over the ones before it.
        ''' </summary>
        Private Sub DrawLayers(ByVal g As Graphics, ByVal z As Single) Handles Me.onOtherDraw
            If _Layers IsNot Nothing Then _Layers.Draw(g, z)
            If Document IsNot Nothing Then
                For Each s As BaseShape In Document
                    s.Draw(g, z)
                Next
            End If
            If TypeOf DrawObject Is BaseShape Then DrawObject.Draw(g, z)
            RaiseEvent onDrawEnd(g, z)
        End Sub

        Public Overrides Sub DrawShap()
            ' Does nothing until the base has a back buffer.
            If bGrp Is Nothing Then Return
            MyBase.DrawShap()
            ' The left and bottom edges of the control give the smaller coordinates. The rectangle
            ' therefore has a positive size only when drawing Y increases toward the top of the
            ' control.
            drawRegionRect = RectangleF.FromLTRB(GetMousePoint(0, 0).X, GetMousePoint(0, Height).Y, GetMousePoint(Width, 0).X, GetMousePoint(0, 0).Y)
            If EditeString <> "" AndAlso Width > 50 AndAlso Height > 50 Then
                ' The transform is reset so the string is placed in pixels rather than drawing
                ' units. It is skipped when the control is 50 pixels or smaller on either side.
                bGrp.Graphics.ResetTransform()
                bGrp.Graphics.DrawString(EditeString, Font, Brushes.Yellow, 4, Height - Font.Height - 4)
                bGrp.Render()
            End If
        End Sub

        ''' <summary>一个像素是多少图上单位</summary>
        Public ReadOnly Property ZoomNum As Single
            Get
                ' At Zoom 4 one pixel is 0.25 drawing units.
                Return 1 / Zoom
            End Get
        End Property

        ''' <summary>以比例 z 显示，控件中心所对的图上点不动</summary>
        Public Sub SetNewMatrix(ByVal z As Single)
            Dim c = GetMousePoint(Width / 2, Height / 2)
            SetCenterMatrix(z, c.X, c.Y)
            RaiseEvent onSetControl(Me)
        End Sub

        ''' <summary>以比例 z 显示，图上点 (x, y) 在控件左下角</summary>
        Public Sub SetNewMatrix(ByVal z As Single, ByVal x As Single, ByVal y As Single)
            ' Moves the centre half a control from the corner. With z 2 and Width 800 the centre X
            ' is x + 200. Y is added the same way, so the given point lands at the bottom.
            SetCenterMatrix(z, x + Width / 2 / z, y + Height / 2 / z)
            RaiseEvent onSetControl(Me)
        End Sub

        '滚轮以鼠标所在点为中心缩放，中键拖动平移
        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            Dim m = GetMousePoint(e.X, e.Y)
            ' Zooming in multiplies by 1.25 and zooming out by 0.8. These are inverses, so one
            ' notch in and one out restores the zoom.
            Dim s As Single = Zoom * If(e.Delta > 0, 1.25F, 0.8F)
            ' Keeps m under the cursor. The pixel offset to the centre is divided by the new
            ' scale. X adds it and Y subtracts it because screen Y runs down. With Width 800, e.X
            ' 600 and s 2, the centre X is m.X - 100.
            SetCenterMatrix(s, m.X + (Width / 2 - e.X) / s, m.Y - (Height / 2 - e.Y) / s)
            SetControl()
            RaiseEvent onSetControl(Me)
            DrawShap()
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            PanAt = e.Location
            ' A middle press is kept from the base, so the tool never sees pan clicks.
            If e.Button = MouseButtons.Middle Then Return
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            If e.Button = MouseButtons.Middle Then
                ' Moves the view centre opposite to the mouse delta, so the content follows the
                ' cursor.
                Dim c = GetMousePoint(Width / 2 - e.X + PanAt.X, Height / 2 - e.Y + PanAt.Y)
                SetCenterMatrix(Zoom, c.X, c.Y)
                ' Updating PanAt makes each move apply only its own delta.
                PanAt = e.Location
                SetControl()
                RaiseEvent onSetControl(Me)
                DrawShap()
            Else
                ' Saved before the base handler updates MousePoint, so it holds the previous
                ' position.
                OldMouse = MousePoint
                MyBase.OnMouseMove(e)
            End If
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            ' The base OnPaint is not called; all painting goes through DrawShap.
            DrawShap()
        End Sub
    End Class

    ''' <summary>画布工具：CAD_Draw 把鼠标、键盘交给它（Chameleon.TOOL 的四个可重写方法）</summary>
    Public Class ToolBase
        Inherits Chameleon.TOOL
        Public CAD_Draw As CAD_Draw
        Public count As Integer

        ''' <summary>选中 HitRect 下的图形：先找子图形（顶点、标注），再找图形本身；层可拾取且显示时才找</summary>
        Public Shadows Sub Pickup()
            If CAD_Draw.Layers Is Nothing Then Return
            ' Layers are searched from last to first, and the search stops at the first layer
            ' where something is picked.
            For Each L As Layer In CAD_Draw.Layers.Values.Reverse()
                If L.Show And L.IsPickup AndAlso PickIn(L) Then Return
            Next
        End Sub

        ''' <summary>在 Document（柱大样等）里选中 HitRect 下的图形</summary>
        Public Sub SelectOut()
            If CAD_Draw.Document IsNot Nothing Then PickIn(CAD_Draw.Document)
        End Sub

        Private Function PickIn(ByVal list As List(Of BaseShape)) As Boolean
            With CAD_Draw
                ' Searched back to front so the shape drawn last, which is on top, wins.
                For i = list.Count - 1 To 0 Step -1
                    Dim s = list(i)
                    If s.Show = DisplayMode.NoShow Then Continue For
                    ' Controls such as grips are tried first, so a grip under the cursor is
                    ' selected rather than its whole shape.
                    If s.Controls IsNot Nothing Then
                        For Each c In s.Controls
                            If c.IntersectsWith(.HitRect) Then
                                .SeleBaseShape(0) = s : .SeleBaseShape(1) = c
                                s.Show = DisplayMode.Select : c.Show = DisplayMode.Select
                                Return True
                            End If
                        Next
                    End If
                    If s.IntersectsWith(.HitRect) Then
                        .SeleBaseShape(0) = s : .SeleBaseShape(1) = Nothing
                        s.Show = DisplayMode.Select
                        Return True
                    End If
                Next
            End With
            ' Returning False lets Pickup try the next layer.
            Return False
        End Function

        ''' <summary>清除 Document 与图层中的选择</summary>
        Public Shadows Sub SelectUp()
            LayersSelectUp()
            ' Clears the layers and the canvas slots first, then the Document shapes.
            If CAD_Draw.Document IsNot Nothing Then Layers.SelectUp(CAD_Draw.Document)
        End Sub

        ''' <summary>清除选择，选中的图形回到正常显示</summary>
        Public Sub LayersSelectUp()
            If CAD_Draw.Layers IsNot Nothing Then CAD_Draw.Layers.SelectUp()
            CAD_Draw.SeleBaseShape(0) = Nothing
            CAD_Draw.SeleBaseShape(1) = Nothing
        End Sub
    End Class
End Namespace
