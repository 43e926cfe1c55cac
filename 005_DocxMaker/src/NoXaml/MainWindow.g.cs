// In place of the code the XAML compiler writes from MainWindow.xaml, for the build that runs under Mono
// (it has no WPF and no XAML compiler; the WPF types come from the stand-in in stubs/WPF): the named
// controls, the layout and the Loaded handler as MainWindow.xaml sets them. wpf/DocxMaker.Wpf.csproj builds
// the XAML itself instead of this file.
using System.Windows;
using System.Windows.Controls;

namespace DocxMaker
{
    public partial class MainWindow
    {
        internal ProgressBar progressBar1;
        internal Label label1;

        public void InitializeComponent()
        {
            Title = "DocxMaker";
            Height = 110;
            Width = 420;
            Loaded += Window_Loaded;
            var grid = new Grid();
            progressBar1 = new ProgressBar { Height = 20, Margin = new Thickness(10, 10, 10, 0) };
            label1 = new Label { Content = "", Margin = new Thickness(10, 40, 10, 10) };
            grid.Children.Add(progressBar1);
            grid.Children.Add(label1);
            Content = grid;
        }
    }
}
