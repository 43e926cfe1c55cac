using System.Windows;

namespace _3DMacroStarter
{
    /// <summary>
    /// The application: it opens MainWindow (StartupUri in App.xaml).
    /// </summary>
    public partial class App : Application
    {
    }
}
