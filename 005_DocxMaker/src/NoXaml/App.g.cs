// In place of the code the XAML compiler writes from App.xaml, for the build that runs under Mono (see
// MainWindow.g.cs beside it): Main runs the application with its StartupUri window, MainWindow.

// MainWindow.xaml.cs imports this WPF namespace and uses nothing from it; the stand-in has no types there.
namespace System.Windows.Documents { }

namespace DocxMaker
{
    public partial class App
    {
        [System.STAThread]
        public static void Main()
        {
            App app = new App();
            app.Run(new MainWindow());
        }
    }
}
