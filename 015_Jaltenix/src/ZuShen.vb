' Collects drawing entities through AutoCADopen, from an on-screen selection or a fence of picked
' points, and sorts them into shared lists. Short two-vertex polylines become GPoint markers,
' other polylines become GLineS shapes, plain lines go to List3 and texts go to List4. Distinguish
' runs the whole pipeline on these lists. It shifts the geometry so the markers start at the
' origin and assigns marker types from the text. The Analysis passes then match shapes to markers
' within 40 units to build GGujin and GLagou groups, which are then deduplicated, snapped, evenly
' spaced and merged. BF, FindL and 主筋接头 are saved to and loaded from a settings file with
' BinaryFormatter.
Imports System.Drawing
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Text.RegularExpressions

Public Class ZuShen

    Public Shared BF As Integer = 25 '箍筋线角点的搜索范围
    ''' <summary>
    ''' Distance tolerance used by isNear, isGLine, 定位 and 算内箍. SaveSZ stores it and NewSZ restores
    ''' it, falling back to a default when no settings file can be read.
    ''' </summary>
    Public Shared FindL As Integer = 50
    ''' <summary>
    ''' Loose lines that are not part of any recognised group. The pick routines fill it,
    ''' Distinguish adds the segments of thin polylines to it, and 去除无用直线 moves lines between it and
    ''' LineS.
    ''' </summary>
    Public Shared List3 As New List(Of Jaltenix.GLine)
    ''' <summary>
    ''' Text strings collected during picking, each already passed through AutoCADopen.转符. 找主筋大小
    ''' reads them to assign marker types.
    ''' </summary>
    Public Shared List4 As New List(Of String)

    ''' <summary>
    ''' Results and working sets shared by every step of Distinguish, which replaces each of these
    ''' lists with a new empty one at the start of every run.
    ''' </summary>
    Public Shared Gujin As New List(Of GGujin)
    Public Shared GPointS As New List(Of GPoint)
    Public Shared Lagou As New List(Of GLagou)
    Public Shared LineS As New List(Of Jaltenix.GLine)

    ''' <summary>
    ''' Scale factor applied to every coordinate read from the drawing before it is stored.
    ''' </summary>
    Public Shared Zom As Single = 1
    ''' <summary>
    ''' Keyed string table persisted by SaveSZ and NewSZ. Get接头 reads it.
    ''' </summary>
    Public Shared 主筋接头 As New SortedList(Of String, String)

    ''' <summary>
    ''' Adds a marker only if it is at least 30 from every existing marker, and returns whether it
    ''' was added. For example, with a marker at (0,0), a new point at (20,10) is 22.4 away and is
    ''' rejected, while (30,0) is exactly 30 away and is accepted. InPolyline and In2dPolyline keep
    ''' a rejected segment as an ordinary polyline instead.
    ''' </summary>
    Public Shared Function AddGPot(ByVal Pt As PointF) As Boolean
        Dim Ad As Boolean = True
        For i As Integer = 0 To GPointS.Count - 1
            Dim L As New X_Line(Pt, GPointS(i).Point)
            If L.Length < 30 Then
                Ad = False
                Exit For
            End If
        Next
        If Ad Then GPointS.Add(New GPoint(Pt))
        Return Ad

    End Function

    ''' <summary>
    ''' Builds a fence from points the user picks. PList holds flat x,y,z triples, and each pick
    ''' after the first is taken relative to the previous one until a pick returns Nothing. The
    ''' fence edges are added to LineS, and the entities captured by the fence are handed to
    ''' Extraction.
    ''' </summary>
    Public Shared Sub Surround(ByRef List2 As List(Of GLineS))
        If AutoCADopen.连接CAD() Then
            Try
                ' Any previous object named SST is erased first. The empty Catch swallows the
                ' failure when no such object exists.
                AutoCADopen.AcadDet.Layouts("SST").Erase()
            Catch

            End Try
            Dim PList = New List(Of Double)
            Dim p As Object = AutoCADopen.GetPoint("请选择主筋区域（围捕）")
            If p Is Nothing Then Exit Sub
            PList.AddRange(p)
            Do While p IsNot Nothing
                p = AutoCADopen.GetPoint(p, "@")
                If p IsNot Nothing Then PList.AddRange(p)
            Loop
            ' Fewer than two picked points (six values) ends the command without collecting
            ' anything.
            If PList.Count < 6 Then Exit Sub
            ' Two picks are treated as opposite rectangle corners. For example, (0,0) and (100,50)
            ' become the closed ring (0,0),(0,50),(100,50),(100,0),(0,0). Corners sharing an X or
            ' a Y give a zero-width rectangle, which is rejected.
            If PList.Count = 6 Then
                If PList(0) = PList(3) Or PList(1) = PList(4) Then Exit Sub
                Dim MinX As Double = Math.Min(PList(0), PList(3))
                Dim minY As Double = Math.Min(PList(1), PList(4))
                Dim MaxX As Double = Math.Max(PList(0), PList(3))
                Dim maxY As Double = Math.Max(PList(1), PList(4))
                PList.Clear()
                PList.AddRange(New Double() {MinX, minY, 0, MinX, maxY, 0, MaxX, maxY, 0, MaxX, minY, 0, MinX, minY, 0})
            End If
            ' Steps through the triples. Each point from the second on makes an edge from the
            ' previous point (i-3, i-2) to this point (i, i+1), scaled by Zom.
            For i As Integer = 0 To PList.Count - 1 Step 3
                If i <> 0 Then LineS.Add(New Jaltenix.GLine(PList(i - 3) * Zom, PList(i - 2) * Zom, PList(i) * Zom, PList(i + 1) * Zom))
            Next
            ' For the rectangle case the last edge already ends at the first point, so the
            ' distance is 0 and no closing edge is added.
            Dim PS As PointF = LineS(LineS.Count - 1).Line.EPoint
            Dim pE As PointF = LineS(0).Line.SPoint
            Dim Lin As New X_Line(PS, pE)
            ' Adds a closing edge when the end of the last edge is more than 50 from the first
            ' point.
            If Lin.Length > 50 Then LineS.Add(New Jaltenix.GLine(pE.X, pE.Y, PS.X, PS.Y))
            Dim ss = AutoCADopen.AcadDet.Layouts.Add("SST")
            ' The captured entity count is read from EntityName. Zero means the fence caught
            ' nothing, so nothing is extracted.
            ss.Set3DPolyline(6, PList.ToArray) '画图
            If ss.EntityName = 0 Then Exit Sub
            Extraction(ss, List2) '转换

        End If

    End Sub

    ''' <summary>
    ''' Sorts each captured entity by the type string in its EntityName. On the set itself,
    ''' EntityName serves as the item count. The dispatch matches the one in 拾取柱.
    ''' </summary>
    Public Shared Sub Extraction(ByRef SST As Object, ByVal List2 As List(Of GLineS))

        For j As Integer = 0 To SST.EntityName - 1
            Select Case SST.Item(j).EntityName
                Case "McDbLine"  '直线
                    Dim sp As Object = SST.Item(j).Startpoint
                    Dim ep As Object = SST.Item(j).Endpoint
                    Dim L As New GLine(sp(0) * Zom, sp(1) * Zom, ep(0) * Zom, ep(1) * Zom)
                    List3.Add(L)

                Case "McDbPolyline" '普通lwpline
                    Dim u1 As Object = SST.Item(j)
                    InPolyline(u1, List2)

                Case "McDb2dPolyline"
                    Dim u1 As Object = SST.Item(j)
                    In2dPolyline(u1, List2)

                Case "McDb3dPolyline"
                    ' The coordinates arrive as x,y,z triples, and the [long] counter drops every
                    ' third value so la keeps only x,y pairs. For example, {1,2,0,3,4,0} becomes
                    ' {1,2,3,4}.
                    Dim L1 As Object = SST.Item(j).Coordinates
                    Dim Num As Integer = UBound(L1)
                    Dim la As New List(Of Double)
                    Dim [long] As Integer = 0
                    For i As Integer = 0 To Num
                        If [long] = 2 Then
                            [long] = 0
                        Else : la.Add(L1(i))
                            [long] += 1
                        End If
                    Next

                    Dim GL As New GLineS(la.ToArray, Zom)
                    ' Weight 1 is below the threshold of 2 used in Distinguish, so these shapes
                    ' are later broken into segments in List3 rather than analysed as polylines.
                    GL.Weight = 1
                    GL.Closed = True
                    List2.Add(GL)


                Case "McDbText" ''测试
                    Dim sss As String = SST.Item(j).TextString
                    List4.Add(AutoCADopen.转符(sss))

            End Select

        Next

    End Sub

    ''' <summary>
    ''' Returns the stored value for key f, or an empty string when the table is missing or has no
    ''' such key.
    ''' </summary>
    Public Shared ReadOnly Property Get接头(ByVal f As String)
        Get
            Dim s As String = ""
            If Not 主筋接头 Is Nothing AndAlso 主筋接头.ContainsKey(f) Then s = 主筋接头(f)
            Return s
        End Get
    End Property


    ''' <summary>
    ''' Writes BF, FindL and 主筋接头 as one object array, in that order, to the settings file under
    ''' 梁分析.设置路径. FileMode.Create replaces any earlier file. NewSZ reads the values back by
    ''' position, so the order must stay in step with it.
    ''' </summary>
    Public Shared Sub SaveSZ()
        Dim BSZName As String = 梁分析.设置路径 + "\柱设置.set"
        Dim Save As New FileStream(BSZName, FileMode.Create)

        Dim bf2 As New BinaryFormatter
        bf2.Serialize(Save, New Object() {BF, FindL, 主筋接头})

        Save.Close()


    End Sub

    ''' <summary>
    ''' Loads the settings written by SaveSZ. Any failure to open or deserialize is swallowed and
    ''' leaves RTObj as Nothing, and the Finally block then installs the default values.
    ''' </summary>
    Public Shared Sub NewSZ()
        Dim BSZName As String = 梁分析.设置路径 + "\柱设置.set"
        Dim RTObj As Object = Nothing
        Try
            Using Save3 As New FileStream(BSZName, FileMode.Open, FileAccess.Read, FileShare.Read)
                Dim bf3 As New BinaryFormatter()
                RTObj = bf3.Deserialize(Save3)
            End Using
        Catch ex As Exception

        Finally
            If RTObj Is Nothing Then
                BF = 25
                FindL = 55
                主筋接头 = New SortedList(Of String, String)
            Else
                ' The indices 0, 1 and 2 match the order of the array written by SaveSZ.
                BF = RTObj(0)
                FindL = RTObj(1)
                主筋接头 = RTObj(2)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Runs the full recognition pipeline. With COM = 1 the input comes from the fence in Surround;
    ''' any other value uses an on-screen selection. The order of the later steps matters: 定位,
    ''' called from 整理, sets the isX and isY flags that 算内箍 uses to split the markers into runs.
    ''' </summary>
    Public Shared Sub Distinguish(Optional ByVal COM As Integer = 0)


        GPointS = New List(Of GPoint)
        Lagou = New List(Of GLagou)
        Gujin = New List(Of GGujin)
        LineS = New List(Of Jaltenix.GLine)
        Dim List2 As New List(Of GLineS)
        List3 = New List(Of GLine)
        List4 = New List(Of String)
        If COM = 1 Then
            Surround(List2)

        Else : 拾取柱(GPointS, List2, List3, List4)

        End If

        ' Without any markers, none of the analysis runs and the lists keep only what picking
        ' collected.
        If GPointS.Count > 0 Then
            ' Shifts the markers, shapes and loose lines so that the smallest marker X and Y
            ' become 0. For example, markers at (100,200) and (300,250) move to (0,0) and
            ' (200,50), and the relative geometry is kept.
            Dim Minx As Single = GPointS.Min(Function(p As GPoint) p.X)
            Dim Miny As Single = GPointS.Min(Function(p As GPoint) p.Y)
            For i As Integer = 0 To GPointS.Count - 1
                GPointS(i).Move(-Minx, -Miny)

            Next

            For i As Integer = 0 To List2.Count - 1
                List2(i).Move(-Minx, -Miny)
            Next
            For i As Integer = 0 To List3.Count - 1
                List3(i).Move(-Minx, -Miny)
            Next
            找主筋大小()
            Dim List5 As New List(Of GLineS)
            ' Shapes with a Weight below 2 are split into segments in List3 and dropped from
            ' List2. The loop runs in reverse so that RemoveAt does not skip any entries.
            For i As Integer = List2.Count - 1 To 0 Step -1
                If List2(i).Weight < 2 Then
                    List3.AddRange(List2(i).GetLine)
                    List2.RemoveAt(i)
                End If

            Next


            ' Each pass removes the shapes it consumes from List2, so later passes see only the
            ' leftovers. Analysis3b also appends its two-marker matches directly to Lagou.
            Lagou.AddRange(Analysis1(GPointS, List2))
            Gujin.AddRange(Analysis2(GPointS, List2))
            Gujin.AddRange(Analysis3(GPointS, List2))
            Gujin.AddRange(Analysis3b(GPointS, List2))

            ' Analysis8 returns an ArrayList whose item 0 is the GLagou list and item 1 is the
            ' GGujin list.
            Dim la As ArrayList = Analysis8(GPointS, List2)
            Lagou.AddRange(la(0))
            Gujin.AddRange(la(1))

            去重复()  '去重复
            ' Line pruning happens only for an on-screen selection. On that path LineS is still
            ' empty here, because only Surround adds edges to it.
            If COM = 0 Then
                去除无用直线()
            End If

            整理()
            算内箍()
            箍筋合并()

        End If


    End Sub


    ''' <summary>
    ''' Collects the entities the user selects on screen into the given lists. Two-vertex polylines
    ''' may instead become markers in the shared GPointS through AddGPot. Errors are shown in a
    ''' message box, and the selection object is erased in Finally whether or not reading succeeded.
    ''' </summary>
    Public Shared Sub 拾取柱(ByRef List1 As List(Of GPoint), ByRef List2 As List(Of GLineS), ByRef List3 As List(Of GLine), ByRef List4 As List(Of String))
        If AutoCADopen.连接CAD() Then
            Dim ss
            Try
                AutoCADopen.AcadDet.Layouts("SST").Erase()
            Catch

            End Try

            ss = AutoCADopen.AcadDet.Layouts.Add("SST")
            ss.SelectOnScreen()

            Try
                For j As Integer = 0 To ss.EntityName - 1
                    Select Case ss.Item(j).EntityName
                        Case "McDbLine"  '直线
                            Dim sp As Object = ss.Item(j).Startpoint
                            Dim ep As Object = ss.Item(j).Endpoint
                            Dim L As New GLine(sp(0) * Zom, sp(1) * Zom, ep(0) * Zom, ep(1) * Zom)
                            List3.Add(L)

                        Case "McDbPolyline"  '普通lwpline
                            Dim u1 As Object = ss.Item(j)
                            InPolyline(u1, List2)

                        Case "McDb2dPolyline"
                            Dim u1 As Object = ss.Item(j)
                            In2dPolyline(u1, List2)

                        Case "McDb3dPolyline"
                            Dim L1 As Object = ss.Item(j).Coordinates
                            Dim Num As Integer = UBound(L1)
                            Dim la As New List(Of Double)
                            Dim [long] As Integer = 0
                            For i As Integer = 0 To Num
                                If [long] = 2 Then
                                    [long] = 0
                                Else : la.Add(L1(i))
                                    [long] += 1
                                End If
                            Next

                            Dim GL As New GLineS(la.ToArray, Zom)
                            GL.Weight = 1
                            GL.Closed = True
                            List2.Add(GL)


                        Case "McDbText" ''测试
                            Dim sss As String = ss.Item(j).TextString
                            List4.Add(AutoCADopen.转符(sss))

                    End Select

                Next

            Catch ex As Exception
                MsgBox(ex.ToString)

            Finally
                ss.Erase()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' A lightweight polyline gives flat x,y pairs, so a UBound of 3 means exactly two vertices. A
    ''' segment of length 30 or less becomes a marker at its midpoint; for example, (0,0)-(0,20)
    ''' gives (0,10). If AddGPot rejects that point, the segment is kept as an ordinary polyline.
    ''' </summary>
    Public Shared Sub InPolyline(ByVal PL As Object, ByRef List2 As List(Of GLineS)) '普通lwpline
        Dim L1 As Object = PL.Coordinates
        Dim Num = UBound(L1)
        If Num = 3 Then
            Dim X1 As Single = L1(0) * Zom
            Dim Y1 As Single = L1(1) * Zom
            Dim X2 As Single = L1(2) * Zom
            Dim Y2 As Single = L1(3) * Zom
            Dim kx As New X_Line(X1, Y1, X2, Y2)
            If kx.Length <= 30 Then
                Dim p As PointF = kx.Middle
                If AddGPot(p) Then Exit Sub

            End If
        End If

        ' The raw coordinates are passed with Zom, so the scaling happens inside GLineS.
        Dim GL As New GLineS(L1, Zom)

        GL.Closed = PL.Closed
        Dim Wh As Double
        Dim WV As Double
        ' The start width of segment 0 becomes the Weight that Distinguish and Analysis1 test.
        PL.GetWidth(0, Wh, WV)
        GL.Weight = Wh '设置线粗
        List2.Add(GL)

    End Sub

    ''' <summary>
    ''' A 2D polyline gives x,y,z triples, so a UBound of 5 means two vertices, and indices 3 and 4
    ''' hold the second vertex. Short segments are handled as in InPolyline.
    ''' </summary>
    Public Shared Sub In2dPolyline(ByVal PL As Object, ByRef List2 As List(Of GLineS))
        Dim L1 As Object = PL.Coordinates
        Dim Num = UBound(L1)
        If Num = 5 Then
            Dim X1 As Single = L1(0) * Zom
            Dim Y1 As Single = L1(1) * Zom
            Dim X2 As Single = L1(3) * Zom
            Dim Y2 As Single = L1(4) * Zom
            Dim kx As New X_Line(X1, Y1, X2, Y2)
            If kx.Length <= 30 Then
                Dim p As PointF = kx.Middle
                If AddGPot(p) Then Exit Sub
            End If
        End If
        ' Copies only x and y from each triple, already multiplied by Zom. This is why the GLineS
        ' below is built with a factor of 1 rather than Zom.
        Dim LL As New List(Of Double)
        For i As Integer = 0 To Num Step 3
            LL.Add(L1(i) * Zom)
            LL.Add(L1(i + 1) * Zom)
        Next

        Dim GL As New GLineS(LL.ToArray, 1)
        GL.Closed = PL.Closed
        Dim Wh As Double
        Dim WV As Double
        PL.GetWidth(0, Wh, WV)


        GL.Weight = Wh '设置线粗

        List2.Add(GL)
    End Sub

    ''' <summary>
    ''' Matches five-segment shapes with a Weight above 1. The two end segments (0-1 and 5-4)
    ''' together must be shorter than the middle segment 2-3. Vertices 2 and 3 must also lie on
    ''' opposite sides of their end segments. Both ends of the middle segment then need a marker
    ''' within 40, and the first match in GPointS order is used. A match becomes a GLagou and the
    ''' shape is removed from List2.
    ''' </summary>
    Public Shared Function Analysis1(ByRef List1 As List(Of GPoint), ByRef List2 As List(Of GLineS)) As List(Of GLagou)
        Dim Lags As New List(Of GLagou)

        For i As Integer = List2.Count - 1 To 0 Step -1
            If List2(i).Lnum = 5 And List2(i).Weight > 1 Then

                Dim List3 = List2(i).PointS

                Dim Ling1 As New X_Line(List3(0).X, List3(0).Y, List3(1).X, List3(1).Y)
                Dim Ling2 As New X_Line(List3(5).X, List3(5).Y, List3(4).X, List3(4).Y)
                Dim Ling3 As New X_Line(List3(2).X, List3(2).Y, List3(3).X, List3(3).Y)
                If Ling1.Length + Ling2.Length < Ling3.Length Then
                    Dim sic1 As Single = Geometry.CrossProduct(Ling1, New PointF(List3(2).X, List3(2).Y))
                    Dim sic2 As Single = Geometry.CrossProduct(Ling2, New PointF(List3(3).X, List3(3).Y))
                    ' And binds tighter than Or, so this means that the two cross products have
                    ' strictly opposite signs. A zero on either side fails the test.
                    If sic1 > 0 And sic2 < 0 Or sic2 > 0 And sic1 < 0 Then
                        Dim GP1 = Nothing
                        Dim GP2 = Nothing
                        For j As Integer = 0 To List1.Count - 1
                            If GP1 Is Nothing Then
                                Dim La1 As New X_Line(List3(2).X, List3(2).Y, List1(j).X, List1(j).Y)
                                If La1.Length < 40 Then
                                    GP1 = List1(j)
                                End If

                            End If

                            If GP2 Is Nothing Then
                                Dim La2 As New X_Line(List3(3).X, List3(3).Y, List1(j).X, List1(j).Y)
                                If La2.Length < 40 Then
                                    GP2 = List1(j)
                                End If
                            End If
                        Next
                        If Not GP1 Is Nothing And Not GP2 Is Nothing Then
                            Lags.Add(New GLagou(GP1, GP2))
                            List2.RemoveAt(i)
                        End If

                    End If

                End If
            End If


        Next
        Return Lags

    End Function

    ''' <summary>
    ''' Matches four-segment shapes whose first four vertices each have a marker within 40, taking
    ''' the first such marker in list order for each vertex. The GGujin keeps the vertex order. One
    ''' marker can fill two slots when two vertices lie within 40 of it.
    ''' </summary>
    Public Shared Function Analysis2(ByRef List1 As List(Of GPoint), ByRef List2 As List(Of GLineS)) As List(Of GGujin)
        Dim Gs As New List(Of GGujin)
        For i As Integer = List2.Count - 1 To 0 Step -1
            If List2(i).Lnum = 4 Then
                Dim list3 = List2(i).PointS
                Dim gp1 = Nothing
                Dim gp2 = Nothing
                Dim gp3 = Nothing
                Dim gp4 = Nothing
                For j As Integer = 0 To List1.Count - 1
                    If gp1 Is Nothing Then
                        Dim La1 As New X_Line(list3(0).X, list3(0).Y, List1(j).X, List1(j).Y)
                        If La1.Length < 40 Then
                            gp1 = List1(j)
                        End If

                    End If

                    If gp2 Is Nothing Then
                        Dim La2 As New X_Line(list3(1).X, list3(1).Y, List1(j).X, List1(j).Y)
                        If La2.Length < 40 Then
                            gp2 = List1(j)
                        End If
                    End If
                    If gp3 Is Nothing Then
                        Dim La2 As New X_Line(list3(2).X, list3(2).Y, List1(j).X, List1(j).Y)
                        If La2.Length < 40 Then
                            gp3 = List1(j)
                        End If
                    End If
                    If gp4 Is Nothing Then
                        Dim La2 As New X_Line(list3(3).X, list3(3).Y, List1(j).X, List1(j).Y)
                        If La2.Length < 40 Then
                            gp4 = List1(j)
                        End If
                    End If

                Next
                If Not gp1 Is Nothing And Not gp2 Is Nothing And Not gp3 Is Nothing And Not gp4 Is Nothing Then
                    Gs.Add(New GGujin(gp1, gp2, gp3, gp4))
                    List2.RemoveAt(i)

                End If
            End If
        Next
        Return Gs

    End Function

    ''' <summary>
    ''' Matches open eight-segment shapes in which vertex 6 lands exactly on vertex 2, using exact
    ''' coordinate equality. Vertices 2 to 5 are then matched to markers within 40 in the same way
    ''' as in Analysis2.
    ''' </summary>
    Public Shared Function Analysis3(ByRef List1 As List(Of GPoint), ByRef List2 As List(Of GLineS)) As List(Of GGujin)
        Dim Gs As New List(Of GGujin)
        For i As Integer = List2.Count - 1 To 0 Step -1
            If List2(i).Lnum = 8 And Not List2(i).Closed Then
                Dim list3 = List2(i).PointS
                If list3(2).X = list3(6).X And list3(2).Y = list3(6).Y Then
                    Dim gp1 = Nothing
                    Dim gp2 = Nothing
                    Dim gp3 = Nothing
                    Dim gp4 = Nothing
                    For j As Integer = 0 To List1.Count - 1
                        If gp1 Is Nothing Then
                            Dim La1 As New X_Line(list3(2).X, list3(2).Y, List1(j).X, List1(j).Y)
                            If La1.Length < 40 Then
                                gp1 = List1(j)
                            End If

                        End If

                        If gp2 Is Nothing Then
                            Dim La2 As New X_Line(list3(3).X, list3(3).Y, List1(j).X, List1(j).Y)
                            If La2.Length < 40 Then
                                gp2 = List1(j)
                            End If
                        End If
                        If gp3 Is Nothing Then
                            Dim La2 As New X_Line(list3(4).X, list3(4).Y, List1(j).X, List1(j).Y)
                            If La2.Length < 40 Then
                                gp3 = List1(j)
                            End If
                        End If
                        If gp4 Is Nothing Then
                            Dim La2 As New X_Line(list3(5).X, list3(5).Y, List1(j).X, List1(j).Y)
                            If La2.Length < 40 Then
                                gp4 = List1(j)
                            End If
                        End If

                    Next
                    If Not gp1 Is Nothing And Not gp2 Is Nothing And Not gp3 Is Nothing And Not gp4 Is Nothing Then
                        Gs.Add(New GGujin(gp1, gp2, gp3, gp4))
                        List2.RemoveAt(i)

                    End If
                End If
            End If
        Next
        Return Gs

    End Function

    ''' <summary>
    ''' For each remaining shape with more than five segments, collects every marker within 40 of
    ''' any corner of its bounding box, with repeats dropped. Four markers make a GGujin in
    ''' collection order, which follows GPointS order rather than corner order. Two markers make a
    ''' GLagou that is appended straight to the shared Lagou. Any other count leaves the shape in
    ''' List2.
    ''' </summary>
    Public Shared Function Analysis3b(ByRef List1 As List(Of GPoint), ByRef List2 As List(Of GLineS)) As List(Of GGujin)

        Dim Gs As New List(Of GGujin)
        For i As Integer = List2.Count - 1 To 0 Step -1
            If List2(i).Lnum > 5 Then
                Dim list3 As New List(Of Object)
                For j As Integer = 0 To List1.Count - 1
                    Dim la1 As New X_Line(List2(i).MinX, List2(i).MinY, List1(j).X, List1(j).Y)
                    If la1.Length < 40 Then
                        list3.Add(List1(j))

                    End If
                    Dim la2 As New X_Line(List2(i).MinX, List2(i).MaxY, List1(j).X, List1(j).Y)
                    If la2.Length < 40 Then
                        list3.Add(List1(j))

                    End If
                    Dim la3 As New X_Line(List2(i).MaxX, List2(i).MaxY, List1(j).X, List1(j).Y)
                    If la3.Length < 40 Then
                        list3.Add(List1(j))

                    End If
                    Dim la4 As New X_Line(List2(i).MaxX, List2(i).MinY, List1(j).X, List1(j).Y)
                    If la4.Length < 40 Then
                        list3.Add(List1(j))

                    End If
                Next
                list3 = list3.Distinct.ToList
                If list3.Count = 4 Then
                    Gs.Add(New GGujin(list3(0), list3(1), list3(2), list3(3)))
                    List2.RemoveAt(i)
                End If
                If list3.Count = 2 Then
                    Lagou.Add(New GLagou(list3(0), list3(1)))
                    List2.RemoveAt(i)
                End If

            End If

        Next
        Return Gs
    End Function


    ''' <summary>
    ''' Applies the same test as Analysis1 and returns its matches the same way, also removing the
    ''' matched shapes from List2.
    ''' </summary>
    Public Shared Function Analysis4(ByRef List1 As List(Of GPoint), ByRef List2 As List(Of GLineS)) As List(Of GLagou)
        Dim Lags As New List(Of GLagou)

        For i As Integer = List2.Count - 1 To 0 Step -1
            If List2(i).Lnum = 5 And List2(i).Weight > 1 Then

                Dim List3 = List2(i).PointS

                Dim Ling1 As New X_Line(List3(0).X, List3(0).Y, List3(1).X, List3(1).Y)
                Dim Ling2 As New X_Line(List3(5).X, List3(5).Y, List3(4).X, List3(4).Y)
                Dim Ling3 As New X_Line(List3(2).X, List3(2).Y, List3(3).X, List3(3).Y)
                If Ling1.Length + Ling2.Length < Ling3.Length Then
                    Dim sic1 As Single = Geometry.CrossProduct(Ling1, New PointF(List3(2).X, List3(2).Y))
                    Dim sic2 As Single = Geometry.CrossProduct(Ling2, New PointF(List3(3).X, List3(3).Y))
                    If sic1 > 0 And sic2 < 0 Or sic2 > 0 And sic1 < 0 Then
                        Dim GP1 = Nothing
                        Dim GP2 = Nothing
                        For j As Integer = 0 To List1.Count - 1
                            If GP1 Is Nothing Then
                                Dim La1 As New X_Line(List3(2).X, List3(2).Y, List1(j).X, List1(j).Y)
                                If La1.Length < 40 Then
                                    GP1 = List1(j)
                                End If

                            End If

                            If GP2 Is Nothing Then
                                Dim La2 As New X_Line(List3(3).X, List3(3).Y, List1(j).X, List1(j).Y)
                                If La2.Length < 40 Then
                                    GP2 = List1(j)
                                End If
                            End If
                        Next
                        If Not GP1 Is Nothing And Not GP2 Is Nothing Then
                            Lags.Add(New GLagou(GP1, GP2))
                            List2.RemoveAt(i)
                        End If

                    End If

                End If
            End If


        Next
        Return Lags

    End Function

    ''' <summary>
    ''' Works on the individual segments of every shape still in List2. Each segment is tagged with
    ''' the first marker within 40 of its start and of its end. Segments that join two different
    ''' markers go to listA; the rest go to listB, where an unmatched end stays Nothing. XGP is a
    ''' default PointF that the second pass compares against to tell whether a partner segment was
    ''' found.
    ''' </summary>
    Public Shared Function Analysis8(ByRef List1 As List(Of GPoint), ByRef List2 As List(Of GLineS)) As ArrayList
        Dim XGP As New PointF 'NOTHING POINT

        Dim Lags As New List(Of GLagou)
        Dim Guj As New List(Of GGujin)
        Dim Ls As New List(Of GLine)
        For i As Integer = 0 To List2.Count - 1
            Ls.AddRange(List2(i).GetLine)
        Next
        Dim listA As New List(Of Object())
        Dim listB As New List(Of Object())

        For i As Integer = 0 To Ls.Count - 1
            Dim la(0 To 2) As Object
            la(0) = Ls(i)
            la(1) = Nothing
            la(2) = Nothing
            For j As Integer = 0 To List1.Count - 1
                If la(1) Is Nothing Then
                    If Geometry.GetLength(List1(j).Point, Ls(i).Line.SPoint) < 40 Then
                        la(1) = List1(j)
                    End If
                End If
                If la(2) Is Nothing Then
                    If Geometry.GetLength(List1(j).Point, Ls(i).Line.EPoint) < 40 Then
                        la(2) = List1(j)
                    End If
                End If
                If Not la(1) Is Nothing And Not la(2) Is Nothing Then Exit For
            Next
            If Not la(1) Is Nothing And Not la(2) Is Nothing Then
                If Not la(1).Equals(la(2)) Then
                    listA.Add(la)
                Else
                    listB.Add(la)
                End If
            Else
                listB.Add(la)
            End If

        Next

        ' First pass: for each listA segment, counts the listB segments tied to its start marker
        ' (SO1) or end marker (SO2). A listB segment is counted only when both of its ends are
        ' more than 5 from that listA endpoint; nearer ones are removed from listB. Exactly one at
        ' each end turns the segment into a GLagou.
        For i As Integer = listA.Count - 1 To 0 Step -1
            Dim SO1 As Integer = 0
            Dim SO2 As Integer = 0
            For j As Integer = listB.Count - 1 To 0 Step -1
                Dim Bool = True
                If listA(i)(1).Equals(listB(j)(1)) Or listA(i)(1).Equals(listB(j)(2)) Then
                    Dim L1 As PointF = listA(i)(0).Line.SPoint
                    Dim l2 As PointF = listB(j)(0).Line.SPoint


                    Dim Length1 As Single = Geometry.GetLength(L1, l2)
                    Dim L3 As PointF = listA(i)(0).Line.SPoint
                    Dim l4 As PointF = listB(j)(0).Line.EPoint

                    Dim Length2 As Single = Geometry.GetLength(L3, l4)
                    If Length1 > 5 And Length2 > 5 Then
                        SO1 += 1
                        Bool = False
                    Else
                        listB.RemoveAt(j)
                        Bool = False
                    End If
                End If
                ' Bool skips the end-marker test once the start-marker test has handled, or
                ' removed, listB(j).
                If Bool Then
                    If listA(i)(2).Equals(listB(j)(1)) Or listA(i)(2).Equals(listB(j)(2)) Then
                        Dim L1 As PointF = listA(i)(0).Line.EPoint
                        Dim l2 As PointF = listB(j)(0).Line.SPoint


                        Dim Length1 As Single = Geometry.GetLength(L1, l2)
                        Dim L3 As PointF = listA(i)(0).Line.EPoint
                        Dim l4 As PointF = listB(j)(0).Line.EPoint

                        Dim Length2 As Single = Geometry.GetLength(L3, l4)
                        If Length1 > 5 And Length2 > 5 Then
                            SO2 += 1
                        Else
                            listB.RemoveAt(j)
                        End If
                    End If
                End If
            Next
            If SO1 = 1 And SO2 = 1 Then
                Lags.Add(New GLagou(listA(i)(1), listA(i)(2)))
                listA.RemoveAt(i)

            End If

        Next

        ' Second pass: for each listA segment left, takes the first qualifying listB segment tied
        ' to either of its markers. Pt is the end of that segment farther from the shared
        ' endpoint. For example, with distances of 12 to its start and 40 to its end, Pt is its
        ' end. The side of the listA line that Pt lies on is stored with the segment in listC.
        Dim listC As New ArrayList
        For i As Integer = listA.Count - 1 To 0 Step -1
            Dim Pt As PointF = Nothing
            For j As Integer = listB.Count - 1 To 0 Step -1
                If listA(i)(1).Equals(listB(j)(1)) Or listA(i)(1).Equals(listB(j)(2)) Then

                    Dim L As PointF = listA(i)(0).Line.SPoint
                    Dim L2 As PointF = listB(j)(0).Line.SPoint
                    Dim L9 As Single = Geometry.GetLength(L, L2)
                    Dim L3 As PointF = listA(i)(0).Line.SPoint
                    Dim L4 As PointF = listB(j)(0).Line.EPoint
                    Dim L92 As Single = Geometry.GetLength(L3, L4)
                    If L9 > 5 And L92 > 5 Then
                        If L9 > L92 Then
                            Pt = listB(j)(0).Line.SPoint
                        Else : Pt = listB(j)(0).Line.EPoint
                        End If
                        GoTo Z
                    End If
                End If
                If listA(i)(2).Equals(listB(j)(1)) Or listA(i)(2).Equals(listB(j)(2)) Then
                    Dim L1 As PointF = listA(i)(0).Line.EPoint
                    Dim L2 As PointF = listB(j)(0).Line.SPoint
                    Dim length1 As Single = Geometry.GetLength(L1, L2)
                    Dim L3 As PointF = listA(i)(0).Line.EPoint
                    Dim L4 As PointF = listB(j)(0).Line.EPoint
                    Dim length2 As Single = Geometry.GetLength(L3, L4)
                    If length1 > 5 And length2 > 5 Then
                        If length1 > length2 Then
                            Pt = listB(j)(0).Line.SPoint
                        Else
                            Pt = listB(j)(0).Line.EPoint
                        End If
                        GoTo Z
                    End If
                End If
            Next
