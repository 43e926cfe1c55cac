using System.Windows;

namespace _3DMacroStarter
{
    /// <summary>
    /// The splash window MainWindow shows on its own thread while it starts, and closes through the window's
    /// Dispatcher with ElapsedThread.
    /// </summary>
    public partial class WindowSplashScreen : Window
    {
        public delegate void ElapsedDelegate();

        public WindowSplashScreen()
        {
            InitializeComponent();
        }

        public void ElapsedThread()
        {
            this.Close();
        }
    }
}
