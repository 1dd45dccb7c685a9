/*
 * Thin static wrapper over one shared NLog logger named "CloudDownloadService"; each level method
 * forwards the message, using NLog's exception-first overload when an exception is supplied so it
 * is logged with the message.
 */
using NLog;
using System;

namespace CloudDownloadService.Util
{
    class SYRITRALogging
    {
        private static readonly Logger logger = LogManager.GetLogger("CloudDownloadService");

        /// <summary>
        /// Example: Error("copy failed", ex) calls logger.Error(ex, "copy failed"), while
        /// Error("copy failed") logs the message alone.
        /// </summary>
        internal static void Error(string message, Exception ex = null)
        {
            if (ex != null)
                logger.Error(ex, message);
            else
                logger.Error(message);
        }

        internal static void Info(string message, Exception ex = null)
        {
            if (ex != null)
                logger.Info(ex, message);
            else
                logger.Info(message);
        }

        internal static void Warn(string message, Exception ex = null)
        {
            if (ex != null)
                logger.Warn(ex, message);
            else
                logger.Warn(message);
        }

        internal static void Debug(string message, Exception ex = null)
        {
            if (ex != null)
                logger.Debug(ex, message);
            else
                logger.Debug(message);
        }
    }
}
