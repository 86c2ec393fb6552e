' Lets the user drag out a rectangle with two left clicks and stores it in 梁分析.Form.PrintTU. The
' first click places a preview C_Rectangle in the document, MouseMove resizes it while count is 1,
' and the second click or a right click removes the preview and hands its rectangle over. Control
' then returns to a new GngJingTooL.
Imports System.Windows
Imports System
Imports System.Drawing

Imports CadApplication
Imports Post
Public Class Tool打印区域
    Inherits CadApplication.CADDraw.ToolBase

    ''' <summary>
    ''' firstPoint is the fixed corner from the first click; secondPoint follows the cursor until
    ''' the second click.
    ''' </summary>
    Dim firstPoint, secondPoint As PointF
    ''' <summary>
    ''' Preview shape, held so it can be resized and later removed from the document.
    ''' </summary>
    Dim tempRect As CADDraw.C_Rectangle
    Public Sub New(e As CADDraw.CAD_Draw)
        Me.CAD_Draw = e
        Me.CAD_Draw.MStyle = CADDraw.MouseStyle.Msg_9
        Me.CAD_Draw.EditeString = "请选择左下角点"
    End Sub

    Public Overrides Sub MouseDown(e As system.windows.forms.mouseeventargs)
        If e.Button = Forms.MouseButtons.Right Then
            ' Right click with no preview only leaves the tool and does not change PrintTU.
            If Not tempRect Is Nothing Then
                CAD_Draw.Document.Remove(tempRect)
                梁分析.Form.PrintTU = tempRect.Rect
            End If
            Me.CAD_Draw.BaseTool = New GngJingTooL(CAD_Draw)
            Me.CAD_Draw.EditeString = ""
        End If
        If e.Button = Forms.MouseButtons.Left Then
            Select Case count
                Case 0
                    count = 1
                    ' Removes any earlier preview so the document never holds two.
                    If Not tempRect Is Nothing Then CAD_Draw.Document.Remove(tempRect)
                    firstPoint = CAD_Draw.MousePoint
                    tempRect = New CADDraw.C_Rectangle(firstPoint, CAD_Draw.MousePoint)
                    CAD_Draw.Document.Add(tempRect)

                Case 1
                    secondPoint = CAD_Draw.MousePoint
                    Dim R As New RectangleF
                    ' Normalizes the corners whatever the drag direction, e.g. first (10,50) and
                    ' second (30,20) give X=10, Y=20, Width=20, Height=30.
                    R.X = IIf(firstPoint.X < secondPoint.X, firstPoint.X, secondPoint.X)
                    R.Y = IIf(firstPoint.Y < secondPoint.Y, firstPoint.Y, secondPoint.Y)
                    R.Width = Math.Abs(secondPoint.X - firstPoint.X)
                    R.Height = Math.Abs(secondPoint.Y - firstPoint.Y)
                    tempRect.Rect = R
                    ' The tool is replaced here, so count is never reset.
                    Me.CAD_Draw.BaseTool = New GngJingTooL(CAD_Draw)
                    Me.CAD_Draw.EditeString = ""
                    If Not tempRect Is Nothing Then
                        CAD_Draw.Document.Remove(tempRect)
                        梁分析.Form.PrintTU = tempRect.Rect
                    End If
            End Select
        End If
    End Sub
    Public Overrides Sub MouseMove(e As system.windows.forms.mouseeventargs)
        Select Case count
            Case 0
            Case 1
                ' Same normalization as the second click, so the preview matches the rectangle
                ' that will be stored.
                secondPoint = CAD_Draw.MousePoint
                Dim R As New RectangleF
                R.X = IIf(firstPoint.X < secondPoint.X, firstPoint.X, secondPoint.X)
                R.Y = IIf(firstPoint.Y < secondPoint.Y, firstPoint.Y, secondPoint.Y)
                R.Width = Math.Abs(secondPoint.X - firstPoint.X)
                R.Height = Math.Abs(secondPoint.Y - firstPoint.Y)
                tempRect.Rect = R
        End Select
    End Sub
End Class
