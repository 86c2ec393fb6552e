' Line shape built on Y_Line that adds a Name property for the property grid. The setter trims
' surrounding whitespace and stores Nothing unchanged.
Imports Chameleon
Imports System.ComponentModel

<Serializable()> _
Public Class cLine
    Inherits Y_Line


    Public Sub New(ByVal pt1 As PointF, ByVal pt2 As PointF)
        MyBase.New(pt1, pt2)
    End Sub
    <Description("用来标识该对象的名称"), _
          DisplayName("名称"), _
          Category("设计")> _
         Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            _name = value
            If _name Is Nothing = False Then
                _name = _name.Trim()
            End If
        End Set
    End Property

    Dim _name As String
End Class
