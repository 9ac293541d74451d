Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Velrirex.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property Accept_icon() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Accept_icon", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Delete16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Delete16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PAUSA32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PAUSA32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property READY32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("READY32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property STAT32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("STAT32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property appuntamenti() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("appuntamenti", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property briefing32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("briefing32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property call32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("call32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property cerca() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("cerca", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property green600() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("green600", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property info2() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("info2", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property jellow600() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("jellow600", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property nota() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("nota", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property notready() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("notready", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property off() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("off", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pausa_chiamata1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pausa_chiamata1", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pausa_chiamata2() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pausa_chiamata2", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property record32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("record32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property recordH32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("recordH32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property red600() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("red600", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property settings1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("settings1", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property signal1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("signal1", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property signal2() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("signal2", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property signal3() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("signal3", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property signal4() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("signal4", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property signal5() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("signal5", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property signal6() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("signal6", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tel() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("tel", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ultime_calls_blue() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ultime_calls_blue", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property visualivr_hangup321() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("visualivr_hangup321", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property add() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("add", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

    End Module
End Namespace
