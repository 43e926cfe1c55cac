using System.Windows;

namespace _3DMacroStarter
{
    /// <summary>
    /// The application: it opens MainWindow (StartupUri in App.xaml). No file of the first commit held it.
    /// </summary>
    public partial class App : Application
    {
    }
}
