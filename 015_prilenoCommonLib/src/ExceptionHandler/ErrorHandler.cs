using System;
using System.Diagnostics;

namespace prileno.CommonLib.ExceptionHandler
{
    public enum CustomExceptionType
    {
        Error,
        Warning,
        SecurityException
    }

    /// <summary>
    /// Passed to a directory provider to report its failures: a warning is only traced, an error or a
    /// security exception is thrown to the caller.
    /// </summary>
    public class ErrorHandler
    {
        public void ThrowException(CustomExceptionType type, string message, string details)
        {
            ThrowException(type, null, message, details);
        }

        public void ThrowException(CustomExceptionType type, Exception ex, string message, string details)
        {
            string text = string.IsNullOrEmpty(details) ? message : message + " (" + details + ")";
            TraceHelper.Write(text, ex);
            if (type == CustomExceptionType.SecurityException)
                throw new System.Security.SecurityException(text, ex);
            if (type == CustomExceptionType.Error)
                throw new ApplicationException(text, ex);
        }
    }

    public static class TraceHelper
    {
        public static void Write(Exception ex)
        {
            Write(string.Empty, ex);
        }

        public static void Write(string message, Exception ex)
        {
            Trace.WriteLine(ex == null ? message : message + " " + ex);
        }
    }
}
