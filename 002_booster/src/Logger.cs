/*
 * Sets up one shared log4net logger on first use. It publishes the log folder path as the
 * LogFolder environment variable before reading the configuration, so the configuration can refer
 * to it.
 */
using System;
using log4net.Config;               // don't delete
[assembly: XmlConfigurator(Watch = true)]

namespace booster
{
    // ロガー
    public static class Logger
    {
        static readonly log4net.ILog log;
        static Logger()
        {
            Environment.SetEnvironmentVariable("LogFolder", CommonFunc.LogFolderPath);
            XmlConfigurator.Configure();
            log = log4net.LogManager.GetLogger("BoosterLogger");
        }

        public static log4net.ILog Log { get { return log; } }
    }
}
