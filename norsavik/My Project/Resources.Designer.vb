'------------------------------------------------------------------------------
' Strongly typed access to My Project/Resources.resx.
'------------------------------------------------------------------------------

Namespace My.Resources

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("norsavik.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property MsgLizenz() As String
            Get
                Return ResourceManager.GetString("MsgLizenz")
            End Get
        End Property

        Friend ReadOnly Property MsgProgrammDialog() As String
            Get
                Return ResourceManager.GetString("MsgProgrammDialog")
            End Get
        End Property

    End Module

End Namespace
