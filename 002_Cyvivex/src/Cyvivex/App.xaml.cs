/*
 * Starts the WPF application on an STA thread with MainWindow as its window.
 */
namespace Cyvivex
{
    using System.Windows;

    public class App : Application
    {
        public App()
        {
        }

        [System.STAThread]
        public static void Main()
        {
            new App().Run(new MainWindow());
        }
    }
}
