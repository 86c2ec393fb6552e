Imports Chameleon
Imports System.ComponentModel
Imports System.Drawing.Design
''' <summary>
''' Serializable lets rows be stored by value, and the ExpandableObjectConverter makes a property
''' grid show each property as an expandable child.
''' </summary>
<Serializable()> _
<TypeConverterAttribute(GetType(ExpandableObjectConverter))> _
Public Structure OutRow
    Public Property Diameter() As String
    Public Property Quantity() As String
    Public Property Remark() As String
    Public Property Description() As String
    ''' <summary>
    ''' Only Text gets a grid category, display name, description and custom editor; the other four
    ''' properties use the defaults.
    ''' </summary>
    <System.ComponentModel.Category("设计"), System.ComponentModel.DisplayName("输出"), System.ComponentModel.Description("定义如果输出到料表的代码")> _
   <EditorAttribute(GetType(WanGouEditor), GetType(UITypeEditor))> _
    Public Property Text() As String
End Structure
