Option Strict On
Option Explicit On

Namespace Utilities

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Module ImageResources

        Dim resourceMan As Global.System.Resources.ResourceManager

        Dim resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Client.Utilities.Properties.Resources", GetType(ImageResources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property GetImage01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Attachment", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("attachments_i", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage03() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Check.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage04() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Color_Wheel.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage05() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Drop.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage06() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Emojie.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage07() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Enter.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage08() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Frame.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage09() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Like.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage10() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Men.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage11() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Menu.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage12() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Mic.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage13() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MyPage.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage14() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Nature.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage15() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("redmoney.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Search.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage17() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ShapePerson.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage18() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Smile.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage19() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Update.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage20() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("User.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage21() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Alcune-notifiche-Risolte.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage22() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Api-4-Messenger-Windows-Phone.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage23() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("like-cancel-outline.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Pic10.jpg", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage25() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Moods-icons.jpg", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage26() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Personal_Share.jpg", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage27() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Search_mini.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage28() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("male_with_sunglasses.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage29() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("add-friend.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage30() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("facebook_new_messages_icons3.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage31() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Delete.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Camera.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage33() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("close.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage34() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("folder.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage35() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("send-file.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage36() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("public.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage37() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("favicon_bmp.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage38() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Logo2_d8f.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage39() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("iphone_messages_icon.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage40() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("updates.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage41() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sediya.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage42() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("livestream_theme_neon.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage43() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("new_notification_l.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage44() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_check1 (1).png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage45() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Kanal-so-zvuchashimi-divanami_shadow (1).png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage46() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Picture1 (1).png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage47() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Picture2 (1).png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage48() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Picture3 (1).png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage49() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_all4 (1).png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage50() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("revolution-slider-icon_new4 (1).png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage51() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("email-button_small_h40_new4.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage52() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Message_light.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage53() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("viber_icon.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage54() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("chat-icon-512x512-still.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage55() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("slider-titles_new.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage56() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("online_500_background.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage57() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Books-icon.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage58() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("hi2 - Copy.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage59() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Getting_Started.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage60() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("keeping_secure.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage61() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("video.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage62() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Missed-Call.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage63() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Files6.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage64() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("smile.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage65() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("favicon_bmp1.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage66() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("logo-01.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage67() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Messages.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage68() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Hoodie-Girl-and-Mustache.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage69() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("favicon.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage70() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Supports.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage71() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Speech.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage72() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Messaging.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage73() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Subscription.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage74() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("about.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage75() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("privacy_policy.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage76() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("video-User.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage77() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("chat-logo.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage78() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Coins.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage79() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("3.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GetImage80() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CoinsMoney.png", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
