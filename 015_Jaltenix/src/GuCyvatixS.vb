''' <summary>
''' Holds five values and formats them as display text, either all at once or split into a leading
''' value part and a bracketed part with the labeled JQ and Zi.
''' </summary>
<System.Serializable()>
Public Structure GuCyvatixS
    Dim SL As Integer, JB As String, ZJ As Single, JQ As Integer, Zi As Integer
    Public Sub New(ByRef s As Integer, ByVal J As String, ByVal Z As Single, ByVal Q As Integer, ByVal Za As Integer)
        Me.SL = s
        Me.JB = J
        Me.ZJ = Z
        Me.JQ = Q
        Me.Zi = Za
    End Sub
    Public ReadOnly Property Text As String
        Get
            ' The & operator converts each number to text, so SL=2, JB="A", ZJ=10 starts the
            ' result "2A10".
            Return SL & JB & ZJ & ",间距:" & JQ & ",根数:" & Zi & ")"
        End Get
    End Property
    Public ReadOnly Property Text1 As String
        Get
            Return SL & JB & ZJ
        End Get
    End Property
    Public ReadOnly Property Text2 As String
        Get
            ' Leaves out SL, JB and ZJ so this part can be shown apart from Text1.
            Return "(间距:" & JQ & ",根数:" & Zi & ")"
        End Get
    End Property
End Structure
