' Serializable rectangular column region built on C_Box that carries three red labels for the
' upper connection, the lower insertion and the name. Draw adds two cyan captions to the left of
' the 下插 label. Lisp exports the box plus the three labels as AutoLISP text commands at matching
' offsets. The label properties read and write the children by fixed index, so the order in which
' children are added cannot change.
Imports CadApplication.CADDraw
<Serializable()> _
Partial Public Class 柱区域
    Inherits C_Box
    Public Sub New(ByVal S As PointF, ByVal E As PointF)
        MyBase.New(S, E)
        Dim T As CAD_Text = New CAD_Text("上接", 300, 0, "Arial Unicode MS", 0, &HFF0000, 1)
        T.Trim = True
        Dim f0 As New CAD_Text("下插", 300, 0, "Arial Unicode MS", 0, &HFF0000, 1)
        f0.Trim = True
        Dim N As New CAD_Text("0Z", 300, 0, "Arial Unicode MS", 0, &HFF0000, 1)
        N.Trim = True
        ' The accessors read these three labels at indices 2, 3 and 4, so this Add order must stay
        ' as it is.
        Controls.Add(T)
        Controls.Add(f0)
        Controls.Add(N)
        ' Running the size handler once here applies its work to the starting rectangle instead of
        ' waiting for the first size change.
        AddHandler onSizeChanged, AddressOf SChanged
        SChanged(Nothing)
    End Sub

    Public Overrides Sub Draw(ByVal g As System.Drawing.Graphics, ByVal zoom As Single, Optional ByVal Black As Boolean = False)
        MyBase.Draw(g, zoom, Black)
        Dim p As PointF
        p = CType(Controls(3), CAD_Text).InsertionPoint
        ' Both captions are anchored 1000 units left of the 下插 label's insertion point, the second
        ' one 350 units further along Y, with font size 300 scaled by zoom.
        ZGDI.ZGDI.DrawString(g, "操作台板至-基础顶标高", (p.X - 1000) * zoom, (p.Y) * zoom, 300 * zoom, Color.Cyan, 0, , 1)
        ZGDI.ZGDI.DrawString(g, "上同下不同", (p.X - 1000) * zoom, (p.Y + 350) * zoom, 300 * zoom, Color.Cyan, 0, , 1)
        Controls(2).Draw(g, zoom, Black)
        Controls(3).Draw(g, zoom, Black)
        Controls(4).Draw(g, zoom, Black)
    End Sub

    Public Property 上接() As String
        Get
            Return CType(Controls(2), CAD_Text).Text
        End Get
        Set(ByVal value As String)
            CType(Controls(2), CAD_Text).Text = value
        End Set
    End Property

    Public Property 下插() As String
        Get
            Return CType(Controls(3), CAD_Text).Text
        End Get
        Set(ByVal value As String)
            CType(Controls(3), CAD_Text).Text = value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return CType(Controls(4), CAD_Text).Text
        End Get
        Set(ByVal value As String)
            CType(Controls(4), CAD_Text).Text = value
        End Set
    End Property

    Public Function Lisp(ByVal nx As Single, ByVal ny As Single, ByVal TTY As String) As String
        Dim c As String
        c = C_boxLisp(Me, nx, ny)
        Dim x, y As Single
        ' All three exported labels share x = 下插 X − 1000 + nx and step 350 in Y. For example,
        ' insertion (5000,3000) with zero offsets gives x 4000 and y values 3000, 3350 and 3700.
        With CType(Controls(3), CAD_Text).InsertionPoint
            x = .X - 1000 + nx
            y = .Y + ny
        End With
        c += "(command " + ControlChars.Quote + "text " + ControlChars.Quote + ControlChars.Quote + "下插" + ControlChars.Quote + ControlChars.Quote + " 1 " + ControlChars.Quote + "ZG_NOTESTYLE" + ControlChars.Quote + " " & 下插 & " " & x & "," & y & ControlChars.Quote + "C" + ControlChars.Quote + " " & TTY & ControlChars.Quote + ControlChars.Quote + ")"
        c += "(command " + ControlChars.Quote + "text " + ControlChars.Quote + ControlChars.Quote + "上接" + ControlChars.Quote + ControlChars.Quote + " 1 " + ControlChars.Quote + "ZG_NOTESTYLE" + ControlChars.Quote + " " & 上接 & " " & x & "," & y + 350 & ControlChars.Quote + "C" + ControlChars.Quote + " " & TTY & ControlChars.Quote + ControlChars.Quote + ")"
        c += "(command " + ControlChars.Quote + "text " + ControlChars.Quote + ControlChars.Quote + "名" + ControlChars.Quote + ControlChars.Quote + " 1 " + ControlChars.Quote + "ZG_NOTESTYLE" + ControlChars.Quote + " " & Name & " " & x & "," & y + 700 & ControlChars.Quote + "C" + ControlChars.Quote + " " & TTY & ControlChars.Quote + ControlChars.Quote + ")"
        Return c
    End Function
End Class
