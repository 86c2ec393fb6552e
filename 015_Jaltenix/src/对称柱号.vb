' Mouse-driven editing tools for a CAD_Draw canvas, each derived from ToolBase and made active by
' assigning it to cad_draw.BaseTool. Most tools hand control to another tool on right click:
' QiangTooL1 for the first three, ZhuTooL3 from ZhuTooL2. Several use the same rubber-band
' pattern. A first left click stores a zero-size C_Box in BaseShape or CADTU, MouseMove drags its
' end point, and a second click consumes the rectangle and clears the box. 对称柱号 copies names
' between QZhu marks across a mirror line. 放置区域 adds non-overlapping regions to the 柱大样 layer,
' ZhuTooL2 adds lines inside a boxed area, and ZhuTooL3 edits bars, stirrups and text and nudges
' lines with the arrow keys.
Imports System.Math
Imports CadApplication
Imports CadApplication.CADDraw


#Region "标记"

Public Class 对称柱号
    Inherits ToolBase

    ''' <summary>
    ''' The constructor only sets the cursor style and prompt; ZSA starts empty, so the first left
    ''' click begins box selection.
    ''' </summary>
    Sub New(ByVal e As CADDraw.CAD_Draw)
        Me.CAD_Draw = e
        cad_draw.Mstyle = MouseStyle.删除
        cad_draw.EditeString = "选择对称点"
    End Sub

    ''' <summary>
    ''' The count of ZSA picks the phase of MouseDown: while empty, clicks draw the selection box;
    ''' once filled, the next click picks the mirror axis.
    ''' </summary>
    Dim ZSA As New List(Of QZhu)
    Dim L As J_Line = Nothing

    Public Overrides Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)

        ' Right click abandons the tool; the left-button block below is skipped because the button
        ' test differs.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            LayersSelectUp()
            cad_draw.BaseTool = New QiangTooL1(Me.CAD_Draw)
        End If

        If e.Button = Windows.Forms.MouseButtons.Left Then

            ' The first click with no BaseShape starts a zero-size box at the mouse; MouseMove
            ' stretches it, and the second click reads its rectangle.
            If ZSA.Count = 0 Then

                If cad_draw.BaseShape Is Nothing Then
                    Dim box As New C_Box(CAD_Draw.MousePoint, CAD_Draw.MousePoint)
                    box.Show = CADDraw.DisplayMode.预显示
                    CAD_Draw.BaseShape = box
                    Exit Sub
                Else
                    Dim BoxS = DirectCast(cad_draw.BaseShape, C_Box).Rectangle
                    cad_draw.BaseShape = Nothing
                    ' Only named marks whose first LineS point lies inside the box are collected;
                    ' unnamed marks are left as targets for 对称.
                    For i = 0 To CAD_Draw.Layers(QandZTu.柱标注).Count - 1
                        Dim s As QZhu = CAD_Draw.Layers(QandZTu.柱标注)(i)
                        If s.Name <> "" Then
                            Dim Ppt As PointF = s.LineS.PointS(0)
                            If (BoxS.Contains(Ppt)) Then
                                ZSA.Add(s)
                                s.Show = CADDraw.DisplayMode.选中显示
                            End If
                        End If
                    Next

                    ' If no mark fell inside the box, ZSA is still empty and the next click starts
                    ' a new box despite this prompt.
                    cad_draw.EditeString = "选择镜像轴"
                End If

            Else
                ' The tool finishes only when the first picked shape is a J_Line; any other pick
                ' leaves it waiting for an axis.
                PickUp()
                If TypeOf (CAD_Draw.SeleBaseShape(0)) Is J_Line Then
                    L = CAD_Draw.SeleBaseShape(0)
                    对称()
                    LayersSelectUp()
                    cad_draw.BaseTool = New QiangTooL1(Me.CAD_Draw)
                End If
            End If
        End If

    End Sub

    Public Overrides Sub MouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        If TypeOf cad_draw.BaseShape Is C_Box Then
            DirectCast(cad_draw.BaseShape, C_Box).EndPoint = CAD_Draw.MousePoint
        End If
    End Sub

    ''' <summary>
    ''' Mirrors each collected mark's LineS across L into a temporary J_LineS, then gives the source
    ''' name to every unnamed mark whose LineS intersects that copy. A target named once is skipped
    ''' afterwards, so when two sources hit the same target, the earlier one in ZSA wins.
    ''' </summary>
    Public Sub 对称()
        ' Does nothing unless marks were collected and an axis was picked.
        If ZSA.Count > 0 And L IsNot Nothing Then

            For i = 0 To ZSA.Count - 1
                Dim ZS As QZhu = ZSA(i)
                Dim LXX As New J_LineS
                LXX.PointS = ZS.LineS.Mirror(L)
                For J = 0 To CAD_Draw.Layers(QandZTu.柱标注).Count - 1
                    Dim ZSS As QZhu = CAD_Draw.Layers(QandZTu.柱标注)(J)
                    If ZSS.Name = "" Then
                        If ZSS.LineS.isIntersect(LXX) = True Then
                            ZSS.Name = ZS.Name
                        End If
                    End If
                Next
            Next
        End If

    End Sub

End Class

Public Class 放置标记
    Inherits ToolBase

    Sub New(ByVal e As CADDraw.CAD_Draw)
        Me.CAD_Draw = e
        cad_draw.Mstyle = MouseStyle.删除
        cad_draw.EditeString = "选择放置点"
    End Sub


    ''' <summary>
    ''' Holds the Zhu_SZ that currently follows the pointer; Nothing means no mark is being dragged.
    ''' </summary>
    Dim 标记 As Zhu_SZ = Nothing

    Public Overrides Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)

        If e.Button = Windows.Forms.MouseButtons.Right Then
            LayersSelectUp()
            cad_draw.BaseTool = New QiangTooL1(Me.CAD_Draw)
        End If

        ' Each left click drops the mark being dragged. It attaches a fresh Zhu_SZ only when
        ' exactly one shape was hit and it is a QZhu, which replaces that QZhu's previous 设置.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            标记 = Nothing
            LayersSelectUp()
            PickUp()
            If CAD_Draw.SeleBaseShape(1) Is Nothing AndAlso TypeOf (CAD_Draw.SeleBaseShape(0)) Is QZhu Then
                DirectCast(CAD_Draw.SeleBaseShape(0), QZhu).设置 = New Zhu_SZ()
                DirectCast(CAD_Draw.SeleBaseShape(0), QZhu).设置.Point = CAD_Draw.MousePoint
                标记 = DirectCast(CAD_Draw.SeleBaseShape(0), QZhu).设置
                标记.Move(0, 0)
            End If

        End If

    End Sub
    ''' <summary>
    ''' The zero-offset Move is repeated after every Point change, as in MouseDown, so the mark
    ''' follows the pointer until the next left click.
    ''' </summary>
    Public Overrides Sub MouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        If 标记 IsNot Nothing Then
            标记.Point = CAD_Draw.MousePoint
            标记.Move(0, 0)
        End If
    End Sub


