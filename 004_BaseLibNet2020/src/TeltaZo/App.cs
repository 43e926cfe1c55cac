/*
 * Gathers process-wide helpers for a Windows Forms program into one static class: version info of
 * the running executable, a design-mode flag, the executable's path and name, message and error
 * boxes, and starting the program again with its own arguments. The static constructor runs once
 * before first use. It records a thread, hands a FormsApplication instance to NetworkSite and
 * loads vi, which ApplicationName and the design-mode test read later. QuoteArg escapes each
 * argument so it survives being joined into one command line.
 */
using System;
using System.Diagnostics;
using System.Security.Principal;
using System.Threading;
using System.Windows.Forms;
using BaseLibNet2020;

namespace TeltaZo
{
    public static class App 
    {

        /// <summary>
        /// Assigned twice: this initializer runs first, then the static constructor overwrites the
        /// value, which readonly allows inside a static constructor.
        /// </summary>
        static readonly private bool designMode = QueueInfo.NavigateCondition(3156) != 0;

        /// <summary>
        /// Filled by the static constructor, so it is set before any other App member runs.
        /// </summary>
        public static FileVersionInfo vi;

        private static System.Threading.Thread startThread;

        static App()
        {

            // Order matters: vi is loaded before designMode is recomputed, because that comparison
            // takes its string from vi.
            startThread = ContextSet.NavigateCondition();
            NetworkSite.NavigateCondition(new FormsApplication());

            App.vi = PartitionSet.NavigateCondition(ToolboxToken.NavigateCondition());

            App.designMode = PackageHelper.NavigateCondition(RegistryContext.NavigateCondition(Reference.NavigateCondition(vi)), PartitionType.NavigateCondition(2022));
        }

        /// <summary>
        /// Calling it forces the static constructor to run at a moment the caller picks, since
        /// touching any static member of a class with a static constructor triggers it.
        /// </summary>
        public static void Init()
        {
        }

 



        public static bool DesignMode { get { return App.designMode; } }

        /// <summary>
        /// Unlike DesignMode, this is evaluated on every read rather than cached.
        /// </summary>
        public static bool debug { get { return QueueInfo.NavigateCondition(3116) != 0; } }

        public static string PathExe
        {
            get
            {
                return DomainList.NavigateCondition(ToolboxToken.NavigateCondition());
            }
        }

        public static string NameExe
        {
            get
            {
                return NodeInfo.NavigateCondition(ToolboxToken.NavigateCondition());
            }
        }
        

        public static string ApplicationName { get { return TemplateList.NavigateCondition(vi); } }

        public static void Error(string title, string text)
        {
            DialogResult result = DriveDesigner.NavigateCondition(text, title, (MessageBoxButtons)QueueInfo.NavigateCondition(3120), (MessageBoxIcon)QueueInfo.NavigateCondition(3124));
        }

        public static void Error(string Text)
        {
            // Same as the two-argument overload, but the caption comes from XmlFileCollection and
            // the buttons and icon from other QueueInfo values.
            DialogResult result = DriveDesigner.NavigateCondition(Text, XmlFileCollection.NavigateCondition(), (MessageBoxButtons)QueueInfo.NavigateCondition(3128), (MessageBoxIcon)QueueInfo.NavigateCondition(3132));
        }

        public static void Message(string Text)
        {
            DialogResult result = ContextEventArgs.NavigateCondition(Text, XmlFileCollection.NavigateCondition());
        }

        public static void Message(string Title, string Text)
        {
            DialogResult result = ContextEventArgs.NavigateCondition(Text, Title);
        }

        /// <summary>
        /// The only overload that hands back the DialogResult, so use it when the caller needs to
        /// know which button was pressed.
        /// </summary>
        public static DialogResult Message(string Title, string Text, MessageBoxButtons buttons, MessageBoxIcon icon = MessageBoxIcon.None, MessageBoxDefaultButton defaultButton = MessageBoxDefaultButton.Button1)
        {
            return PaneAttribute.NavigateCondition(Text, Title, buttons, icon, defaultButton);
        }

        #region Privilegi Elevati

