' Serializable table-row shape whose columns are edited as string properties in a property grid.
' Name is drawn as text inside a box anchored at InPoint. Draw and Pickup both size that box from
' the text measured with an unscaled font, so hit testing matches the drawing at zoom 1.
Imports Chameleon
Imports System.ComponentModel
Imports System.Drawing.Design

<Serializable()> _
Public Class cRow
    Inherits BaseShape

    ''' <summary>
    ''' Anchor point in world units. The text box spans from InPoint.Y minus the text height up to
    ''' InPoint.Y, and Move shifts this point.
    ''' </summary>
    Public InPoint As PointF

    ''' <summary>
    ''' Font size that is used unscaled to measure the box and multiplied by z to draw the text. It
    ''' defaults to 12.
    ''' </summary>
    <System.ComponentModel.DisplayName("高度"), System.ComponentModel.Category("外观"), System.ComponentModel.Description("文字的高度")> _
    Public Property Height() As Single
        Get
            Return _Height
        End Get
        Set(ByVal value As Single)
            _Height = value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        Weight = 100
    End Sub
    <DisplayName("1.构件号"), System.ComponentModel.Description("构件号列"), Category("设计")> _
    <EditorAttribute("System.ComponentModel.Design.MultilineStringEditor, System.Design, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", GetType(UITypeEditor))> _
    <SettingsBindable(True)> _
    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            _name = value
            If _name Is Nothing = False Then
                ' Trims the value first and then removes CR+LF pairs, so " A"+vbCrLf+"B " becomes
                ' "AB". A lone line feed is kept.
                _name = _name.Trim.Replace(vbCrLf, "")
            End If
        End Set
    End Property
    <DisplayName("4.数量"), System.ComponentModel.Description("数量列"), Category("设计")> _
     <EditorAttribute("System.ComponentModel.Design.MultilineStringEditor, System.Design, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", GetType(UITypeEditor))> _
    <SettingsBindable(True)> _
    Public Property Quantity() As String
        Get
            Return _SL
        End Get
        Set(ByVal value As String)
            _SL = value
            If _SL Is Nothing = False Then
                ' The same trim and CR+LF removal is applied to the other text columns.
                _SL = _SL.Trim.Replace(vbCrLf, "")
            End If
        End Set
    End Property
    <System.ComponentModel.DisplayName("2.直径"), System.ComponentModel.Description("直径列"), System.ComponentModel.Category("设计")> _
      <EditorAttribute("System.ComponentModel.Design.MultilineStringEditor, System.Design, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", GetType(UITypeEditor))> _
    <SettingsBindable(True)> _
    Public Property Diameter() As String
        Get
            Return _ZJ
        End Get
        Set(ByVal value As String)
            _ZJ = value
            If _ZJ Is Nothing = False Then
                _ZJ = _ZJ.Trim.Replace(vbCrLf, "")
            End If
        End Set
    End Property
    <DisplayName("5.备注"), System.ComponentModel.Description("备注列"), Category("设计")> _
     <EditorAttribute("System.ComponentModel.Design.MultilineStringEditor, System.Design, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", GetType(UITypeEditor))> _
    <SettingsBindable(True)> _
    Public Property Remark() As String
        Get
            Return _BZ
        End Get
        Set(ByVal value As String)
            _BZ = value
            If _BZ Is Nothing = False Then
                _BZ = _BZ.Trim.Replace(vbCrLf, "")
            End If
        End Set
    End Property
    <DisplayName("6.说明"), System.ComponentModel.Description("说明列"), Category("设计")> _
    Public Property Description() As String
        Get
            Return _SM
        End Get
        Set(ByVal value As String)
            _SM = value
            If _SM Is Nothing = False Then
                _SM = _SM.Trim.Replace(vbCrLf, "")
            End If
        End Set
    End Property

    <DisplayName("7.部位"), System.ComponentModel.Description("输出部位"), Category("设计")> _
    Public Property OutPos() As 部位
        Get
            Return _OutPos
        End Get
        Set(ByVal value As 部位)
            _OutPos = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the text columns, this value is stored exactly as the WanGouEditor returns it,
    ''' without trimming.
    ''' </summary>
    <DisplayName("3.简图"), System.ComponentModel.Description("定义输出到料表的简图参数"), Category("设计")> _
    <EditorAttribute(GetType(WanGouEditor), GetType(UITypeEditor))> _
    Public Property OutRow() As String
        Get
            Return _OutRow
        End Get
        Set(ByVal value As String)
            _OutRow = value
        End Set
    End Property

    ''' <summary>
    ''' The box is computed in world units and then scaled by z. For example, with InPoint (10,20),
    ''' z 2 and a measured size of 40x15, the box is drawn at (20,10) with size 80x30.
    ''' </summary>
    Public Overrides Sub Draw(ByVal g As Graphics, ByVal z As Single)

        If Show = DrawType.Invisible Then Exit Sub

        Dim X = InPoint.X * z, Y = InPoint.Y * z
        Using myPen As New Pen(Color), measureFont As New Font("Arial", Height), fillBrush As New SolidBrush(Color), textFont As New Font("Arial", Height * z)
            Dim Size = TextRenderer.MeasureText(Name, measureFont)

            g.DrawRectangle(myPen, X, (InPoint.Y - Size.Height) * z, Size.Width * z, Size.Height * z)

            If Show = DrawType.Selected Then
                g.FillRectangle(fillBrush, X, (InPoint.Y - Size.Height) * z, Size.Width * z, Size.Height * z)
            End If
            ' Moves the origin to the anchor and flips Y so the string renders upright. The
            ' inverse transforms afterwards, applied in reverse order, restore g for the shapes
            ' drawn later.
            g.TranslateTransform(X, Y)
            g.ScaleTransform(1, -1)

            g.DrawString(Name, textFont, fillBrush, 0, 0)

            g.ScaleTransform(1, -1)
            g.TranslateTransform(-X, -Y)
        End Using

    End Sub

    Private _Height As Single = 12
    Private _SL As String
    Private _ZJ As String
    Private _BZ As String
    Private _SM As String
    Private _OutRow As String
    Private _OutPos As 部位
    Private _name As String

    ''' <summary>
    ''' Builds the same box as Draw at zoom 1 and reports whether it overlaps rect. Invisible rows
    ''' are never hit, and locked rows are skipped when isOpen is set.
    ''' </summary>
    Public Overrides Function Pickup(ByVal rect As System.Drawing.RectangleF, ByVal isOpen As Boolean) As Boolean
        If isOpen And Lock Then Return False
        If Show = DrawType.Invisible Then Return False
        Dim Size As System.Drawing.Size
        Using measureFont As New Font("Arial", Height)
            Size = TextRenderer.MeasureText(Name, measureFont)
        End Using
        Dim newPoint As New RectangleF(InPoint.X, InPoint.Y - Size.Height, Size.Width, Size.Height)
        Return newPoint.IntersectsWith(rect)
    End Function


    ''' <summary>
    ''' Shifts the anchor and then applies the base class's own move handling.
    ''' </summary>
    Public Overrides Sub Move(ByVal nX As Single, ByVal nY As Single)
        InPoint.X += nX
        InPoint.Y += nY
        MyBase.Move(nX, nY)
    End Sub
    ''' <summary>
    ''' 求最大的坐标值（行的范围只取插入点）
    ''' </summary>
    Public Overrides Function MaxPoint() As PointF
        Return Me.InPoint
    End Function
    ''' <summary>
    ''' 求最小的坐标值
    ''' </summary>
    Public Overrides Function MinPoint() As PointF
        ' Because MinPoint and MaxPoint both return InPoint, the row's extremes coincide whatever
        ' the size of its text.
        Return Me.InPoint
    End Function
End Class