End Class

Public Class 放置区域
    Inherits ToolBase
    ''' <summary>
    ''' 放置区域
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Sub New(ByVal e As CADDraw.CAD_Draw)
        Me.CAD_Draw = e
        cad_draw.Mstyle = MouseStyle.删除
        cad_draw.EditeString = "选择放置区域第一点"
    End Sub

    ''' <summary>
    ''' The first left click starts the box; the second click decides whether the boxed area becomes
    ''' a new region.
    ''' </summary>
    Public Overrides Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)

        If e.Button = Windows.Forms.MouseButtons.Right Then
            LayersSelectUp()
            cad_draw.BaseTool = New QiangTooL1(Me.CAD_Draw)
        End If

        If e.Button = Windows.Forms.MouseButtons.Left Then

            If cad_draw.BaseShape Is Nothing Then
                LayersSelectUp()
                Dim box As New CADDraw.C_Box(CAD_Draw.MousePoint, CAD_Draw.MousePoint)
                box.Show = CADDraw.DisplayMode.预显示
                CAD_Draw.BaseShape = box
            Else

                Dim box As CADDraw.C_Box = DirectCast(CAD_Draw.BaseShape, CADDraw.C_Box)
                Dim ss As Boolean = True

                ' The new region is rejected if it overlaps any existing rectangle in the 柱大样
                ' layer; the cast requires every item there to be a C_Box.
                For i = 0 To CAD_Draw.Layers(QandZTu.柱大样).Count - 1
                    If box.Rectangle.IntersectsWith(DirectCast(CAD_Draw.Layers(QandZTu.柱大样)(i), CADDraw.C_Box).Rectangle) Then
                        ss = False
                        Exit For
                    End If
                Next
                If ss Then
                    ' Names follow the layer count, e.g. with 2 regions present the new one is
                    ' QandZTu.柱大样 followed by "3".
                    Dim ZZ As Integer = CAD_Draw.Layers(QandZTu.柱大样).Count + 1
                    Dim ZY As New 柱区域(box.StartPoint, box.EndPoint)
                    ZY.Name = QandZTu.柱大样 & ZZ
                    ' The 上接 and 下插 values are copied from the layer collection when the region is
                    ' created.
                    ZY.上接 = DirectCast(CAD_Draw.Layers, QandZTu).柱筋长度
                    ZY.下插 = DirectCast(CAD_Draw.Layers, QandZTu).插筋长度
                    CAD_Draw.Layers(QandZTu.柱大样).Add(ZY)
                End If
                ' The box is cleared whether or not a region was added, so a rejected area is
                ' simply discarded.
                CAD_Draw.BaseShape = Nothing
            End If


        End If

    End Sub

    Public Overrides Sub MouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        If TypeOf CAD_Draw.BaseShape Is CADDraw.C_Box Then
            DirectCast(CAD_Draw.BaseShape, CADDraw.C_Box).EndPoint = CAD_Draw.MousePoint
        End If

    End Sub

