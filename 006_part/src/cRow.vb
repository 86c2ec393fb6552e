' Defines a shape anchored at InPoint that draws as a box holding the fixed text "表格". It carries
' string column fields edited through a property grid. The string setters trim input and strip
' 关集库.半角. Draw and Pickup measure the same text at Height, so the area that can be hit matches the
' drawn box. MaxPoint and MinPoint both return InPoint, so extent calculations see the row as a
' single point.
Imports Chameleon
Imports System.ComponentModel
Imports System.Drawing.Design
<Serializable()> _
Public Class cRow
    Inherits BaseShape
#Region "属性"
    ''' <summary>
    ''' InPoint is a field, not a property, so Move can change its X and Y in place without working
    ''' on a copy of the PointF.
    ''' </summary>
    Public InPoint As PointF
    ''' <summary>
    ''' Height is the font size used for both the measurement and the drawn text.
    ''' </summary>
    Private _Height As Single = 12
    <DisplayName("高度"), Description("文字的高度"), Category("外观")> Public Property Height As Single
        Get
            Return _Height
        End Get
        Set(ByVal value As Single)
            _Height = value
        End Set
    End Property
    Private _name As String
    <DisplayName("1.构件号"), SettingsBindable(True), Category("设计"), Description("构件号列")> _
    <Editor("System.ComponentModel.Design.MultilineStringEditor, System.Design, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", GetType(UITypeEditor))>
    Public Property Name As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            _name = value
            ' Nothing is stored as is. Other values are trimmed first and then stripped of 关集库.半角,
            ' so whitespace exposed by the removal is kept.
            If Not _name Is Nothing Then
                _name = _name.Trim().Replace(关集库.半角, "")
            End If
        End Set
    End Property
    Private _SL As String
    <DisplayName("4.数量"), SettingsBindable(True), Category("设计"), Description("数量列")> _
 <Editor("System.ComponentModel.Design.MultilineStringEditor, System.Design, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", GetType(UITypeEditor))>
    Public Property SL As String
        Get
            Return _SL
        End Get
        Set(ByVal value As String)
            _SL = value
            If Not _SL Is Nothing Then
                _SL = _SL.Trim().Replace(关集库.半角, "")
            End If
        End Set
    End Property
    Private _ZJ As String
    <DisplayName("2.直径"), SettingsBindable(True), Category("设计"), Description("直径列")> _
 <Editor("System.ComponentModel.Design.MultilineStringEditor, System.Design, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", GetType(UITypeEditor))>
    Public Property ZJ As String
        Get
            Return _ZJ
        End Get
        Set(ByVal value As String)
            _ZJ = value
            If Not _ZJ Is Nothing Then
                _ZJ = _ZJ.Trim().Replace(关集库.半角, "")
            End If
        End Set
    End Property
    Private _BZ As String
    <DisplayName("5.备注"), SettingsBindable(True), Category("设计"), Description("备注列")> _
 <Editor("System.ComponentModel.Design.MultilineStringEditor, System.Design, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", GetType(UITypeEditor))>
    Public Property BZ As String
        Get
            Return _BZ
        End Get
        Set(ByVal value As String)
            _BZ = value
            If Not _BZ Is Nothing Then
                _BZ = _BZ.Trim().Replace(关集库.半角, "")
            End If
        End Set
    End Property
    Private _SM As String
    <DisplayName("6.说明"), Category("设计"), Description("说明列")> _
    Public Property SM As String
        Get
            Return _SM
        End Get
        Set(ByVal value As String)
            _SM = value
            If Not _SM Is Nothing Then
                _SM = _SM.Trim().Replace(关集库.半角, "")
            End If
        End Set
    End Property
    Private _OutPos As 部位
    <DisplayName("7.部位"), Category("设计"), Description("输出部位")> _
    Public Property OutPos As 部位
        Get
            Return _OutPos
        End Get
        Set(ByVal value As 部位)
            _OutPos = value
        End Set
    End Property

    ''' <summary>
    ''' Despite sharing its name with the OutRow structure, this is a String edited through
    ''' WanGouEditor.
    ''' </summary>
    Private _OutRow As String
    <DisplayName("3.简图"), Category("设计"), Description("定义输出到料表的简图参数"), Editor(GetType(WanGouEditor), GetType(UITypeEditor))> Public Property OutRow As String
        Get
            Return _OutRow
        End Get
        Set(ByVal value As String)
            _OutRow = value
        End Set
    End Property
#End Region
#Region "方法"
    Public Sub New()
        ' Every new row starts with the inherited Weight set to 100.
        Me.Weight = 100
    End Sub
    Public Overrides Sub Draw(ByVal g As Graphics, ByVal z As Single)
        Dim nX As Single = Me.InPoint.X * z
        Dim nY As Single = Me.InPoint.Y * z
        Dim SL As SizeF
        Using mf As New Font("黑体", Me.Height)
            ' The text is measured with an unscaled font, giving the box in world units. Draw
            ' multiplies it by z afterwards.
            SL = TextRenderer.MeasureText("表格", mf)
        End Using
        Using p As Pen = New Pen(Me.Color)
            ' The box runs from InPoint.Y - height up to InPoint.Y. For example, InPoint (10,50),
            ' a 30x16 measurement and z = 2 give a rectangle at (20,68) of size 60x32.
            g.DrawRectangle(p, nX, (Me.InPoint.Y - SL.Height) * z, SL.Width * z, SL.Height * z)
        End Using
        If Me.Show = DrawType.FilShap Then
            Using fb As New SolidBrush(Me.Color)
                g.FillRectangle(fb, nX, (Me.InPoint.Y - SL.Height) * z, SL.Width * z, SL.Height * z)
            End Using
        End If
        ' The Y axis is flipped about the anchor so the text draws upright. The later
        ' ScaleTransform(1,-1) and negative translate undo these steps in reverse order.
        g.TranslateTransform(nX, nY)
        g.ScaleTransform(1, -1)
        ' Unlike the measuring font, this one is scaled by z so the text grows with zoom.
        Using df As New Font("黑体", Me.Height * z), db As New SolidBrush(Me.Color)
            g.DrawString("表格", df, db, 0, 0)
        End Using
        g.ScaleTransform(1, -1)
        g.TranslateTransform(-nX, -nY)
    End Sub

    Public Overrides Function Pickup(ByVal rect As System.Drawing.RectangleF, ByVal isOpen As Boolean) As Boolean
        ' When isOpen is true, a locked row can never be picked.
        If isOpen And Me.Lock Then Return False
        Dim sl As SizeF
        Using mf As New Font("黑体", Me.Height)
            sl = TextRenderer.MeasureText("表格", mf)
        End Using
        ' This builds the same world-space box that Draw outlines, so the hit test matches what is
        ' shown.
        Dim nRect As New RectangleF(InPoint.X, InPoint.Y - sl.Height, sl.Width, sl.Height)
        Return nRect.IntersectsWith(rect)
    End Function
    Public Overrides Sub Move(ByVal nX As Single, ByVal nY As Single)
        Me.InPoint.X = Me.InPoint.X + nX
        Me.InPoint.Y = Me.InPoint.Y + nY
        ' InPoint moves first, and then the base Move applies the same offset to the inherited
        ' state.
        MyBase.Move(nX, nY)
    End Sub
    ''' <summary>
    ''' 求最大的坐标值
    ''' </summary>
    Public Overrides Function MaxPoint() As PointF
        Return Me.InPoint
    End Function
    ''' <summary>
    ''' 求最小的坐标值
    ''' </summary>
    Public Overrides Function MinPoint() As PointF
        Return Me.InPoint
    End Function
#End Region
End Class
