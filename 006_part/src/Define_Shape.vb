' Adds a Name property, shown in the property grid, to two line shapes: cLineS extends Y_LineS,
' and cLine extends Y_Line and passes its two end points to the base constructor. Both classes are
' marked serializable.
Imports Chameleon
Imports System.Drawing
Imports System.ComponentModel

<Serializable()> _
Public Class cLineS
    Inherits Y_LineS
    <DisplayName("名称"), Category("设计"),
DescriptionAttribute("用来标识该对象的名称")> _
    Public Property Name As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            _name = value
            ' Trimming on set means " A1 " is stored as "A1"; Nothing is stored unchanged, since
            ' Trim is skipped.
            If _name IsNot Nothing Then _name = _name.Trim
        End Set
    End Property
    Private _name As String
End Class

<Serializable()> _
Public Class cLine
    Inherits Y_Line

    <CategoryAttribute("设计"),
    DescriptionAttribute("用来标识该对象的名称"),
DisplayNameAttribute("名称")> _
    Public Property Name As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            _name = value
            If Not _name Is Nothing Then _name = _name.Trim
        End Set
    End Property
    Private _name As String

    Sub New(ByVal pt1 As PointF, ByVal pt2 As PointF)
        MyBase.New(pt1, pt2)

    End Sub
End Class
