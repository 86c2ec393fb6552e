' Adds a trimmed Name property for the property grid to a serializable circle shape, built from
' the point pt and radius R, both passed unchanged to Y_Circle.
Imports Chameleon
Imports System.ComponentModel


<Serializable()> _
Public Class cCircle
    Inherits Y_Circle

    Sub New(ByVal pt As PointF, ByVal R As Single)
        MyBase.New(pt, R)
    End Sub
    <DescriptionAttribute("用来标识该对象的名称"),
CategoryAttribute("设计"),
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
End Class
