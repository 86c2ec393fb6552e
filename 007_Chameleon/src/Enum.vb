'绘制模式
<Serializable()>
Public Enum DrawType
	'正常
	Normal
	'编辑模式
	Edit
	'敲入
	Hit
	'不显示、不拾取（块中的表格行）
	Invisible = Hit
	'选中填充
	Selected = Edit
	FilShap = Edit
End Enum

'文本字体样式
<Serializable()>
Public Enum TextFontStyle
	'正常
	正常
	'加粗
	加粗
	'倾斜
	倾斜
	'中划线
	中划线
	'下划线
	下划线
End Enum

'文本水平方向对齐
<Serializable()>
Public Enum TextHAlignment
	'靠上显示
	上
	'中间显示
	中
	'靠下显示
	下
End Enum

'文本垂直方向对齐
<Serializable()>
Public Enum TextVAlignment
	'靠左显示
	左
	'中间显示
	中
	'靠右显示
	右
End Enum
