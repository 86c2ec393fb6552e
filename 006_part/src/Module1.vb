''' <summary>
''' Saves and loads the drawing's entities as a binary file by turning each entity into an ArrayList
''' whose item 0 is a type tag and whose later items are its properties in a fixed order. SaveFile
''' walks Form1.Film1.Document.ModelSpace and picks a Get_ function by runtime type, then serializes
''' the outer list with BinaryFormatter. OpenFile deserializes that list, clears ModelSpace and
''' picks a Set_ function by tag; each Set_ function reads the same indices its Get_ partner wrote,
''' so the two must change together. FileString is shared: once either dialog sets it, later saves
''' write there without asking. WriteArrayList separately sends one list over a local named pipe.
''' </summary>
Public Module Module1
    ''' <summary>
    ''' Empty means no file chosen yet, so SaveFile prompts; OpenFile also sets it, so a later save
    ''' overwrites the opened file.
    ''' </summary>
    Dim FileString As String = ""
    Sub SaveFile()
        If FileString = "" Then
            Dim xx As New SaveFileDialog
            xx.Filter = ("模块设计文件|*.mda")
            ' Cancelling leaves FileString empty and exits before anything is written.
            If xx.ShowDialog = DialogResult.OK Then FileString = xx.FileName Else Exit Sub
        End If
        If FileString <> "" Then
            Dim NA As New ArrayList '模块数据集
            Dim obj As Object
            ' Entities of any other type are skipped and so are absent from the saved file.
            For i As Integer = 0 To Form1.Film1.Document.ModelSpace.Count - 1 '在图元的循环
                obj = Form1.Film1.Document.ModelSpace(i)
                If TypeOf (obj) Is cText Then
                    NA.Add(Get_cText(obj))
                ElseIf TypeOf (obj) Is cLine Then
                    NA.Add(Get_cLine(obj))
                ElseIf TypeOf (obj) Is cLineS Then
                    NA.Add(Get_cLineS(obj))
                ElseIf TypeOf (obj) Is cCircle Then
                    NA.Add(Get_cCircle(obj))
                ElseIf TypeOf (obj) Is cRow Then
                    NA.Add(Get_cRow(obj))
                End If
            Next
            ' FileMode.Create truncates an existing file before serializing.
            Dim stream As New System.IO.FileStream(FileString, IO.FileMode.Create)
            Dim formatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
            Try
                formatter.Serialize(stream, NA)
            Finally
                stream.Close()
            End Try
            ' Reached only if Serialize succeeds; on an exception the Finally closes the stream
            ' and the error propagates past this line.
            Form1.Text = FileString
        End If
    End Sub
    Sub OpenFile()
        Dim xx As New OpenFileDialog
        xx.Filter = "模块设计文件|*.mda"
        ' On cancel the earlier FileString is kept unchanged.
        If xx.ShowDialog = Windows.Forms.DialogResult.OK Then FileString = xx.FileName Else Exit Sub
        Dim open_ As New IO.FileStream(FileString, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
        Dim formatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
        Dim Data As ArrayList = Nothing
        Try
            Data = formatter.Deserialize(open_)
        Finally
            open_.Close()
        End Try
        ' Clearing happens only after deserialization succeeds, so a failed read leaves the
        ' current drawing in place.
        Form1.Film1.Document.ModelSpace.Clear()
        For i As Integer = 0 To Data.Count - 1
            Dim data_ As ArrayList = Data(i)
            ' The tag is compared as a string; entries with an unrecognised tag are skipped
            ' without error.
            If data_(0) = "cText" Then
                Form1.Film1.Document.ModelSpace.Add(Set_cText(data_))
            ElseIf data_(0) = "cLine" Then
                Form1.Film1.Document.ModelSpace.Add(Set_cLine(data_))
            ElseIf data_(0) = "cLineS" Then
                Form1.Film1.Document.ModelSpace.Add(Set_cLineS(data_))
            ElseIf data_(0) = "cCircle" Then
                Form1.Film1.Document.ModelSpace.Add(Set_cCircle(data_))
            ElseIf data_(0) = "cRow" Then
                Form1.Film1.Document.ModelSpace.Add(Set_cRow(data_))
            End If
        Next
        Form1.Text = FileString
        ' Redraw once, after all entities have been added.
        Form1.Film1.DrawShap()
    End Sub
    ''' <summary>
    ''' Shared layout for every type: 0 tag, 1 Weight, 2 Color, 3 Lock, with type-specific values
    ''' from 4; here the two Format elements go to 10 and 11 and Name ends at 14.
    ''' </summary>
    Private Function Get_cText(ByVal tet As cText) As ArrayList
        Dim data As New ArrayList
        data.Add("cText")
        data.Add(tet.Weight)
        data.Add(tet.Color)
        data.Add(tet.Lock)
        data.Add(tet.InPoint)
        data.Add(tet.Text)
        data.Add(tet.Height)
        data.Add(tet.Angle)
        data.Add(tet.FontStyle)
        data.Add(tet.FontName)
        data.Add(tet.Format(0))
        data.Add(tet.Format(1))
        data.Add(tet.TipText)
        data.Add(tet.Multiline)
        data.Add(tet.[Name])
        Return data
    End Function
    ''' <summary>
    ''' Items: 4 SPoint, 5 EPoint, 6 Name; Set_cLine passes items 4 and 5 to the constructor.
    ''' </summary>
    Private Function Get_cLine(ByVal tet As cLine) As ArrayList
        Dim data As New ArrayList
        data.Add("cLine")
        data.Add(tet.Weight)
        data.Add(tet.Color)
        data.Add(tet.Lock)
        data.Add(tet.SPoint)
        data.Add(tet.EPoint)
        data.Add(tet.[Name])
        Return data
    End Function
    Private Function Get_cLineS(ByVal tet As cLineS) As ArrayList
        Dim data As New ArrayList
        data.Add("cLineS")
        data.Add(tet.Weight)
        data.Add(tet.Color)
        data.Add(tet.Lock)
        data.Add(tet.PointS)
        data.Add(tet.Closed)
        data.Add(tet.[Name])
        Return data
    End Function
    Private Function Get_cCircle(ByVal tet As cCircle) As ArrayList
        Dim data As New ArrayList
        data.Add("cCircle")
        data.Add(tet.Weight)
        data.Add(tet.Color)
        data.Add(tet.Lock)
        data.Add(tet.InPoint)
        data.Add(tet.Radius)
        data.Add(tet.Fill)
        data.Add(tet.[Name])
        Return data
    End Function
    ''' <summary>
    ''' Name sits at 6, before Diameter, rather than last as in the other types; Set_cRow reads the
    ''' same order.
    ''' </summary>
    Private Function Get_cRow(ByVal tet As cRow) As ArrayList
        Dim data As New ArrayList
        data.Add("cRow")
        data.Add(tet.Weight)
        data.Add(tet.Color)
        data.Add(tet.Lock)
        data.Add(tet.InPoint)
        data.Add(tet.Height)
        data.Add(tet.[Name])
        data.Add(tet.Diameter)
        data.Add(tet.Remark)
        data.Add(tet.Description)
        data.Add(tet.OutPos)
        data.Add(tet.OutRow)
        data.Add(tet.Quantity)
        Return data
    End Function
    ''' <summary>
    ''' Items come back as Object and are converted on assignment; a list with fewer than 15 items
    ''' throws here.
    ''' </summary>
    Private Function Set_cText(ByVal Data As ArrayList) As cText
        Dim tet As New cText
        tet.Weight = Data(1)
        tet.Color = Data(2)
        tet.Lock = Data(3)
        tet.InPoint = Data(4)
        tet.Text = Data(5)
        tet.Height = Data(6)
        tet.Angle = Data(7)
        tet.FontStyle = Data(8)
        tet.FontName = Data(9)
        tet.Format(0) = Data(10)
        tet.Format(1) = Data(11)
        tet.TipText = Data(12)
        tet.Multiline = Data(13)
        tet.[Name] = Data(14)
        Return tet
    End Function
    Private Function Set_cLine(ByVal Data As ArrayList) As cLine
        ' The end points go through the constructor rather than property setters.
        Dim tet As New cLine(Data(4), Data(5))
        tet.Weight = Data(1)
        tet.Color = Data(2)
        tet.Lock = Data(3)
        tet.[Name] = Data(6)
        Return tet
    End Function
    Private Function Set_cLineS(ByVal Data As ArrayList) As cLineS
        Dim tet As New cLineS
        tet.Weight = Data(1)
        tet.Color = Data(2)
        tet.Lock = Data(3)
        tet.PointS = Data(4)
        tet.Closed = Data(5)
        tet.[Name] = Data(6)
        Return tet
    End Function
    Private Function Set_cCircle(ByVal Data As ArrayList) As cCircle
        ' Item 4 (InPoint) and item 5 (Radius) go to the constructor, so Fill is at 6 and Name at
        ' 7.
        Dim tet As New cCircle(Data(4), Data(5))
        tet.Weight = Data(1)
        tet.Color = Data(2)
        tet.Lock = Data(3)
        tet.Fill = Data(6)
        tet.[Name] = Data(7)
        Return tet
    End Function
    Private Function Set_cRow(ByVal Data As ArrayList) As cRow
        Dim tet As New cRow
        tet.Weight = Data(1)
        tet.Color = Data(2)
        tet.Lock = Data(3)
        tet.InPoint = Data(4)
        tet.Height = Data(5)
        tet.[Name] = Data(6)
        tet.Diameter = Data(7)
        tet.Remark = Data(8)
        tet.Description = Data(9)
        tet.OutPos = Data(10)
        tet.OutRow = Data(11)
        tet.Quantity = Data(12)
        Return tet
    End Function

    ''' <summary>
    ''' Writes one serialized list to the pipe named "PipeTest" on the local machine, send-only.
    ''' </summary>
    Public Sub WriteArrayList(data As ArrayList)
        ' The bare Catch swallows every exception, including a connect timeout, so the caller gets
        ' no sign of failure.
        Try
            Using pipeClient As New System.IO.Pipes.NamedPipeClientStream(".", "PipeTest", IO.Pipes.PipeDirection.Out)
                ' Waits up to 5000 ms for the server side; a timeout throws and is swallowed
                ' below.
                pipeClient.Connect(5000)
                Dim formatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                formatter.Serialize(pipeClient, data)
                ' Blocks until the reader has taken all bytes, so disposal by Using does not cut
                ' the transfer short.
                pipeClient.WaitForPipeDrain()
            End Using
        Catch
        End Try
    End Sub

End Module
