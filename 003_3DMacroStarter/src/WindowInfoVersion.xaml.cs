/*
 * Dialog that shows a local version-info file in an embedded WebBrowser; accept or close sets
 * DialogResult, which ShowDialog returns to the caller.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.IO;

namespace _3DMacroStarter
{
    /// <summary>
    /// Interaction logic for WindowInfoVersion.xaml
    /// </summary>
    public partial class WindowInfoVersion : Window
    {
        public WindowInfoVersion(string InfoVersionFile)
        {
            InitializeComponent();
            Init(InfoVersionFile);
        }

        private void ButtonChiudi_Click(object sender, RoutedEventArgs e)
        {
            this.DialogResult = false;
            this.Close();
        }

        private void ButtonAccetta_Click(object sender, RoutedEventArgs e)
        {
            // Setting DialogResult on a window opened with ShowDialog also closes it.
            this.DialogResult = true;
        }

        private void Init(string InfoVersionFile)
        {
            // The Uri is built before the existence check, and a relative path throws
            // UriFormatException here, so callers must pass an absolute path.
            Uri uri = new Uri(InfoVersionFile);
            if (File.Exists(InfoVersionFile))
            {
                WebBrowser1.Navigate(uri);
            }
            else
            {
                System.Windows.MessageBox.Show("Unable to find file in " + InfoVersionFile, "Error", MessageBoxButton.OK, MessageBoxImage.Error);
            }
        }
    }
}
