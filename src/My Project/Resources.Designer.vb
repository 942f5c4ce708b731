Namespace My.Resources

    ' The program's resources (Resources.resx): the tray icons.
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("ClipBoardTranslator.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property task_mute() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("task_mute"), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property task_start() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("task_start"), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property task_stop() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("task_stop"), System.Drawing.Icon)
            End Get
        End Property
    End Module
End Namespace
