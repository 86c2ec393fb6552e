' A movable point shape, drawn as a filled circle with a label. Its X and Y setters raise
' onPointChange so that shapes holding the same GPoint can follow it. The label lives in a
' CAD_Text child at Controls(0) and stays in step with Typ both ways: setting Typ writes the text,
' and the child's onSetText rebuilds Typ from that text.
Imports CadApplication

<Serializable()>
Public Class GPoint
    Inherits CADDraw.BaseShape

    Public Event onPointChange(ByVal P As GPoint)
    Private _X, _Y As Single

    Public sTyp As New BiaoZhuSB.Jb_Zj("")
    Public Property Typ As BiaoZhuSB.Jb_Zj
        Get
            Return sTyp
        End Get
        Set(ByVal value As BiaoZhuSB.Jb_Zj)
            sTyp = value
            ' Requires Controls(0) to be the CAD_Text added by the constructor.
            DirectCast(Me.Controls(0), CAD_Text)._Text = sTyp.Text
        End Set
    End Property
    
    Public isX, isY, Length As Boolean
    Public Shadows Sub setText(t)
        ' Ignores its argument and parses the child's current text.
        Me.Typ = New BiaoZhuSB.Jb_Zj(DirectCast(Me.Controls(0), CAD_Text)._Text)
    End Sub

    Public Shadows 上接 As String = ""
    Public Shadows 下插 As String = ""

    Public Sub New(ByVal nx As Single, ByVal ny As Single)
        ' No handlers are attached yet, so these assignments notify no one.
        X = nx : Y = ny

        PenColor = Color.Violet
        Controls = New List(Of CADDraw.BaseShape)
        Controls.Add(New CAD_Text("", 20, 0, 1068, 1, "", 1))
        AddHandler DirectCast(Me.Controls(0), CAD_Text).onSetText, AddressOf setText

    End Sub
    Public Sub New(ByVal pt As PointF)

        X = pt.X
        Y = pt.Y
        PenColor = Color.Violet
        Controls = New List(Of CADDraw.BaseShape)
        Controls.Add(New CAD_Text("", 20, 0, 1068, 1, "", 1))
        AddHandler DirectCast(Me.Controls(0), CAD_Text).onSetText, AddressOf setText
    End Sub

    Public Property X As Single
        Get
            Return _X
        End Get
        Set(ByVal value As Single)
            _X = value
            RaiseEvent onPointChange(Me)
        End Set
    End Property

    Public Property Y As Single
        Get
            Return _Y
        End Get
        Set(ByVal value As Single)
            _Y = value
            RaiseEvent onPointChange(Me)
        End Set
    End Property

    Public Property Point As PointF
        Get
            Return New PointF(X, Y)
        End Get
        Set(ByVal value As PointF)
            ' Sets X and then Y, so subscribers are notified twice, and the first notification
            ' sees the new X with the old Y. Move behaves the same way.
            X = value.X : Y = value.Y
        End Set
    End Property

    Public Overrides Sub Move(ByVal mox As Single, ByVal moy As Single)
        X = X + mox : Y = Y + moy
    End Sub

    '主筋：半径 15 的圆点（拾取范围），选中、框选中为黄色；旁边写钢筋
    Public Overrides Sub Draw(ByVal g As System.Drawing.Graphics, ByVal zoom As Single, Optional ByVal Black As Boolean = False)
        Using b As New SolidBrush(If(Show = CADDraw.DisplayMode.Select Or Show = CADDraw.DisplayMode.内定点, Color.Yellow, PenColor))
            ' Uses radius 15 in model units, matching the pick circle in IntersectsWith.
            g.FillEllipse(b, (X - 15) * zoom, (Y - 15) * zoom, 30 * zoom, 30 * zoom)
        End Using
        ZGDI.ZGDI.DrawString(g, sTyp.Text, (X + 20) * zoom, (Y + 20) * zoom, 40 * zoom, Color.White, 0, 0, 0, "Arial")
    End Sub

    Public Overrides Function IntersectsWith(ByVal rect As System.Drawing.RectangleF) As Boolean
        ' Circle of radius 15 around the point; any part of the pick box touching it picks it.
        Dim r As New RectangleF(X - 15, Y - 15, 30, 30)
        ' The path is rebuilt from the current X and Y on every call rather than kept from an
        ' earlier position.
        AreaPath = New Drawing2D.GraphicsPath
        AreaPath.AddArc(r, 0, 360)
        If AreaRegion.IsVisible(rect) Then Return True

        Return False
    End Function

    Public Overrides Function SurroundedBy(ByVal rect As System.Drawing.RectangleF) As Boolean
        ' Only the centre has to be inside, so a box that cuts through the circle still surrounds
        ' the point.
        If rect.Contains(Point) Then Return True
        Return False
    End Function
End Class
