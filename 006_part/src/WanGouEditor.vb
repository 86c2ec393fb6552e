''' <summary>
''' Lets a property grid edit a string in a modal dialog: the Modal style gives the grid an ellipsis
''' button that calls EditValue, which loads the value into 代码编辑器's TextBox1 and returns the edited
''' text only on OK, otherwise the original value. The Using block disposes the dialog, and no
''' preview is painted.
''' </summary>
Public Class WanGouEditor
    Inherits System.Drawing.Design.UITypeEditor

    Public Overrides Function EditValue(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object
        Using dialog As New 代码编辑器

            dialog.TextBox1.Text = value

            'Show the form in dialog mode
            If (dialog.ShowDialog() = Windows.Forms.DialogResult.OK) Then

                Return dialog.TextBox1.Text
            Else

                Return value
            End If
        End Using
    End Function

    Public Overrides Function GetEditStyle(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
        Return Drawing.Design.UITypeEditorEditStyle.Modal
    End Function

    Public Overrides Function GetPaintValueSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return False
    End Function

End Class
