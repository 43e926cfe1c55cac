namespace EventLoggerAndDebug
{
    #region
    using System;
    using System.Diagnostics;
    using System.IO;
    using System.Text;
    #endregion

    /// <summary>
    /// Livello di Debug per il debugger
    /// NORMAL: Livello di log normale che esplica delle generiche informazioni.
    /// WARNING: Livello di log nel quale sono riportati eventuali problemi non critici per proseguire il programma
    /// CRITICAL: Livello di log nel quale sono riportati eventuali problemi critici
    /// </summary>
    public enum DebugLevel
    {
        NORMAL,
        WARNING,
        CRITICAL
    }

    /// <summary>
    /// Semplice classe di debuggin Logger per un'applicazione
    /// </summary>
    public static class Logger
    {
        #region Fields

        /// <summary>
        /// Percorso al file di log su qui scrivere le info
        /// </summary>
        private static string _pathLogTextFile;

        #endregion

        #region Properties
        public static string PathLogTextFile
        {
            get { return _pathLogTextFile; }
            // Setting the path directly skips Init, so no header is written and Log appends only
            // if a file already exists at the new path.
            set { _pathLogTextFile = value; }
        }
        #endregion

        #region Private Methods
        private static void Init()
        {
            // Directory.CreateDirectory does nothing if the folder already exists; a bare file
            // name gives an empty directory here, so no folder is created for it.
            string dir = Path.GetDirectoryName(_pathLogTextFile);
            if (!String.IsNullOrEmpty(dir))
                Directory.CreateDirectory(dir);
            // The StreamWriter constructor overwrites any existing file at this path, so each
            // CreateInstance starts a fresh log and earlier entries are lost.
            using (System.IO.StreamWriter file = new System.IO.StreamWriter(_pathLogTextFile))
            {
                //Scrivo il preambolo del file per identificare il tutto.
                
                //Ottengo informazioni di data e ora corrente
                string date = String.Format("{0}", DateTime.Now).ToString();

                //Scrivo il preambolo
                    
                file.WriteLine("-------------------PREAMBOLO-------------------");
                file.WriteLine("DocxMaker Log File.");
                file.WriteLine("In questo file sono riportate tutte le operazioni più critiche eseguite dall'applicazione");
                file.WriteLine(file.NewLine);
                file.WriteLine("------------INFORMAZIONI DI SISTEMA------------");
                file.WriteLine("Nome Utente:                " + System.Environment.UserName);
                file.WriteLine("Machine Name:               " + System.Environment.MachineName);
                file.WriteLine("OS Version:                 " + System.Environment.OSVersion.VersionString);
                file.WriteLine("Numero di processori:       " + System.Environment.ProcessorCount);
                file.WriteLine("CLR Version:                " + System.Environment.Version.ToString());
                // WorkingSet is given in bytes, for example 52428800 for 50 MB.
                file.WriteLine("Working set del processo:   " + System.Environment.WorkingSet);
                file.WriteLine("Date:                       " + date);
                file.WriteLine("-------------------INIT------------------------");

            }
        }
        /// <summary>
        /// The prefix reads "Critical Level: " for every level, so a warning comes out as "Critical
        /// Level: WARNING".
        /// </summary>
        private static string GetDebugLevel(DebugLevel level)
        {
            string message = "Critical Level: ";
            switch (level)
            {
                case DebugLevel.NORMAL:
                    {
                        message = message + "NORMAL";
                        break;
                    }
                case DebugLevel.WARNING:
                    {
                        message = message + "WARNING";
                        break;
                    }
                case DebugLevel.CRITICAL:
                    {
                        message = message + "CRITICAL";
                        break;
                    }
                // Reached only when a value is cast to DebugLevel outside 0 to 2, for example
                // (DebugLevel)5.
                default:
                    {
                        message = message + "NOT DETECTED";
                        break;
                    }
            }
            return message;
        }
        /// <summary>
        /// Frame 2 is taken to be the caller when Format is called directly from a Logger method;
        /// adding another wrapper layer shifts which frame that is.
        /// </summary>
        private static string Format(object o)
        {
            string message = "";
            message += "Object Reflection:          " + Environment.NewLine;
            message += "\tName:                     " + o.GetType().Name + Environment.NewLine;
            message += "\tNamespace:                " + o.GetType().Namespace + Environment.NewLine;
            message += "\tFull Name:                " + o.GetType().FullName.ToString() + Environment.NewLine;
            //La classe StackTrace espone il Call Stack nella frame.
            //Stack trace 2 indica la penultima, che è quella che ha chiamato il logger
            message += "\tMetodo chiamante:         " + new StackTrace().GetFrame(2).GetMethod().Name + Environment.NewLine;
            message += "\tAssemply:                 " + o.GetType().Assembly.ToString() + Environment.NewLine;
            message += "\tAssembly Qualified Name:  " + o.GetType().AssemblyQualifiedName.ToString() + Environment.NewLine;
            // BaseType is null for interfaces and for object itself, so calling ToString on it
            // throws for those types.
            message += "\tBase Type:                " + o.GetType().BaseType.ToString() + Environment.NewLine;
            message += "\tGUID type associated:     " + o.GetType().GUID.ToString() + Environment.NewLine;
            message += "\tIs a class:               " + o.GetType().IsClass.ToString() + Environment.NewLine;
            message += "\tIs an enumeration:        " + o.GetType().IsEnum.ToString() + Environment.NewLine;
            message += "\tIs an interface:          " + o.GetType().IsInterface.ToString() + Environment.NewLine;

            return message;

        }
        #endregion

        #region Logger Implementation
        /// <summary>
        /// Crea una nuova istanza di Logger Class con tutte le informazioni di sistema utili per il monitoraggio
        /// ed il debugging dell'applicazione
        /// </summary>
        /// <param name="file">Percorso dell'oggetto Logger</param>
        public static void CreateInstance(string file)
        {
            // The path is stored before Init runs; if Init throws, the field still points to the
            // new path, and Log writes nothing unless the file exists there.
            _pathLogTextFile = file;
            Init();
        }
        /// <summary>
        /// Crea un log semplice scrivendo informazioni date dal programma.
        /// </summary>
        /// <param name="descr">Descrizione dell'errore da discorrere. Scrivi pure qualcosa di vagamente comprensibile.
        /// </param>
        public static void Log(string descr, DebugLevel level = DebugLevel.CRITICAL)
        {


            try
            {
                // Entries are written only after the log file exists, so calls made before
                // CreateInstance, or after the file is deleted, are silently dropped.
                if (File.Exists(_pathLogTextFile))
                {
                    //Apro il file e scrivo al suo interno.
                    using (System.IO.StreamWriter file = System.IO.File.AppendText(_pathLogTextFile))
                    {
                        //Scrivo la data.
                        file.Write("{0}", DateTime.Now.ToLongTimeString());

                        //Scrivo il tipo di log.
                        //Se è un log critico deve anche essere accompagnato dallo stack di esecuzione
                        if (level == DebugLevel.CRITICAL)
                        {
                            // The stack text comes from AppendLine, so it ends in a newline, and
                            // WriteLine adds one more, leaving a blank line after each critical
                            // entry.
                            file.WriteLine(" | " + GetDebugLevel(level) + " | " + descr + ". " + CurrentStackCustomizedLog());
                        }
                        else
                        {
                            file.WriteLine(" | " + GetDebugLevel(level) + " | " + descr + ". ");
                        }


                        //Pulisco
                        file.Flush();


                    }
                }

            }
            catch
            {
                // On any failure, such as a locked file or an unwritable folder, the entry is sent
                // to the debug output instead of the file.
                Debug.WriteLine(GetDebugLevel(level) + " | " + descr);

            }
        }
        /// <summary>
        /// Crea il log di errore a partire da una exception.
        /// </summary>
        /// <param name="ex">exception corrente da cui ricavare tutte le informazioni necessarie</param>
        /// <param name="descr">Informazioni aggiuntive dell'errore.</param>
        /// <param name="level">Descrizione del level di debug</param>
        public static void Log(Exception ex, string descr = "", DebugLevel level = DebugLevel.CRITICAL)
        {
            try
            {
                // Without an existing file nothing is written and no error surfaces; this overload
                // also needs CreateInstance to have run first.
                if (File.Exists(_pathLogTextFile))
                {
                    //Apro il file e scrivo al suo interno.
                    using (System.IO.StreamWriter file =
                        System.IO.File.AppendText(_pathLogTextFile))
                    {
                        //Scrivo la data.
                        file.Write("{0}", DateTime.Now.ToLongTimeString());

                        //Scrivo il tipo di log.
                        //Se è un log critico deve anche essere accompagnato dallo stack di esecuzione
                        if (level == DebugLevel.CRITICAL)
                        {
                            // The current stack is logged here rather than ex.StackTrace, so a
                            // critical entry shows where Log was called, not where the exception
                            // was thrown.
                            if (descr != "")
                            {
                                file.WriteLine(" | " + GetDebugLevel(level) + " | " + ex.Message + " " + descr + ". " +
                                               CurrentStackCustomizedLog());
                            }
                            else
                            {
                                // With no description there is no separator, so the message runs
                                // straight into the first stack line, for example
                                // "Timeout.MyApp.Foo()".
                                file.WriteLine(" | " + GetDebugLevel(level) + " | " + ex.Message +
                                               CurrentStackCustomizedLog());
                            }
                        }
                        else
                        {
                            //scrivo solo il messaggio di exception
                            if (descr != "")
                            {
                                file.WriteLine(" | " + GetDebugLevel(level) + " | " + ex.Message + " " + descr + ". " + ex.StackTrace);
                            }
                            else
                            {
                                // As above, the exception's stack trace is joined directly to the
                                // message with no space between them.
                                file.WriteLine(" | " + GetDebugLevel(level) + " | " + ex.Message + ex.StackTrace);
                            }
                        }

                        //Pulisco
                        file.Flush();
                    }
                }
            }
            catch
            {
                // As in the string overload, any exception thrown while writing sends the entry
                // to the debug output instead of the file.
                Debug.WriteLine(GetDebugLevel(level) + " | " + ex.Message + " " + descr);

            }
        }


        #endregion
        #region Stack Hooker
        /// <summary>
        /// Ottiene il nome delle funzioni interne allo stack di esecuzione nel momento in cui viene chiamata
        /// questa funzione
        /// </summary>
        private static string CurrentStackCustomizedLog()
        {
            StringBuilder callStackEntries = new StringBuilder();
            // Passing true captures file and line information where debug symbols are available;
            // without them GetFileName returns null and MethodCallLog leaves out the location.
            StackTrace stackTrace = new StackTrace(true);
            for (int i = 0; i < stackTrace.FrameCount; i++)
            {
                StackFrame stackFrame = stackTrace.GetFrame(i);

                if (IsMethodToBeIncluded(stackFrame))
                    callStackEntries.AppendLine(MethodCallLog(stackFrame));
            }
            return callStackEntries.ToString();
        }
        /// <summary>
        /// Funzione di supporto per testare se il metodo va incluso nello stack di esecuzione
        /// </summary>
        private static bool IsMethodToBeIncluded(StackFrame p_StackMethod)
        {
            System.Reflection.MethodBase method = p_StackMethod.GetMethod();

            // Frames from Logger itself are skipped so the trace starts at the caller and does not
            // list Log, CurrentStackCustomizedLog or these helpers.
            if (method.DeclaringType == typeof(Logger))
                return false;
            return true;
        }
        /// <summary>
        /// Scrive una voce dello stack di esecuzione
        /// </summary>
        private static string MethodCallLog(StackFrame p_MethodCall)
        {
            StringBuilder callStackEntry = new StringBuilder();
            System.Reflection.MethodBase method = p_MethodCall.GetMethod();
            callStackEntry.Append(method.DeclaringType.ToString());
            callStackEntry.Append(".");
            callStackEntry.Append(p_MethodCall.GetMethod().Name);

            //Loop through and catalog the parameters of the method called
            System.Reflection.ParameterInfo[] parameters = method.GetParameters();
            callStackEntry.Append("(");
            for (int i = 0; i < parameters.Length; i++)
            {
                if (i > 0) callStackEntry.Append(", ");
                System.Reflection.ParameterInfo parameter = parameters[i];
                callStackEntry.Append(parameter.ParameterType.Name);
                callStackEntry.Append(" ");
                callStackEntry.Append(parameter.Name);
            }

            callStackEntry.Append(")");

            //Add the file name and line number, if available
            string fileName = p_MethodCall.GetFileName();
            // File name and line appear only when symbols are available, so entries from builds
            // without symbols show just type, method and parameters.
            if (!String.IsNullOrEmpty(fileName))
            {
                callStackEntry.Append(" in ");
                callStackEntry.Append(fileName);
                callStackEntry.Append(": line ");
                callStackEntry.Append(p_MethodCall.GetFileLineNumber());
            }
            return callStackEntry.ToString();
        }
        #endregion
    }
}
