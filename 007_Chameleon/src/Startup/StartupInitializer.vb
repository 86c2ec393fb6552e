' Declares a friend startup class whose shared Initialize method, instance constructor and shared
' constructor all have empty bodies, each marked never to be inlined.
Imports Chameleon
Imports System.Runtime.CompilerServices

Namespace Global.Startup
    Friend Class StartupInitializer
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
