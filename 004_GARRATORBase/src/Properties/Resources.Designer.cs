namespace GARRATOR.Base.Properties
{
    [System.Diagnostics.DebuggerNonUserCode]
    [System.CodeDom.Compiler.GeneratedCode("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")]
    internal class Resources
    {
        private static System.Resources.ResourceManager resourceMan;
        private static System.Globalization.CultureInfo resourceCulture;

        internal Resources()
        {
        }

        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static System.Resources.ResourceManager ResourceManager
        {
            get
            {
                if (object.ReferenceEquals(resourceMan, null))
                {
                    System.Resources.ResourceManager temp = new System.Resources.ResourceManager("GARRATOR.Base.Properties.Resources", typeof(Resources).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }

        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static System.Globalization.CultureInfo Culture
        {
            get
            {
                return resourceCulture;
            }
            set
            {
                resourceCulture = value;
            }
        }

        private static System.Drawing.Bitmap GetBitmap(int keyId)
        {
            object obj = ResourceManager.GetObject(NumberFormats.HexFormat.Decode(keyId), resourceCulture);
            return (System.Drawing.Bitmap)obj;
        }

        internal static System.Drawing.Bitmap about
        {
            get { return GetBitmap(212); }
        }

        internal static System.Drawing.Bitmap add2
        {
            get { return GetBitmap(226); }
        }

        internal static System.Drawing.Bitmap arrow_down_green
        {
            get { return GetBitmap(238); }
        }

        internal static System.Drawing.Bitmap arrow_left_green
        {
            get { return GetBitmap(274); }
        }

        internal static System.Drawing.Bitmap arrow_right_green
        {
            get { return GetBitmap(310); }
        }

        internal static System.Drawing.Bitmap arrow_up_green
        {
            get { return GetBitmap(348); }
        }

        internal static System.Drawing.Bitmap AUD
        {
            get { return GetBitmap(380); }
        }

        internal static System.Drawing.Bitmap businessmen
        {
            get { return GetBitmap(390); }
        }

        internal static System.Drawing.Bitmap Capture
        {
            get { return GetBitmap(416); }
        }

        internal static System.Drawing.Bitmap check
        {
            get { return GetBitmap(434); }
        }

        internal static System.Drawing.Bitmap CHF
        {
            get { return GetBitmap(448); }
        }

        internal static System.Drawing.Bitmap colors_icon
        {
            get { return GetBitmap(458); }
        }

        internal static System.Drawing.Bitmap ConsoleBanner
        {
            get { return GetBitmap(484); }
        }

        internal static System.Drawing.Bitmap delete
        {
            get { return GetBitmap(514); }
        }

        internal static System.Drawing.Bitmap delete1
        {
            get { return GetBitmap(530); }
        }

        internal static System.Drawing.Bitmap EUR
        {
            get { return GetBitmap(548); }
        }

        internal static System.Drawing.Bitmap GBP
        {
            get { return GetBitmap(558); }
        }

        internal static System.Drawing.Bitmap GearIcon
        {
            get { return GetBitmap(568); }
        }

        internal static System.Drawing.Bitmap GenericDown80x80
        {
            get { return GetBitmap(588); }
        }

        internal static System.Drawing.Bitmap GenericUp80x80
        {
            get { return GetBitmap(624); }
        }

        internal static System.Drawing.Bitmap HelpIcon16
        {
            get { return GetBitmap(656); }
        }

        internal static System.Drawing.Bitmap HelpIcon24
        {
            get { return GetBitmap(680); }
        }

        internal static System.Drawing.Bitmap HelpIcon32
        {
            get { return GetBitmap(704); }
        }

        internal static System.Drawing.Bitmap HowToAddTemplate
        {
            get { return GetBitmap(728); }
        }

        internal static System.Drawing.Bitmap JPY
        {
            get { return GetBitmap(764); }
        }

        internal static System.Drawing.Bitmap key_icon
        {
            get { return GetBitmap(774); }
        }

        internal static System.Drawing.Bitmap Language
        {
            get { return GetBitmap(794); }
        }

        internal static System.Drawing.Bitmap LockIcon
        {
            get { return GetBitmap(814); }
        }

        internal static System.Drawing.Bitmap Logo
        {
            get { return GetBitmap(834); }
        }

        internal static System.Drawing.Bitmap logo1
        {
            get { return GetBitmap(846); }
        }

        internal static System.Drawing.Bitmap magic_wand
        {
            get { return GetBitmap(860); }
        }

        internal static System.Drawing.Bitmap magic_wand1
        {
            get { return GetBitmap(884); }
        }

        internal static System.Drawing.Bitmap MagnifyingGlass
        {
            get { return GetBitmap(910); }
        }

        internal static System.Drawing.Bitmap media_pause
        {
            get { return GetBitmap(944); }
        }

        internal static System.Drawing.Bitmap media_play_green
        {
            get { return GetBitmap(970); }
        }

        internal static System.Drawing.Bitmap media_stop_red
        {
            get { return GetBitmap(1006); }
        }

        internal static System.Drawing.Bitmap GARRATOR
        {
            get { return GetBitmap(1038); }
        }

        internal static System.Drawing.Bitmap GarraTor_Logo
        {
            get { return GetBitmap(1050); }
        }

        internal static System.Drawing.Bitmap GARRATORTemplateSmall
        {
            get { return GetBitmap(1072); }
        }

        internal static System.Drawing.Bitmap nav_down_red
        {
            get { return GetBitmap(1110); }
        }

        internal static System.Drawing.Bitmap nav_up_green
        {
            get { return GetBitmap(1138); }
        }

        internal static System.Drawing.Bitmap News
        {
            get { return GetBitmap(1166); }
        }

        internal static System.Drawing.Bitmap news_icon
        {
            get { return GetBitmap(1178); }
        }

        internal static System.Drawing.Bitmap NZD
        {
            get { return GetBitmap(1200); }
        }

        internal static System.Drawing.Bitmap PauseRed
        {
            get { return GetBitmap(1210); }
        }

        internal static System.Drawing.Bitmap PlayIcon
        {
            get { return GetBitmap(1230); }
        }

        internal static System.Drawing.Bitmap RecycleIcon
        {
            get { return GetBitmap(1250); }
        }

        internal static System.Drawing.Bitmap Register
        {
            get { return GetBitmap(1276); }
        }

        internal static System.Drawing.Bitmap SpreadsheetIcon
        {
            get { return GetBitmap(1296); }
        }

        internal static System.Drawing.Bitmap StopRed
        {
            get { return GetBitmap(1330); }
        }

        internal static System.Drawing.Bitmap TalkBalloon
        {
            get { return GetBitmap(1348); }
        }

        internal static System.Drawing.Bitmap TalkBalloon1
        {
            get { return GetBitmap(1374); }
        }

        internal static System.Drawing.Bitmap TemplateLoaded
        {
            get { return GetBitmap(1402); }
        }

        internal static System.Drawing.Bitmap USA_icon
        {
            get { return GetBitmap(1434); }
        }

        internal static System.Drawing.Bitmap USD
        {
            get { return GetBitmap(1454); }
        }

        internal static System.Drawing.Bitmap warning
        {
            get { return GetBitmap(1464); }
        }

        internal static string AdjustmentDirection
        {
            get { return ResourceManager.GetString("AdjustmentDirection", resourceCulture); }
        }

        internal static string BuyDirection
        {
            get { return ResourceManager.GetString("BuyDirection", resourceCulture); }
        }

        internal static string BuyLimitDirection
        {
            get { return ResourceManager.GetString("BuyLimitDirection", resourceCulture); }
        }

        internal static string BuyStopDirection
        {
            get { return ResourceManager.GetString("BuyStopDirection", resourceCulture); }
        }

        internal static string SellDirection
        {
            get { return ResourceManager.GetString("SellDirection", resourceCulture); }
        }

        internal static string SellLimitDirection
        {
            get { return ResourceManager.GetString("SellLimitDirection", resourceCulture); }
        }

        internal static string SellStopDirection
        {
            get { return ResourceManager.GetString("SellStopDirection", resourceCulture); }
        }

        internal static string TransactionDirection
        {
            get { return ResourceManager.GetString("TransactionDirection", resourceCulture); }
        }
    }
}
