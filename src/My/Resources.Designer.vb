Option Strict On
Option Explicit On


Namespace My.Resources

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("cynovan.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property _Default() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Default"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Over() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Over"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Down() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Down"), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
