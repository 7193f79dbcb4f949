Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>The images the forms show (My Project/Resources.resx).</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("ProFileStart.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property btn_clear() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("btn_clear"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property popup_bkgear_small() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("popup_bkgear_small"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property search_boxbackground1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("search_boxbackground1"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property search_boxright1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("search_boxright1"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property search_button1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("search_button1"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
