''' <summary>Answers the next modal window (a message box, a dialog) as a user would.</summary>
Module Modal
    ''' <summary>Runs answer on the first window that opens after this call, on the UI thread.</summary>
    Sub Reply(answer As Action(Of Form))
        Dim before = Application.OpenForms.Cast(Of Form).ToArray
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   Dim box = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) Not before.Contains(f) AndAlso f.Visible)
                                   If box Is Nothing Then Return
                                   timer.Dispose()
                                   Try
                                       answer(box)
                                   Catch
                                       box.Close() ' a failed answer must not leave the test waiting on the window
                                       Throw
                                   End Try
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>Presses the button whose text holds the given text.</summary>
    Sub Press(button As String)
        Reply(Sub(box) Controls(box).OfType(Of Button).First(Function(b) b.Text.Contains(button)).PerformClick())
    End Sub

    ''' <summary>A control and every control inside it.</summary>
    Function Controls(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) Controls(x)).Prepend(c)
    End Function
End Module
