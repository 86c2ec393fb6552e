' Declares a helper class whose initializer and constructors are marked never to be inlined, plus
' a three-member enumeration.
Imports 模块设计器
Imports System
Imports System.Runtime.CompilerServices

Namespace Global.RuntimeSupport
	Friend Class RuntimeHelper
		Private Shared initialized As Boolean

		<MethodImpl(MethodImplOptions.NoInlining)>
		Friend Shared Sub Initialize()
		End Sub

		<MethodImpl(MethodImplOptions.NoInlining)>
		Public Sub New()
		End Sub

		<MethodImpl(MethodImplOptions.NoInlining)>
		Shared Sub New()
		End Sub
	End Class
End Namespace

''' <summary>
''' Without explicit values, members number from zero in order: 下部 is 0, 中部 is 1, 上部 is 2.
''' </summary>
Public Enum 部位
	下部
	中部
	上部
End Enum
