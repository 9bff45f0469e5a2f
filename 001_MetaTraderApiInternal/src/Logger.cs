using System;

namespace MetaTraderApi.Internal
{
    /// <summary>
    /// Minimal log to standard error; debug lines are written only when Debug is set.
    /// </summary>
    public class Logger
    {
        public static bool Debug = false;

        private readonly string Name;

        public Logger(string name)
        {
            Name = name;
        }

        public void info(string message)
        {
            Console.Error.WriteLine(DateTime.Now.ToString("HH:mm:ss.fff") + " " + Name + ": " + message);
        }

        public void debug(string message)
        {
            if (Debug)
                info(message);
        }
    }
}
