Imports Chameleon
Imports System.ComponentModel
Imports System.Drawing.Design
<Serializable()> _
<EditorAttribute("System.Drawing.Design.FontEditor, System.Drawing.Design, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", GetType(UITypeEditor))> _
<TypeConverterAttribute(GetType(FontConverter))> _
Public Structure OutRow
    Public Property Diameter() As String
    Public Property Quantity() As String
    Public Property Remark() As String
    Public Property Description() As String
    <System.ComponentModel.Category("设计"), System.ComponentModel.DisplayName("输出"), System.ComponentModel.Description("定义如果输出到料表的代码")> _
   <EditorAttribute(GetType(WanGouEditor), GetType(UITypeEditor))> _
    Public Property Text() As String
End Structure
