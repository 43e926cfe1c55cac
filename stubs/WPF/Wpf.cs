// Stand-in for the few WPF types and members DocxMaker uses (WPF is not in Mono, so a WPF program can't run
// here). They hand on to Windows Forms, which Mono has: a Window is a Form, its Dispatcher posts to the
// form's thread, ProgressBar and Label are the Windows Forms controls, MessageBox is Windows Forms'.
// DispatcherPriority is WindowsBase's own (Mono has WindowsBase).
using System.Collections.Generic;
using WF = System.Windows.Forms;

namespace System.Windows
{
    public enum ResourceDictionaryLocation { None, SourceAssembly }

    [AttributeUsage(AttributeTargets.Assembly)]
    public sealed class ThemeInfoAttribute : Attribute
    {
        public ThemeInfoAttribute(ResourceDictionaryLocation themeDictionaryLocation, ResourceDictionaryLocation genericDictionaryLocation) { }
    }

    public class RoutedEventArgs : EventArgs { }

    public delegate void RoutedEventHandler(object sender, RoutedEventArgs e);

    public enum WindowStartupLocation { Manual, CenterScreen }

    public struct Thickness
    {
        public double Left, Top, Right, Bottom;
        public Thickness(double left, double top, double right, double bottom) { Left = left; Top = top; Right = right; Bottom = bottom; }
    }

    public abstract class FrameworkElement
    {
        internal abstract WF.Control Control { get; }
        public Thickness Margin { get; set; }
        public double Height { get; set; } = double.NaN;
        public void UpdateLayout() { Control.Update(); }
    }

    public class Window
    {
        internal readonly WF.Form Form = new WF.Form { StartPosition = WF.FormStartPosition.Manual };
        private FrameworkElement content;

        public Window()
        {
            Dispatcher = new FormDispatcher(Form);
            Form.Load += (s, e) => Loaded?.Invoke(this, new RoutedEventArgs());
        }

        public event RoutedEventHandler Loaded;
        public FormDispatcher Dispatcher { get; }
        public string Title { get { return Form.Text; } set { Form.Text = value; } }
        public double Width { get { return Form.Width; } set { Form.Width = (int)value; } }
        public double Height { get { return Form.Height; } set { Form.Height = (int)value; } }
        public double Left { get { return Form.Left; } set { Form.Left = (int)value; } }
        public double Top { get { return Form.Top; } set { Form.Top = (int)value; } }
        public double ActualHeight { get { return Form.Height; } }

        public WindowStartupLocation WindowStartupLocation
        {
            get { return Form.StartPosition == WF.FormStartPosition.CenterScreen ? WindowStartupLocation.CenterScreen : WindowStartupLocation.Manual; }
            set { Form.StartPosition = value == WindowStartupLocation.CenterScreen ? WF.FormStartPosition.CenterScreen : WF.FormStartPosition.Manual; }
        }

        public object Content
        {
            get { return content; }
            set
            {
                content = (FrameworkElement)value;
                content.Control.Dock = WF.DockStyle.Fill;
                Form.Controls.Add(content.Control);
            }
        }

        public void Close() { Form.Close(); }
    }

    /// <summary>A window's Dispatcher: runs delegates on the window's thread, in the order they are posted.</summary>
    public class FormDispatcher
    {
        private readonly WF.Control owner;

        internal FormDispatcher(WF.Control owner) { this.owner = owner; }

        public IAsyncResult BeginInvoke(Threading.DispatcherPriority priority, Delegate method, params object[] args)
        {
            return owner.BeginInvoke(method, args);
        }
    }

    public class Application
    {
        /// <summary>Shows the window and runs the message loop until it closes.</summary>
        public int Run(Window window)
        {
            WF.Application.Run(window.Form);
            return 0;
        }
    }

    public static class SystemParameters
    {
        public static double PrimaryScreenHeight { get { return WF.Screen.PrimaryScreen.Bounds.Height; } }
    }

    public enum MessageBoxButton { OK }

    public enum MessageBoxImage { Information }

    public enum MessageBoxResult { None, OK }

    public static class MessageBox
    {
        public static MessageBoxResult Show(string messageBoxText, string caption, MessageBoxButton button, MessageBoxImage icon)
        {
            WF.MessageBox.Show(messageBoxText, caption, WF.MessageBoxButtons.OK, WF.MessageBoxIcon.Information);
            return MessageBoxResult.OK;
        }
    }
}

namespace System.Windows.Controls
{
    /// <summary>Places each child at its margin, stretched across; a child without a height fills down to its bottom margin.</summary>
    public class Grid : FrameworkElement
    {
        private readonly WF.Panel panel = new WF.Panel();
        internal override WF.Control Control { get { return panel; } }
        public ICollection<FrameworkElement> Children { get; }

        public Grid()
        {
            Children = new List<FrameworkElement>();
            panel.Layout += (s, e) =>
            {
                foreach (FrameworkElement c in Children)
                {
                    if (c.Control.Parent != panel) panel.Controls.Add(c.Control);
                    Thickness m = c.Margin;
                    int h = double.IsNaN(c.Height) ? panel.ClientSize.Height - (int)(m.Top + m.Bottom) : (int)c.Height;
                    c.Control.SetBounds((int)m.Left, (int)m.Top, Math.Max(0, panel.ClientSize.Width - (int)(m.Left + m.Right)), Math.Max(0, h));
                }
            };
        }
    }

    /// <summary>Value between Minimum and Maximum, shown in thousandths of the range.</summary>
    public class ProgressBar : FrameworkElement
    {
        private readonly WF.ProgressBar bar = new WF.ProgressBar { Minimum = 0, Maximum = 1000 };
        private double value;
        internal override WF.Control Control { get { return bar; } }
        public double Minimum { get; set; }
        public double Maximum { get; set; } = 100;

        public double Value
        {
            get { return value; }
            set
            {
                this.value = value;
                double f = Maximum > Minimum ? (value - Minimum) / (Maximum - Minimum) : 0;
                bar.Value = (int)(Math.Max(0, Math.Min(1, f)) * 1000);
            }
        }
    }

    public class Label : FrameworkElement
    {
        private readonly WF.Label label = new WF.Label();
        private object content;
        internal override WF.Control Control { get { return label; } }

        public object Content
        {
            get { return content; }
            set { content = value; label.Text = value == null ? "" : value.ToString(); }
        }
    }
}
