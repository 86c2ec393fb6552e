Imports System.Text.RegularExpressions
Public Class ZszDialog

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Val reads the leading number in each box and gives 0 when the text does not start with
        ' one.
        ZuShen.BF = Val(TextBox1.Text)
        ZuShen.FindL = Val(TextBox3.Text)
        Dim Str上铁 = TextBox4.Text, Str下铁 = TextBox5.Text, Str箍筋长 = TextBox6.Text, Str箍筋短 = TextBox7.Text
        ' A marker given twice keeps the last box's joint.
        Dim List As New SortedList(Of String, String)
        GetF(Str上铁, "D", List)
        GetF(Str下铁, "C", List)
        GetF(Str箍筋长, "H_长", List)
        GetF(Str箍筋短, "H_短", List)
        ZuShen.主筋接头 = List
        ' The settings are saved only after all four boxes have been parsed into the list.
        ZuShen.SaveSZ()
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    ''' <summary>
    ''' Consumes G in place. Each pass records the leftmost marker-plus-digits match as a key, then
    ''' deletes that match, so the loop ends once none remain. The value stored is TY followed by
    ''' "+", the marker and "&amp;*".
    ''' </summary>
    Sub GetF(ByRef G As String, ByVal TY As String, ByRef List As SortedList(Of String, String))
        Dim str正则 = "(࿧)\d+"
        Do While Regex.IsMatch(G, str正则)
            Dim M = Regex.Match(G, str正则)
            Dim Case_ID = M.Groups("0").Value, F = M.Groups("1").Value
            ' Whenever there is a match, group 1 captures the marker, so F is never empty at this
            ' point.
            If F <> "" Then F = "+" & F & "&*"
            List(Case_ID) = TY & F
            Dim reg = New Regex(str正则)
            G = reg.Replace(G, "", 1)
        Loop
    End Sub

    Private Sub ZszDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        TextBox1.Text = ZuShen.BF
        TextBox3.Text = ZuShen.FindL
        Dim Str上铁 = "", Str下铁 = "", Str箍筋长 = "", Str箍筋短 = "", F As String
        For a = 0 To ZuShen.主筋接头.Count - 1

            Dim Key = ZuShen.主筋接头.Keys(a), Value = ZuShen.主筋接头.Values(a)
            ' The type prefix is three characters for "H_长" and "H_短" and one for "D" and "C". The
            ' rest of the value after the prefix is appended after the key.
            F = Mid(Value, 1, If(Value.StartsWith("H_"), 3, 1))
            Select Case F
                Case "D" : Str上铁 += Key & If(Value.Length > 1, Mid(Value, 2), "") & "࿧"
                Case "C" : Str下铁 += Key & If(Value.Length > 1, Mid(Value, 2), "") & "࿧"
                Case "H_长" : Str箍筋长 += Key & If(Value.Length > 1, Mid(Value, 4), "") & "࿧"
                Case "H_短" : Str箍筋短 += Key & If(Value.Length > 1, Mid(Value, 4), "") & "࿧"
            End Select
            ' The boxes are rewritten on each pass, so they hold the full strings after the last
            ' entry. With an empty list they are left unchanged.
            TextBox4.Text = Str上铁
            TextBox5.Text = Str下铁
            TextBox6.Text = Str箍筋长
            TextBox7.Text = Str箍筋短
        Next
    End Sub
End Class
