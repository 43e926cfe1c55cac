using System;
using System.ComponentModel;
using System.Net;
using System.Windows;

namespace _3DMacroStarter
{
    /// <summary>
    /// Downloads one setup file while showing its progress, then closes; IsCompleted tells whether the whole
    /// file arrived.
    /// </summary>
    public partial class DownloadWindow : Window
    {
        private readonly string _source;
        private readonly string _destination;
        private WebClient _client;

        public bool IsCompleted { get; private set; }

        public DownloadWindow(string source, string destination)
        {
            _source = source;
            _destination = destination;
            InitializeComponent();
            labelFile.Content = System.IO.Path.GetFileName(destination);
        }

        private void Window_Loaded(object sender, RoutedEventArgs e)
        {
            _client = new WebClient();
            _client.DownloadProgressChanged += (s, a) => progressBar1.Value = a.ProgressPercentage;
            _client.DownloadFileCompleted += Client_DownloadFileCompleted;
            _client.DownloadFileAsync(new Uri(_source), _destination);
        }

        private void Client_DownloadFileCompleted(object sender, AsyncCompletedEventArgs e)
        {
            if (_client == null) return; // the window was closed first
            IsCompleted = !e.Cancelled && e.Error == null;
            _client.Dispose();
            _client = null;
            this.Close();
        }

        private void buttonCancel_Click(object sender, RoutedEventArgs e)
        {
            this.Close();
        }

        // Closing before the end stops the download; IsCompleted stays false.
        private void Window_Closing(object sender, CancelEventArgs e)
        {
            if (_client == null) return;
            WebClient client = _client;
            _client = null;
            client.CancelAsync();
        }
    }
}
