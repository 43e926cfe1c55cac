using System;
using System.IO;
using System.Windows;

namespace _3DMacroStarter
{
    /// <summary>
    /// Shows the licence agreement file; DialogResult is true only when the user accepts it.
    /// </summary>
    public partial class WindowLicenseAgreement : Window
    {
        public WindowLicenseAgreement(string agreementFile)
        {
            InitializeComponent();
            if (File.Exists(agreementFile))
            {
                WebBrowser1.Navigate(new Uri(agreementFile));
            }
            else
            {
                MessageBox.Show("Unable to find file in " + agreementFile, "Error", MessageBoxButton.OK, MessageBoxImage.Error);
            }
        }

        private void ButtonAccetta_Click(object sender, RoutedEventArgs e)
        {
            this.DialogResult = true;
        }

        private void ButtonRifiuta_Click(object sender, RoutedEventArgs e)
        {
            this.DialogResult = false;
        }
    }
}
