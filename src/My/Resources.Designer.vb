Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' Strongly typed access to My/Resources.resx (blank placeholder images).
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Friend Class Resources

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("RaldaVan.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Shared ReadOnly Property close_b_48() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("close_b_48"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property table_sql_view() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("table_sql_view"), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Class
End Namespace
