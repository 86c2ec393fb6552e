Imports System.Reflection
Imports Chameleon

''' <summary>The windows as a user reaches them: their Friend controls, the mouse on the canvas, the file dialogs.</summary>
Module Ui
    Const Any As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static

    ''' <summary>A Friend control or a private field of a form, or of a module given as a Type.</summary>
    Function Member(target As Object, name As String) As Object
        Dim t As Type = If(TypeOf target Is Type, target, target.GetType)
        Dim o As Object = If(TypeOf target Is Type, Nothing, target)
        Dim p = t.GetProperty(name, Any)
        Return If(p IsNot Nothing, p.GetValue(o), t.GetField(name, Any).GetValue(o))
    End Function

    Sub SetMember(target As Object, name As String, value As Object)
        Dim t As Type = If(TypeOf target Is Type, target, target.GetType)
        t.GetField(name, Any).SetValue(If(TypeOf target Is Type, Nothing, target), value)
    End Sub

    ''' <summary>Clicks a tool button or a menu item of the form.</summary>
    Sub ClickItem(form As Form, item As String)
        CType(Member(form, item), ToolStripItem).PerformClick()
    End Sub

    ''' <summary>The mouse at the drawing point (x, y) of the canvas, as the control receives it.</summary>
    Sub Mouse(film As Film, handler As String, button As MouseButtons, x As Single, y As Single)
        Dim pt = film.GetFromPoint(x, y)
        GetType(Control).GetMethod(handler, Any).Invoke(film, {New MouseEventArgs(button, 1, pt.X, pt.Y, 0)})
    End Sub

    ''' <summary>Moves the mouse to (x, y) and clicks there.</summary>
    Sub Click(film As Film, x As Single, y As Single, Optional button As MouseButtons = MouseButtons.Left)
        Mouse(film, "OnMouseMove", MouseButtons.None, x, y)
        Mouse(film, "OnMouseDown", button, x, y)
        Mouse(film, "OnMouseUp", button, x, y)
    End Sub

    ''' <summary>Answers the next file dialog with the path, as a user typing it and pressing Open.</summary>
    Sub AnswerFile(path As String)
        Reply(Sub(box)
                  Modal.Controls(box).OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = path
                  Modal.Controls(box).OfType(Of Button).First(Function(b) b.Text.Contains("Open")).PerformClick()
              End Sub)
    End Sub

    ''' <summary>The designer's window, its default instance as the program starts it, shown.</summary>
    Function Designer() As 模块设计器.Form1
        Dim forms = GetType(模块设计器.Form1).Assembly.GetType("模块设计器.My.MyProject").GetProperty("Forms", Any).GetValue(Nothing)
        Dim form As 模块设计器.Form1 = Member(forms, "Form1")
        form.Show()
        Return form
    End Function
End Module