End Class

#End Region

Public Class ZhuTooL2
    Inherits CADDraw.ToolBase
    ''' <summary>
    ''' 捉捕类
    ''' </summary>
    ''' <remarks></remarks>
    Public FindPt

    ''' <summary>
    ''' Any leftover CADTU box is removed from the document so it does not carry over from the
    ''' previous tool.
    ''' </summary>
    Sub New(ByVal e As CADDraw.CAD_Draw)
        Me.CAD_Draw = e
        cad_draw.Mstyle = MouseStyle.删除
        cad_draw.EditeString = "选择框选第一点"
        cad_draw.Cursor = 梁分析.Cursor十
        cad_draw.光标1 = cad_draw.Cursor
        If cad_draw.CADTU IsNot Nothing Then
            cad_draw.Document.Remove(cad_draw.CADTU)
            cad_draw.CADTU = Nothing
        End If
    End Sub

    Public Overrides Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Cancelling a box in progress also pops 撤销器, discarding the snapshot SaveCX took when the
        ' box was started.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If cad_draw.CADTU IsNot Nothing Then
                cad_draw.Document.Remove(cad_draw.CADTU)
                cad_draw.CADTU = Nothing
                DirectCast(cad_draw.ParentForm, ZhuForm).撤销器.Pop()
            End If

            SelectUp()
            cad_draw.BaseTool = New ZhuTooL3(Me.CAD_Draw)

        End If

        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' The snapped point is computed before SelectUp and used as the box corner.
            Dim SS = 柱捕捉(CAD_Draw, CAD_Draw.CADTU, FindPt)
            SelectUp()
            ' First click: the snapshot is saved before the box is added to the document, so the
            ' undo state excludes the temporary box.
            If cad_draw.CADTU Is Nothing Then
                cad_draw.CADTU = New C_Box(SS, SS)

                FindPt = Nothing
                DirectCast(cad_draw.ParentForm, ZhuForm).SaveCX()
                cad_draw.Document.Add(cad_draw.CADTU)
            Else
                ' Second click: lines are added inside the rectangle, lengths are recomputed on
                ' the 柱大样 document, and the box is removed.
                Dim BOXF As RectangleF = DirectCast(cad_draw.CADTU, C_Box).Rectangle
                AddGLine(CAD_Draw, BOXF)
                DirectCast(CAD_Draw.Document, 柱大样).SetLength()
                cad_draw.Document.Remove(cad_draw.CADTU)
                cad_draw.CADTU = Nothing
            End If
        End If

    End Sub

    Public Overrides Sub MouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)

    End Sub

    ''' <summary>
    ''' The free corner follows the snapped point rather than the raw mouse position.
    ''' </summary>
    Public Overrides Sub MouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        If cad_draw.CADTU IsNot Nothing Then
            cad_draw.CADTU.向1点 = 柱捕捉(CAD_Draw, CAD_Draw.CADTU, Nothing)
        End If
    End Sub

End Class

Public Class ZhuTooL3

    '柱子移动画线


    Inherits CADDraw.ToolBase
    ''' <summary>
    ''' Shapes that KeyDown nudges together in steps of 1.
    ''' </summary>
    Dim Find As New List(Of CADDraw.BaseShape)
    ''' <summary>
    ''' Remembers the last clicked K_Texttext, so a second consecutive click on the same text opens
    ''' its editor.
    ''' </summary>
    Dim Text = Nothing

    Sub New(ByVal e As CADDraw.CAD_Draw)
        Me.CAD_Draw = e
        cad_draw.Mstyle = MouseStyle.删除
        cad_draw.EditeString = ""
        cad_draw.Cursor = 梁分析.Cursor十
        cad_draw.光标1 = cad_draw.Cursor
        If cad_draw.CADTU IsNot Nothing Then
            cad_draw.Document.Remove(cad_draw.CADTU)
            cad_draw.CADTU = Nothing
        End If
    End Sub

    Public Overrides Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)

        Dim PPX As Panel = cad_draw.Parent
        ' The parent Panel holds this control's pop-ups, named after it: _Panel1 (上接, 下插 of a
        ' bar) and _Panel2 (箍 of a stirrup or tie), as ZhuForm's designer makes them.
        Dim PPA As Panel = PPX.Controls(cad_draw.Name & "_Panel1")
        Dim PPB As Panel = PPX.Controls(cad_draw.Name & "_Panel2")
        Dim textB As TextBox = PPA.Controls(PPA.Name & "_上")
        Dim textc As TextBox = PPA.Controls(PPA.Name & "_下")
        Dim Texta As TextBox = PPB.Controls(PPB.Name & "_箍")


        ' Every button press first clears and hides both pop-ups, so any click dismisses an open
        ' editor; Tag holds the shape being edited.
        textB.Tag = Nothing
        textc.Tag = Nothing
        Texta.Tag = Nothing
        textB.Text = ""
        textc.Text = ""
        Texta.Text = ""
        PPA.Visible = False
        PPB.Visible = False

        If e.Button = Windows.Forms.MouseButtons.Right Then

            ' Right click acts on the current selection without picking. A GPoint opens the bar
            ' panel with 上接 and 下插; GGujin and GLagou open the 箍 panel with GuLab.Text3. Anything
            ' else removes a pending CADTU box.
            If TypeOf (CAD_Draw.SeleBaseShape(0)) Is GPoint Then
                PPA.Left = e.X
                PPA.Top = e.Y
                textB.Text = DirectCast(CAD_Draw.SeleBaseShape(0), GPoint).上接
                textc.Text = DirectCast(CAD_Draw.SeleBaseShape(0), GPoint).下插
                textB.Tag = CAD_Draw.SeleBaseShape(0)
                textc.Tag = CAD_Draw.SeleBaseShape(0)
                PPA.Visible = True

            ElseIf TypeOf (CAD_Draw.SeleBaseShape(0)) Is GGujin Then
                PPB.Left = e.X
                PPB.Top = e.Y
                Texta.Text = DirectCast(CAD_Draw.SeleBaseShape(0), GGujin).GuLab.Text3
                Texta.Tag = CAD_Draw.SeleBaseShape(0)
                PPB.Visible = True
            ElseIf TypeOf (CAD_Draw.SeleBaseShape(0)) Is GLagou Then
                PPB.Left = e.X
                PPB.Top = e.Y
                Texta.Text = DirectCast(CAD_Draw.SeleBaseShape(0), GLagou).GuLab.Text3
                Texta.Tag = CAD_Draw.SeleBaseShape(0)
                PPB.Visible = True
            Else
                If cad_draw.CADTU IsNot Nothing Then
                    cad_draw.Document.Remove(cad_draw.CADTU)
                    cad_draw.CADTU = Nothing
                End If
            End If
        End If


        ' Only the first two selection slots are checked for K_Texttext, by type name. Clicking
        ' the same text twice in a row puts its StringBox on the canvas, focused with all text
        ' selected. If no text is hit, DD stays True and Text is reset, so the two clicks must be
        ' consecutive.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            SelectUp()
            SelectOut()
            Dim DD As Boolean = True
            For i = 0 To 1
                If CAD_Draw.SeleBaseShape(i) IsNot Nothing Then
                    If CAD_Draw.SeleBaseShape(i).GetType().Name = "K_Texttext" Then
                        If CAD_Draw.SeleBaseShape(i).Equals(Text) Then
                            Dim Tb As TextBox = CAD_Draw.SeleBaseShape(i).StringBox
                            CAD_Draw.Controls.Add(Tb)
                            CAD_Draw.SetControl()
                            Tb.Focus()
                            Tb.SelectAll()
                        Else
                            Text = CAD_Draw.SeleBaseShape(i)
                        End If
                        DD = False
                        Exit For
                    End If
                End If
            Next
            If DD Then Text = Nothing
        End If

    End Sub

    Public Overrides Sub MouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If TypeOf (CAD_Draw.SeleBaseShape(0)) Is GPoint Then
                Dim G1 As GPoint = DirectCast(CAD_Draw.SeleBaseShape(0), GPoint)

                ' Releasing more than 20 × ZoomNum from the selected point toggles its Length,
                ' e.g. 25 away with ZoomNum 1 toggles and 15 does not; the selection is then
                ' cleared and redrawn.
                If Geometry.GetLength(CAD_Draw.MousePoint, G1.Point) > 20 * CAD_Draw.ZoomNum Then
                    G1.Length = Not G1.Length
                    CAD_Draw.SeleBaseShape(0) = Nothing
                    CAD_Draw.SeleBaseShape(1) = Nothing
                    Text = Nothing
                    G1.Show = CADDraw.DisplayMode.标准
                    CAD_Draw.DrawShap()
                End If
            End If
        End If
    End Sub

    Public Overrides Sub MouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        If cad_draw.CADTU IsNot Nothing Then
            ' Unlike ZhuTooL2, the free corner follows the raw mouse point without snapping.
            cad_draw.CADTU.向1点 = CAD_Draw.MousePoint
        End If
    End Sub

    ''' <summary>
    ''' Arrow keys move a selected GLine by 10, with Up as +Y.
    ''' </summary>
    Public Overrides Sub KeyDown(ByVal e As System.Windows.Forms.Keys)

        If TypeOf CAD_Draw.SeleBaseShape(0) Is GLine Then
            Dim G1 As GLine = CAD_Draw.SeleBaseShape(0)
            Dim P1 As PointF = G1.Line.SPoint
            Dim P2 As PointF = G1.Line.EPoint

            ' H keeps the line's original position so nearby points can be found after the line
            ' has moved.
            Dim H As New X_Line(P1, P2)
            '移动
            Dim JLX As Single = 0
            Dim JLY As Single = 0
            Select Case e
                Case Keys.Left
                    JLX = -10
                Case Keys.Right
                    JLX = 10
                Case Keys.Up
                    JLY = 10
                Case Keys.Down
                    JLY = -10
            End Select

            ' A vertical line ignores Up/Down and a horizontal one ignores Left/Right, so a line
            ' only slides across itself. E.g. for (0,0)-(0,100), Up moves nothing and Right moves
            ' it to x=10; a zero-length line never moves.
            If G1.Line.X1 = G1.Line.X2 Then
                JLY = 0
            End If

            If G1.Line.Y1 = G1.Line.Y2 Then
                JLX = 0
            End If

            G1.Move(JLX, JLY)
            For i = 0 To CAD_Draw.Document.Count - 1
                If TypeOf CAD_Draw.Document(i) Is GLine And Not CAD_Draw.Document(i).Equals(G1) Then
                    Dim G2 As GLine = CAD_Draw.Document(i)
                    ' Endpoints of other lines that exactly equal the old P1 or P2 shift by the
                    ' same offset, keeping joined lines connected; the comparison is exact, so
                    ' near-misses stay behind.
                    If (((G2.Line.X1 = P1.X And G2.Line.Y1 = P1.Y) Or (G2.Line.X1 = P2.X And G2.Line.Y1 = P2.Y))) Then
                        With G2
                            .Line.X1 = .Line.X1 + JLX
                            .Line.Y1 = .Line.Y1 + JLY
                        End With
                    End If

                    If (((G2.Line.X2 = P1.X And G2.Line.Y2 = P1.Y) Or (G2.Line.X2 = P2.X And G2.Line.Y2 = P2.Y))) Then
                        With G2
                            .Line.X2 = .Line.X2 + JLX
                            .Line.Y2 = .Line.Y2 + JLY
                        End With
                    End If

                End If
                If TypeOf CAD_Draw.Document(i) Is GPoint Then
                    Dim GP As GPoint = CAD_Draw.Document(i)
                    Dim PT = H.RecentlyPt(GP.Point)
                    ' Points within 30 of the nearest point on the original line move with it;
                    ' this distance is not scaled by ZoomNum.
                    If Geometry.GetLength(PT, GP.Point) <= 30 Then GP.Move(JLX, JLY)
                End If
            Next
        End If

        ' Shapes in Find move 1 unit per key press, using the same direction signs as the line
        ' move.
        If Find.Count > 0 Then
            Dim X = 0.0F
            Dim Y = 0.0F
            Select Case e
                Case Keys.Left
                    X = -1
                Case Keys.Right
                    X = 1
                Case Keys.Up
                    Y = 1
                Case Keys.Down
                    Y = -1
            End Select

            For i = 0 To Find.Count - 1
                Find(i).Move(X, Y)
            Next
        End If

    End Sub


End Class

Public Class ZhuTooL5
    Inherits CADDraw.ToolBase

    ''' <summary>
    ''' Only sets the cursor and a blank prompt; with no overrides in this class, mouse and key
    ''' handling falls to ToolBase.
    ''' </summary>
    Sub New(ByVal e As CADDraw.CAD_Draw)
        Me.CAD_Draw = e
        cad_draw.Mstyle = MouseStyle.删除
        cad_draw.EditeString = ""
        cad_draw.Cursor = 梁分析.Cursor十
        cad_draw.光标1 = cad_draw.Cursor
    End Sub


End Class
