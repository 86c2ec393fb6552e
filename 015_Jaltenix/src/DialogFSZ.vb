' A dialog for editing the top and bottom edge types held in a FaBaiType, taken from a FaBanFil or
' from a J_Line. Setting SzObject copies the stored types into the two combo boxes. It then fills
' the grid cells from the stored values. Changing either combo rebuilds the grid with default
' values derived from FaBai.Height and repaints a fixed-coordinate sketch of the chosen profiles.
' OK writes the combo indexes and cell values back as arrays. SzObject must be set before the form
' is shown, because Paint and the combo handler both read FaBai.
Imports Post
Imports System.Drawing.Drawing2D
Public Class DialogFSZ

#Region "公共属性 SzObject"
    ''' <summary>
    ''' FaBaiType is the settings being edited; FaBai supplies Height and Data for defaults and
    ''' drawing; isFB records whether the source was a FaBanFil.
    ''' </summary>
    Public FaBaiType As FaBaiType
    Public FaBai As FaBanFil
    Public isFB As Boolean = True
    Public WriteOnly Property SzObject() As Object
        Set(ByVal value As Object)
            If TypeOf value Is FaBanFil Then
                FaBai = value
                FaBaiType = FaBai.FaBaiType
                isFB = True
            End If
            If TypeOf value Is J_Line Then
                FaBai = value.FaBai
                FaBaiType = value.FaBaiType
                isFB = False
            End If
            ' Element 0 of TType and BType is the type index. Changing the index raises the combo
            ' handler, which rebuilds the grid rows with defaults. The Select Case blocks below
            ' then overwrite those defaults with the stored elements 1 and 2.
            CommBoxList1.SelectedIndex = FaBaiType.TType(0)
            CommBoxList2.SelectedIndex = FaBaiType.BType(0)
            Select Case CommBoxList1.SelectedIndex
                Case 1
                    Me.DGV("标注").Value = FaBaiType.TType(1)
                Case 2
                    Me.DGV("标注").Value = FaBaiType.TType(1) : Me.DGV("标注2").Value = FaBaiType.TType(2)
                Case 3
                    Me.DGV("标注").Value = FaBaiType.TType(1)
                Case 4
                    Me.DGV("标注").Value = FaBaiType.TType(1) : Me.DGV("标注2").Value = FaBaiType.TType(2)
            End Select
            Select Case CommBoxList2.SelectedIndex
                Case 1
                    Me.DGV("标注3").Value = FaBaiType.BType(1)
                Case 2
                    Me.DGV("标注3").Value = FaBaiType.BType(1) : Me.DGV("标注4").Value = FaBaiType.BType(2)
                Case 3
                    Me.DGV("标注3").Value = FaBaiType.BType(1)
                Case 4
                    Me.DGV("标注3").Value = FaBaiType.BType(1) : Me.DGV("标注4").Value = FaBaiType.BType(2)
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Looks up the grid row whose column-0 text equals the name and returns its column-1 cell. It
    ''' returns Nothing when no row has that name, e.g. "标注2" while the top type is 1.
    ''' </summary>
    Private ReadOnly Property DGV(ByVal e As String) As DataGridViewCell
        Get
            Dim a = Nothing
            For i = 0 To DataGridView1.Rows.Count - 1
                If DataGridView1.Rows(i).Cells(0).Value = e Then
                    a = DataGridView1.Rows(i).Cells(1)
                    Exit For
                End If
            Next
            Return a
        End Get
    End Property

#End Region

