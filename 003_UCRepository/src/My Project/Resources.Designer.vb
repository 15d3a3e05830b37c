Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>
    '''  The repository's own images (blank placeholders in Resources.resx).
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property configure16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("configure16"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property refresh16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("refresh16"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