        /// <summary>
        /// Returns early when the ContextStream check passes. Otherwise it rebuilds the argument
        /// list, starts a process from a ProcessStartInfo and returns a fixed value after the
        /// PaneTree call.
        /// </summary>
        public static bool ElevatePrivileges()
        {
            if (ContextStream.NavigateCondition())
                return QueueInfo.NavigateCondition(3136) != 0;

            // creo la stringa di parametri che passero' al programma che dovra' girare come Administrator
            string strParams = string.Empty;
            // Walks the FormList array from a start index and step taken from QueueInfo, escaping
            // each element so spaces and quotes survive the joined command line.
            for (int i = QueueInfo.NavigateCondition(3140); i < MethodEventArgs.NavigateCondition(FormList.NavigateCondition()); i += QueueInfo.NavigateCondition(3144))
            {
                // The separator is added only when the AddinHelper check on the text built so far
                // fails.
                if (!AddinHelper.NavigateCondition(strParams))
                    strParams = WindowInfo.NavigateCondition(strParams, PartitionType.NavigateCondition(874));
                strParams = WindowInfo.NavigateCondition(strParams, QuoteArg(FormList.NavigateCondition()[i]));
            }

            // faccio partire il processo come Administrator



            ProcessStartInfo info = MenuItemContext.NavigateCondition(TemplateEditor.NavigateCondition(DatabaseStack.NavigateCondition(ViewTree.NavigateCondition())));
            // The string built above becomes the process arguments; both settings go onto info
            // before it is started.
            ProjectFactory.NavigateCondition(info, PartitionType.NavigateCondition(2011));
            LineService.NavigateCondition(info, strParams);
           
            Process process = DeploymentProvider.NavigateCondition(info);
            PaneTree.NavigateCondition();
            return QueueInfo.NavigateCondition(3148) != 0;
        }

        /// <summary>
        /// Follows the usual Windows command-line escaping rules, so a program that splits its
        /// command line that way gets each argument back unchanged.
        /// </summary>
        private static string QuoteArg(string arg)
        {
            // Plain non-empty tokens pass through as they are. An empty string falls through and
            // becomes a pair of quotes, and a null arg throws on Length.
            if (arg.Length > 0 && arg.IndexOfAny(new[] { ' ', '\t', '"' }) < 0)
                return arg;
            var sb = new System.Text.StringBuilder("\"");
            int backslashes = 0;
            foreach (char c in arg)
            {
                // Backslashes are only counted here, because their meaning depends on the
                // character that follows them.
                if (c == '\\') { backslashes++; continue; }
                // A run of n backslashes before a quote becomes 2n+1: the run is doubled, plus one
                // backslash to escape the quote. For example, a"b becomes "a\"b".
                if (c == '"') sb.Append('\\', backslashes * 2 + 1);
                else sb.Append('\\', backslashes);
                backslashes = 0;
                sb.Append(c);
            }
            // Trailing backslashes are doubled so they do not escape the closing quote: C:\my dir\
            // becomes "C:\my dir\\".
            sb.Append('\\', backslashes * 2);
            return sb.Append('"').ToString();
        }

        public static bool isAdministrator
        {
            get
            {
                var identity = DockingPaneDictionary.NavigateCondition(DockingPaneInfo.NavigateCondition());

                // The role tested is a WindowsBuiltInRole cast from a QueueInfo value.
                return ActivatorSerializer.NavigateCondition(identity, (WindowsBuiltInRole)QueueInfo.NavigateCondition(3152));
            }
        }




        /// <summary>
        /// Handed to NetworkSite by the static constructor. Wait returns a disposable object from
        /// ActivityDictionary, and Show shows the message through a call that returns a
        /// DialogResult.
        /// </summary>
        private class FormsApplication : ApplicationManager.ApplicationBase
        {

            public FormsApplication()
            {

            }

            public override IDisposable Wait()
            {
                return ActivityDictionary.NavigateCondition();
            }

            public override void Show(string message)
            {

                DialogResult result = Connection.NavigateCondition(message);
            }


        }



        #endregion Privilegi Elevati

    }
}
