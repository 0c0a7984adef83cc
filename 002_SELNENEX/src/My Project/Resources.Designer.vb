Option Strict On
Option Explicit On

Namespace My.Resources

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("SELNENEX.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property ACDFileIcon() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ACDFileIcon", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ACS16px() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ACS16px", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ACT16px() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ACT16px", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ACTFile() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ACTFile", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property actor_btn() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("actor_btn", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property agent16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("agent16x16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property agent_button() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("agent_button", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property AgentFileIcon() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("AgentFileIcon", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bar1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("bar1", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property clickable() As Byte()
            Get
                Return CType(ResourceManager.GetObject("clickable", resourceCulture), Byte())
            End Get
        End Property

        Friend ReadOnly Property COPY1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("COPY1", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CUT() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("CUT", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FileNew() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FileNew", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FindAndReplace() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FindAndReplace", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FrontierActorIcon() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FrontierActorIcon", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property hostedon() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("hostedon", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property InfoIcon() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("InfoIcon", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Moon1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Moon1", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MSHScriptIcon() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("MSHScriptIcon", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OpenFile() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("OpenFile", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PASTE() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PASTE", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PlayPlaceholder() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PlayPlaceholder", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SavePlaceholder() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SavePlaceholder", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ScriptTest() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ScriptTest", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SELNENEX12341() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SELNENEX12341", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SELNENEX16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SELNENEX16x16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SELNENEX48x48() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SELNENEX48x48", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Silence() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Silence", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property splash() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("splash", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property StopPlaceholder() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("StopPlaceholder", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property StopSign() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("StopSign", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Tip() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Tip", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tmafering() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("tmafering", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Tmafesitelogo() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Tmafesitelogo", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property unclickable() As Byte()
            Get
                Return CType(ResourceManager.GetObject("unclickable", resourceCulture), Byte())
            End Get
        End Property

        Friend ReadOnly Property UNDO() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("UNDO", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property VBSIcon() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("VBSIcon", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property wrench() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("wrench", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
