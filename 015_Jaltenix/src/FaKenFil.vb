' Models a rectangular pit as three rectangles: WellBox is the plan outline, WellBox1 is the
' bottom box, placed at depth -Height, and WellBox2 is the top box, placed at 0, with four sloped
' faces between them. Geometry members derive planes, plan regions and bottom depths from these
' boxes. GetWang fills Wang_X and Wang_Y with KenCyvatix rows and columns at set spacings across
' the footprint. Draw renders the boxes with GDI+, AutoCAD_Draw sends them to a late-bound model
' space, and GetRow turns the Wang lists into merged table rows. FaBan and all three boxes must be
' assigned before the geometry members are used, and GetWang must run before GetRow or the show2
' drawing.
Imports System.Drawing.Drawing2D
Imports ZGDI
<Serializable> Public Class FaKenFil
    ''' <summary>
    ''' Name reads entry 0 and Height reads entry 1, so the order of the defaults added in the
    ''' constructor matters.
    ''' </summary>
    Public Data As List(Of S_Value)
    ''' <summary>
    ''' Supplies Height, the indexed values 2 and 3 and Tagging(0)/Tagging(1), which the slope and
    ''' labelling code read.
    ''' </summary>
    Public FaBan As FaBanFil
    ''' <summary>
    ''' Outline used for the drawn rectangle, the name position, GPath and TPlane; it is separate
    ''' from the two boxes below.
    ''' </summary>
    Public WellBox As RectangleF
    ''' <summary>
    ''' GetWang's slopes assume WellBox2 encloses WellBox1 on every side, because each run is an
    ''' outer edge subtracted from an inner one.
    ''' </summary>
    Public WellBox1, WellBox2 As WellBox
    ''' <summary>
    ''' Seeds Data with four default entries so Name and Height work before any editing.
    ''' </summary>
    Sub New()
        Data = New List(Of S_Value)
        Data.Add(New S_Value("岩芯", "ZK1"))
        Data.Add(New S_Value("发现厚度", 2870))
        Data.Add(New S_Value("发现井底", 400))
        Data.Add(New S_Value("设计井底", 60))
    End Sub
    ''' <summary>
    ''' 获取发现法步X四边厚度
    ''' </summary>
    Public ReadOnly Property FaBaiTypeX() As FaBaiType
        Get
            Dim H0 As New FaBaiType
            Dim ab, bc As Integer
            ab = FaBan.Height
            bc = FaBan(2)
            ' Example with Height 2870: FaBan.Height 300 and FaBan(2) 200 give 250 > 200, so TType
            ' is {1, 3070}; with FaBan(2) 280 the test fails and TType is {2, 2970, 100}, because
            ' 280-300+100=80 is raised to the minimum of 100.
            If ab - 50 > bc Then H0.TType = {1, Height + bc} Else H0.TType = {2, Height + ab - 200, Math.Max(bc - ab + 100, 100)}
            Return H0
        End Get
    End Property
    ''' <summary>
    ''' Same rule as FaBaiTypeX, but it compares against FaBan(3) instead of FaBan(2).
    ''' </summary>
    Public ReadOnly Property FaBaiTypeY() As FaBaiType
        Get
            Dim H0 As New FaBaiType
            Dim ab, bc As Integer
            ab = FaBan.Height
            bc = FaBan(3)
            If ab - 50 > bc Then H0.TType = {1, Height + bc} Else H0.TType = {2, Height + ab - 200, Math.Max(bc - ab + 100, 100)}
            Return H0
        End Get
    End Property
    ''' <summary>
    ''' Nothing is drawn unless both WellBox1 and WellBox2 are set, and show2 only matters when
    ''' show1 is true because its block sits inside the show1 branch.
    ''' </summary>
    Public Sub Draw(ByVal g As Graphics, ByVal zoom As Single, ByVal show1 As Boolean, ByVal show2 As Boolean)
        If Not WellBox1 Is Nothing And Not WellBox2 Is Nothing Then
            Using p As New Pen(Color.Tomato, 2 * zoom)
                ' The rectangle and the name position are scaled here, while DrawLabel below
                ' receives model coordinates and the zoom separately.
                g.DrawRectangle(p, WellBox.X * zoom, WellBox.Y * zoom, WellBox.Width * zoom, WellBox.Height * zoom)
            End Using
            ZGDI.ZGDI.DrawString(g, Name, (WellBox.X + WellBox.Width / 2) * zoom, (WellBox.Y + WellBox.Height / 2) * zoom, 200 * zoom, Color.DarkOrange, 0, 1, 1, "Arial")
            If show1 Then
                ' A pen width of 0 draws one-pixel lines at any zoom; the four lines join matching
                ' corners of WellBox1 and WellBox2.
                Using pk As New Pen(Color.DeepPink, 0)
                    g.DrawLine(pk, WellBox1.X1 * zoom, WellBox1.Y1 * zoom, WellBox2.X1 * zoom, WellBox2.Y1 * zoom)
                    g.DrawLine(pk, WellBox1.X1 * zoom, WellBox1.Y2 * zoom, WellBox2.X1 * zoom, WellBox2.Y2 * zoom)
                    g.DrawLine(pk, WellBox1.X2 * zoom, WellBox1.Y2 * zoom, WellBox2.X2 * zoom, WellBox2.Y2 * zoom)
                    g.DrawLine(pk, WellBox1.X2 * zoom, WellBox1.Y1 * zoom, WellBox2.X2 * zoom, WellBox2.Y1 * zoom)
                End Using
                ' Dimension chains are drawn if either box is in Dimension mode, not only when
                ' both are.
                If WellBox1.Show = CadApplication.CADDraw.DisplayMode.Dimension Or WellBox2.Show = CadApplication.CADDraw.DisplayMode.Dimension Then
                    Dim V1, V2, V3, VM As Single
                    V1 = WellBox2.X1
                    V2 = WellBox1.X1
                    V3 = WellBox.X
                    ' The horizontal chains run 100 units below the outline's centre line: left
                    ' from WellBox2.X1 to WellBox1.X1 to WellBox.X, and right from WellBox.Right
                    ' out to WellBox2.X2.
                    VM = WellBox.Y + WellBox.Height / 2 + 100
                    ZGDI.ZGDI.DrawLabel(g, V1, VM, V2, VM, zoom)
                    ZGDI.ZGDI.DrawLabel(g, V2, VM, V3, VM, zoom)
                    V1 = WellBox.Right
                    V2 = WellBox1.X2
                    V3 = WellBox2.X2
                    ZGDI.ZGDI.DrawLabel(g, V1, VM, V2, VM, zoom)
                    ZGDI.ZGDI.DrawLabel(g, V2, VM, V3, VM, zoom)
                    V1 = WellBox2.Y1
                    V2 = WellBox1.Y1
                    V3 = WellBox.Y
                    ' The vertical chains use the same three-step pattern on Y, placed 100 units
                    ' left of the outline's centre.
                    VM = WellBox.X + WellBox.Width / 2 - 100
                    ZGDI.ZGDI.DrawLabel(g, VM, V1, VM, V2, zoom)
                    ZGDI.ZGDI.DrawLabel(g, VM, V2, VM, V3, zoom)
                    V1 = WellBox.Y + WellBox.Height
                    V2 = WellBox1.Y2
                    V3 = WellBox2.Y2
                    ZGDI.ZGDI.DrawLabel(g, VM, V1, VM, V2, zoom)
                    ZGDI.ZGDI.DrawLabel(g, VM, V2, VM, V3, zoom)
                End If
                ' Wang_X and Wang_Y stay Nothing until GetWang runs, so the null checks let Draw
                ' run before that.
                If show2 Then
                    If Not Wang_X Is Nothing Then
                        For Each KX As KenCyvatix In Wang_X
                            KX.Draw(g, zoom, False)
                        Next
                    End If
                    If Not Wang_Y Is Nothing Then
                        For Each KY As KenCyvatix In Wang_Y
                            KY.Draw(g, zoom, False)
                        Next
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' 获取/设置孔名称
    ''' </summary>
    Public Property Name() As String
        Get
            Return Data(0).Value
        End Get
        Set(ByVal value As String)
            Data(0).Value = value
        End Set
    End Property
    ''' <summary>
    ''' 获取发现厚度
    ''' </summary>
    Public ReadOnly Property Height() As Single
        Get
            ' Returned as Single from the second Data entry; every depth, slope and plane in this
            ' class scales with it.
            Return Data(1).Value
        End Get
    End Property
    ''' <summary>
    ''' A new path is built on each read, and it is Nothing while WellBox1 is unset, even though
    ''' only WellBox is added.
    ''' </summary>
    Public ReadOnly Property GPath() As GraphicsPath
        Get
            If Not WellBox1 Is Nothing Then
                Dim G As New GraphicsPath
                G.AddRectangle(WellBox)
                Return G
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' 查找所有法步发现点的坐标
    ''' </summary>
    ''' <param name="L">孔心与发现点外移距离</param>
    Public Function FindPy(ByVal L As Single) As List(Of PointF)
        ' Requires WellBox1 to be set, since GPath is otherwise Nothing.
        Dim BL() As PointF = GPath.PathPoints
        Dim list As New List(Of PointF)
        ' Wrapping the last point in front and the first point behind gives every vertex a
        ' previous and a next neighbour.
        list.Add(BL(BL.Length - 1))
        For N As Integer = 0 To BL.Length - 1
            list.Add(BL(N))
        Next
        list.Add(BL(0))
        Dim BL0 As New List(Of PointF)
        For N1 As Integer = 1 To BL.Length
            Dim PX As PointF = list(N1)
            Dim XL As New X_Line(list(N1 - 1), list(N1 + 1))
            Dim Pt As PointF = XL.Middle
            Dim X0 As Single = PX.X, Y0 As Single = PX.Y
            ' If the midpoint of the two neighbours lies inside the path, the vertex is moved away
            ' from it on both axes, otherwise toward it. Example: WellBox (0,0,100,50) with L=10
            ' gives corner (0,0) neighbours (0,50) and (100,0), midpoint (50,25) inside, result
            ' (-10,-10).
            If Me.GPath.IsVisible(Pt) Then
                If X0 < Pt.X Then X0 -= L Else X0 += L
                If Y0 < Pt.Y Then Y0 -= L Else Y0 += L
            Else
                If X0 < Pt.X Then X0 += L Else X0 -= L
                If Y0 < Pt.Y Then Y0 += L Else Y0 -= L
            End If
            BL0.Add(New PointF(X0, Y0))
        Next
        Return BL0
    End Function
    ''' <summary>
    ''' Rebuilds both lists on each call; Jy is the spacing for constant-X columns in Wang_Y and Jx
    ''' for constant-Y rows in Wang_X.
    ''' </summary>
    Public Sub GetWang(ByVal Jx As Integer, ByVal Jy As Integer)
        Wang_X = New List(Of KenCyvatix)
        Wang_Y = New List(Of KenCyvatix)

        Dim Xa1 As Single = WellBox2.X1, Xa2 As Single = WellBox1.X1, Xa4 As Single = WellBox1.X2, Xa3 As Single = WellBox2.X2
        Dim Ya1 As Single = WellBox2.Y1, Ya2 As Single = WellBox1.Y1, Ya4 As Single = WellBox1.Y2, Ya3 As Single = WellBox2.Y2
        ' Xa1/Xa3 and Ya1/Ya3 are WellBox2 edges at z 0, and Xa2/Xa4 and Ya2/Ya4 are WellBox1
        ' edges at z -Height.
        Dim Lx1 As Single = Xa2 - Xa1, Lx2 As Single = Xa3 - Xa4, Ly1 As Single = Ya2 - Ya1, Ly2 As Single = Ya3 - Ya4
        ' Each K is the slope of one face, depth over horizontal run. Example: Height 2870 and run
        ' 1000 give K1 = 2.87, so cos(atan) ≈ 0.329 and sin(atan) ≈ 0.944.
        Dim K1 As Single = Height / Lx1, K2 As Single = Height / Lx2, K3 As Single = Height / Ly1, K4 As Single = Height / Ly2
        Dim Cx1 As Single = System.Math.Cos(System.Math.Atan(K1)), Cx2 As Single = System.Math.Cos(System.Math.Atan(K2)), Cy1 As Single = System.Math.Cos(System.Math.Atan(K3)), Cy2 As Single = System.Math.Cos(System.Math.Atan(K4))
        Dim Sx1 As Single = System.Math.Sin(System.Math.Atan(K1)), Sx2 As Single = System.Math.Sin(System.Math.Atan(K2)), Sy1 As Single = System.Math.Sin(System.Math.Atan(K3)), Sy2 As Single = System.Math.Sin(System.Math.Atan(K4))
        ' The outer edges move inward by 50/sin, about 52.9 in the example above, and the inner
        ' edges by 50/K, about 17.4. Get_X and Get_Y repeat these shifts and must stay in step
        ' with them.
        Xa1 += 50 / Sx1 : Xa3 -= 50 / Sx2 : Ya1 += 50 / Sy1 : Ya3 -= 50 / Sy2
        Xa2 += 50 / K1 : Xa4 -= 50 / K2 : Ya2 += 50 / K3 : Ya4 -= 50 / K4
        ' In plan, the four diagonals join each outer corner to its inner corner; the side loops
        ' intersect their grid lines with these to get A2 and A3.
        Dim X_X1 As New X_Line(Xa1, Ya1, Xa2, Ya2)
        Dim X_X2 As New X_Line(Xa1, Ya3, Xa2, Ya4)
        Dim X_X3 As New X_Line(Xa4, Ya2, Xa3, Ya1)
        Dim X_X4 As New X_Line(Xa4, Ya4, Xa3, Ya3)
        ' Constant-X columns in Wang_Y use the Gjing from Tagging(1), and constant-Y rows in
        ' Wang_X use the one from Tagging(0).
        Dim FB0 As String = "JB" & SHandle.GetGG(FaBan.Tagging(0)), FB3 As String = "JB" & SHandle.GetGG(FaBan.Tagging(1))
        Dim FB0_2 As New BiaoZhuSB.Gjing(FB0, False), FB3_2 As New BiaoZhuSB.Gjing(FB3, False)
        Dim X_N As Single, MM As Single
        ' Left slope: stations start 50 past the shifted top edge with z = -K1*50. Each step of Jy
        ' along the slope adds Jy*cos to X and subtracts Jy*sin from z; with Jy 200 in the
        ' example, that is +65.8 and -188.9.
        X_N = Xa1 + 50 : MM = -K1 * 50
        Do While X_N < Xa2
            Dim Y_Y0 As New KenCyvatix(FB3_2)
            Dim X_Line0 As New X_Line(X_N, Ya1, X_N, Ya3)
            With Y_Y0
                .MF = False
                .M = X_N
                .Z1 = 0
                .Z2 = MM
                .Z3 = 0
                .A1 = Ya1
                .A4 = Ya3
                .A2 = X_Line0.IntersectPt(X_X1).Y
                .A3 = X_Line0.IntersectPt(X_X2).Y
            End With
            ' A station is kept only while its depth stays above the bottom level 50 - Height.
            If Y_Y0.Z2 > 50 - Height Then Wang_Y.Add(Y_Y0)
            X_N += Jy * Cx1 : MM -= Jy * Sx1
        Loop
        ' Flat middle: stations step by plain Jy at the fixed bottom depth and span all four
        ' shifted Y edges.
        X_N = Xa2 + 50 : MM = 50 - Height
        Do While X_N < Xa4
            Dim Y_Y0 As New KenCyvatix(FB3_2)
            With Y_Y0
                .MF = False
                .M = X_N
                .Z1 = 0
                .Z2 = MM
                .Z3 = 0
                .A1 = Ya1
                .A2 = Ya2
                .A3 = Ya4
                .A4 = Ya3
            End With
            Wang_Y.Add(Y_Y0)
            X_N += Jy
        Loop
        ' Right slope mirrors the left one, stepping down from Xa3 toward Xa4 and using the
        ' X_X3/X_X4 diagonals.
        X_N = Xa3 - 50 : MM = -K2 * 50
        Do While X_N > Xa4
            Dim Y_Y0 As New KenCyvatix(FB3_2)
            Dim X_Line0 As New X_Line(X_N, Ya1, X_N, Ya3)
            With Y_Y0
                .MF = False
                .M = X_N
                .Z1 = 0
                .Z2 = MM
                .Z3 = 0
                .A1 = Ya1
                .A4 = Ya3
                .A2 = X_Line0.IntersectPt(X_X3).Y
                .A3 = X_Line0.IntersectPt(X_X4).Y
            End With
            If Y_Y0.Z2 > 50 - Height Then Wang_Y.Add(Y_Y0)
            X_N -= Jy * Cx2 : MM -= Jy * Sx2
        Loop
        Dim Y_N As Single
        ' The constant-Y rows repeat the three-part column scheme along Y, using Jx, K3/K4 and the
        ' X_X1/X_X3 and X_X2/X_X4 diagonals.
        Y_N = Ya1 + 50 : MM = -K3 * 50
        Do While Y_N < Ya2
            Dim X_X0 As New KenCyvatix(FB0_2)
            Dim Y_Line0 As New X_Line(Xa1, Y_N, Xa3, Y_N)
            With X_X0
                .M = Y_N
                .Z1 = 0
                .Z2 = MM
                .Z3 = 0
                .A1 = Xa1
                .A4 = Xa3
                .A2 = Y_Line0.IntersectPt(X_X1).X
                .A3 = Y_Line0.IntersectPt(X_X3).X
            End With
            If X_X0.Z2 > 50 - Height Then Wang_X.Add(X_X0)
            Y_N += Jx * Cy1 : MM -= Jx * Sy1
        Loop
        Y_N = Ya2 + 50 : MM = 50 - Height
        Do While Y_N < Ya4
            Dim X_X0 As New KenCyvatix(FB0_2)
            With X_X0
                .M = Y_N
                .Z1 = 0
                .Z2 = MM
                .Z3 = 0
                .A1 = Xa1
                .A2 = Xa2
                .A3 = Xa4
                .A4 = Xa3
            End With
            Wang_X.Add(X_X0)
            Y_N += Jx
        Loop
        ' Far Y slope, walking down from Ya3; its ends come from the X_X2 and X_X4 diagonals.
        Y_N = Ya3 - 50 : MM = -K4 * 50
        Do While Y_N > Ya4
            Dim X_X0 As New KenCyvatix(FB0_2)
            Dim Y_Line0 As New X_Line(Xa1, Y_N, Xa3, Y_N)
            With X_X0
                .M = Y_N
                .Z1 = 0
                .Z2 = MM
                .Z3 = 0
                .A1 = Xa1
                .A4 = Xa3
                .A2 = Y_Line0.IntersectPt(X_X2).X
                .A3 = Y_Line0.IntersectPt(X_X4).X
            End With
            If X_X0.Z2 > 50 - Height Then Wang_X.Add(X_X0)
            Y_N -= Jx * Cy2 : MM -= Jx * Sy2
        Loop
    End Sub

    ''' <summary>
    ''' 获取法步发现底部平面
    ''' </summary>
    Public ReadOnly Property TPlane() As Plane
        Get
            Dim x As Single = WellBox.X, y As Single = WellBox.Y, W As Single = WellBox.Width, H As Single = WellBox.Height
            ' Horizontal plane through three WellBox corners at depth -(Height - FaBan.Height +
            ' 100); Height 2870 with FaBan.Height 300 gives z = -2670.
            Dim dx As Single = -(Height - FaBan.Height + 100)
            Return New Plane(New Point3(x, y + H, dx), New Point3(x, y, dx), New Point3(x + W, y, dx))
        End Get
    End Property


    ''' <summary>
    ''' Returns the shifted X edges in the order outer-left, inner-left, inner-right, outer-right;
    ''' Plane indexes them in that order.
    ''' </summary>
    Public Function Get_X() As Single()
        Dim Xa1 As Single = WellBox2.X1, Xa2 As Single = WellBox1.X1, Xa4 As Single = WellBox1.X2, Xa3 As Single = WellBox2.X2
        Dim Lx1 As Single = Xa2 - Xa1, Lx2 As Single = Xa3 - Xa4
        Dim K1 As Single = Height / Lx1, K2 As Single = Height / Lx2
        Dim Cx1 As Single = System.Math.Cos(System.Math.Atan(K1)), Cx2 As Single = System.Math.Cos(System.Math.Atan(K2))
        Dim Sx1 As Single = System.Math.Sin(System.Math.Atan(K1)), Sx2 As Single = System.Math.Sin(System.Math.Atan(K2))
        Xa1 += 50 / Sx1 : Xa3 -= 50 / Sx2
        Xa2 += 50 / K1 : Xa4 -= 50 / K2
        Return {Xa1, Xa2, Xa4, Xa3}
    End Function
    ''' <summary>
    ''' Returns the Y edges in the same outer, inner, inner, outer order as Get_X.
    ''' </summary>
    Public Function Get_Y() As Single()
        Dim Ya1 As Single = WellBox2.Y1, Ya2 As Single = WellBox1.Y1, Ya4 As Single = WellBox1.Y2, Ya3 As Single = WellBox2.Y2
        Dim Ly1 As Single = Ya2 - Ya1, Ly2 As Single = Ya3 - Ya4
        Dim K3 As Single = Height / Ly1, K4 As Single = Height / Ly2
        Dim Cy1 As Single = System.Math.Cos(System.Math.Atan(K3)), Cy2 As Single = System.Math.Cos(System.Math.Atan(K4))
        Dim Sy1 As Single = System.Math.Sin(System.Math.Atan(K3)), Sy2 As Single = System.Math.Sin(System.Math.Atan(K4))
        Ya1 += 50 / Sy1 : Ya3 -= 50 / Sy2
        Ya2 += 50 / K3 : Ya4 -= 50 / K4
        Return {Ya1, Ya2, Ya4, Ya3}
    End Function
    ''' <summary>
    ''' 获取哪个面为法步面
    ''' </summary>
    Default Public ReadOnly Property Plane(ByVal i As Integer) As Plane
        Get
            ' Faces 0 to 3 each pass through two shifted bottom corners at z = 50 - Height and one
            ' shifted top corner at z = 0, covering the low-X, high-Y, high-X and low-Y sides in
            ' that order, matching Region 0 to 3.
            Dim X() As Single = Get_X(), Y() As Single = Get_Y(), Z As Single = 50 - Height
            Select Case i
                Case 0
                    Dim p As New Point3(X(1), Y(1), Z), p1 As New Point3(X(1), Y(2), Z), p2 As New Point3(X(0), Y(3), 0)
                    Return New Plane(p, p1, p2)
                Case 1
                    Dim p2 As New Point3(X(1), Y(2), Z), p As New Point3(X(2), Y(2), Z), p1 As New Point3(X(3), Y(3), 0)
                    Return New Plane(p2, p, p1)
                Case 2
                    Dim p1 As New Point3(X(2), Y(2), Z), p As New Point3(X(2), Y(1), Z), p2 As New Point3(X(3), Y(0), 0)
                    Return New Plane(p1, p, p2)
                Case 3
                    Dim p2 As New Point3(X(2), Y(1), Z), p As New Point3(X(1), Y(1), Z), p1 As New Point3(X(0), Y(0), 0)
                    Return New Plane(p2, p, p1)
                Case 4
                    ' Index 4 is the horizontal bottom at the same depth Z.
                    Dim p1 As New Point3(X(2), Y(2), Z), p2 As New Point3(X(3), Y(2), Z), p As New Point3(X(3), Y(3), Z)
                    Return New Plane(p1, p2, p)
            End Select
            ' Any index other than 0 to 4 gives Nothing.
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' 获取哪个面为法步边面
    ''' </summary>
    Public ReadOnly Property EPlane(ByVal i As Integer) As Plane
        Get
            ' Uses the same faces as Plane(0..3), but on the unshifted boxes, with the bottom at
            ' -Height instead of 50 - Height.
            Select Case i
                Case 0
                    Return New Plane(New Point3(WellBox1.X1, WellBox1.Y1, -Height), New Point3(WellBox1.X1, WellBox1.Y2, -Height), New Point3(WellBox2.X1, WellBox2.Y2, 0))
                Case 1
                    Return New Plane(New Point3(WellBox1.X1, WellBox1.Y2, -Height), New Point3(WellBox1.X2, WellBox1.Y2, -Height), New Point3(WellBox2.X2, WellBox2.Y2, 0))
                Case 2
                    Return New Plane(New Point3(WellBox1.X2, WellBox1.Y2, -Height), New Point3(WellBox1.X2, WellBox1.Y1, -Height), New Point3(WellBox2.X2, WellBox2.Y1, 0))
                Case 3
                    Return New Plane(New Point3(WellBox1.X2, WellBox1.Y1, -Height), New Point3(WellBox1.X1, WellBox1.Y1, -Height), New Point3(WellBox2.X1, WellBox2.Y1, 0))
            End Select
            Return Nothing
        End Get
    End Property
    ''' <summary>A path rather than a Region: Mono's libgdiplus aborts on Region.IsVisible over a region this large.</summary>
    Public ReadOnly Property Region(ByVal i As Integer) As GraphicsPath
        Get
            ' Plan shapes use the unshifted boxes: 0 to 3 are the four trapezoids between the
            ' boxes in the same side order as Plane, 4 is the bottom box and 5 the top box.
            Dim Xa1 As Single = WellBox2.X1, Xa2 As Single = WellBox1.X1, Xa4 As Single = WellBox1.X2, Xa3 As Single = WellBox2.X2
            Dim Ya1 As Single = WellBox2.Y1, Ya2 As Single = WellBox1.Y1, Ya4 As Single = WellBox1.Y2, Ya3 As Single = WellBox2.Y2

            Dim GP As New GraphicsPath
            Dim PX(3) As PointF
            Select Case i
                Case 0
                    PX = New PointF() {New PointF(Xa1, Ya1), New PointF(Xa2, Ya2), New PointF(Xa2, Ya4), New PointF(Xa1, Ya3)}
                Case 1
                    PX = New PointF() {New PointF(Xa1, Ya3), New PointF(Xa2, Ya4), New PointF(Xa4, Ya4), New PointF(Xa3, Ya3)}
                Case 2
                    PX = New PointF() {New PointF(Xa3, Ya3), New PointF(Xa4, Ya4), New PointF(Xa4, Ya2), New PointF(Xa3, Ya1)}
                Case 3
                    PX = New PointF() {New PointF(Xa3, Ya1), New PointF(Xa4, Ya2), New PointF(Xa2, Ya2), New PointF(Xa1, Ya1)}
                Case 4
                    PX = New PointF() {New PointF(Xa2, Ya2), New PointF(Xa4, Ya2), New PointF(Xa4, Ya4), New PointF(Xa2, Ya4)}
                Case 5
                    PX = New PointF() {New PointF(Xa1, Ya1), New PointF(Xa3, Ya1), New PointF(Xa3, Ya3), New PointF(Xa1, Ya3)}
            End Select
            GP.AddPolygon(PX)
            Return GP
        End Get
    End Property
    ''' <summary>
    ''' 据法步y值坐标计算尖灭法步的z坐标 不尖灭可以斜面相交
    ''' </summary>
    Public Function PFt(ByVal x As Single, ByVal y As Single) As Single?
        Dim Z As Single? = Nothing
        ' Checking the bottom box first means inner points get the flat depth and never reach the
        ' slope planes.
        If Region(4).IsVisible(x, y) Then Return 50 - Height
        If Region(5).IsVisible(x, y) Then
            ' A vertical segment from z 100 to 0 is cut with the four slope planes, and the
            ' highest hit is returned as the depth.
            Dim L As New Line3(x, y, 100, x, y, 0)
            Dim p0 As Object = Me.Plane(0).InPoint(L)
            Dim p1 As Object = Me.Plane(1).InPoint(L)
            Dim p2 As Object = Me.Plane(2).InPoint(L)
            Dim p3 As Object = Me.Plane(3).InPoint(L)
            Dim L0 As New List(Of Single)
            If Not p0 Is Nothing Then L0.Add(p0.z)
            If Not p1 Is Nothing Then L0.Add(p1.z)
            If Not p2 Is Nothing Then L0.Add(p2.z)
            If Not p3 Is Nothing Then L0.Add(p3.z)
            Return L0.Max
        End If
        ' Points outside the top box return Nothing.
        Return Z
    End Function


    ''' <summary>
    ''' ModelSpace and the returned entities are late-bound, and Xf and Yf are added to every
    ''' coordinate.
    ''' </summary>
    Public Sub AutoCAD_Draw(ByVal ModelSpace As Object, ByVal Xf As Single, ByVal Yf As Single, ByVal TB As Boolean)
        Dim PPPP As Object, PX(7) As Double
        ' The eight values are the four outline corners as X,Y pairs, going around the rectangle.
        PX(0) = WellBox.X + Xf
        PX(1) = WellBox.Y + Yf

        PX(2) = WellBox.X + Xf
        PX(3) = WellBox.Y + WellBox.Height + Yf

        PX(4) = WellBox.X + WellBox.Width + Xf
        PX(5) = WellBox.Y + WellBox.Height + Yf

        PX(6) = WellBox.X + WellBox.Width + Xf
        PX(7) = WellBox.Y + Yf
        PPPP = ModelSpace.AddPolyline(PX)
        PPPP.color = 6
        PPPP.Closed = 1
        PPPP.Linetype = True
        ' Name is centred on the outline, 100 below centre, with text size 200.
        AutoCADopen.AcadDrawText(Name, WellBox.X + WellBox.Width / 2 + Xf, WellBox.Y + WellBox.Height / 2 + Yf - 100, 200, 6, 1)
        ' TB adds both boxes and the four corner-joining lines, like show1 in Draw.
        If TB Then
            PX(0) = WellBox1.X1 + Xf
            PX(1) = WellBox1.Y1 + Yf

            PX(2) = WellBox1.X1 + Xf
            PX(3) = WellBox1.Y2 + Yf

            PX(4) = WellBox1.X2 + Xf
            PX(5) = WellBox1.Y2 + Yf

            PX(6) = WellBox1.X2 + Xf
            PX(7) = WellBox1.Y1 + Yf
            PPPP = ModelSpace.AddPolyline(PX)
            PPPP.color = 5
            PPPP.Closed = 1
            PPPP.Linetype = True

            PX(0) = WellBox2.X1 + Xf
            PX(1) = WellBox2.Y1 + Yf

            PX(2) = WellBox2.X1 + Xf
            PX(3) = WellBox2.Y2 + Yf

            PX(4) = WellBox2.X2 + Xf
            PX(5) = WellBox2.Y2 + Yf

            PX(6) = WellBox2.X2 + Xf
            PX(7) = WellBox2.Y1 + Yf
            PPPP = ModelSpace.AddPolyline(PX)
            PPPP.color = 5
            PPPP.Closed = 1
            PPPP.Linetype = True

            Dim pp1(2) As Double

            pp1(0) = WellBox1.X1 + Xf
            pp1(1) = WellBox1.Y1 + Yf
            pp1(2) = 0

            Dim pp2(2) As Double

            pp2(0) = WellBox2.X1 + Xf
            pp2(1) = WellBox2.Y1 + Yf
            pp2(2) = 0

            PPPP = ModelSpace.AddLine(pp1, pp2)
            PPPP.color = 5

            pp1(0) = WellBox1.X1 + Xf
            pp1(1) = WellBox1.Y2 + Yf
            pp1(2) = 0

            pp2(0) = WellBox2.X1 + Xf
            pp2(1) = WellBox2.Y2 + Yf
            pp2(2) = 0

            PPPP = ModelSpace.AddLine(pp1, pp2)
            PPPP.color = 5

            pp1(0) = WellBox1.X2 + Xf
            pp1(1) = WellBox1.Y2 + Yf
            pp1(2) = 0

            pp2(0) = WellBox2.X2 + Xf
            pp2(1) = WellBox2.Y2 + Yf
            pp2(2) = 0

            PPPP = ModelSpace.AddLine(pp1, pp2)
            PPPP.color = 5

            pp1(0) = WellBox1.X2 + Xf
            pp1(1) = WellBox1.Y1 + Yf
            pp1(2) = 0

            pp2(0) = WellBox2.X2 + Xf
            pp2(1) = WellBox2.Y1 + Yf
            pp2(2) = 0

            PPPP = ModelSpace.AddLine(pp1, pp2)
            PPPP.color = 5
        End If
    End Sub

    ''' <summary>
    ''' Builds a comparison key from elements 1, 2 and 3 only, so the label and count cells in
    ''' element 0 never stop two rows from matching.
    ''' </summary>
    Private Function 连接数组(ByVal ob As ArrayList) As String
        Dim S As String = ""
        For Each c As Integer In ob(1)
            S &= CStr(c)
        Next
        For Each e As Integer In ob(2)
            S &= CStr(e)
        Next
        For Each f As Long In ob(3)
            S &= CStr(f)
        Next
        Return S
    End Function

    ''' <summary>
    ''' Turns each KenCyvatix into its row and collapses runs of equal keys. Example: three equal
    ''' consecutive rows whose count cell starts at "1" become one row holding "3".
    ''' </summary>
    Private Function GetRowXY(ByVal P As List(Of KenCyvatix)) As List(Of ArrayList)
        Dim Rows As New List(Of ArrayList)
        For N As Integer = 0 To P.Count - 1
            Dim Row As ArrayList = P(N).GetRow
            If Rows.Count > 0 Then
                Dim LastRow As ArrayList = Rows.Last
                Dim S1 As String = 连接数组(LastRow)
                Dim S2 As String = 连接数组(Row)
                ' Only consecutive equal rows merge, by adding one to the count cell (0)(4). The order of the Wang lists therefore decides what
                ' merges.
                If S1 = S2 Then
                    Rows(Rows.Count - 1)(0)(4) = CStr(Val(Rows(Rows.Count - 1)(0)(4)) + 1)
                Else
                    Rows.Add(Row)
                End If
            Else
                Rows.Add(Row)
            End If
        Next
        Return Rows
    End Function

    ''' <summary>
    ''' GetWang must have filled Wang_X and Wang_Y first, since GetRowXY reads the list's Count.
    ''' </summary>
    Public ReadOnly Property GetRow() As List(Of ArrayList)
        Get
            Dim Rows As New List(Of ArrayList)
            Dim RX As List(Of ArrayList) = GetRowXY(Wang_X)
            Dim RY As List(Of ArrayList) = GetRowXY(Wang_Y)
            If RX.Count > 0 Then
                ' Only the first row of each group is labelled, as Name_X or Name_Y; X rows always
                ' come before Y rows.
                RX(0)(0)(0) = Name & "_X"
                Rows.AddRange(RX)
            End If
            If RY.Count > 0 Then
                RY(0)(0)(0) = Name & "_Y"
                Rows.AddRange(RY)
            End If
            Return Rows
        End Get
    End Property

    ''' <summary>
    ''' Filled only by GetWang, which replaces both lists on each call; Draw and GetRow read them.
    ''' </summary>
    Public Wang_X, Wang_Y As List(Of KenCyvatix)

End Class
