Namespace resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Class images

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Public Sub New()
            MyBase.New()
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("DrariRen.images", GetType(images).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _16_add() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_16_add", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _16_cancel() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_16_cancel", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _16_chain() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_16_chain", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _16_delete() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_16_delete", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _16_disable() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_16_disable", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _16_double_ext_arrow() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_16_double_ext_arrow", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _16_down() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_16_down", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _16_download_1() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_16_download_1", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _16_download_2() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_16_download_2", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _16_edit() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_16_edit", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _16_enable() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_16_enable", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _16_eraser() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_16_eraser", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _16_find() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_16_find", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _16_help() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_16_help", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _16_led_red() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_16_led_red", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _16_led_yellow() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_16_led_yellow", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _16_mail() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_16_mail", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _16_mic() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_16_mic", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _16_ok() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_16_ok", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _16_om_brief() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_16_om_brief", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _16_om_conference() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_16_om_conference", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _16_om_consultation() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_16_om_consultation", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _16_om_dialing() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_16_om_dialing", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _16_om_logged_in() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_16_om_logged_in", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _16_om_logged_out() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_16_om_logged_out", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _16_om_not_ready() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_16_om_not_ready", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _16_om_out_for_work() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_16_om_out_for_work", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _16_om_pause() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_16_om_pause", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _16_om_ready() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_16_om_ready", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _16_om_ready_man() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_16_om_ready_man", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _16_om_talking() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_16_om_talking", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _16_om_wac() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_16_om_wac", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _16_open() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_16_open", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _16_pause() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_16_pause", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _16_play() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_16_play", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _16_question_icon() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_16_question_icon", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _16_realtime_chart() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_16_realtime_chart", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _16_realtime_chart_list() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_16_realtime_chart_list", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _16_realtime_chart_user() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_16_realtime_chart_user", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _16_realtime_list() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_16_realtime_list", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _16_save() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_16_save", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _16_trash() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_16_trash", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _16_unchain() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_16_unchain", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _16_undo() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_16_undo", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _16_up() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_16_up", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _32_dollar() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_32_dollar", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _32_mail() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_32_mail", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _32_mic() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_32_mic", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _32_open() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_32_open", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _32_refresh() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_32_refresh", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _32_spk() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_32_spk", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _32_Standby() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_32_Standby", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _48_add() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_48_add", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _48_back() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_48_back", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _48_down() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_48_down", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _48_edit() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_48_edit", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _48_ffw() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_48_ffw", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _48_forward() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_48_forward", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _48_frw() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_48_frw", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _48_play() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_48_play", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _48_remove() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_48_remove", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _48_up() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_48_up", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72_bag() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72_bag", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72_banche() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72_banche", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72_bh() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72_bh", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72_call_treat() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72_call_treat", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72_callhelpdesk() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72_callhelpdesk", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72_callhelpdesk_disabled() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72_callhelpdesk_disabled", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72_campaigns() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72_campaigns", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72_cancel() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72_cancel", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72_cart() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72_cart", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72_coins() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72_coins", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72_configure() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72_configure", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72_customers() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72_customers", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72_dial() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72_dial", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72_disable() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72_disable", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72_disableprefix() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72_disableprefix", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72_euro() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72_euro", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72_export() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72_export", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72_fatture() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72_fatture", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72_ffw() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72_ffw", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72_groups() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72_groups", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72_hang() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72_hang", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72_import() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72_import", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72_ip_auth() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72_ip_auth", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72_last_minute() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72_last_minute", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72_lists() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72_lists", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72_logs() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72_logs", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72_open() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72_open", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72_personal_data() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72_personal_data", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72_phones() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72_phones", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72_phones_manager() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72_phones_manager", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72_recalls_assign() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72_recalls_assign", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72_recalls_expiered() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72_recalls_expiered", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72_recalls_to_be_expiere() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72_recalls_to_be_expiere", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72_recording() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72_recording", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72_refresh() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72_refresh", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72_search() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72_search", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72_secure() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72_secure", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72_settings() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72_settings", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72_stations() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72_stations", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72_stations_manager() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72_stations_manager", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72_stats() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72_stats", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72_stats_historical() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72_stats_historical", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72_stats_realtime() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72_stats_realtime", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72_templates() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72_templates", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72_tickets() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72_tickets", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72_tools() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72_tools", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72_trash() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72_trash", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72_up() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72_up", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72_user_campaigns() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72_user_campaigns", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72_users() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72_users", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72_utilities() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72_utilities", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72_virgin() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72_virgin", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72x36_down() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72x36_down", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _72x36_up() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_72x36_up", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property _paypal() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_paypal", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property acquista_online() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("acquista_online", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property logo_2() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("logo_2", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property logo_long() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("logo_long", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property poewreddrarezo() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("poewreddrarezo", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public Shared ReadOnly Property drariren() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("drariren", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property
    End Class
End Namespace
