/*
 * Runs a WPF setup launcher for 3DMacro. The constructor checks admin rights and starts a log, and
 * a splash screen runs on its own thread while that happens. The window then shows which
 * prerequisites are present and which version is installed. The Install and Uninstall buttons
 * start a background STA thread that runs the installers as child processes and reports progress
 * as integer codes, which UpdateUIinThread posts to UpdateUI on the UI thread. _error and
 * _isInstalledCurrentPackage are shared by both threads and decide the button labels and the
 * reboot flow. When a reboot is required, a RunOnce entry restarts this program with argument "1"
 * so Window_Loaded resumes installation.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows;
using System.Windows.Media;
using System.Threading;
using System.Diagnostics;
using System.ComponentModel;
using Microsoft.Win32;
using Microsoft.VisualBasic.ApplicationServices;
using System.Net.NetworkInformation;
using IWshRuntimeLibrary;
using File = System.IO.File;

namespace _3DMacroStarter
{
    /// <summary>
    /// Interaction logic for MainWindow.xaml
    /// </summary>

    public partial class MainWindow : Window
    {
        /// <summary>
        /// Result codes of the install steps. InstallThread writes the integer value of the current
        /// code to 3DMacroInit.txt, so None is written as "10" and the failures as negative
        /// numbers.
        /// </summary>
        enum ErrorEnum { None = 10, NotInstalledSqlServer = -10, NotStartedHistraSqlServerWinService = -11, NotInstalledDatabaseHistra = -12,
                        NotInstalledDirectX = -13, NotInstalledMADE = -14, NotInstalledWindowsInstaller = -15,
                        NotInstalledPackage = -20, NotUninstalledSqlServer = -30, NotUninstalledPackage = -40,
                        RebootSystem = -40 }

        /// <summary>
        /// Written by the install and uninstall steps on the worker thread and read on the UI
        /// thread. NotUninstalledPackage is the value that switches the UI into the reboot-required
        /// flow.
        /// </summary>
        private ErrorEnum _error = ErrorEnum.None;
        /// <summary>
        /// Placeholder until InitControls reads the real version from bin\3DMacroInstaller.exe.
        /// </summary>
        private string _currentPackageVersion = "1.0.0";
        /// <summary>
        /// Chooses which license agreement StartInstallation shows and whether the release label
        /// gets a " demo" suffix.
        /// </summary>
        private bool _demoVersion = true;
        /// <summary>
        /// Relative paths such as "bin\\..." and "__agreement\\..." are appended without a
        /// separator, so this relies on the trailing backslash that BaseDirectory carries.
        /// </summary>
        private string _sourceDir = AppDomain.CurrentDomain.BaseDirectory;
        /// <summary>
        /// Despite its name, this holds the full path of 3DMacro.exe. When it is null, empty or
        /// missing on disk, buttonClose only closes the window, because File.Exists returns false.
        /// </summary>
        private string _3dmacroInstallDir;
        private string _machineName = Environment.MachineName;
        /// <summary>
        /// Same folder that InitLog creates, so the child-process logs built from this path have an
        /// existing directory once Init has succeeded.
        /// </summary>
        private string _pathTemp = Path.GetTempPath() + @"3DMacroStarter\";
        /// <summary>
        /// Replaced with the sysnative alias in InitControls when a 32-bit process runs on a 64-bit
        /// processor.
        /// </summary>
        private string _pathSystem32 = Environment.SystemDirectory;
        /// <summary>
        /// Set in InitControls. When true, Install3DMacroPackages uninstalls the existing package
        /// before installing.
        /// </summary>
        private bool _isPackageAlreadyInstalled = false;
        private bool scompattaSetUpSqlServer = true;
        /// <summary>
        /// Passed as the upgrade flag to UninstallPackages, where it only selects which progress
        /// code is posted. Every non-demo version comparison in InitControls sets it to true.
        /// </summary>
        private bool _upgradePackages = false;
        /// <summary>
        /// Starts as "after", so with nothing installed button1_Click takes the plain install path.
        /// It becomes "equal" once Install3DMacroPackages succeeds, which UpdateUI(30) relies on.
        /// </summary>
        private Utility.VersionCompareEnum _isInstalledCurrentPackage = Utility.VersionCompareEnum.after;
        private string _pathLog;
        string _titleWin = "3DMacro installer";
        /// <summary>
        /// Created on the splash thread in InitSplashScreenTask and cleared by CloseSplashScreen,
        /// so null means no splash is open.
        /// </summary>
        private WindowSplashScreen WindowSplashScreen1 = null;
        private System.Threading.Thread _thread = null;

        /// <summary>
        /// Construction order matters: the error handler is attached first so failures in Init can
        /// close the splash and the window; the splash starts before InitializeComponent so it is
        /// visible while the window is built.
        /// </summary>
        public MainWindow()
        {
            // Utility reports fatal problems through this event, and the handler turns each one
            // into a message box followed by closing the window.
            Utility.ErrorEvent += new Utility.ErrorEventHandler(Utility_ErrorEvent);
            StartSplashScreen();
            InitializeComponent();
            // Runs inside the constructor, so an admin-rights or log failure closes the window
            // before it is ever shown.
            Init();
        }
        #region SPLASH SCREEN

        /// <summary>
        /// Set by RunExe when starting a process fails or returns a nonzero exit code, and included
        /// in the InitLog failure message.
        /// </summary>
        private string _lastError = null;
        /// <summary>
        /// A WPF window needs an STA thread with its own dispatcher. Running the splash on a
        /// separate STA thread keeps it responsive while the main thread is busy building the
        /// window. Any exception is swallowed, and setup then continues without a splash.
        /// </summary>
        private void StartSplashScreen()
        {
            try
            {
                _thread = new System.Threading.Thread(new ThreadStart(this.InitSplashScreenTask));
                _thread.SetApartmentState(ApartmentState.STA);
                _thread.Start();
            }
            catch (Exception ex) { }
        }
        /// <summary>
        /// Runs on the splash thread. ShowDialog keeps that thread in the splash's message loop
        /// until ElapsedThread is invoked on it by CloseSplashScreen.
        /// </summary>
        private void InitSplashScreenTask()
        {
            WindowSplashScreen1 = new WindowSplashScreen();
            WindowSplashScreen1.ShowDialog();
        }
        private delegate void NoArgDelegate();
        private delegate void ValueArgDelegate(int Value);
        /// <summary>
        /// Called from several places (Loaded, the error handler, Log). Clearing the field makes
        /// every later call a no-op. It waits two seconds first, so the splash stays up at least
        /// that long after the request. The close is marshalled through the splash's own Dispatcher
        /// because that window belongs to the other thread. Any failure is swallowed.
        /// </summary>
        private void CloseSplashScreen()
        {
            try
            {
                if (WindowSplashScreen1 != null)
                {
                    Thread.Sleep(2000);
                    WindowSplashScreen1.Dispatcher.Invoke(new WindowSplashScreen.ElapsedDelegate(WindowSplashScreen1.ElapsedThread),
                        System.Windows.Threading.DispatcherPriority.Normal);
                    _thread.Abort();
                    WindowSplashScreen1 = null;
                    // Brings the main window to its normal state once the splash is gone.
                    this.WindowState = WindowState.Normal;
                }
            }
            catch { }
        }

        #endregion

        /// <summary>
        /// Fatal-error path: closes the splash first, then shows the message, then closes the main
        /// window. Init calls it directly, and Utility raises it through ErrorEvent.
        /// </summary>
        private void Utility_ErrorEvent(string message)
        {
            CloseSplashScreen();
            MessageBox.Show(message, _titleWin, MessageBoxButton.OK, MessageBoxImage.Exclamation);
            this.Close();
        }

        #region WindowLoaded

        /// <summary>
        /// The normal place where the splash is closed. After that it scans the command line, where
        /// args[0] is the program path.
        /// </summary>
        private void Window_Loaded(object sender, RoutedEventArgs e)
        {
            CloseSplashScreen();

            string[] args = Environment.GetCommandLineArgs();
            if (args != null)
            {
                for (int i = 0; i < args.Count(); ++i)
                {
                    string arg = args[i];
                    try
                    {
                        // "1" is the argument RestartAfterReboot stores in RunOnce, so after the
                        // reboot installation restarts automatically, still going through the info
                        // and license dialogs. An exception from StartInstallation is reported as
                        // Error 100 and does not stop the loop.
                        if (arg == "1")
                        {
                            StartInstallation();
                        }
                    }
                    catch
                    {
                        MessageBox.Show("Error 100 in WindowLoaded", _titleWin, MessageBoxButton.OK, MessageBoxImage.Hand);
                    }
                }
            }
        }
        #endregion

        #region Init

        /// <summary>
        /// Admin rights are checked first because setup writes to HKLM and runs installers. The log
        /// is created only after that check. Each failure hands off to Utility_ErrorEvent and
        /// returns so InitControls is skipped.
        /// </summary>
        private void Init()
        {
            if (!Utility.HasAdministratorPrivileges())
            {
                Utility_ErrorEvent("In order to install 3DMacro is required administration privilages!");
                return;
            }
            if (!InitLog())
            {
                Utility_ErrorEvent("Error in InitLog: " + _lastError);
                return;
            }

            InitControls();
        }
        #endregion
        #region InitControls
        /// <summary>
        /// Fills the status panel: the release label, one green or gray indicator per prerequisite,
        /// and the installed-package state that decides button1's caption and what button1_Click
        /// does.
        /// </summary>
        private void InitControls()
        {
            // Init Path 32/64
            if (OSVersionInfo.Is32BitProcessOn64BitProcessor())
            {
                // The sysnative alias lets a 32-bit process reach the real 64-bit System32 instead
                // of the WOW64-redirected folder.
                _pathSystem32 = System.IO.Path.Combine(Environment.ExpandEnvironmentVariables("%windir%"), "sysnative");
            }

            //sets release and demo flag from generated files
            _currentPackageVersion = Utility.GetVersion(AppDomain.CurrentDomain.BaseDirectory + @"bin\3DMacroInstaller.exe");
            // The demo flag is read from the MSI next to the installer exe, not from the exe
            // itself.
            _demoVersion = Utility.IsDemo(AppDomain.CurrentDomain.BaseDirectory + "bin\\3DMacroInstaller.msi");

            // Release of this release package
            if (_demoVersion)
            {
                labelRelease.Content = _currentPackageVersion + " demo";
            }
            else
            {
                labelRelease.Content = _currentPackageVersion;
            }

            // If is another package already installed ??
            labelInfo.Visibility = System.Windows.Visibility.Hidden;
            // Uninstall is hidden by default and shown again only when an installed package is
            // detected further down.
            button2.Visibility = System.Windows.Visibility.Hidden;
            // When a reboot is already pending, only the reboot prompt is set up and every
            // prerequisite and version check is skipped.
            if (_error == ErrorEnum.NotUninstalledPackage)
            {
                canvas1.Visibility = System.Windows.Visibility.Visible;

                if (_isInstalledCurrentPackage == Utility.VersionCompareEnum.equal)
                {
                    LabelStatus.Content = "A computer restart is required.";
                    button1.Content = "Reboot computer";
                }
                return;
            }

            // Each prerequisite check only colors its indicator: green when present, gray when
            // absent. No install decision is made here.
            if (Utility.IsWindowsInstaller45Installed())
            {
                ellipseWindowsInstaller.Fill = Brushes.Green;
                labelWindowsInstaller.Content = "Windows Installer 4.5 is installed";
            }
            else
            {
                ellipseWindowsInstaller.Fill = Brushes.Gray;
                labelWindowsInstaller.Content = "Windows Installer 4.5 is not installed";
            }

            if (Utility.CheckDirectXInstalled())
            {
                ellipseXNA.Fill = Brushes.Green;
                labelXNA.Content = "DirectX 9.0 is installed";
            }
            else
            {
                ellipseXNA.Fill = Brushes.Gray;
                labelXNA.Content = "DirectX 9.0 is not installed";
            }

            if (Utility.IsMADE2010Installed())
            {
                ellipseMADE.Fill = Brushes.Green;
                labelMADE.Content = "Access Database Engine 2010 is installed";
            }
            else
            {
                ellipseMADE.Fill = Brushes.Gray;
                labelMADE.Content = "Access Database Engine 2010 is not installed";
            }

            // If 3DMacro is already installed and what version is it 

            _isPackageAlreadyInstalled = Utility.Is3DMacroInstalled(_currentPackageVersion);
            // Both checks are combined below: a package counts as installed when
            // Is3DMacroInstalled says so or when ReadInstalledVersion returns something other than
            // its "0.0.0" none value.
            Log("IsPackageAlreadyInstalled: " + _isPackageAlreadyInstalled, false);
            string installedVersion = Utility.ReadInstalledVersion();
            // For example, an installed version "2.1.0" shows "Current ver. 2.1.0", and the
            // comparison below picks button1's caption.
            if (_isPackageAlreadyInstalled || installedVersion != "0.0.0")
            {
                labelInfo.Visibility = System.Windows.Visibility.Visible;
                labelInfo.Content = "Current ver. " + installedVersion;
                // When the installed exe exists, the Close button doubles as a launcher; see
                // buttonClose_Click.
                _3dmacroInstallDir = Utility.GetTargetDir(_currentPackageVersion) + @"\3DMacro.exe";
                if (File.Exists(_3dmacroInstallDir))
                {
                    buttonClose.Content = "Start 3DMacro";
                }

                // Is it current version is installed
                _isInstalledCurrentPackage = Utility.CompareVersion(_currentPackageVersion);
                switch (_isInstalledCurrentPackage)
                {
                    case Utility.VersionCompareEnum.before:
                        ellipsePackages.Fill = Brushes.Yellow;
                        labelHistraPackages.Content = "3DMacro package is older than installed ones";
                        button1.Content = "Install"; LabelStatus.Content = "3DMacro older version can be installed";
                        _upgradePackages = true;
                        break;
                    case Utility.VersionCompareEnum.equal:
                        ellipsePackages.Fill = Brushes.Green;
                        labelHistraPackages.Content = "3DMacro package is installed";
                        button1.Content = "Reinstall"; LabelStatus.Content = "3DMacro is installed";
                        _upgradePackages = true;
                        break;
                    case Utility.VersionCompareEnum.after:
                        ellipsePackages.Fill = Brushes.Yellow;
                        labelHistraPackages.Content = "3DMacro package has to be updated";
                        button1.Content = "Upgrade"; LabelStatus.Content = "3DMacro needs to be upgraded";
                        _upgradePackages = true;
                        break;
                    // For the demo case only the version label is hidden, and button1 keeps its
                    // default caption.
                    case Utility.VersionCompareEnum.demo:
                        labelInfo.Visibility = System.Windows.Visibility.Hidden;
                        break;
                    default:
                        break;

                }
                // Uninstall is offered whenever some package was detected, whatever the comparison
                // result.
                button2.Visibility = System.Windows.Visibility.Visible;
            }
            else
            {
                // With nothing installed, _isInstalledCurrentPackage keeps its "after" default, so
                // button1 starts a fresh install.
                ellipsePackages.Fill = Brushes.Gray;
                labelHistraPackages.Content = "3DMacro package is not installed";
            }
        }
        #endregion

        /// <summary>
        /// Creates the temp folder that also serves as _pathTemp, then rewrites the log from
        /// scratch: StreamWriter without append truncates the file. It writes a header with user,
        /// machine and runtime details. It returns false only when writing the header fails.
        /// </summary>
        private bool InitLog()
        {
            _pathLog = Path.GetTempPath() + "3DMacroStarter";
            if (!Directory.Exists(_pathLog))
            {
                Directory.CreateDirectory(_pathLog);
            }
            _pathLog += @"\3DMacroStarterLog.txt";

            try
            {
                using (StreamWriter w = new StreamWriter(_pathLog))
                {
                    // Timestamp in the current culture's format.
                    string date = $"{DateTime.Now}".ToString();
                    w.WriteLine("-------------------PREAMBOLO-------------------");
                    w.WriteLine("3DMacroStarter Log File.");
                    w.WriteLine("In questo file sono riportate tutte le operazioni più critiche eseguite dall'applicazione");
                    w.WriteLine(w.NewLine);

                    w.WriteLine("------------INFORMAZIONI DI SISTEMA------------");
                    w.WriteLine("Nome Utente:                " + Environment.UserName);
                    w.WriteLine("Machine Name:               " + Environment.MachineName);
                    w.WriteLine("OS Version:                 " + Environment.OSVersion.VersionString);
                    w.WriteLine("Numero di processori:       " + Environment.ProcessorCount.ToString());
                    w.WriteLine("Memoria per file di paging: " + Environment.SystemPageSize.ToString());
                    w.WriteLine("CLR Version:                " + Environment.Version.ToString());
                    w.WriteLine("Working set del processo:   " + Environment.WorkingSet.ToString());
                    w.WriteLine("Date:                       " + date);
                    w.WriteLine("-------------------INIT------------------------");
                }


                return true;
            }
            catch (Exception ex)
            {
                return false;
            }
        }

        /// <summary>
        /// Write in Log file
        /// </summary>
        /// <param name="content"></param>
        private void Log(string content, bool critical = false)
        {
            // Critical entries also close the splash and show a blocking message box before the
            // line is appended. Log never throws; a write failure becomes a message box instead.
            try
            {
                if (critical)
                {
                    CloseSplashScreen();
                    MessageBox.Show(content, _titleWin, MessageBoxButton.OK, MessageBoxImage.Hand);
                }
                // The second argument opens in append mode, so entries accumulate after the header
                // written by InitLog.
                using (StreamWriter w = new StreamWriter(_pathLog, true))
                {
                    w.WriteLine(content);
                }
            }
            catch (Exception ex)
            {
                CloseSplashScreen();
                MessageBox.Show("Error in Log: " + ex.Message, _titleWin, MessageBoxButton.OK, MessageBoxImage.Hand);
            }
        }

        /// <summary>
        /// Button Install/Upgrade/Reinstall Click.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void button1_Click(object sender, RoutedEventArgs e)
        {
            // Maps the version state to an action. Older and same version ask for confirmation.
            // "after" and demo install directly, or reboot when a reboot is pending. The text
            // passed on becomes button1's caption while the worker runs.
            switch (_isInstalledCurrentPackage)
            {
                case Utility.VersionCompareEnum.before:
                    if (MessageBox.Show("3DMacro is already installed. Do you want to install an older version?", _titleWin, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.Yes)
                    {
                        StartInstallation("Installing...");
                    }
                    break;
                case Utility.VersionCompareEnum.equal:
                    if (MessageBox.Show("Do you want to reinstall 3DMacro?", _titleWin, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.Yes)
                    {
                        StartInstallation("Reinstalling...");
                    }
                    break;
                case Utility.VersionCompareEnum.after:
                    if (_error == ErrorEnum.NotUninstalledPackage)
                    {
                        Reboot();
                    }
                    else
                    {
                        StartInstallation("Installing...");
                    }
                    break;
                case Utility.VersionCompareEnum.demo:
                    if (_error == ErrorEnum.NotUninstalledPackage)
                    {
                        Reboot();
                    }
                    else
                    {
                        StartInstallation("Installing...");
                    }
                    break;
            }
        }

        /// <summary>
        /// Always shows the version-info page first, then the license that matches the demo flag.
        /// Work starts only when the license dialog returns true; closing it leaves DialogResult
        /// false or null and nothing happens.
        /// </summary>
        private void StartInstallation(string content = "Installing...")
        {
            string license;
            if (_demoVersion)
            {
                license = _sourceDir + "__agreement\\DemoAgreement.mht";
            }
            else
            {
                license = _sourceDir + "__agreement\\FullAgreement.mht";
            }
            WindowInfoVersion winm2 = new WindowInfoVersion(_sourceDir + "__agreement\\InfoVersion.mht");
            winm2.ShowDialog();

            WindowLicenseAgreement winm = new WindowLicenseAgreement(license);
            winm.ShowDialog();
            if (winm.DialogResult.HasValue)
            {
                if (winm.DialogResult.Value == true)
                {
                    // SEND MAIL
                    Utility.SendMail("Installation required", content, _currentPackageVersion);
                    //Reset Button 1-2
                    this.button1.Content = content;
                    // All three buttons are disabled so no second install or uninstall can start
                    // while the worker runs. UpdateUI re-enables them on codes -1, 30 or 150.
                    this.button1.IsEnabled = false;
                    this.button2.IsEnabled = false;
                    this.buttonClose.IsEnabled = false;

                    // The worker is STA because the install steps open DownloadWindow, a WPF
                    // window, modally on that thread.
                    Thread thread = new Thread(new ThreadStart(InstallThread));
                    thread.SetApartmentState(ApartmentState.STA);
                    thread.Start();
                }
            }
        }

        /// <summary>
        /// Registers this program in the machine-wide RunOnce key with argument "1", which
        /// Window_Loaded checks for. Windows runs a RunOnce entry once at the next logon and then
        /// removes it. Writing under HKLM needs the admin rights checked in Init.
        /// </summary>
        private void RestartAfterReboot()
        {
            //Dopo il riavvio lancerà il programma di installazione
            RegistryKey ProgramStarter = Registry.LocalMachine.OpenSubKey(@"SOFTWARE\Microsoft\Windows\CurrentVersion\RunOnce", true);
            ProgramStarter.SetValue("3DMacroStarter", AppDomain.CurrentDomain.BaseDirectory + "3DMacroStarter.exe 1");
        }

        private void Reboot()
        {
            // "-r -t 0" asks Windows to restart immediately. The window is then closed.
            Process.Start("shutdown.exe", "-r -t 0");
            this.Close();
        }

        /// <summary>
        /// Button Uninstall Click.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void button2_Click(object sender, RoutedEventArgs e)
        {
            // Same pattern as the install button: confirm, disable the buttons, then run Uninstall
            // on an STA worker thread.
            if (MessageBox.Show("Do you want to uninstall 3DMacro?", _titleWin, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.Yes)
            {
                //Reset Button 1-2-3
                this.button2.Content = "Uninstalling...";
                this.button1.IsEnabled = false;
                this.button2.IsEnabled = false;
                this.buttonClose.IsEnabled = false;

                Thread thread = new Thread(new ThreadStart(Uninstall));
                thread.SetApartmentState(ApartmentState.STA);
                thread.Start();
            }
        }

        /// <summary>
        /// Called from worker threads. BeginInvoke posts the code without waiting for the UI, and
        /// posts with the same priority run in the order they were sent. Any dispatcher exception
        /// is ignored.
        /// </summary>
        private void UpdateUIinThread(int _value)
        {
            try
            {
                this.Dispatcher.BeginInvoke(System.Windows.Threading.DispatcherPriority.Normal, new ValueArgDelegate(UpdateUI), _value);
            }
            catch
            {
            }
        }

        /// <summary>
        /// All Interface works: Install/Uninstall
        /// </summary>
        /// <param name="Value">-1: Error or Mesg</param>
        private void UpdateUI(int Value)
        {
            // Progress codes in use: install posts 6, then 20, then 30, or -1 on failure;
            // uninstall posts 132, then 131, then 150. A code with no case, such as 130, changes
            // nothing.
            switch (Value)
            {
                // Failure. When _error is NotUninstalledPackage, it switches to the reboot flow:
                // it registers the RunOnce restart and offers an immediate reboot. Otherwise the
                // current status is prefixed, for example "Installing 3DMacro package..." becomes
                // "Error in Installing 3DMacro package...", and only Close stays enabled.
                case -1:
                    if (ProgressBar1.IsIndeterminate)
                    {
                        ProgressBar1.IsIndeterminate = false;
                    }
                    if (_error == ErrorEnum.NotUninstalledPackage)
                    {
                        LabelStatus.Content = "A reboot is required.";
                        button1.Content = "Reboot computer";
                        button1.IsEnabled = true;
                        this.buttonClose.IsEnabled = true;
                        RestartAfterReboot();

                        if (MessageBox.Show("In order to complete installation you have to reboot pc and restart installation procedure. Do you want to reboot pc now?",
                                    _titleWin, MessageBoxButton.YesNo, MessageBoxImage.Asterisk, MessageBoxResult.Yes) == MessageBoxResult.Yes)
                        {
                            Reboot();
                        }
                    }
                    else
                    {
                        LabelStatus.Content = "Error in " + LabelStatus.Content.ToString();
                        button1.IsEnabled = false;
                        button2.IsEnabled = false;
                        this.buttonClose.IsEnabled = true;
                    }
                    break;

                // Start of an install: the progress bar becomes indeterminate and the first step
                // is shown in red, the steps still to come in yellow.
                case 6:
                    ProgressBar1.IsIndeterminate = true;
                    LabelStatus.Content = "Installing Windows installer 4.5...";
                    ellipseWindowsInstaller.Fill = Brushes.Red;
                    ellipseXNA.Fill = Brushes.Yellow;
                    ellipseMADE.Fill = Brushes.Yellow;
                    ellipsePackages.Fill = Brushes.Yellow;
                    break;

                case 7:
                    labelWindowsInstaller.Content = "Windows Installer 4.5 is installed";
                    LabelStatus.Content = "Installing DirectX 9.0...";
                    ellipseWindowsInstaller.Fill = Brushes.Green;
                    ellipseXNA.Fill = Brushes.Red;
                    ellipseMADE.Fill = Brushes.Yellow;
                    ellipsePackages.Fill = Brushes.Yellow;
                    break;

                case 8:
                    labelXNA.Content = "DirectX 9.0 is installed";
                    LabelStatus.Content = "Installing Access Database Engine 2010...";
                    ellipseXNA.Fill = Brushes.Green;
                    ellipseMADE.Fill = Brushes.Red;
                    ellipsePackages.Fill = Brushes.Yellow;
                    break;

                case 10:
                    labelMADE.Content = "Access Database Engine 2010 is installed";
                    ellipseXNA.Fill = Brushes.Green;
                    ellipseMADE.Fill = Brushes.Green;
                    ellipsePackages.Fill = Brushes.Yellow;
                    break;

                case 19:
                    ellipsePackages.Fill = Brushes.Yellow;
                    LabelStatus.Content = "Installing Licensing package...";
                    break;

                // Red marks the package step as the one running, after the prerequisite steps are
                // shown green.
                case 20:
                    labelMADE.Content = "Access Database Engine 2010 is installed";
                    ellipseWindowsInstaller.Fill = Brushes.Green;
                    ellipseMADE.Fill = Brushes.Green;
                    ellipsePackages.Fill = Brushes.Red;
                    LabelStatus.Content = "Installing 3DMacro package...";
                    break;

                case 21:
                    LabelStatus.Content = "Writing registry keys...";
                    break;

                // End of an install. "equal" is set only by a successful Install3DMacroPackages,
                // so that case shows the installed state and re-enables Reinstall and Uninstall;
                // any other state restores the Install caption.
                case 30:
                    ProgressBar1.IsIndeterminate = false;
                    if (_isInstalledCurrentPackage == Utility.VersionCompareEnum.equal)
                    {
                        ellipsePackages.Fill = Brushes.Green;
                        LabelStatus.Content = "3DMacro is installed";
                        labelHistraPackages.Content = "3DMacro is installed";
                        labelInfo.Content = "Current ver. " + _currentPackageVersion;
                        labelInfo.Visibility = System.Windows.Visibility.Visible;
                        button1.Content = "Reinstall"; button1.IsEnabled = true;
                        button2.Visibility = System.Windows.Visibility.Visible;
                        this.button2.IsEnabled = true;
                        buttonClose.IsEnabled = true;
                        // Recomputed so the Close button can launch the freshly installed exe.
                        _3dmacroInstallDir = Utility.GetTargetDir(_currentPackageVersion) + @"\3DMacro.exe";
                        if (File.Exists(_3dmacroInstallDir))
                        {
                            this.buttonClose.Content = "Start 3DMacro";
                        }
                    }
                    else
                    {
                        ellipsePackages.Fill = Brushes.Yellow;
                        LabelStatus.Content = "3DMacro package is not installed";
                        button1.Content = "Install"; button1.IsEnabled = true;
                        this.buttonClose.IsEnabled = true;
                    }
                    break;

                case 110:
                    LabelStatus.Content = "Deleting RegistryKey...";
                    break;

                case 131:
                    ellipsePackages.Fill = Brushes.Red;
                    LabelStatus.Content = "Uninstalling 3DMacro package...";
                    break;

                case 132:
                    ProgressBar1.IsIndeterminate = true;
                    break;

                case 140:
                    ellipsePackages.Fill = Brushes.Gray;
                    labelHistraPackages.Content = "3DMacro package is not installed";
                    break;

                // End of an uninstall. Clearing the exe path stops the Close button from trying to
                // launch the removed program.
                case 150:
                    ellipsePackages.Fill = Brushes.Gray;
                    ProgressBar1.IsIndeterminate = false;
                    labelHistraPackages.Content = "3DMacro package is not installed";
                    LabelStatus.Content = "3DMacro is uninstalled.";
                    this.buttonClose.IsEnabled = true;
                    buttonClose.Content = "Close";
                    _3dmacroInstallDir = "";
                    if (MessageBox.Show("In order to complete installation you have to reboot pc. Do you want to reboot pc now?",
                            _titleWin, MessageBoxButton.YesNo, MessageBoxImage.Asterisk, MessageBoxResult.Yes) == MessageBoxResult.Yes)
                    {
                        Process.Start("shutdown.exe", "-r -t 0");
                        this.Close();
                    }
                    break;
            }
        }

        #region INSTALLATION

        /// <summary>
        /// Runs on the worker thread. When Install returns, the final _error code is written to
        /// 3DMacroInit.txt, for example "10" after success or "-20" after a failed package install.
        /// </summary>
        private void InstallThread() //function la help of Install
        {
            Install();
            _3dmacroInitTxtWrite(((int)_error).ToString());
        }

        /// <summary>
        /// Installation setup for 3DMacro
        /// </summary>  
        private void Install()
        {
            // Steps run in order: the Windows Installer check, then the 3DMacro package. Each
            // failure posts -1 and stops, so the package step never runs when the first step
            // returns false.
            UpdateUIinThread(6);
            if (!InstallWindowsInstaller())
            {
                UpdateUIinThread(-1);
                return;
            }
            UpdateUIinThread(20);
            if (!Install3DMacroPackages())
            {
                UpdateUIinThread(-1);
                return;
            }
            UpdateUIinThread(30);
        }

        /// <summary>
        /// Returns true only when Windows Installer 4.5 is already present. Otherwise it picks a
        /// download for XP or Vista (32 or 64 bit), downloads it with retries and runs it. It then
        /// flags a required reboot and returns false, so installation continues after the restart
        /// with argument "1".
        /// </summary>
        private bool InstallWindowsInstaller()
        {
            if (Utility.IsWindowsInstaller45Installed())
            {
                return true;
            }
            String InstallCommand, InstallProgram, InstallPath = "";
            string setupDestinationPath = string.Empty;
            // On XP the downloaded exe is run directly. On Vista the .msu file is passed, quoted,
            // to wusa.exe. Any other OS is rejected with Error 4050.
            if (OSVersionInfo.IsWinXP())
            {
                InstallPath = "http://downloads.vendor.example/HISTRA/WindowsInstaller45/WindowsXP-KB942288-v3-x86.exe";
                setupDestinationPath = _sourceDir + @"bin\WindowsXP-KB942288-v3-x86.exe";
                InstallProgram = setupDestinationPath;
                InstallCommand = "/passive /norestart";
            }
            else if (OSVersionInfo.IsWinVista())
            {
                InstallProgram = "wusa.exe";
                setupDestinationPath = "";
                switch (OSVersionInfo.OSBits)
                {
                    case OSVersionInfo.SoftwareArchitecture.Bit32:
                        InstallPath = "http://downloads.vendor.example/HISTRA/WindowsInstaller45/Windows6.0-KB942288-v2-x86.msu";
                        setupDestinationPath = _sourceDir + @"bin\Windows6.0-KB942288-v2-x86.msu";
                        break;
                    case OSVersionInfo.SoftwareArchitecture.Bit64:
                        InstallPath = "http://downloads.vendor.example/HISTRA/WindowsInstaller45/Windows6.0-KB942288-v2-x64.msu";
                        setupDestinationPath = _sourceDir + @"bin\Windows6.0-KB942288-v2-x64.msu";
                        break;
                    default:
                        MessageBox.Show("Error 4051: No package of Windows Installer is available.", _titleWin, MessageBoxButton.OK, MessageBoxImage.Hand);
                        UpdateUIinThread(-1);
                        _error = ErrorEnum.NotInstalledWindowsInstaller;
                        return false;
                }

                InstallCommand = $"\"{setupDestinationPath}\" /quiet /norestart";
            }
            else
            {
                MessageBox.Show("Error 4050: No packages of Windows Installer are available.", _titleWin, MessageBoxButton.OK, MessageBoxImage.Hand);
                UpdateUIinThread(-1);
                _error = ErrorEnum.NotInstalledWindowsInstaller;
                return false;
            }

            // Log var
            string pathLogInstallWindowsInstaller = _pathTemp + "logInstallWindowsInstaller.txt";//deve esistere il path!!!

            // Any earlier copy is deleted so the setup is always downloaded fresh.
            if (File.Exists(setupDestinationPath))
            {
                File.Delete(setupDestinationPath);
            }
            if (!Utility.IsInternetConnected())
            {
                MessageBox.Show("Error 4061: No internet connection is available: unable to download Windows Installer 4.5 setup.", _titleWin, MessageBoxButton.OK, MessageBoxImage.Hand);
                UpdateUIinThread(-1);
                _error = ErrorEnum.NotInstalledWindowsInstaller;
                return false;
            }

            // DownloadWindow is shown modally on this worker thread. If it reports no completed
            // download, the user can retry, which deletes the partial file first, or give up,
            // which marks the step as failed.
            bool downloadAgain = true;
            while (downloadAgain)
            {
                downloadAgain = false;
                DownloadWindow DW = new DownloadWindow(InstallPath, setupDestinationPath);
                try
                {
                    DW.ShowDialog(); //block the thread until the last call for download is completed
                }
                catch
                {
                    DW.Close();
                }
                if (!DW.IsCompleted)
                {
                    if (MessageBoxResult.Yes == MessageBox.Show("Error 4062: Unable to download Windows Installer 4.5. Do you want to restart download?",
                        _titleWin, MessageBoxButton.YesNo, MessageBoxImage.Hand))
                    {
                        downloadAgain = true;
                        File.Delete(setupDestinationPath);
                    }
                    else
                    {
                        UpdateUIinThread(-1);
                        _error = ErrorEnum.NotInstalledWindowsInstaller;
                        return false;
                    }
                }
            }

            if (OSVersionInfo.IsWinXP())
            {
                RunExe(setupDestinationPath, true, true, false);
            }
            else if (OSVersionInfo.IsWinVista())
            {
                // The Vista path runs wusa.exe hidden and waits for it. A nonzero exit code is
                // only logged and does not change the outcome.
                int exitCode;
                using (Process process = new Process())
                {
                    process.StartInfo.FileName = InstallProgram;
                    process.StartInfo.CreateNoWindow = true;
                    process.StartInfo.UseShellExecute = false;
                    Log("FileName = " + InstallProgram + ", arguments = " + InstallCommand + ", setup = " + setupDestinationPath, false);
                    process.StartInfo.Arguments = InstallCommand;
                    try
                    {
                        process.Start();
                    }
                    catch (Exception exception)
                    {
                        Log("Error 4022 in InstallWindowsInstaller: " + exception.Message, true);
                        _error = ErrorEnum.NotInstalledWindowsInstaller;
                        return false;
                    }
                    process.WaitForExit();
                    exitCode = process.ExitCode;
                }
                if (exitCode != 0)
                {
                    Log("Error 4023 in InstallWindowsInstaller: exitCode = " + exitCode.ToString(), false);
                }
            }

            // Reached whatever the installer's exit code was. It stores the reboot state, writes
            // its code to the init file, and posts -1 so UpdateUI registers the RunOnce restart
            // and offers a reboot.
            _error = ErrorEnum.NotUninstalledPackage;
            _3dmacroInitTxtWrite(((int)_error).ToString());
            UpdateUIinThread(-1);
            return false;
        }

        /// <summary>
        /// Skipped when DirectX is already detected. An existing setup file is reused unless the
        /// user asks to download it again. The download happens only when the file is absent.
        /// </summary>
        private bool InstallDirectXPackages()
        {
            if (Utility.CheckDirectXInstalled())
            {
                return true;
            }
            string setupDestinationPath = _sourceDir + @"bin\directx_Jun2010_redist.exe";
            // This nested if has no braces: the re-download prompt appears only when the file
            // already exists.
            if (File.Exists(setupDestinationPath))
                if (MessageBox.Show("Il pacchetto DirectX_9.0 è già presente. Vuoi scaricarlo nuovamente?",
                                    _titleWin, MessageBoxButton.YesNo, MessageBoxImage.Asterisk) == MessageBoxResult.Yes)
                {
                    File.Delete(setupDestinationPath);
                }
            if (!File.Exists(setupDestinationPath))
            {
                if (!Utility.IsInternetConnected())
                {
                    MessageBox.Show("No internet connection is available: unable to download DirectX 9.0 setup.", _titleWin, MessageBoxButton.OK, MessageBoxImage.Hand);
                    UpdateUIinThread(-1);
                    _error = ErrorEnum.NotInstalledDirectX;
                    return false;
                }

                string installPath = "http://downloads.vendor.example/3DMacro_4.0/DirectX/directx_Jun2010_redist.exe";
                bool downloadAgain = true;
                while (downloadAgain)
                {
                    downloadAgain = false;
                    DownloadWindow DW = new DownloadWindow(installPath, setupDestinationPath);
                    try
                    {
                        DW.ShowDialog(); //block the thread until the last call for download is completed
                    }
                    catch
                    {
                        DW.Close();
                    }
                    if (!DW.IsCompleted)
                    {
                        if (MessageBoxResult.Yes == MessageBox.Show("Error 4001: Unable to download DirectX 9.0 setup. Do you want to restart download?",
                            _titleWin, MessageBoxButton.YesNo, MessageBoxImage.Hand))
                        {
                            downloadAgain = true;
                            File.Delete(setupDestinationPath);
                        }
                        else
                        {
                            UpdateUIinThread(-1);
                            _error = ErrorEnum.NotInstalledDirectX;
                            return false;
                        }
                    }
                }
            }

            // Runs the setup, waits for it and shows no message box on failure. On failure the
            // user may still continue, and the method then returns true. Only a successful run is
            // recorded in the registry.
            if (!RunExe(setupDestinationPath, true, false, false))
            {
                Log("Error 4002 in InstallDirectXPackages", false);
                if (MessageBox.Show("Impossibile installare il pacchetto DirectX_9.0. Vuoi procedere comunque all'installazione di 3DMacro?",
                                         _titleWin, MessageBoxButton.YesNo, MessageBoxImage.Hand) == MessageBoxResult.No)
                {
                    _error = ErrorEnum.NotInstalledDirectX;
                    return false;
                }
            }
            else
            {
                Utility.WriteIntoRegistryInstalledDirectX9();
            }
            return true;
        }

        /// <summary>
        /// Always downloads a fresh setup and runs it with /quiet. Success is judged by the final
        /// IsMADE2010Installed check, not by the exit code. If the engine is still missing, the
        /// user may continue anyway, and the method then returns true.
        /// </summary>
        private bool InstallAccessDatabaseEnginePackages()
        {
            if (Utility.IsMADE2010Installed())
                return true;
            string setupDestinationPath = _sourceDir + @"bin\AccessDatabaseEngine.exe";
            string pathLogInstallMADEPackages = _pathTemp + "logInstallMADEPackages.txt";

            if (File.Exists(setupDestinationPath))
            {
                File.Delete(setupDestinationPath);
            }
            if (!Utility.IsInternetConnected())
            {
                MessageBox.Show("No internet connection is available: unable to download Access Database Engine 2010 setup.", _titleWin, MessageBoxButton.OK, MessageBoxImage.Hand);
                UpdateUIinThread(-1);
                _error = ErrorEnum.NotInstalledDirectX;
                return false;
            }

            string installPath = "http://downloads.vendor.example/HISTRA/MADE2010/AccessDatabaseEngine.exe";
            bool downloadAgain = true;
            while (downloadAgain)
            {
                downloadAgain = false;
                DownloadWindow DW = new DownloadWindow(installPath, setupDestinationPath);
                try
                {
                    DW.ShowDialog(); //block the thread until the last call for download is completed
                }
                catch
                {
                    DW.Close();
                }
                if (!DW.IsCompleted)
                {
                    if (MessageBoxResult.Yes == MessageBox.Show("Error 4010: Unable to download Access Database Engine 2010 setup. Do you want to restart download?",
                        _titleWin, MessageBoxButton.YesNo, MessageBoxImage.Hand))
                    {
                        downloadAgain = true;
                        File.Delete(setupDestinationPath);
                    }
                    else
                    {
                        UpdateUIinThread(-1);
                        _error = ErrorEnum.NotInstalledMADE;
                        return false;
                    }
                }
            }
            using (Process process = new Process())
            {
                process.StartInfo.FileName = setupDestinationPath;
                process.StartInfo.Arguments = "/quiet";
                process.StartInfo.CreateNoWindow = true;
                process.StartInfo.UseShellExecute = false;
                try
                {
                    process.Start();
                }
                catch (Exception exception)
                {
                    Log("Error 4011 in InstallAccessDatabaseEnginePackages: " + exception.Message, true);
                    UpdateUIinThread(-1);
                    _error = ErrorEnum.NotInstalledMADE;
                    return false;
                }
                process.WaitForExit();
                int exitCode = process.ExitCode;
                if (exitCode != 0)
                {
                    Log("Error 4012 in InstallAccessDatabaseEnginePackages: exitCode = " + exitCode.ToString(), false);
                }
            }
            if (Utility.IsMADE2010Installed())
            {
                return true;
            }

            if (MessageBox.Show("Impossibile installare il pacchetto AccessDatabaseEngine 2010. Vuoi procedere comunque all'installazione di 3DMacro?",
                                     _titleWin, MessageBoxButton.YesNo, MessageBoxImage.Hand) == MessageBoxResult.No)
            {
                UpdateUIinThread(-1);
                _error = ErrorEnum.NotInstalledMADE;
                return false;
            }
            return true;
        }

        /// <summary>
        /// First removes the previous package when one is flagged as installed, or when an older
        /// version ("after") is found in the registry. It then runs bin\3DMacroInstaller.exe
        /// silently and waits for it.
        /// </summary>
        private bool Install3DMacroPackages()
        {
            // Variabili per logging
            string pathLogInstall3DMacroPackages = _pathTemp + "logInstall3DMacroPackages.txt";

            // Uninstall actual package
            int exitCode;
            // Element 0 is the installed version ("0.0.0" when none is found) and element 1 the
            // product name that UninstallProgram uses.
            string[] installedVersionAndName = Utility.ReadInstalledVersionAndName("3DMacro ");
            if (_isPackageAlreadyInstalled || (installedVersionAndName[0] != "0.0.0" && _isInstalledCurrentPackage == Utility.VersionCompareEnum.after))
            {
                if (!UninstallPackages(_upgradePackages, installedVersionAndName))
                {
                    // An uninstall that failed to start has set _error to NotUninstalledPackage,
                    // so the -1 posted by Install shows the reboot prompt rather than a plain
                    // error.
                    Log("Error 3002 in Install3DMacroPackages: uninstall old packages failed!", true);
                    return false;
                }
            }

            // Install 3DMacro
            string licensingPackagePath = _sourceDir + @"bin\3DMacroInstaller.exe";
            string _3DMacroInstallDir = Utility.GetTargetDir(_currentPackageVersion);
            using (Process process = new Process())
            {
                process.StartInfo.FileName = licensingPackagePath;
                // Silent run with the installer log written to the temp folder.
                process.StartInfo.Arguments = "/Silent \"/LOG=" + _pathTemp + "logISS.txt\"";//NOTE /INSTALLDIR non dovrebbe servire!!! In more, path cannot contain a space.
                try
                {
                    process.Start();
                }
                catch (Exception exception)
                {
                    Log("Error 3001 in Install3DMacroPackages: " + exception.Message, true);
                    _error = ErrorEnum.NotInstalledPackage;
                    return false;
                }
                process.WaitForExit();
                exitCode = process.ExitCode;
            }
            // Unlike the prerequisite steps, a nonzero exit code here fails the whole
            // installation.
            if (exitCode != 0)
            {
                Log("Error 3003 in Install3DMacroPackages: exitCode = " + exitCode.ToString(), false);
                _error = ErrorEnum.NotInstalledPackage;
                return false;
            }
            // Marks the current version as installed, so UpdateUI(30) shows the installed state.
            _isInstalledCurrentPackage = Utility.VersionCompareEnum.equal;
            return true;
        }

        /// <summary>
        /// Builds a desktop shortcut named "3DMacro &lt;version&gt;.lnk" through the Windows Script
        /// Host object model, pointing at the exe and icon in the version's target folder.
        /// </summary>
        private void CreateShortcut()
        {
            object shDesktop = "Desktop";
            WshShell shell = new WshShell();
            string shortcutAddress = (string)shell.SpecialFolders.Item(ref shDesktop) + @"\3DMacro " + _currentPackageVersion + ".lnk";
            IWshShortcut shortcut = (IWshShortcut)shell.CreateShortcut(shortcutAddress);
            shortcut.Description = "Run 3DMacro";
            shortcut.TargetPath = Utility.GetTargetDir(_currentPackageVersion) + "\\3dmacro.exe";
            shortcut.IconLocation = Utility.GetTargetDir(_currentPackageVersion) + "\\3dm.ico";
            shortcut.Save();
        }

        /// <summary>
        /// Removes Desktop\&lt;argument&gt;.lnk. File.Delete does not throw when the file is
        /// missing. UninstallProgram passes the version string, so "2.1.0" deletes "2.1.0.lnk".
        /// </summary>
        private void DeleteShortcut(string msiName)
        {
            File.Delete(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), msiName + ".lnk"));
        }

        /// <summary>
        /// Creates a per-version folder under the all-users Start menu Programs folder, if it is
        /// missing, and saves a shortcut to the exe there.
        /// </summary>
        private void AddShortcutProgramMenu()
        {
            string targetExeDir = Utility.GetTargetDir(_currentPackageVersion) + @"\3dmacro.exe";
            string programsMenuPath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonStartMenu), "Programs", @"Example Group\3DMacro " + _currentPackageVersion);
            if (!Directory.Exists(programsMenuPath))
            {
                Directory.CreateDirectory(programsMenuPath);
            }
            string shortcutDestination = Path.Combine(programsMenuPath, "3DMacro " + _currentPackageVersion + ".lnk");
            WshShell shell = new WshShell();
            IWshShortcut shortcut = (IWshShortcut)shell.CreateShortcut(shortcutDestination);
            shortcut.Description = "Run 3DMacro";
            shortcut.IconLocation = Utility.GetTargetDir(_currentPackageVersion) + "\\3dm.ico";
            shortcut.TargetPath = targetExeDir;
            shortcut.Save();
        }

        /// <summary>
        /// Write in _3dmacroinit.txt
        /// </summary>
        /// <param name="content"></param>
        private void _3dmacroInitTxtWrite(string content)
        {
            // Fixed path under the user's temp folder. CreateDirectory does nothing when the
            // folder exists. Deleting first and then writing leaves a file that holds only the
            // latest code, so of the two writes in one install run the later one wins.
            string path = System.IO.Path.GetTempPath() + "3dmacro\\" + "3DMacroInit.txt";
            Directory.CreateDirectory(Path.GetDirectoryName(path));
            File.Delete(path);
            using (StreamWriter sw = new StreamWriter(path))
            {
                sw.WriteLine(content);
            }
        }

        #endregion

        #region UNINSTALLATION

        /// <summary>
        /// Runs on the worker thread. Code 132 starts the indeterminate bar. When the uninstall
        /// fails, no further code is posted and the buttons stay disabled.
        /// </summary>
        private void Uninstall()
        {
            UpdateUIinThread(132);
            if (!UninstallPackages(false, Utility.ReadInstalledVersionAndName("3DMacro ")))
            {
                return;
            }
            UpdateUIinThread(150);
        }

        /// <summary>
        /// The upgrade flag only chooses between progress codes 130 and 131. Despite the null
        /// default, UninstallProgram indexes the array, so callers must pass the version/name pair.
        /// </summary>
        private bool UninstallPackages(bool upgrade = false, string[] VersionToUninstall = null)
        {
            if (upgrade)
            {
                UpdateUIinThread(130);
            }
            else
            {
                UpdateUIinThread(131);
            }

            if (!UninstallProgram(VersionToUninstall))
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Element 0 is the version and element 1 the registry product name. The major version
        /// decides the method. For example, "2019.1.0" gives 2019, which runs msiexec with the
        /// converted MSI string; "2021.0.0" gives 2021, which runs the stored uninstaller with
        /// /VerySilent. A non-numeric major makes Convert.ToInt32 throw.
        /// </summary>
        private bool UninstallProgram(string[] Version)
        {
            string name = Version[1];
            int exitCode;
            Log("UninstallProgram: " + name, false);
            string uninstallString;
            int ivv = Convert.ToInt32(Version[0].ToString().Split('.')[0]);
            uninstallString = GetUninstallString(name, ivv);
            // An empty uninstall string is only logged. The method still deletes the shortcut and
            // reports success.
            if (!string.IsNullOrEmpty(uninstallString))
            {
                if (ivv < 2020)
                {
                    using (Process process = new Process())
                    {
                        process.StartInfo.FileName = "msiexec.exe";
                        process.StartInfo.CreateNoWindow = true;
                        process.StartInfo.UseShellExecute = false;
                        Log(uninstallString, false);
                        process.StartInfo.Arguments = uninstallString;
                        try
                        {
                            process.Start();
                        }
                        catch (Exception exception)
                        {
                            Log("Error 100 in UninstallProgram: " + exception.Message, true);
                            _error = ErrorEnum.NotUninstalledPackage;
                            return false;
                        }
                        process.WaitForExit();
                        exitCode = process.ExitCode;
                    }
                }
                else
                {
                    using (Process process = new Process())
                    {
                        process.StartInfo.FileName = uninstallString;
                        process.StartInfo.Arguments = "/VerySilent ";
                        try
                        {
                            process.Start();
                        }
                        catch (Exception exception)
                        {
                            Log("Error 100 in UninstallProgram: " + exception.Message, true);
                            _error = ErrorEnum.NotUninstalledPackage;
                            return false;
                        }
                        process.WaitForExit();
                        exitCode = process.ExitCode;
                    }
                }
                // A nonzero exit code from either uninstaller is logged but still counts as
                // success.
                if (exitCode != 0)
                {
                    Log("Error 101 in UninstallProgram: exitCode = " + exitCode.ToString(), false);
                }
            }
            else
            {
                Log("Error 102 in UninstallProgram: content is empty", false);
            }
            DeleteShortcut(Version[0]);
            return true;
        }

        /// <summary>
        /// Reads UninstallString from the product's registry key. For versions below 2020 the MSI
        /// form "MsiExec.exe /I{code}" becomes "/X{code} /quiet /qb", ready to pass to msiexec.exe
        /// as arguments. Newer versions return the stored command unchanged. A missing key or read
        /// error is logged as critical and leaves the result empty.
        /// </summary>
        private string GetUninstallString(string msiName, int _iv)
        {
            string content = string.Empty;
            RegistryKey uninstallKey = Utility.GetRegistryKeyInstalledByName(msiName);
            try
            {
                content = Convert.ToString(uninstallKey.GetValue("UninstallString"));
                if (_iv < 2020)
                {
                    content = content.Replace("/I", "/X");
                    content = content.Replace("MsiExec.exe", "").Trim() + " /quiet /qb";
                }
            }
            catch (Exception ex)
            {
                Log("Error 100 in GetUninstallString: " + ex.Message, true);
            }
            return content;
        }
        #endregion

        /// <summary>
        /// Launches the installed exe without waiting when the path exists, then closes the window
        /// in either case.
        /// </summary>
        private void buttonClose_Click(object sender, RoutedEventArgs e)
        {
            if (File.Exists(_3dmacroInstallDir))
            {
                RunExe(_3dmacroInstallDir, false, true, false);
            }
            this.Close();
        }

        /// <summary>
        /// Run an EXE in modal mode (Process.WaitForExit)
        /// </summary>
        /// <param name="_path"></param>
        /// <returns></returns>
        private bool RunExe(string _path, bool WaitForExit = true, bool ShowExceptionCritical = true, bool DetectExceptionrestart = false)
        {
            // Stays 0 when the process is not waited for, so a run without waiting counts as
            // success once the process has started.
            int exitCode = 0;
            using (Process process = new Process())
            {
                // Only a file name is set, with no arguments.
                process.StartInfo.FileName = _path;
                try
                {
                    process.Start();
                }
                catch (Exception ex)
                {
                    _lastError = ex.Message;
                    Log("Error 1101 in RunExe: " + ex.Message, ShowExceptionCritical);
                    return false;
                }
                if (WaitForExit)
                {
                    process.WaitForExit();
                    exitCode = process.ExitCode;
                }
            }
            // 3010 is the Windows exit code for "succeeded, restart required". When asked to, it
            // is treated as success.
            if (DetectExceptionrestart && exitCode == 3010)
            {
                exitCode = 0;
            }
            // Any other nonzero code is stored in _lastError and logged, with a message box when
            // ShowExceptionCritical is set, and the method returns false.
            if (exitCode != 0)
            {
                _lastError = "Error 1102 in RunExe: exitCode = " + exitCode.ToString();
                Log(_lastError, ShowExceptionCritical);
                return false;
            }
            return true;
        }
    }
}
