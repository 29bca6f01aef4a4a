Option Strict On
Option Explicit On


Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("net.talnotra.ScreenSaver.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  プレビューのバックスクリーン (152 x 112)
        '''</summary>
        Friend ReadOnly Property PreviewXPBlue() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PreviewXPBlue"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  透明なカーソル (.cur)
        '''</summary>
        Friend ReadOnly Property unvisible() As Byte()
            Get
                Return CType(ResourceManager.GetObject("unvisible"), Byte())
            End Get
        End Property
    End Module
End Namespace