#Region "CommBoxList1_SelectedIndexChanged(顶面)"
    ''' <summary>
    ''' Builds arrays with the same layout the SzObject setter reads: {type} for type 0, {type,
    ''' value} for types 1 and 3, and {type, value, value2} for types 2 and 4. For example, top type
    ''' 2 with cells 370 and "" gives TType = {2, 370, ""}.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK_Button.Click
        Select Case CommBoxList1.SelectedIndex
            Case 0
                FaBaiType.TType = {0}
            Case 1
                FaBaiType.TType = {1, Me.DGV("标注").Value}
            Case 2
                FaBaiType.TType = {2, Me.DGV("标注").Value, Me.DGV("标注2").Value}
            Case 3
                FaBaiType.TType = {3, Me.DGV("标注").Value}
            Case 4
                FaBaiType.TType = {4, Me.DGV("标注").Value, Me.DGV("标注2").Value}
        End Select

        Select Case CommBoxList2.SelectedIndex
            Case 0
                FaBaiType.BType = {0}
            Case 1
                FaBaiType.BType = {1, Me.DGV("标注3").Value}
            Case 2
                FaBaiType.BType = {2, Me.DGV("标注3").Value, Me.DGV("标注4").Value}
            Case 3
                FaBaiType.BType = {3, Me.DGV("标注3").Value}
            Case 4
                FaBaiType.BType = {4, Me.DGV("标注3").Value, Me.DGV("标注4").Value}
        End Select
        ' setFaBaiType is called only when the dialog was loaded from a FaBanFil.
        If isFB Then
            FaBai.setFaBaiType()
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
#End Region

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub DialogFSZ_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
    End Sub

    ''' <summary>
    ''' The sketch uses fixed pixel positions. It draws a hatched bar, blue outline lines and the
    ''' yellow-green break line, then the red profile for each selected type, a lime height
    ''' dimension, and captions from FaBai.Data.
    ''' </summary>
    Private Sub DialogFSZ_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Me.Paint
        Dim tind = CommBoxList1.SelectedIndex
        Dim bind = CommBoxList2.SelectedIndex
        Dim g = e.Graphics

        Dim rect As New Rectangle(98, 177, 219, 26)
        g.DrawRectangle(Pens.Blue, rect)
        Dim rect2 = New Rectangle(99, 178, 218, 25)
        Dim hb = New HatchBrush(HatchStyle.DiagonalCross, Color.Black, Color.White)
        g.FillRectangle(hb, rect2)

        g.DrawLine(Pens.Blue, 125, 176, 125, 52)
        g.DrawLine(Pens.Blue, 125, 52, 317, 52)
        g.DrawLines(Pens.YellowGreen, ptm)
        ' An index of -1 means no selection. Indexes 0–4 map directly into the five point arrays.
        ' DrawText codes 10 and 20 match no case, so type 0 draws no labels.
        If (tind > -1) Then

            Dim ptall()() As Point = {pt10, pt11, pt12, pt13, pt14}
            g.DrawLines(New Pen(Color.Red, 3), ptall(tind))
            DrawText(g, 10 + tind)
        End If

        If (bind > -1) Then

            Dim ptall()() As Point = {pt20, pt21, pt22, pt23, pt24}
            g.DrawLines(New Pen(Color.Red, 3), ptall(bind))
            DrawText(g, 20 + bind)
        End If

        ' The height text is rotated -90 and centred horizontally, placed between the two lime
        ' extension lines at y 52 and 176.
        Dim s As String = FaBai.Height
        g.DrawLine(Pens.Lime, 260, 52, 280, 52)
        g.DrawLine(Pens.Lime, 260, 176, 280, 176)

        g.DrawLine(Pens.Lime, 270, 42, 270, 186)
        g.DrawLine(New Pen(Brushes.Lime, 2), 267, 55, 273, 49)
        g.DrawLine(New Pen(Brushes.Lime, 2), 267, 179, 273, 173)
        DrawText(g, s, 270, 117, -90, 1, 0, 12)


        s = FaBai.Data(0).Value
        DrawText(g, s, 5, 5, , , , 9)

        ' Joins Data(3)–Data(6) into a single caption for the two plates.
        s = "上盖板 " & FaBai.Data(3).Value & "(宽)x" & FaBai.Data(4).Value
        s = s & "," & "下盖板 " & FaBai.Data(5).Value & "(宽)x" & FaBai.Data(6).Value
        DrawText(g, s, 100, 5, , , , 9)
    End Sub


    ''' <summary>
    ''' Handles both combos. Invalidate comes first so the new profiles are painted. With Height
    ''' 500, maxGD is 420.
    ''' </summary>
    Private Sub CommBoxList1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CommBoxList1.SelectedIndexChanged, CommBoxList2.SelectedIndexChanged
        Invalidate()
        Dim toptype = CommBoxList1.SelectedIndex
        Dim bottype = CommBoxList2.SelectedIndex
        Dim maxGD = FaBai.Height - 80
        ' All rows for both sides are rebuilt whenever either combo changes, so values typed
        ' earlier are replaced by defaults.
        DataGridView1.Rows.Clear()
        Select Case toptype
            Case 1
                '单法兰
                Dim a As Integer = maxGD / 2 + 80
                DataGridView1.Rows.Add("标注", a)
            Case 2
                '双法兰
                Dim a = maxGD - 50
                DataGridView1.Rows.Add("标注", a)
                DataGridView1.Rows.Add("标注2", "")
            Case 3
                '单V
                Dim a = maxGD - 50
                ' This is the diagonal of a square with side maxGD − 50. With side 370 it is 370 ×
                ' √2 ≈ 523.3.
                a = Math.Sqrt(a ^ 2 + a ^ 2)

                DataGridView1.Rows.Add("标注", a)
            Case 4
                '双V
                Dim a = maxGD - 50
                a = Math.Sqrt(a ^ 2 + a ^ 2)

                DataGridView1.Rows.Add("标注", a)
                DataGridView1.Rows.Add("标注2", "")
            Case Else
        End Select
        Select Case bottype
            Case 1
                '单法兰
                Dim a As Integer = maxGD / 2 + 80
                DataGridView1.Rows.Add("标注3", a)
            Case 2
                '双法兰
                Dim a = maxGD - 50
                DataGridView1.Rows.Add("标注3", a)
                DataGridView1.Rows.Add("标注4", "")
            Case 3
                '单V
                Dim a = maxGD - 50
                a = Math.Sqrt(a ^ 2 + a ^ 2)
                DataGridView1.Rows.Add("标注3", a)
            Case 4
                '双V
                Dim a = maxGD - 50
                a = Math.Sqrt(a ^ 2 + a ^ 2)
                DataGridView1.Rows.Add("标注3", a)
                DataGridView1.Rows.Add("标注4", "")
            Case Else
        End Select
        ' Four rows appear only when both sides use a two-value type (2 or 4); the value column is
        ' then narrowed to fit.
        If DataGridView1.Rows.Count < 4 Then DataGridView1.Columns(1).Width = 65 Else DataGridView1.Columns(1).Width = 48
    End Sub

    ''' <summary>
    ''' ptm is the zigzag break line at x 317. pt10–pt14 are the top profiles for types 0–4, running
    ''' along y 62. pt20–pt24 mirror them about y 114 onto y 166; for example, (145,119) becomes
    ''' (145,109).
    ''' </summary>
    Dim ptm() As Point = {New Point(317, 25), New Point(317, 98), New Point(337, 105), New Point(297, 115), New Point(317, 124), New Point(317, 209)}
    Dim pt10() As Point = {New Point(135, 62), New Point(317, 62)}
    Dim pt11() As Point = {New Point(145, 119), New Point(135, 129), New Point(135, 67), New Point(140, 62), New Point(317, 62)}
    Dim pt12() As Point = {New Point(105, 155), New Point(135, 155), New Point(135, 67), New Point(140, 62), New Point(317, 62)}
    Dim pt13() As Point = {New Point(35, 162), New Point(135, 62), New Point(317, 62)}
    Dim pt14() As Point = {New Point(15, 162), New Point(35, 162), New Point(135, 62), New Point(317, 62)}
    Dim pt20() As Point = {New Point(135, 166), New Point(317, 166)}
    Dim pt21() As Point = {New Point(145, 109), New Point(135, 99), New Point(135, 161), New Point(140, 166), New Point(317, 166)}
    Dim pt22() As Point = {New Point(105, 73), New Point(135, 73), New Point(135, 161), New Point(140, 166), New Point(317, 166)}
    Dim pt23() As Point = {New Point(35, 66), New Point(135, 166), New Point(317, 166)}
    Dim pt24() As Point = {New Point(15, 66), New Point(35, 66), New Point(135, 166), New Point(317, 166)}

    Private Sub DataGridView1_CellContentClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
    End Sub

    ''' <summary>
    ''' The code is 10 for top or 20 for bottom, plus the type index. It places each grid label
    ''' beside the matching profile, and the ±45 angles follow the V lines.
    ''' </summary>
    Public Sub DrawText(ByVal g As Graphics, ByVal i As Integer)
        Select Case i
            Case 11
                DrawText(g, "标注", 137, 80, , , , 12)
            Case 12
                DrawText(g, "标注", 137, 80, , , , 12)
                DrawText(g, "标注2", 105, 155, , , , 12)
            Case 13
                DrawText(g, "标注", 85, 85, -45, , , 12)
            Case 14
                DrawText(g, "标注", 85, 85, -45, , , 12)
                DrawText(g, "标注2", 15, 165, , , , 12)
            Case 21
                DrawText(g, "标注3", 137, 130, , , , 12)
            Case 22
                DrawText(g, "标注3", 137, 130, , , , 12)
                DrawText(g, "标注4", 105, 55, , , , 12)
            Case 23
                DrawText(g, "标注3", 95, 130, 45, , , 12)
            Case 24
                DrawText(g, "标注3", 95, 130, 45, , , 12)
                DrawText(g, "标注4", 15, 50, , , , 12)
        End Select
    End Sub

    ''' <summary>
    ''' The text is drawn at the origin after translating and rotating, so it turns about (x, y). Fw
    ''' and Fh are converted to StringAlignment: 0 is Near, 1 is Center and 2 is Far.
    ''' </summary>
    Public Sub DrawText(ByVal g As Graphics, ByVal txt As String, ByVal x As Integer, ByVal y As Integer, Optional ByVal A As Single = 0, Optional ByVal Fw As Single = 0, Optional ByVal Fh As Single = 0, Optional ByVal Sz As Single = 12)
        g.TranslateTransform(x, y)
        g.RotateTransform(A)

        Dim sf = New StringFormat()

        sf.Alignment = Fw
        sf.LineAlignment = Fh
        g.DrawString(txt, New Font("宋体", Sz), Brushes.Black, 0, 0, sf)
        ' Undoing the rotation and then the translation, in reverse order, returns the Graphics
        ' transform to its earlier state for the drawing that follows.
        g.RotateTransform(-A)
        g.TranslateTransform(0 - x, 0 - y)
    End Sub
End Class
