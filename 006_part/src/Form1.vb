' Builds the main form that connects the Film1 drawing control to toolbar and menu commands. Each
' toolbar button puts a new tool object into Film1.TooL, so the most recent click decides the
' active tool. The text and row buttons also set Film1.DrawBase from that same tool's GetText.
' Load installs FreeTOOL and subscribes Draw to onOtherDraw, so Film1 raises that event to paint
' the cyan marks.
Imports Chameleon
Public Class Form1

	Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
		' Each click creates a new instance, so no tool state carries over from an earlier
		' selection.
		Film1.TooL = New DrawLine

	End Sub
	Private Sub PropertyGrid1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PropertyGrid1.Click

	End Sub

	Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Film1.TooL = New FreeTOOL
		AddHandler Film1.onOtherDraw, AddressOf Me.Draw
	End Sub

	Private Sub Film1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Film1.Load
		
	End Sub

	Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton4.Click
		Dim t As New DrawText
		Film1.TooL = t
		' DrawBase comes from the same instance just installed, so the tool and its text stay
		' paired.
		Film1.DrawBase = t.GetText()
	End Sub

	Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
		Film1.TooL = New DrawCircle
	End Sub

	Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
		Film1.TooL = New DrawLineS
	End Sub

	Private Sub 保存ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 保存ToolStripMenuItem.Click
		SaveFile()
	End Sub

	Private Sub 打开ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 打开ToolStripMenuItem.Click
		OpenFile()
		' DisplayAll runs after OpenFile so the freshly loaded content is shown.
		Film1.DisplayAll()
	End Sub

	Private Sub ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton5.Click
		Dim t As New DrawRow
		Film1.TooL = t
		Film1.DrawBase = t.GetText()
	End Sub
	Private Sub 输出料表ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 输出料表ToolStripMenuItem.Click
		Dim c As New 输出选项
		If c.ShowDialog = Windows.Forms.DialogResult.OK Then
			' The checkboxes map in reverse: CheckBox1 adds 2, CheckBox2 adds 1, CheckBox3 adds 0,
			' so ticking boxes 1 and 3 gives {2, 0}.
			Dim nums As New List(Of Integer)
			If c.CheckBox1.Checked Then
				nums.Add(2)
			End If
			If c.CheckBox2.Checked Then
				nums.Add(1)
			End If
			If c.CheckBox3.Checked Then
				nums.Add(0)
			End If
            ' With no box ticked, GetClass is never called.
            If nums.Count = 0 Then Exit Sub
            GetClass(nums.ToArray)
		End If
    End Sub

    Private Sub ToolStripButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton6.Click
        拾取图(Film1.Document.ModelSpace)
    End Sub

    Private Sub ToolStripButton7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton7.Click
        Film1.TooL = New DeleteMode
    End Sub

    Private Sub ToolStripButton8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton8.Click
        Film1.TooL = New CopyMode
    End Sub

    ''' <summary>
    ''' Draws two segments of length 100*z that end at the origin, along negative x and negative y;
    ''' with z = 0.5 they run from (-50,0) and (0,-50) to (0,0).
    ''' </summary>
    Public Sub Draw(ByVal g As Graphics, ByVal z As Single)
		g.DrawLine(Pens.Cyan, -100 * z, 0, 0, 0)
		g.DrawLine(Pens.Cyan, 0, -100 * z, 0, 0)
	End Sub


End Class
