Imports System.Configuration
Namespace My
    ''' <summary>用户设置：柱大样从 CAD 取图的比例 Z_Zoom（ZhuForm），改了即存</summary>
    Friend NotInheritable Class MySettings
        Inherits ApplicationSettingsBase
        ''' <summary>
        ''' Synchronized wraps the one shared instance so settings reads and writes from several
        ''' threads are serialized; Default and My.Settings both return this same object.
        ''' </summary>
        Private Shared ReadOnly defaultInstance As MySettings = CType(Synchronized(New MySettings), MySettings)
        Public Shared ReadOnly Property [Default] As MySettings
            Get
                Return defaultInstance
            End Get
        End Property
        ''' <summary>
        ''' A user with no stored value reads 1.
        ''' </summary>
        <UserScopedSetting(), DefaultSettingValue("1")>
        Public Property Z_Zoom As Single
            Get
                Return CType(Me("Z_Zoom"), Single)
            End Get
            Set(ByVal value As Single)
                Me("Z_Zoom") = value
                ' Every assignment writes the user settings to disk at once, so callers need not
                ' call Save.
                Save()
            End Set
        End Property
    End Class

    <HideModuleName()>
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings As MySettings
            Get
                Return MySettings.Default
            End Get
        End Property
    End Module
End Namespace
