/*
 * Routes unhandled exceptions from the app domain, the WPF dispatcher and unobserved tasks to
 * NBug's matching handlers, and sets NBug to its full UI mode.
 */
using System;
using System.Windows;
using Scraper;
using System.Threading.Tasks;
using NBug.Enums;

namespace Scraper
{
    /// <summary>
    /// Interaction logic for App.xaml
    /// </summary>
    public partial class App : System.Windows.Application
    {
        public App()
            : base()
        {
            // The hooks are attached in the constructor, so they are in place before any window of
            // the application is created.
            AppDomain.CurrentDomain.UnhandledException += new UnhandledExceptionEventHandler(NBug.Handler.UnhandledException);
            Current.DispatcherUnhandledException += new System.Windows.Threading.DispatcherUnhandledExceptionEventHandler(NBug.Handler.DispatcherUnhandledException);
            TaskScheduler.UnobservedTaskException += new EventHandler<UnobservedTaskExceptionEventArgs>(NBug.Handler.UnobservedTaskException);
            NBug.Settings.UIMode = UIMode.Full;
        }
    }
}
