''' <summary>
''' Declares an empty public class with no members.
''' </summary>
Public Class 层
End Class
