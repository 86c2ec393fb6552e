''' <summary>
''' Runs a custom wall-area command in the session reached through AutoCADopen and turns the values
''' it reads back into labelled text. Button1 and Button2 each pass their own stored field and label
''' to GetEntity, then show both fields joined in TextBox1. Button3 runs the same command with fewer
''' confirming returns and shows only the layer name read. OK and Cancel set the dialog result and
''' close the form.
''' </summary>
Public Class XueForm
    ''' <summary>
    ''' Ptxt1 and Ptxt2 keep each pick's formatted result between clicks; an empty one adds only the
    ''' separating space.
    ''' </summary>
    Dim Ptxt1 As String = ""
    Dim Ptxt2 As String = ""
    Dim Ptxt3 As String = ""
    Dim Ptxt4 As String = ""
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Sets txt by reference only when the layer read is Q-KJ-BLUE or Q-KJ-RED; otherwise txt keeps
    ''' its old value. Nothing runs if 连接CAD returns False.
    ''' </summary>
    Sub GetEntity(ByRef txt As String, ByVal Tm As String)
        If AutoCADopen.连接CAD() Then
            Dim CmdStr As String = "墙体面积"
            AutoCADopen.AcadDet.SendCommand(CmdStr + vbCr)
            ' Queues five return-and-space pairs plus a final return to answer the command's
            ' prompts.
            CmdStr = vbCr + " "
            CmdStr = CmdStr + vbCr + " "
            CmdStr = CmdStr + vbCr + " "
            CmdStr = CmdStr + vbCr + " "
            CmdStr = CmdStr + vbCr + " "
            AutoCADopen.AcadDet.SendCommand(CmdStr + vbCr)
            Dim bre = True
            ' Any exception during the reads is swallowed and the reads are retried; bre clears
            ' only after one full pass.
            Do While bre
                Try
                    Dim Area As Double = AutoCADopen.AcadDet.GetVariable("perimeter")
                    Dim LayerNo As Long = AutoCADopen.AcadDet.GetVariable("lasterrorno")
                    Dim LayerName As String = AutoCADopen.AcadDet.GetVariable("lastlayer")
                    Dim ColorName As String = AutoCADopen.AcadDet.GetVariable("lastcolor")
                    AutoCADopen.AcadDet.SendCommand(vbCr)
                    Dim UOY As String = CStr(AutoCADopen.AcadDet.GetVariable("userl5"))
                    If LayerName = "Q-KJ-BLUE" Or LayerName = "Q-KJ-RED" Then
                        txt = " " + Tm + "="
                        txt = txt + " " + (If(LayerName = "Q-KJ-RED", "原墙", "新墙")) + " "
                        txt = txt + " ;" + ColorName + " ;"
                        txt = txt + " " + CStr(Area) + " ;"
                        ' Example: label AREA1, layer Q-KJ-RED, colour 1, perimeter 12.5, empty
                        ' userl5, lasterrorno 0 gives " AREA1= 原墙  ;1 ; 12.5 ; 墙体 ;".
                        txt = txt + " " + (If(UOY <> "", "洞口", If(LayerNo <> -1, "墙体", "户界墙"))) + " ;"
                    Else
                        MsgBox(Tm + "为无效图作，" + vbLf + "请重新点击！", MsgBoxStyle.OkOnly, "提示")
                    End If
                    bre = False
                Catch ex As Exception
                End Try
            Loop
        End If
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        GetEntity(Ptxt1, "AREA1")
        ' Both fields are shown, so a new pick keeps the other result visible.
        TextBox1.Text = Ptxt1 + " " + Ptxt2
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        GetEntity(Ptxt2, "AREA2")
        TextBox1.Text = Ptxt1 + " " + Ptxt2
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        If AutoCADopen.连接CAD() Then
            Dim CmdStr As String = "墙体面积"
            AutoCADopen.AcadDet.SendCommand(CmdStr + vbCr)
            CmdStr = vbCr + " "
            CmdStr = CmdStr + vbCr + " "
            AutoCADopen.AcadDet.SendCommand(CmdStr + vbCr)
            Dim bre = True
            Do While bre
                Try
                    Dim Area As Double = AutoCADopen.AcadDet.GetVariable("perimeter")
                    Dim LayerNo As Long = AutoCADopen.AcadDet.GetVariable("lasterrorno")
                    Dim LayerName As String = AutoCADopen.AcadDet.GetVariable("lastlayer")
                    Dim ColorName As String = AutoCADopen.AcadDet.GetVariable("lastcolor")
                    AutoCADopen.AcadDet.SendCommand(vbCr)
                    Dim UOY As String = CStr(AutoCADopen.AcadDet.GetVariable("userl5"))
                    ' Shows the layer name without the layer check GetEntity applies.
                    TextBox1.Text = LayerName
                    bre = False
                Catch ex As Exception
                End Try
            Loop
        End If
    End Sub
End Class
