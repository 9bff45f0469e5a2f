namespace GARRATOR.Base.Resources
{
    /// <summary>
    /// The trade actions' log texts, read by name from Resources.resx beside this file.
    /// </summary>
    internal class Resources
    {
        private static System.Resources.ResourceManager resourceMan;

        internal static System.Resources.ResourceManager ResourceManager
        {
            get
            {
                if (object.ReferenceEquals(resourceMan, null))
                {
                    resourceMan = new System.Resources.ResourceManager("GARRATOR.Base.Resources.Resources", typeof(Resources).Assembly);
                }
                return resourceMan;
            }
        }

        internal static string IDS_TradeAction_Executed
        {
            get { return ResourceManager.GetString("IDS_TradeAction_Executed"); }
        }

        internal static string IDS_Error_OrderModifyFailed
        {
            get { return ResourceManager.GetString("IDS_Error_OrderModifyFailed"); }
        }

        internal static string IDS_Message_ContactSupportCenter
        {
            get { return ResourceManager.GetString("IDS_Message_ContactSupportCenter"); }
        }

        internal static string IDS_Formatting_OrderModified
        {
            get { return ResourceManager.GetString("IDS_Formatting_OrderModified"); }
        }
    }
}
