/*
 * Starts the app by opening a main window, passing it the first command-line argument as an image
 * path when that file exists, or null otherwise. Any exception left unhandled on the UI thread is
 * shown in a message box, and then the process ends.
 */
using System.Windows;
using System;
using System.Windows.Threading;
using System.IO;

namespace ImageViewer
{
    /// <summary>
    /// App.xaml 的互動邏輯
    /// </summary>
    public partial class App
    {
        /// <summary>
        /// 程序入口文件
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void Application_Startup(object sender, StartupEventArgs e)
        {
            // Stays null when there are no arguments, so MainWindow must accept a null path.
            string imagePath = null;
            if (e.Args.Length > 0)
            {
                imagePath = e.Args[0];
                // A path that does not exist is dropped, so the window opens with no image instead
                // of failing on a bad path.
                if (!File.Exists(imagePath))
                {
                    imagePath = null;
                }
            }
            new MainWindow(imagePath).Show();
        }

        /// <summary>
        /// 程序錯誤檢查
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void Application_DispatcherUnhandledException(object sender, DispatcherUnhandledExceptionEventArgs e)
        {
            MessageBox.Show(e.Exception.Message, "ERROR", MessageBoxButton.OK, MessageBoxImage.Hand, MessageBoxResult.OK);
            // Ends the whole process with exit code 0 once the box is closed, so the program never
            // keeps running after a UI-thread exception.
            Environment.Exit(0);
        }
    }
}
