' Extends Y_Text with a trimmed Name and parsers for values in its Text; each parser uses the
' first case-insensitive regex match and returns 0 or "" when none is found.
Imports Chameleon
Imports System.ComponentModel
Imports System.Windows.Forms.Design
Imports System.Drawing.Design
Imports System.Text.RegularExpressions

<Serializable()> _
Public Class cText
    Inherits Y_Text

    <DisplayName("名称"), Category("设计"),
DescriptionAttribute("用来标识该对象的名称")> _
    Public Property Name As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            _name = value
            ' Trimmed as in the other shape classes; Nothing is kept as Nothing.
            If _name IsNot Nothing Then _name = _name.Trim
        End Set
    End Property
    Private _name As String

    Public Function Val() As Double
        ' Val reads only a leading number: "12.5 m" gives 12.5, "m12" gives 0.
        Return Microsoft.VisualBasic.Val(Me.Text)
    End Function

    Public Function SL() As Integer
        Dim pattern As String = "(?<sl>[\d]+)SL"
        If Regex.IsMatch(Me.Text, pattern, RegexOptions.IgnoreCase) Then
            Dim m As Match = Regex.Match(Me.Text, pattern, RegexOptions.IgnoreCase)
            ' Takes the digits directly before SL: "8sl" gives 8.
            Return CInt(Microsoft.VisualBasic.Val(m.Groups("sl").Value))
        End If
        Return 0
    End Function


    Public Function ZJ() As Single
        Dim pattern As String = "(?<mm>[\d]+)mm"
        If Regex.IsMatch(Me.Text, pattern, RegexOptions.IgnoreCase) Then
            Dim m As Match = Regex.Match(Me.Text, pattern, RegexOptions.IgnoreCase)
            ' Takes the digits directly before mm: "25MM" gives 25.
            Return CSng(Microsoft.VisualBasic.Val(m.Groups("mm").Value))
        End If
        Return 0
    End Function

    Public Function Typ() As String
        Dim pattern As String = "(C|R)[\d]+"
        If Regex.IsMatch(Me.Text, pattern, RegexOptions.IgnoreCase) Then
            Dim m As Match = Regex.Match(Me.Text, pattern, RegexOptions.IgnoreCase)
            ' Returns the whole match with its case kept: "c12" gives "c12".
            Return m.Value
        End If
        Return ""
    End Function

    Public Function JJ() As Integer
        Dim pattern As String = "[@A](?<jj>[\d]+)"
        If Regex.IsMatch(Me.Text, pattern, RegexOptions.IgnoreCase) Then
            Dim m As Match = Regex.Match(Me.Text, pattern, RegexOptions.IgnoreCase)
            ' Either @ or A, in either case, may precede the digits: "@200" and "a200" both give
            ' 200.
            Return CInt(Microsoft.VisualBasic.Val(m.Groups("jj").Value))
        End If
        Return 0
    End Function
End Class
