' Models one 跨 as a CAD shape. It has a rectangle and five text slots in Controls(0..5), placed
' between optional neighbouring 柱 objects Left and Right, plus any labels on the 验标 layer added
' after slot 5. Points picked in CAD X are turned into text in a slot or into a label by comparing
' them with Lcad_pt and Rcad_pt. The read-only properties parse the slot text with the BiaoZhuSB
' parsers and fall back to a neighbour's slot or to 梁分析 defaults. AutoCAD_Draw sends the
' rectangle, the slot text and the bracketed labels to a late-bound model space.
Imports System.Text.RegularExpressions
Imports CadApplication
Imports 梁分析
<Serializable()> _
Partial Public Class 跨
    Inherits CADDraw.BaseShape
    ''' <summary>
    ''' Nothing means this side has no neighbour, which changes the hit ranges, the slot choice and
    ''' the reinforcement fallbacks below.
    ''' </summary>
    Public Left As 柱
    Public Right As 柱
    Public IDname As New CAD_Text("1", 120, 0, "100", 1, "", 0)
    ''' <summary>
    ''' CAD X coordinates of this 跨's ends, compared against picked points by SetCadText and
    ''' SetYanBao.
    ''' </summary>
    Public Lcad_pt As Single
    Public Rcad_pt As Single
    ''' <summary>
    ''' Labels are told apart from the six fixed slots only by layer, so the indexes 0 to 5 used
    ''' everywhere stay fixed.
    ''' </summary>
    Public ReadOnly Property YanBaoCyvatixS As IEnumerable(Of CADDraw.BaseShape)
        Get
            Return (From Te In Controls Where Te.Layer = "验标")
        End Get
    End Property
    ''' <summary>
    ''' Accepts pt when it lies strictly inside Lcad_pt minus the left allowance and Rcad_pt plus
    ''' the right allowance. For example, Lcad_pt 5000, Rcad_pt 11000 and two neighbours of width
    ''' 400 give 4600 to 11200. Returns True for any ik once pt is in range, even when ik matches no
    ''' case.
    ''' </summary>
    Public Function SetCadText(ByVal pt As Single, ByVal txt As String, ik As Integer) As Boolean
        Dim ua As Boolean = False
        Dim leftX, rightX As Single
        leftX = Lcad_pt
        rightX = Rcad_pt
        Dim jzL As Single = 1000
        ' With no neighbour the range is widened by a fixed 1000. The left side uses the full
        ' neighbour width, while the right side uses only half.
        If Left Is Nothing Then leftX -= jzL Else leftX -= Left.Width
        If Right Is Nothing Then rightX += jzL Else rightX += Right.Width / 2

        If pt > leftX And pt < rightX Then
            Select Case ik
                Case 0
                    ' With both neighbours, the midpoint splits the span: Lcad_pt 5000 and Width
                    ' 6000 give 8000, so pt 7000 writes slot 1 and pt 9000 writes slot 2.
                    If Left IsNot Nothing And Right IsNot Nothing Then
                        Dim px As Single = Lcad_pt + Width / 2

                        If pt < px Then CType(Controls(1), CAD_Text).Text = txt Else CType(Controls(2), CAD_Text).Text = txt

                    Else
                        ' These two checks are independent, so a 跨 with neither neighbour gets txt
                        ' in both slots 1 and 2.
                        If Left Is Nothing Then CType(Controls(2), CAD_Text).Text = txt
                        If Right Is Nothing Then CType(Controls(1), CAD_Text).Text = txt

                    End If
                ' ik 1 and ik 2 append a new line instead of replacing, so repeated picks
                ' accumulate in slots 5 and 4.
                Case 1
                    With CType(Controls(5), CAD_Text)
                        .Text += 自定义常量单元.回车符 + txt
                    End With
                Case 2
                    With CType(Controls(4), CAD_Text)
                        .Text += 自定义常量单元.回车符 + txt
                    End With
            End Select
            ua = True
        End If
        Return ua
    End Function
    Public Function SetYanBao2(ByVal px As Single, ByVal STxt As String) As Boolean
        Dim ua As Boolean = False
        Dim l As Single = Lcad_pt
        Dim cyvatixKAdd As IEnumerable(Of CADDraw.BaseShape) = YanBaoCyvatixS.OrderBy(Function(te) CType(te, CAD_Text).InsertionPoint.X)


        For di As Integer = 0 To cyvatixKAdd.Count - 1
            Dim cc = CType(cyvatixKAdd(di), CAD_Text)
            ' Maps the label's drawing X into CAD X by shifting from LPoint(0) to Lcad_pt; e.g.
            ' Lcad_pt 5000, LPoint(0) 200 and label X 1200 give 6000, so points below 7100 hit it.
            ' The first label in X order that passes wins.
            Dim iosp As Single = l + cc.InsertionPoint.X - LPoint(0)
            If px < iosp + 1100 Then
                cc.Text = STxt
                ua = True
                Exit For
            End If

        Next
        ' Stays False when there are no labels or px lies past every label's threshold.
        Return ua
    End Function
    ''' <summary>
    ''' Only pt(0) is range-checked. A one-element array adds a short "型" label, and two elements
    ''' add a label spanning both points.
    ''' </summary>
    Public Function SetYanBao(ByVal pt() As Single) As Boolean
        Dim ua As Boolean = False
        Dim leftX, rightX As Single
        leftX = Lcad_pt
        rightX = Rcad_pt
        If pt(0) > leftX And pt(0) < rightX Then
            ua = True
            If UBound(pt) = 0 Then
                ' Converts CAD X to drawing X relative to LRPoint(0), then shifts it 100 to the
                ' right.
                Dim px As Single = LRPoint(0) + pt(0) - Lcad_pt + 100
                AddYanBao(200, px, "型")
            Else
                ' Example: LRPoint(0) 200, Lcad_pt 5000 and pt {7000, 6000} give len 1000 and a
                ' centre nx of 200 + 6000 - 5000 + 500 = 1700.
                Dim len As Integer = Math.Abs(pt(1) - pt(0))
                Dim nx As Single = LRPoint(0) + Math.Min(pt(0), pt(1)) - Lcad_pt + len / 2
                AddYanBao(len, nx, 梁分析.设置.YanBao)

            End If
        End If
        Return ua
    End Function
    ''' <summary>
    ''' An empty txt adds nothing. L is kept in Tag1 and later becomes the bracket length drawn by
    ''' AutoCAD_Draw.
    ''' </summary>
    Public Sub AddYanBao(ByVal L As Integer, nx As Single, txt As String)

        Dim labTxt As CAD_Text
        If txt <> "" Then
            labTxt = New CAD_Text(txt, 120, 0, "100", 1, "", 1)

            labTxt.Layer = "验标"
            labTxt.InsertionPoint.X = nx
            labTxt.Tag1 = L

            labTxt.Trim = True
            labTxt.PenColor = Color.Yellow
            AddHandler labTxt.FistDrawText, AddressOf FistDrawText
            ' Wiring onSetText lets a label disappear once its text is cleared.
            AddHandler labTxt.onSetText, AddressOf YanBaoSetText

            Controls.Add(labTxt)
        End If

    End Sub
    ''' <summary>
    ''' Removes every label whose text is empty, not only the sender.
    ''' </summary>
    Public Sub YanBaoSetText(ByVal serder As Object)
        Dim cc As CAD_Text

        ' Walks backward because removing a label shifts the later entries of YanBaoCyvatixS.
        For i As Integer = YanBaoCyvatixS.Count - 1 To 0 Step -1
            cc = CType(YanBaoCyvatixS(i), CAD_Text)
            If cc.Text = "" Then Controls.RemoveAll(Function(Te) Te Is cc)
        Next
    End Sub



    Public Sub New(ByVal w As Single)
        MyBase.New()
        ' The order of these Add calls fixes the slot indexes: 0 rectangle, 1 and 2 the two side
        ' texts, 3 the width, 4 and 5 the multiline texts.
        Controls = New List(Of CADDraw.BaseShape)
        Controls.Add(New CADDraw.C_Rectangle)
        Dim tView As New CAD_Text("", 140, 0, "100", 0, "UNREADABLE_1", 0)
        tView.FUCase = AddressOf BiaoZhuSB.CText_2
        Controls.Add(tView)
        Dim tView1 As New CAD_Text("", 140, 0, "100", 2, "UNREADABLE_1", 0)

        tView1.FUCase = AddressOf BiaoZhuSB.CText_2
        Controls.Add(tView1)
        Controls.Add(New CAD_Text(CStr(w), 140, 0, "100", 1, "UNREADABLE_2", 0))
        CType(Controls(3), CAD_Text).PenColor = Drawing.Color.Fuchsia

        Dim gj As New CAD_Text("", 140, 0, "100", 1, "UNREADABLE_3", 0)
        gj.FUCase = AddressOf BiaoZhuSB.CText_4
        gj.Multiline = True
        Controls.Add(gj)
        Dim gj2 As New CAD_Text("", 140, 0, "100", 1, "UNREADABLE_4", 0)
        gj2.Multiline = True
        gj2.FUCase = AddressOf BiaoZhuSB.CText_3
        Controls.Add(gj2)
        CType(Controls(3), CAD_Text).Text = w
        CType(Controls(0), CadApplication.CADDraw.C_Rectangle).PenColor = Drawing.Color.Aqua
        IDname.Format(1) = 1

    End Sub
    ''' <summary>
    ''' Hit-testing uses only the rectangle, so text outside it is not clickable.
    ''' </summary>
    Public Overrides Function IntersectsWith(rect As System.Drawing.RectangleF) As Boolean
        Return (CType(Controls(0), CadApplication.CADDraw.C_Rectangle).Rect.IntersectsWith(rect))
    End Function
    ''' <summary>
    ''' Always False, so enclosing selection never picks this shape.
    ''' </summary>
    Public Overrides Function SurroundedBy(rect As System.Drawing.RectangleF) As Boolean
        Return False
    End Function
    Public Property ID As Integer
        Get
            ' Val yields 0 for non-numeric text.
            Return Val(IDname.Text)
        End Get
        Set(ByVal value As Integer)
            IDname.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Fallback chain: parse slot 1, then slot 2 of Left.Left, then 上中筋. A parse counts only when
    ''' its Sum is positive. Returns Nothing when there is no Left.
    ''' </summary>
    Public ReadOnly Property 上左筋
        Get
            Dim rS As Object = Nothing
            If Left Is Nothing = False Then
                Dim i As CAD_Text = Controls(1)
                Dim newS As String = i.Text
                If newS <> Nothing Then

                    Dim gjp As New BiaoZhuSB.GjingP(newS, False)
                    If gjp.Sum > 0 Then rS = gjp
                End If
                If rS Is Nothing Then
                    If Left.Left Is Nothing = False AndAlso CType(Left.Left.Controls(2), CAD_Text).Text <> Nothing Then

                        Dim newS2 As String = CType(Left.Left.Controls(2), CAD_Text).Text
                        Dim gk As New BiaoZhuSB.GjingP(newS2, False)
                        If gk.Sum > 0 Then rS = gk
                    End If
                End If

                If rS Is Nothing Then rS = 上中筋


            End If
            Return rS
        End Get
    End Property
    Public ReadOnly Property 上中筋
        Get
            Dim rS As Object = Nothing
            ' Requires at least one neighbour. Returns Nothing for empty text or a zero Sum.
            If Left Is Nothing = False Or Right Is Nothing = False Then
                Dim i As CAD_Text = Controls(4)
                Dim newS As String = i.Text
                If newS <> Nothing Then

                    Dim gjp As New BiaoZhuSB.GjingP(newS, False)
                    If gjp.Sum > 0 Then rS = gjp
                End If
            End If
            Return rS
        End Get
    End Property
    ''' <summary>
    ''' Mirrors 上左筋, using slot 2, then slot 1 of Right.Right, then 上中筋.
    ''' </summary>
    Public ReadOnly Property 上右筋
        Get
            Dim rS As Object = Nothing
            If Right Is Nothing = False Then
                Dim i As CAD_Text = Controls(2)

                Dim newS2 As String = i.Text
                If newS2 <> Nothing Then
                    Dim gjp2 As New BiaoZhuSB.GjingP(newS2, False)
                    If gjp2.Sum > 0 Then rS = gjp2
                End If
                If rS Is Nothing Then
                    If Right.Right Is Nothing = False AndAlso CType(Right.Right.Controls(1), CAD_Text).Text <> Nothing Then

                        Dim newS3 As String = CType(Right.Right.Controls(1), CAD_Text).Text
                        Dim gk As New BiaoZhuSB.GjingP(newS3, False)
                        If gk.Sum > 0 Then rS = gk
                    End If

                End If


                If rS Is Nothing Then rS = 上中筋

            End If
            Return rS
        End Get
    End Property
    Public ReadOnly Property 梁高 As Integer
        Get
            Dim hkstr = CType(Controls(5), CAD_Text).Text
            Dim h As Single
            Dim ck As New BiaoZhuSB.Jiemian(hkstr)

            With ck
                h = .H
            End With

            ' Comparing a Single to Nothing tests for 0, so an unparsed height falls back to the
            ' shared default. The same holds in the width and height properties below.
            If h = Nothing Then h = 梁分析.集注.梁高
            Return h


        End Get
    End Property
    Public ReadOnly Property 梁高2 As Integer
        Get

            Dim hkstr = CType(Controls(5), CAD_Text).Text
            Dim ck As New BiaoZhuSB.Jiemian(hkstr)

            ' Takes the smaller of H1 and H2. A zero result falls back first to H and then to the
            ' shared default.
            Dim hzj As Single = Math.Min(ck.H1, ck.H2)
            If hzj = Nothing Then hzj = ck.H
            If hzj = Nothing Then hzj = 梁分析.集注.梁高
            Return hzj

        End Get
    End Property
    Public ReadOnly Property 箍高 As Integer()
        Get
            Dim h As Integer()
            Dim hkstr = CType(Controls(5), CAD_Text).Text
            Dim ck As New BiaoZhuSB.Jiemian(hkstr)

            h = {ck.H1, ck.H2}
            ' Only H decides the fallback, so a non-zero H with zero H1 or H2 still returns those
            ' zeros.
            If ck.H = 0 Then h = 梁分析.集注.箍高

            Return h


        End Get
    End Property
    Public ReadOnly Property 梁宽 As Integer
        Get
            Dim hkstr = CType(Controls(5), CAD_Text).Text
            Dim h As Single
            Dim ck As New BiaoZhuSB.Jiemian(hkstr)

            With ck
                h = .W
            End With

            If h = Nothing Then h = 梁分析.集注.梁宽
            Return h
        End Get
    End Property
    Public ReadOnly Property 标高 As Single
        Get
            Dim hp As Single = 0

            Dim txtP As String = CType(Controls(4), CAD_Text).Text
            Dim gjp As New BiaoZhuSB.GjingP(txtP, False)
            ' Takes the first signed number ending in ".00" in slot 4 and scales it by 1000. For
            ' example, "-1.00" gives -1000 and "3.005" gives 3000, while "2.50" does not match and
            ' gives 0.
            Dim hk As String = "-?\d+\.00"
            If Regex.IsMatch(txtP, hk) Then
                Dim m As Match = Regex.Match(txtP, hk)
                hp = Val(m.Value)
            End If
            Return hp * 1000
        End Get
    End Property
    Public ReadOnly Property 底筋
        Get
            Dim rS As Object = Nothing

            Dim i As CAD_Text = Controls(5)
            Dim newS As String = i.Text
            If newS <> Nothing Then
                Dim gj As New BiaoZhuSB.Gjing(newS, True)
                Dim gjp As New BiaoZhuSB.GjingP(newS, True)
                ' Nothing unless slot 5 parses to a positive Sum.
                If gjp.Sum > 0 Then rS = gjp
            End If

            Return rS
        End Get
    End Property
    Public ReadOnly Property 腰筋
        Get
            Dim newS As String
            Dim rS As Object = Nothing
            newS = CType(Controls(5), CAD_Text).Text
            If newS <> Nothing Then
                Dim gj As New BiaoZhuSB.Gjing(newS, True)
                If gj.ZJ > 0 Then
                    ' A parsed size without a count gets a count from the height.
                    If gj.SL = Nothing Then gj.SL = 梁分析.设置.GetSLyao(梁高)
                    rS = gj
                End If


            End If

            ' Fallback order: the shared 梁分析.腰筋 when its SL is positive, then the size-based
            ' lookup, then FubanYJ.
            If rS Is Nothing Then
                If 梁分析.腰筋.SL > 0 Then
                    rS = 梁分析.腰筋

                Else
                    rS = 梁分析.设置.Get腰筋(梁宽, 梁高)
                    If rS Is Nothing Then
                        rS = 梁分析.设置.FubanYJ(梁高)
                    End If
                End If
            End If
            Return rS
        End Get
    End Property
    Public ReadOnly Property 箍筋
        Get

            Dim rS As Object = Nothing

            Dim i As CAD_Text = Controls(5)
            Dim newS As String = i.Text
            If newS <> Nothing Then
                Dim gu As New BiaoZhuSB.Gujing(newS, True)
                If gu.ZJ > 0 Then
                    rS = gu

                End If

            End If


            ' Fallback order: the parsed slot 5 when ZJ is positive, then the shared 集注 value,
            ' then a lookup keyed on width, height and neighbour type.
            If rS Is Nothing Then
                rS = 梁分析.集注.箍筋
            End If

            If rS Is Nothing Then
                Dim k1 As String = "", kz As String = ""
                ' Uses Left's type, or Right's when Left is missing. The flag string is added when
                ' either side is missing.
                If Left IsNot Nothing Then k1 = Left.类型 Else If Right IsNot Nothing Then k1 = Right.类型

                If Left Is Nothing Or Right Is Nothing Then kz &= "端支座及梁宽梁高无"


                rS = 梁分析.设置.Get箍筋(梁宽, 梁高, {k1, kz})
            End If
            Return rS
        End Get
    End Property
    Public Property Width As Single
        Get
            Return CType(Controls(0), CadApplication.CADDraw.C_Rectangle).Width
        End Get
        Set(ByVal value As Single)
            ' Keeps the width label in slot 3 in step with the rectangle.
            CType(Controls(0), CadApplication.CADDraw.C_Rectangle).Width = value
            CType(Controls(3), CAD_Text).Text = value
        End Set
    End Property
    Public ReadOnly Property LPoint As Single()
        Get
            Dim ua(1) As Single
            ' Without a Left neighbour the origin is the fixed point {200, 4800}.
            If Left Is Nothing Then
                ua(0) = 200
                ua(1) = 4800
            Else
                ua = Left.RPoint

            End If
            Return ua
        End Get
    End Property

    Public ReadOnly Property RPoint As Single()
        Get
            Dim l As Single() = LPoint

            ' Shifts only X. With no Left and Width 6000 this gives {6200, 4800}.
            l(0) += Width
            Return l
        End Get
    End Property
    Public ReadOnly Property LRPoint As Single()
        Get

            ' Returns {left X, left Y, right X, right Y less the width}, where a width of 0 counts
            ' as 200. For example, 梁宽 300 gives a fourth value of 4500.
            Return {LPoint(0), LPoint(1), RPoint(0), RPoint(1) - (If(梁宽 = 0, 200, 梁宽))}
        End Get
    End Property
    ''' <summary>
    ''' Raw text access by Controls index. Only indexes 1 to 5 and the labels are CAD_Text.
    ''' </summary>
    Default Public Property BaZhu(ByVal i As Integer) As String
        Get
            Return CType(Controls(i), CAD_Text).Text
        End Get
        Set(value As String)
            CType(Controls(i), CAD_Text).Text = value
        End Set
    End Property
    ''' <summary>
    ''' Offsets every drawing coordinate by Xf and Yf. Slot 3 is not emitted.
    ''' </summary>
    Public Overloads Sub AutoCAD_Draw(ModelSpace As Object, Xf As Single, Yf As Single)

        Dim rect As Drawing.RectangleF = CType(Controls(0), CADDraw.C_Rectangle).Rect

        Dim pline As Object
        ' Holds four x,y pairs in order: (X,Y), (X,Bottom), (Right,Bottom), (Right,Y). Closing the
        ' polyline completes the rectangle.
        Dim ptsi(7) As Double
        ptsi(0) = rect.X + Xf
        ptsi(1) = rect.Y + Yf

        ptsi(2) = rect.X + Xf
        ptsi(3) = rect.Bottom + Yf

        ptsi(4) = rect.Right + Xf
        ptsi(5) = rect.Bottom + Yf

        ptsi(6) = rect.Right + Xf
        ptsi(7) = rect.Y + Yf

        pline = ModelSpace.AddPolyline(ptsi)

        With pline
            .Closed = True
            .color = 4
            .lineweight = 0
        End With
        With ModelSpace
            .AddLine({ptsi(2), ptsi(3), 0}, {ptsi(4), ptsi(5), 0}, {ptsi(2), ptsi(3) + 1000, 0}, 0)

        End With
        With CType(Controls(1), CAD_Text)


            If .Text <> "" Then
                ' Slots 1 and 2 are drawn 150 below their insertion point with different alignment
                ' arguments, 0 and 2.
                AutoCADopen.AcadDrawText(AutoCADopen.转符2(.Text), .InsertionPoint.X + Xf, .InsertionPoint.Y + Yf - 150, 200, 0, 0)

            End If

        End With
        With CType(Controls(2), CAD_Text)


            If .Text <> "" Then

                AutoCADopen.AcadDrawText(AutoCADopen.转符2(.Text), .InsertionPoint.X + Xf, .InsertionPoint.Y + Yf - 150, 200, 0, 2)

            End If

        End With
        With CType(Controls(4), CAD_Text)
            If .Text <> "" Then
                ' Writes each line separately, stepping down 200. Slot 5 starts 200 lower than
                ' slot 4.
                Dim lines() As String = Split(AutoCADopen.转符2(.Text), 回车)
                Dim nx As Single = .InsertionPoint.X + Xf
                Dim ny As Single = .InsertionPoint.Y + Yf

                For i = 0 To lines.Length - 1
                    AutoCADopen.AcadDrawText(lines(i), nx, ny, 200, 0, 1)
                    ny -= 200
                Next

            End If

        End With
        With CType(Controls(5), CAD_Text)


            If .Text <> "" Then

                Dim lines() As String = Split(AutoCADopen.转符2(.Text), 回车)
                Dim nx As Single = .InsertionPoint.X + Xf
                Dim ny As Single = .InsertionPoint.Y + Yf - 200

                For i = 0 To lines.Length - 1

                    AutoCADopen.AcadDrawText(lines(i), nx, ny, 200, 0, 1)
                    ny -= 200

                Next
            End If

        End With
        If YanBaoCyvatixS.Count > 0 Then

            Dim tt As CAD_Text
            For i As Integer = 0 To YanBaoCyvatixS.Count - 1

                tt = CType(YanBaoCyvatixS(i), CAD_Text)
                ' Only labels matching digits@digits get a bracket. Other labels, such as "型", are
                ' not drawn.
                If Regex.IsMatch(tt.Text, "\d+@\d+") Then
                    Dim txtHeight, len As Integer, nx, ny As Single
                    len = tt.Tag1
                    txtHeight = rect.Height
                    nx = tt.InsertionPoint.X
                    ny = tt.InsertionPoint.Y

                    Dim gjk(11) As Double
                    ' Six points spread across the label length. With nx 1700, len 1000 and Xf 0,
                    ' the X values are 1000, 1100, 1200, 2200, 2300 and 2400. Y moves from
                    ' rect.Bottom-20 to rect.Y+20 across the middle pair and back.
                    gjk(0) = Xf + nx - len / 2 - 200
                    gjk(1) = rect.Bottom + Yf - 20
                    gjk(2) = gjk(0) + 100
                    gjk(3) = gjk(1)
                    gjk(4) = gjk(2) + 100
                    gjk(5) = rect.Y + Yf + 20
                    gjk(6) = gjk(4) + len
                    gjk(7) = gjk(5)
                    gjk(8) = gjk(6) + 100
                    gjk(9) = gjk(1)
                    gjk(10) = gjk(6) + 200
                    gjk(11) = gjk(1)
                    pline = ModelSpace.AddPolyline(gjk)
                    With pline
                        .color = 1
                        .lineweight = 10
                    End With
                    AutoCADopen.AcadDrawText(AutoCADopen.转符2(tt.Text), nx + Xf, ny + Yf - 75, 150, 0, 1)
                End If
            Next

        End If
    End Sub

End Class
