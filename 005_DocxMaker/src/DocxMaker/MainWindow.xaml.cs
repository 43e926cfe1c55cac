/*
 * Converts one HTML source file into a Word document on a background thread, with progress shown
 * in the window. On load, LoadData reads the job parameters, and only if that succeeds does Run
 * start off the UI thread. Run first splits the source into one temporary HTML file per head/body
 * section, then copies a template to the target, converts each piece with HtmlConverter, appends
 * the results in order, and stamps the header. Run reports progress only through the
 * Dispatcher-posting UpdateUIinThread overloads. Whether it succeeds or fails, it ends by closing
 * the window through EndThread.
 */
using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Packaging;
using DocumentFormat.OpenXml.Wordprocessing;
using EventLoggerAndDebug;
using NotesFor.HtmlToOpenXml;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;

namespace DocxMaker
{
    /// <summary>
    /// Logica di interazione per MainWindow.xaml
    /// </summary>
    public partial class MainWindow : Window
    {
        /// <summary>
        /// Job parameters filled by LoadData from codes 10 to 50 of the input file. They keep these
        /// defaults when a code is missing.
        /// </summary>
        private string HtmlSourceFilePath = "";
        private string targetFile = "";
        private string UserName = "";
        private string SerialNo = "";
        /// <summary>
        /// Defaults to true, so the confirmation box and the file launch happen unless the input
        /// file sets code 50 to false.
        /// </summary>
        private bool AskIfOpenFile = true;

        public MainWindow()
        {
            // Setting a huge Top before InitializeComponent keeps the window off-screen until
            // Window_Loaded knows ActualHeight and places it.
            Top = 10000;
            InitializeComponent();
            // The bar runs from 0 to 1, so every progress value passed in is a fraction such as
            // count / max, not a percentage.
            progressBar1.Minimum = 0;
            progressBar1.Maximum = 1;

        }

        private void Window_Loaded(object sender, RoutedEventArgs e)
        {
            WindowStartupLocation = System.Windows.WindowStartupLocation.Manual;
            Left = 30;
            // Places the window near the bottom-left corner. On a 1080-pixel screen with a
            // 200-pixel window, Top = 1080 - 200 - 80 = 800.
            Top = SystemParameters.PrimaryScreenHeight - ActualHeight - 80;
            String LogFilePath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\\DrareVik\\DocxMaker\\log.txt";
            // The logger is created before LoadData because LoadData logs both the loaded values
            // and the missing-file case.
            Logger.CreateInstance(LogFilePath);
            if (LoadData())
            {
                NoArgDelegate FuncDelegate = new NoArgDelegate(Run);
                // BeginInvoke on the delegate runs Run on a thread-pool thread, so the UI stays
                // responsive. For the same reason, Run must never touch controls directly.
                FuncDelegate.BeginInvoke(null, null);
            }
        }

