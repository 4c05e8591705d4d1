// Stand-in for the NBug crash reporter, which NuGet does not serve here: its handlers append the exception to
// a report file beside the program and, with Settings.UIMode Full, show it in a message box.
using System;
using System.IO;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Threading;

namespace NBug.Enums
{
    public enum UIMode { None, Full }
}

namespace NBug
{
    public static class Settings
    {
        public static Enums.UIMode UIMode { get; set; }
    }

    public static class Handler
    {
        public static void UnhandledException(object sender, UnhandledExceptionEventArgs e)
        {
            Report(e.ExceptionObject as Exception);
        }

        public static void DispatcherUnhandledException(object sender, DispatcherUnhandledExceptionEventArgs e)
        {
            Report(e.Exception);
        }

        public static void UnobservedTaskException(object sender, UnobservedTaskExceptionEventArgs e)
        {
            Report(e.Exception);
        }

        private static void Report(Exception exception)
        {
            var report = DateTime.Now + Environment.NewLine + exception + Environment.NewLine;
            File.AppendAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Exception.log"), report);
            if (Settings.UIMode == Enums.UIMode.Full) MessageBox.Show(report, "Error");
        }
    }
}
