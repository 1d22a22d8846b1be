'------------------------------------------------------------------------------
' Accès typé aux ressources de My Project/Resources.resx.
'------------------------------------------------------------------------------
Option Strict On
Option Explicit On

Namespace My.Resources

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("XNET2SQL1.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property led_rouge() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("led_rouge"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property led_vert() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("led_vert"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Xnet() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("Xnet"), System.Drawing.Icon)
            End Get
        End Property
    End Module
End Namespace
