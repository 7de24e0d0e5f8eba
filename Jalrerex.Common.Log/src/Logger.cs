using log4net;

namespace Jalrerex.Common.Log
{
    /// <summary>
    /// The application's log: log4net's, configured by the host (nothing is written while it is not).
    /// </summary>
    public static class Logger
    {
        private static readonly ILog log = LogManager.GetLogger(typeof(Logger));

        public static ILog Log
        {
            get { return log; }
        }
    }
}
