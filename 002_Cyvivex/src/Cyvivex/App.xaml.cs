namespace Cyvivex
{
    using System.Windows;

    public class App : Application
    {
        public App()
        {
        }
    }
}
