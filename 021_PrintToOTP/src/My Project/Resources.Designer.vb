Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>The filing dialog's images (My Project/Resources.resx).</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("PrintToOTP.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property _Exit() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_Exit"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property btn_cancel() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("btn_cancel"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property btn_cancel_hover() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("btn_cancel_hover"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property btn_send() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("btn_send"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property btn_send_hover() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("btn_send_hover"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TopLogo() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TopLogo"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