Z:
            If Pt <> XGP Then

                Dim fa As Integer = Geometry.CrossProduct2(listA(i)(0).Line, Pt)
                listC.Add(New Object() {listA(i), fa})
                listA.RemoveAt(i)
            End If
        Next
        ' Third pass: pairs each listC segment with the first listA segment of the same isXY value
        ' whose two endpoints both lie on the stored side. The four markers make a GGujin, and the
        ' paired listA entry is removed so it cannot be used twice.
        For i As Integer = 0 To listC.Count - 1
            Dim F As GLine = listC(i)(0)(0)
            Dim si As Integer = listC(i)(1)
            For j As Integer = 0 To listA.Count - 1

                Dim K As GLine = listA(j)(0)
                If F.Line.isXY = K.Line.isXY Then
                    Dim A As Integer = Geometry.CrossProduct2(F.Line, K.Line.SPoint)
                    Dim B As Integer = Geometry.CrossProduct2(F.Line, K.Line.EPoint)
                    If A = si And B = si Then
                        Guj.Add(New GGujin(listC(i)(0)(1), listC(i)(0)(2), listA(j)(1), listA(j)(2)))
                        listA.RemoveAt(j)
                        Exit For
                    End If
                End If
            Next
        Next


        Dim Lg As New ArrayList
        Lg.Add(Lags)
        Lg.Add(Guj)
        Return Lg
    End Function

    ''' <summary>
    ''' Removes any GGujin whose four markers all appear, in any order, in another group, and does
    ''' the same for GLagou pairs. Both loops run downward, so of two identical groups the later one
    ''' finds the earlier one and is removed first. The earlier one then finds no match and stays.
    ''' </summary>
    Public Shared Sub 去重复()
        '***********************箍筋去重复*************************
        For i As Integer = Gujin.Count - 1 To 0 Step -1
            Dim gj1 As GGujin = Gujin(i)
            For j As Integer = 0 To Gujin.Count - 1
                Dim gj2 As GGujin = Gujin(j)
                If Not gj1.Equals(gj2) Then
                    Dim P1 As Boolean = gj1.GPoint1.Equals(gj2.GPoint1) Or gj1.GPoint1.Equals(gj2.GPoint2) Or gj1.GPoint1.Equals(gj2.GPoint3) Or gj1.GPoint1.Equals(gj2.GPoint4)
                    Dim P2 As Boolean = gj1.GPoint2.Equals(gj2.GPoint1) Or gj1.GPoint2.Equals(gj2.GPoint2) Or gj1.GPoint2.Equals(gj2.GPoint3) Or gj1.GPoint2.Equals(gj2.GPoint4)
                    Dim P3 As Boolean = gj1.GPoint3.Equals(gj2.GPoint1) Or gj1.GPoint3.Equals(gj2.GPoint2) Or gj1.GPoint3.Equals(gj2.GPoint3) Or gj1.GPoint3.Equals(gj2.GPoint4)
                    Dim P4 As Boolean = gj1.GPoint4.Equals(gj2.GPoint1) Or gj1.GPoint4.Equals(gj2.GPoint2) Or gj1.GPoint4.Equals(gj2.GPoint3) Or gj1.GPoint4.Equals(gj2.GPoint4)
                    If P1 And P2 And P3 And P4 Then
                        Gujin.RemoveAt(i)
                        Exit For
                    End If
                End If
            Next
        Next

        For i As Integer = Lagou.Count - 1 To 0 Step -1
            Dim lg1 As GLagou = Lagou(i)
            For j As Integer = 0 To Lagou.Count - 1
                Dim lg2 As GLagou = Lagou(j)
                If Not lg1.Equals(lg2) Then
                    Dim p1 As Boolean = lg1.GPoint1.Equals(lg2.GPoint1) Or lg1.GPoint1.Equals(lg2.GPoint2)
                    Dim p2 As Boolean = lg1.GPoint2.Equals(lg2.GPoint1) Or lg1.GPoint2.Equals(lg2.GPoint2)
                    If p1 And p2 Then
                        Lagou.RemoveAt(i)
                        Exit For
                    End If
                End If

            Next
        Next

    End Sub

    ''' <summary>
    ''' Merges pairs of GGujin whose opposite sides, indexes 1 with 3 or 2 with 4, both give
    ''' isIntersect = 2 and pass the mutual isAbove test. The group at j takes two corner markers
    ''' from the group at i, chosen by comparing GPoint2 by Y or by X, and the group at i is
    ''' removed. The remaining group can absorb more groups later in the loop.
    ''' </summary>
    Public Shared Sub 箍筋合并()
        For i As Integer = Gujin.Count - 1 To 0 Step -1
            Dim gj1 As GGujin = Gujin(i)
            For j As Integer = 0 To Gujin.Count - 1
                Dim gj2 As GGujin = Gujin(j)
                If Not gj1.Equals(gj2) Then
                    Dim f1 As X_Line = gj1(1)
                    Dim f2 As X_Line = gj1(3)
                    Dim a1 As X_Line = gj2(1)
                    Dim a2 As X_Line = gj2(3)
                    If Geometry.isIntersect(f1, a1) = 2 And Geometry.isIntersect(f2, a2) = 2 Then
                        Dim b1 As Boolean = Geometry.isAbove(f1, a1.SPoint) And Geometry.isAbove(a1, f1.EPoint) Or Geometry.isAbove(a1, f1.SPoint) And Geometry.isAbove(f1, a1.EPoint)
                        If b1 Then
                            If gj2.GPoint2.Y < gj1.GPoint2.Y Then
                                gj2.GPoint2 = gj1.GPoint2
                                gj2.GPoint3 = gj1.GPoint3
                            Else
                                gj2.GPoint1 = gj1.GPoint1
                                gj2.GPoint4 = gj1.GPoint4
                            End If
                            Gujin.RemoveAt(i)
                            Exit For
                        End If
                    End If

                    f1 = gj1(2)
                    f2 = gj1(4)
                    a1 = gj2(2)
                    a2 = gj2(4)
                    If Geometry.isIntersect(f1, a1) = 2 And Geometry.isIntersect(f2, a2) = 2 Then
                        Dim b1 As Boolean = Geometry.isAbove(f1, a1.SPoint) And Geometry.isAbove(a1, f1.EPoint) Or Geometry.isAbove(a1, f1.SPoint) And Geometry.isAbove(f1, a1.EPoint)
                        If b1 Then
                            If gj2.GPoint2.X > gj1.GPoint2.X Then
                                gj2.GPoint1 = gj1.GPoint1
                                gj2.GPoint2 = gj1.GPoint2
                            Else
                                gj2.GPoint3 = gj1.GPoint3
                                gj2.GPoint4 = gj1.GPoint4
                            End If
                            Gujin.RemoveAt(i)
                            Exit For
                        End If
                    End If
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Three stages. First, List3 lines that isGLine matches to any side of any GGujin move into
    ''' LineS. Next, LineS lines with an end within 1 of a marker go back to List3. Last, LineS
    ''' lines that cross fewer than two other LineS lines also go back, and the count stops once it
    ''' reaches 2.
    ''' </summary>
    Public Shared Sub 去除无用直线()
        '去除无用直线
        For i As Integer = List3.Count - 1 To 0 Step -1
            Dim bool = True
            For j As Integer = 0 To Gujin.Count - 1
                For k As Integer = 1 To 4
                    If isGLine(List3(i), Gujin(j)(k), k - 1) Then
                        bool = False
                        Exit For
                    End If
                Next
                If Not bool Then Exit For
            Next
            If Not bool Then
                LineS.Add(List3(i))
                List3.RemoveAt(i)
            End If

        Next
        For i As Integer = LineS.Count - 1 To 0 Step -1
            Dim bool = False
            For j As Integer = 0 To GPointS.Count - 1
                If Geometry.GetLength(LineS(i).Line.SPoint, GPointS(j).Point) < 1 Then
                    bool = True
                    Exit For
                End If
                If Geometry.GetLength(LineS(i).Line.EPoint, GPointS(j).Point) < 1 Then
                    bool = True
                    Exit For
                End If
            Next
            If bool Then
                List3.Add(LineS(i))
                LineS.RemoveAt(i)
            End If

        Next

        '查找外部直线
        For i As Integer = LineS.Count - 1 To 0 Step -1
            Dim count As Integer = 0
            For j As Integer = 0 To LineS.Count - 1
                If Not LineS(i).Equals(LineS(j)) Then
                    If Geometry.isIntersect(LineS(i).Line, LineS(j).Line) > 0 Then
                        count += 1
                        If count = 2 Then Exit For
                    End If
                End If

            Next
            If count < 2 Then
                List3.Add(LineS(i))
                LineS.RemoveAt(i)
            End If
        Next


    End Sub

    ''' <summary>
    ''' Takes each GGujin's four sides (indexes 1 to 4) and, for each side, passes the first LineS
    ''' line that isGLine matches to 定位, with the side number 0 to 3. Lines left in LineS by 去除无用直线
    ''' are the only candidates.
    ''' </summary>
    Public Shared Sub 整理()

        Dim List As New List(Of X_Line())
        For i As Integer = 0 To Gujin.Count - 1
            List.Add(New X_Line() {Gujin(i)(1), Gujin(i)(2), Gujin(i)(3), Gujin(i)(4)})
        Next
        For i As Integer = 0 To List.Count - 1
            For f As Integer = 0 To 3
                For j As Integer = 0 To LineS.Count - 1
                    If isGLine(LineS(j), List(i)(f), f) Then
                        定位(LineS(j), f)
                        Exit For
                    End If
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Moves each marker within FindL of the point that GLine.Line.RecentlyPt returns for it. The
    ''' marker goes to that point, offset 30 back toward its own position, but only when it lies on
    ''' the expected side for fa. For example, with fa 0, a plt of (100,50) and a marker at
    ''' (120,50), the marker moves to (130,50) and isX is set. The isX and isY flags later mark
    ''' where 算内箍 splits its runs.
    ''' </summary>
    Public Shared Sub 定位(ByVal GLine As GLine, ByVal fa As Integer)

        For i As Integer = 0 To GPointS.Count - 1
            Dim g As GPoint = GPointS(i)
            Dim plt As PointF = GLine.Line.RecentlyPt(g.Point)
            If Geometry.GetLength(plt, g.Point) <= FindL Then
                Dim X As Single = plt.X
                Dim Y As Single = plt.Y
                Dim bool As Boolean = False

                Select Case fa
                    Case 0
                        If plt.X < g.X Then
                            X = X + 30
                            g.isX = True
                            bool = True
                        End If
                    Case 1
                        If plt.Y > g.Y Then
                            Y -= 30
                            g.isY = True
                            bool = True
                        End If
                    Case 2
                        If plt.X > g.X Then
                            X -= 30
                            g.isX = True
                            bool = True
                        End If
                    Case 3
                        If plt.Y < g.Y Then
                            Y += 30
                            g.isY = True
                            bool = True
                        End If
                End Select

                If bool Then
                    g.X = X
                    g.Y = Y
                End If
            End If
        Next


    End Sub

    ''' <summary>
    ''' For each GGujin side, gathers the markers near it, sorted by Y for sides 1 and 3 and by X
    ''' for sides 2 and 4. The sorted markers are split into runs at each flagged marker (isY or
    ''' isX), and the flagged marker ends one run and starts the next. Each completed run is passed
    ''' to 算内箍1 to be evenly spaced. Markers after the last flag are not respaced.
    ''' </summary>
    Public Shared Sub 算内箍()
        For i As Integer = 0 To Gujin.Count - 1
            Dim the1 As X_Line = Gujin(i)(1)
            Dim the2 As X_Line = Gujin(i)(2)
            Dim the3 As X_Line = Gujin(i)(3)
            Dim the4 As X_Line = Gujin(i)(4)
            Dim ptl As New List(Of GPoint)
            For j As Integer = 0 To GPointS.Count - 1
                Dim Pos As GPoint = GPointS(j)
                If isNear(Pos.Point, the1, FindL) Then ptl.Add(Pos)
            Next
            Dim ptS = From p As GPoint In ptl Order By p.Y Ascending
            Dim l1 As New List(Of GPoint)
            For j As Integer = 0 To ptS.Count - 1
                l1.Add(ptS(j))
                If ptS(j).isY Then
                    算内箍1(l1, False)
                    l1.Clear()
                    l1.Add(ptS(j))
                End If
            Next

            ptl.Clear()
            For j As Integer = 0 To GPointS.Count - 1
                Dim Pos As GPoint = GPointS(j)
                If isNear(Pos.Point, the2, FindL) Then ptl.Add(Pos)
            Next
            ptS = From p As GPoint In ptl Order By p.X Ascending
            l1.Clear()
            For j As Integer = 0 To ptS.Count - 1
                l1.Add(ptS(j))
                If ptS(j).isX Then
                    算内箍1(l1, True)
                    l1.Clear()
                    l1.Add(ptS(j))
                End If
            Next

            ptl.Clear()
            For j As Integer = 0 To GPointS.Count - 1
                Dim Pos As GPoint = GPointS(j)
                If isNear(Pos.Point, the3, FindL) Then ptl.Add(Pos)
            Next
            ptS = From p As GPoint In ptl Order By p.Y Ascending
            l1.Clear()
            For j As Integer = 0 To ptS.Count - 1
                l1.Add(ptS(j))
                If ptS(j).isY Then
                    算内箍1(l1, False)
                    l1.Clear()
                    l1.Add(ptS(j))
                End If
            Next
            ptl.Clear()
            For j As Integer = 0 To GPointS.Count - 1
                Dim Pos As GPoint = GPointS(j)
                If isNear(Pos.Point, the4, FindL) Then ptl.Add(Pos)
            Next
            ptS = From p As GPoint In ptl Order By p.X Ascending
            l1.Clear()
            For j As Integer = 0 To ptS.Count - 1
                l1.Add(ptS(j))
                If ptS(j).isX Then
                    算内箍1(l1, True)
                    l1.Clear()
                    l1.Add(ptS(j))
                End If
            Next
        Next


    End Sub


    ''' <summary>
    ''' Spaces the inner markers evenly between the first and last ones, which stay fixed, on X when
    ''' b is True and on Y otherwise. For example, X values 0, 10, 35, 90 give a step of 30 and
    ''' become 0, 30, 60, 90. Runs of one or two markers are left unchanged.
    ''' </summary>
    Public Shared Sub 算内箍1(ByVal Kb As List(Of GPoint), ByVal b As Boolean)
        If Kb.Count > 2 Then
            If b Then
                Dim Pa As Single = Kb(0).X
                Dim PE As Single = Kb(Kb.Count - 1).X
                Dim PT As Single = (PE - Pa) / (Kb.Count - 1)
                For i As Integer = 1 To Kb.Count - 2
                    Kb(i).X = Pa + PT * i
                Next
            Else
                Dim Pa As Single = Kb(0).Y
                Dim pE As Single = Kb(Kb.Count - 1).Y
                Dim PT As Single = (pE - Pa) / (Kb.Count - 1)
                For i As Integer = 1 To Kb.Count - 2
                    Kb(i).Y = Pa + PT * i
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' True when GLine and Lin give isIntersect = 0, when GLine's first point lies on the side
    ''' named by fa, and when at least two of the four endpoints are near the other line. The sides
    ''' are: 0 smaller X, 1 larger Y, 2 larger X and 3 smaller Y. Near means within FindL as judged
    ''' by isNear. For example, if only one endpoint is near, Jx is 1 and the result is False.
    ''' </summary>
    Public Shared Function isGLine(ByVal GLine As GLine, ByVal Lin As X_Line, ByVal fa As Integer) As Boolean
        Dim Jx As Integer = 0
        If Lin.isIntersect(GLine.Line) = 0 Then
            Dim bw As Boolean = False
            Select Case fa
                Case 0
                    If GLine.Line.X1 < Lin.X1 Then bw = True
                Case 1
                    If GLine.Line.Y1 > Lin.Y1 Then bw = True
                Case 2
                    If GLine.Line.X1 > Lin.X1 Then bw = True
                Case 3
                    If GLine.Line.Y1 < Lin.Y1 Then bw = True
            End Select
            If bw Then
                If isNear(Lin.SPoint, GLine.Line, FindL) Then
                    Jx += 1
                End If
                If isNear(Lin.EPoint, GLine.Line, FindL) Then
                    Jx += 1
                End If
                If isNear(GLine.Line.SPoint, Lin, FindL) Then
                    Jx += 1
                End If
                If isNear(GLine.Line.EPoint, Lin, FindL) Then
                    Jx += 1
                End If
            End If
        End If
        If Jx > 1 Then
            Return True
        Else : Return False
        End If
    End Function

    ''' <summary>
    ''' True only when the point that Lin.RecentlyPt returns lies on Lin, as Geometry.Contains
    ''' judges, and is no more than L from pt. Points beyond the ends of the segment therefore fail.
    ''' </summary>
    Public Shared Function isNear(ByVal pt As PointF, ByVal Lin As X_Line, ByVal L As Integer) As Boolean
        Dim Bo As Boolean = False
        Dim T1 As PointF = Lin.RecentlyPt(pt)

        If Geometry.Contains(Lin, T1) Then
            If Geometry.GetLength(T1, pt) <= L Then
                Bo = True
            End If
        End If
        Return Bo
    End Function

    ''' <summary>
    ''' Assigns a Jb_Zj type to markers from the collected texts. Each match is parsed and then
    ''' removed with a single replacement until the text no longer matches. Its Count group gives
    ''' the number of entries, and Val of an empty group is 0, so such a match adds none. A text
    ''' matching the doubled pattern clears the earlier entries and stops the scan after itself. In
    ''' that case the entries go, largest ZJ first, to markers touching a List3 line end and then to
    ''' the rest; otherwise they are assigned in GPointS order.
    ''' </summary>
    Public Shared Sub 找主筋大小()
        Dim Lss As New List(Of BiaoZhuSB.Jb_Zj)

        Dim str As String = "(?<Count>\d+)?[FX]\d*(?<Biger>C|B|A)\d+J|X"
        Dim str2 As String = str + str
        Dim bool As Boolean = False
        For i As Integer = 0 To List4.Count - 1
            Dim va As String = List4(i)
            If Regex.IsMatch(va, str2) Then
                Lss.Clear()
                bool = True
            End If
            While Regex.IsMatch(va, str)
                Dim Math As Match = Regex.Match(va, str)
                Dim c As Integer = Val(Math.Groups("Count").Value)
                Dim t As String = Math.Groups("Biger").Value.ToUpper
                va = New Regex(str).Replace(va, "", 1)
                For j As Integer = 1 To c
                    Lss.Add(New BiaoZhuSB.Jb_Zj(t))
                Next
            End While
            If bool Then Exit For
        Next

        If bool Then
            Lss = (From Zj As BiaoZhuSB.Jb_Zj In Lss Order By Zj.ZJ Descending).ToList

            Dim list5 As New List(Of GPoint)
            Dim LN As New List(Of GPoint)
            For i As Integer = 0 To GPointS.Count - 1
                Dim Pt As GPoint = GPointS(i)
                If 找点(Pt) Then
                    list5.Add(Pt)
                Else
                    LN.Add(Pt)
                End If
            Next
            For i As Integer = 0 To list5.Count - 1
                If Lss.Count = 0 Then Exit For
                If list5.Count > i Then list5(i).Typ = Lss(0) : Lss.RemoveAt(0)
            Next
            For i As Integer = 0 To LN.Count - 1
                If Lss.Count = 0 Then Exit For
                If LN.Count > i Then LN(i).Typ = Lss(0) : Lss.RemoveAt(0)
            Next
        Else
            For i As Integer = 0 To GPointS.Count - 1
                If Lss.Count > i Then GPointS(i).Typ = Lss(i)
            Next
        End If
    End Sub

    ''' <summary>
    ''' True when either end of any List3 line is less than 5 from the marker.
    ''' </summary>
    Public Shared Function 找点(ByVal pt As GPoint) As Boolean
        Dim b As Boolean = False
        For i As Integer = 0 To List3.Count - 1
            If Geometry.GetLength(List3(i).Line.SPoint, pt.Point) < 5 Or Geometry.GetLength(List3(i).Line.EPoint, pt.Point) < 5 Then
                b = True
                Exit For
            End If
        Next
        Return b
    End Function

End Class
