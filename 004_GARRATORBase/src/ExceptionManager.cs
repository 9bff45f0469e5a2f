using System;

namespace GARRATOR.Base
{
    /// <summary>
    /// Where the console hands an exception it caught: it is logged (Log.ErrorLogged) and written
    /// as an error report file in the reporting folder.
    /// </summary>
    public class ExceptionManager
    {
        public static readonly ExceptionManager Instance = new ExceptionManager();

        private ExceptionManager()
        {
        }

        public void Notify(Exception ex)
        {
            this.Notify(ex, string.Empty, string.Empty);
        }

        public void Notify(Exception ex, string location, string message)
        {
            Log.Instance.LogError(ex, location, message);
            Globals.WriteErrorToFile(ex, location, message);
        }
    }
}
