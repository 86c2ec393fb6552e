' Shows a column detail (柱大样) in a dialog's CAD view. The constructor shifts the detail vertically
' to centre it on a QandZTu section and puts it on the "构件" layer. It then adds one vertical blue
' marker per GPoint on the "辅助" layer. OK and Cancel set DialogResult and close. Look_GP draws
' each marker.
Imports CadApplication.CADDraw

Public Class LookZu
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub LookZu_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    Public Sub New(Cen As QandZTu, ZU As 柱大样)

        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        CaD_Draw1.Layers = New Layers
        CaD_Draw1.Layers.Add("构件", New Layer)
        CaD_Draw1.Layers.Add("辅助", New Layer)
        ' The shift YY maps the detail's Y midpoint CY onto the section midpoint ZY; e.g. MinY 0,
        ' MaxY 1000, BaoG 500, Height 600 gives CY 500, ZY 800, YY 300.
        Dim CY As Single = (ZU.MinY + ZU.MaxY) / 2
        Dim YY, ZY As Single
        ZY = Cen.BaoG + Cen.Height / 2
        YY = ZY - CY
        For I As Integer = 0 To ZU.Count - 1
            ' GGujin and GLagou items are left unshifted.
            If TypeOf ZU.Item(I) Is GGujin Or TypeOf ZU.Item(I) Is GLagou Then
            Else
                ZU.Item(I).Move(0, YY)
            End If
        Next

        CaD_Draw1.Layers("构件").AddRange(ZU)

        ' Markers start 200 right of the detail, then step 200 apart.
        Dim Px As Single = ZU.MaxX + 200

        For Each jn As GPoint In ZU.GPointS
            CaD_Draw1.Layers("辅助").Add(New Look_GP(jn, Px, Cen.BaoG))
            Px += 200
        Next

    End Sub

    Private Sub CaD_Draw1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CaD_Draw1.Load

    End Sub
End Class

Public Class Look_GP
    Inherits BaseShape
    Public X As Single
    Private Y As Single
    Public isX As Boolean = False
    Public isY As Boolean = False
    Public GP As GPoint
    Public Sub New(jn As GPoint, nX As Single, nY As Single)
        GP = jn
        X = nX
        Y = nY
    End Sub
    ''' <summary>
    ''' Empty, so markers keep their position.
    ''' </summary>
    Public Overrides Sub Move(mox As Single, moy As Single)

    End Sub
    Public Overloads Overrides Sub Draw(ByVal g As System.Drawing.Graphics, ByVal z As Single, Optional ByVal Black As Boolean = False)
        Using p As New Pen(Brushes.Blue, 40 * z)
            ' Length 3700 and pen width 40 are model units scaled by z.
            g.DrawLine(p, X * z, Y * z, X * z, (Y + 3700) * z)
        End Using
    End Sub
End Class