        /// <summary>
        /// Returns true only when the input file exists. Each line is "code;value", with 10 for the
        /// source, 20 for the target, 30 for the user name, 40 for the serial number and 50 for the
        /// open prompt.
        /// </summary>
        private bool LoadData()
        {
            string inputPath = Path.GetTempPath() + "3dmacro\\report\\inputDocxMaker.in";
            if (File.Exists(inputPath))
            {
                label1.Content = "Inizializza conversione";
                using (var sr = new StreamReader(inputPath))
                {
                    while (!sr.EndOfStream)
                    {
                        string line = sr.ReadLine();
                        var parts = line.Split(';');
                        // Every line must contain a ';' and start with an integer. Otherwise Split
                        // or Convert.ToInt32 throws here.
                        var riga = Convert.ToInt32(parts[0]);
                        var valore = parts[1];
                        // Unknown codes are ignored, and a repeated code overwrites the earlier
                        // value.
                        switch (riga)
                        {
                            case 10:
                                HtmlSourceFilePath = valore;
                                break;
                            case 20:
                                targetFile = valore;
                                break;
                            case 30:
                                UserName = valore;
                                break;
                            case 40:
                                SerialNo = valore;
                                break;
                            case 50:
                                AskIfOpenFile = Convert.ToBoolean(valore);
                                break;
                        }
                    }
                }
                Logger.Log("Load: HtmlSourceFilePath = " + HtmlSourceFilePath, DebugLevel.NORMAL);
                Logger.Log("Load: targetFile = " + targetFile, DebugLevel.NORMAL);
                Logger.Log("Load: UserName = " + UserName, DebugLevel.NORMAL);
                Logger.Log("Load: SerialNo = " + SerialNo, DebugLevel.NORMAL);
                return true;
            }
            else
            {
                var msg = @"File """ + Path.GetFileName(inputPath) + @""" non trovato";
                label1.Content = msg;
                Logger.Log(msg, DebugLevel.CRITICAL);
                return false;
            }
        }

        private void Run()
        {
            try
            {
                double count = 0;
                double max = 0;
                string docType = Path.GetExtension(HtmlSourceFilePath);
                string templateDocx = null;
                var htmlPathList = new List<string>();
                string currentLine = null;
                bool isInHead = false;
                bool isInBody = false;
                int nFile = 0;
                count = 0;
                // max is the total line count of the source, so phase 1 progress is lines read
                // divided by lines total.
                max = File.ReadAllLines(HtmlSourceFilePath).Length;
                UpdateUIinThread("Fase 1 di 2: lettura file sorgente");
                string childPath;
                StreamWriter sw;
                // prepara htmlPathList
                using (var sr = new StreamReader(HtmlSourceFilePath))
                {
                    Logger.Log("Fase 1 di 2: step 1", DebugLevel.NORMAL);
                    sw = null;
                    try
                    {
                        while (!sr.EndOfStream)
                        {
                            count++;
                            UpdateUIinThread(count / max);
                            currentLine = sr.ReadLine();
                            // A line holding "</body>" loses that tag and marks the end of the
                            // current section. Text after the tag on the same line, such as
                            // "</html>", is still written below.
                            if (currentLine.Contains("</body>"))
                            {
                                currentLine = currentLine.Replace("</body>", "");
                                isInBody = true;
                            }
                            {
                                if (isInHead == false)
                                {
                                    // Outside a section, only a line containing "</head>" opens a
                                    // new child file. That line itself is not written, so each
                                    // child starts with the line after it.
                                    if (currentLine.Contains("</head>"))
                                    {
                                        nFile++;
                                        // The source extension is swapped for a numbered suffix.
                                        // With "C:\r\out.html" and nFile = 1, this gives
                                        // "C:\r\out_Docx_1.html".
                                        childPath = HtmlSourceFilePath.Replace(docType, "_Docx_" + nFile.ToString() + ".html");
                                        htmlPathList.Add(childPath);
                                        if (File.Exists(childPath))
                                        {
                                            File.Delete(childPath);
                                        }
                                        sw = new StreamWriter(childPath, false);
                                        Logger.Log("Fase 1 di 2: percent " + (count / max * 100).ToString() + "%, new StreamWriter with " + childPath, DebugLevel.NORMAL);
                                        isInHead = true;
                                    }
                                }
                                else
                                {
                                    // Empty lines are skipped, and each written line is flushed
                                    // immediately.
                                    if (currentLine.Count() > 0)
                                    {
                                        sw.WriteLine(currentLine);
                                        sw.Flush();
                                    }
                                    // The line with "</body>" is the last one written to the
                                    // child. The writer is then closed and both flags reset, so
                                    // the next "</head>" starts file nFile + 1.
                                    if (isInBody == true)
                                    {
                                        sw.Close();
                                        sw.Dispose();
                                        sw = null;
                                        isInBody = false;
                                        isInHead = false;
                                    }
                                }
                            }

                        }


                    }
                    catch (Exception exc)
                    {
                        // An error here is only logged. Phase 2 still runs on whatever child paths
                        // were already added to htmlPathList.
                        Logger.Log(exc, "", DebugLevel.CRITICAL);
                    }
                }
                UpdateUIinThread("Fase 2 di 2: creazione file docx");

                Logger.Log("Fase 2 di 2: creazione file docx", DebugLevel.NORMAL);
                // prepara il contenitore docx nel target path
                // prepara il template in base al tipo di doc
                if (docType.Equals(".$"))
                {
                    // A ".$" source extension selects the tabulati template. Any other extension
                    // uses the generic one.
                    templateDocx = Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "res/report/templateTabulati.docx");
                }
                else
                {
                    templateDocx = Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "res/report/template.docx");
                }

                if (File.Exists(targetFile))
                {
                    // The old target is deleted first because File.Copy without the overwrite flag
                    // throws when the destination exists.
                    File.Delete(targetFile);
                }
                File.Copy(templateDocx, targetFile);

                // The copied template is opened for editing, so the converted content is appended
                // after whatever the template's body already holds.
                WordprocessingDocument wordDoc = WordprocessingDocument.Open(targetFile, true);
                // appende htmlPathList[i] in sequenza al docx
                try
                {
                    MainDocumentPart mainPart = wordDoc.MainDocumentPart;
                    // If the template has no main part, one is created with an empty Body so that
                    // mainPart.Document.Body below is not null.
                    if (mainPart is null)
                    {
                        mainPart = wordDoc.AddMainDocumentPart();

                        new DocumentFormat.OpenXml.Wordprocessing.Document(
                            new DocumentFormat.OpenXml.Wordprocessing.Body()).Save(mainPart);
                    }

                    HtmlConverter converter = new HtmlConverter(mainPart);
                    converter.ImageProcessing = ImageProcessing.AutomaticDownload;
                    converter.BaseImageUrl = null;
                    if (docType.Equals(".$"))
                    {
                        // The static flag is set on each run to match the template choice, before
                        // any Parse call.
                        DefaultSettings.IsTabulatiContext = true;
                    }
                    else
                    {
                        DefaultSettings.IsTabulatiContext = false;
                    }
                    Body body = mainPart.Document.Body;

                    // In phase 2, progress counts converted child files. For 4 files the bar moves
                    // 0.25, 0.5, 0.75, 1.
                    max = htmlPathList.Count();
                    count = 0;
                    for (int i = 0; i < htmlPathList.Count(); i++)
                    {
                        count++;
                        Logger.Log("Fase 2 di 2: conversione " + count.ToString() + " di " + max.ToString() + ", file = " + htmlPathList[i], DebugLevel.NORMAL);
                        UpdateUIinThread(count / max);

                        using (var sr = new StreamReader(htmlPathList[i]))
                        {
                            Logger.Log("Fase 2 di 2: htmlPathList[j] " + htmlPathList[i] + " letto", DebugLevel.NORMAL);
                            IList<OpenXmlCompositeElement> newElements = converter.Parse(sr.ReadToEnd());
                            Logger.Log("Fase 2 di 2: htmlPathList[j] " + htmlPathList[i] + " tradotto", DebugLevel.NORMAL);
                            for (int j = 0; j <= newElements.Count - 1; j++)
                            {
                                // Elements are appended in the order Parse returns them, after
                                // those of earlier children. The document therefore follows the
                                // source section order.
                                body.Append(newElements[j]);
                            }
                        }
                    }
                    HeaderAndFooter hf = new HeaderAndFooter();
                    // With user "Rossi" and serial "123", the header text becomes "Rossi (Licenza:
                    // 123)".
                    hf.ChangeHeader(wordDoc, "", "", (string.Concat(UserName, " (Licenza: ", SerialNo, ")")));
                    hf = null;
                    mainPart.Document.Save();
                }
                finally
                {
                    // Disposing the package in finally releases the target file even if conversion
                    // throws.
                    wordDoc?.Dispose();
                }
                Logger.Log("File salvato in " + targetFile, DebugLevel.NORMAL);
                if (AskIfOpenFile)
                {
                    MessageBox.Show("File salvato in " + targetFile + ". \nClicca su ok per aprire il file.", "3DMacro", MessageBoxButton.OK, MessageBoxImage.Information);
                    // Process.Start on a document path launches it with the application associated
                    // with .docx.
                    Process.Start(targetFile);
                }
            }
            catch (Exception err)
            {
                Logger.Log(err, "Error100", DebugLevel.CRITICAL);
            }
            finally
            {
                // The window closes after success or any caught error, so the program needs no
                // user action to finish.
                EndThread();
            }
        }
        private void EndThread()
        {
            // Closing must happen on the UI thread, so Ending is posted to the Dispatcher rather
            // than called from the worker.
            Dispatcher.BeginInvoke(System.Windows.Threading.DispatcherPriority.Normal, new NoArgDelegate(Ending));
        }

        private void Ending()
        {
            this.Close();
        }

        // Metodo richiamato da background thread per ottenere aggiornamento controlli (chiamata asincrona)
        private delegate void NoArgDelegate();

        private delegate void ValueArgDelegate(double Value);

        // a double
        private void UpdateUIinThread(double _value)
        {
            // This overload and the two below queue the update on the UI thread without waiting.
            // The worker keeps running while the controls catch up.
            Dispatcher.BeginInvoke(System.Windows.Threading.DispatcherPriority.Normal, new ValueArgDelegate(UpdateProgressBar), _value);
        }

        private delegate void MessageAndValueArgDelegate(string Message, double Value);

        private void UpdateUIinThread(string message, double value)
        {
            Dispatcher.BeginInvoke(System.Windows.Threading.DispatcherPriority.Normal, new MessageAndValueArgDelegate(UpdateListViewAndProgressBar), message, value);
        }

        private delegate void MessageArgDelegate(string Message);

        private void UpdateUIinThread(string _message)
        {
            Dispatcher.BeginInvoke(System.Windows.Threading.DispatcherPriority.Normal, new MessageArgDelegate(UpdateListView), _message);
        }

        private void UpdateProgressBar(Double Value)
        {
            //Progress dei lavori
            progressBar1.Value = Value;
            // UpdateLayout forces the new value to be measured and arranged right away instead of
            // at the next layout pass.
            progressBar1.UpdateLayout();
        }

        private void UpdateListViewAndProgressBar(string Message, Double Value)
        {
            //Progress dei lavori
            UpdateListView(Message);
            UpdateProgressBar(Value);
        }

        private void UpdateListView(string Message)
        {
            label1.Content = Message;
            label1.UpdateLayout();
        }
    }
}
