' Defines a serializable value type that groups five string properties, each a plain get/set over
' its own private field with no checks. The ExpandableObjectConverter lets a property grid expand
' it into those members.
Imports System.ComponentModel
Imports System.Drawing.Design
''' <summary>
''' Being a Structure, assigning it copies every field, so changing a property on the copy leaves
''' the source value unchanged.
''' </summary>
<Serializable()>
<TypeConverter(GetType(ExpandableObjectConverter))>
Public Structure OutRow
    Private _ZJ As String
    Public Property ZJ As String
        Get
            Return _ZJ
        End Get
        Set(ByVal value As String)
            _ZJ = value
        End Set
    End Property
    Private _SL As String
    Public Property SL As String
        Get
            Return _SL
        End Get
        Set(ByVal value As String)
            _SL = value
        End Set
    End Property
    Private _BZ As String
    Public Property BZ As String
        Get
            Return _BZ
        End Get
        Set(ByVal value As String)
            _BZ = value
        End Set
    End Property
    Private _SM As String
    Public Property SM As String
        Get
            Return _SM
        End Get
        Set(ByVal value As String)
            _SM = value
        End Set
    End Property
    Private _Text As String
    ''' <summary>
    ''' Text is the only member with grid metadata, and it is edited through WanGouEditor rather
    ''' than as plain text.
    ''' </summary>
    <Category("设计"), DisplayName("输出"),
 Description("定义如果输出到料表的代码"), Editor(GetType(WanGouEditor), GetType(UITypeEditor))>
    Public Property Text As String
        Get
            Return _Text
        End Get
        Set(ByVal value As String)
            _Text = value
        End Set
    End Property
End Structure
