' Form that fills itself with a CAD_Draw control in picture mouse style and exposes the held
' KenCyvatix read-only.
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports CadApplication.CADDraw

Public Class LookKenCyvatix
    Public Cform As New CAD_Draw
    Private cyvatix As KenCyvatix

    Private Sub LookKenCyvatix_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The control is added on Load, so Cform has no parent before the form loads.
        Controls.Add(Cform)
        Cform.MStyle = CadApplication.CADDraw.MouseStyle.Picture
        Cform.Dock = DockStyle.Fill
    End Sub


    Public ReadOnly Property KenCyvatix() As KenCyvatix
        Get
            Return cyvatix
        End Get
    End Property
End Class
