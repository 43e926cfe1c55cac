/*
 * Docks a DevExpress form to one screen edge through the Windows shell appbar call
 * SHAppBarMessage, using an APPBARDATA block. RegisterBar sizes the form from the screen size and
 * a scale factor, registers a private window message, makes the first shell call and then runs
 * ABSetPos. ABSetPos builds the edge rectangle, exchanges it with the shell and moves the window
 * to the result. Afterwards WndProc repositions the bar when that registered message arrives with
 * a matching value, and OnResize does the same once isBarRegistered is set. Subclasses can
 * override mustRegister, edge and percentageSize.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Runtime.InteropServices;

using DevExpress.XtraEditors;
using BaseLibNet2020;

namespace TeltaZo
{
    public class AppBar:DevExpress.XtraEditors.XtraForm
    {
        /// <summary>
        /// Mirrors the shell's ABE_* edge numbers. The public Edge enum uses the same 0-3 order, so
        /// (int) of an Edge goes straight into APPBARDATA.uEdge.
        /// </summary>
        private enum ABEdge
        {
            ABE_LEFT = 0,
            ABE_TOP = 1,
            ABE_RIGHT = 2,
            ABE_BOTTOM = 3
        }

        private enum ABMsg
        {
            ABM_NEW = 0,
            ABM_REMOVE = 1,
            ABM_QUERYPOS = 2,
            ABM_SETPOS = 3,
            ABM_GETSTATE = 4,
            ABM_GETTASKBARPOS = 5,
            ABM_ACTIVATE = 6,
            ABM_GETAUTOHIDEBAR = 7,
            ABM_SETAUTOHIDEBAR = 8,
            ABM_WINDOWPOSCHANGED = 9,
            ABM_SETSTATE = 10
        }






        /// <summary>
        /// Field order left, top, right, bottom matches the Win32 RECT layout, which matters
        /// because the struct is copied to and from native memory inside APPBARDATA.
        /// </summary>
        private struct RECT
        {
            public int left;
            public int top;
            public int right;
            public int bottom;
        }


        /// <summary>
        /// cbSize must hold the struct's own size and is set with Marshal.SizeOf before each call.
        /// rc is both input and output, because the struct is passed by ref.
        /// </summary>
        private struct APPBARDATA
        {
            public int cbSize;
            public IntPtr hWnd;
            public int uCallbackMessage;
            public int uEdge;
            public RECT rc;
            public IntPtr lParam;
        }
        public enum Edge
        {
            /// <summary>
            /// None sits outside the 0-3 range used by the switches, so no sizing or trimming case
            /// matches it.
            /// </summary>
            None = -1,
            Left,
            Top,
            Right,
            Bottom
        }


        [DllImport("SHELL32", CallingConvention = CallingConvention.StdCall)]
        private static extern uint SHAppBarMessage(int dwMessage, ref APPBARDATA pData);
        [DllImport("USER32")]
        private static extern int GetSystemMetrics(int nIndex);

        [DllImport("User32.dll", ExactSpelling = true, CharSet = CharSet.Auto)]
        private static extern bool MoveWindow(IntPtr hWnd, int x, int y, int width, int height, bool repaint);

        [DllImport("User32.dll", CharSet = CharSet.Auto)]
        private static extern int RegisterWindowMessage(string message);


        /// <summary>
        /// Set only in RegisterBar, and OnResize repositions nothing until it is set.
        /// </summary>
        private bool isBarRegistered;
        /// <summary>
        /// Holds the id from RegisterWindowMessage, which WndProc compares against incoming message
        /// ids.
        /// </summary>
        private int callbackMessage;



        public AppBar()
        {
        }


        public virtual bool mustRegister
        {
            get
            {
                return  QueueInfo.NavigateCondition(3160) != 0;
            }
        }

        protected virtual Edge edge
        {
            get
            {
                return  (Edge)QueueInfo.NavigateCondition(3164);
            }
        }

        /// <summary>
        /// The scale factor read from QueueInfo.uc; subclasses can override it.
        /// </summary>
        protected virtual double percentageSize
        {
            get
            {
                return QueueInfo.uc(3168);
            }
        }

        public void RegisterBar()
        {
            // Does nothing when the MenuHelper check on the form fails, or when the edge value
            // equals a QueueInfo value.
            if (! MenuHelper.NavigateCondition(this))
                return;




            if ((int)TemplateStream.NavigateCondition(this) == QueueInfo.NavigateCondition(3176))
                return;

            APPBARDATA abd;
            Size adf;
            // Side edges scale the screen-size component read by MemoryEventArgs, and top and
            // bottom edges the one read by IconContext, by the factor from DiskEventArgs. For
            // example, 1920 times 0.1 gives 192 after the int cast truncates.
            switch(TemplateStream.NavigateCondition(this))
            {
                case Edge.Left:
                case Edge.Right:
                    adf = AddinProvider.NavigateCondition();
                    EditorStream.NavigateCondition(this, (int)( MemoryEventArgs.NavigateCondition(ref adf) *  DiskEventArgs.NavigateCondition(this)));
                    break;
                case Edge.Top:
                case Edge.Bottom:
                    adf = AddinProvider.NavigateCondition();
                    CommandEventArgs.NavigateTemplate(this, (int)( IconContext.NavigateCondition(ref adf) *  DiskEventArgs.NavigateCondition(this)));
                    break;
            }


            // abd is rebuilt from default for each call, and cbSize must be filled before the
            // struct goes to the shell.
            abd = default(APPBARDATA);
            abd.cbSize = Marshal.SizeOf(abd);
            abd.hWnd =  TemplateResolver.NavigateCondition(this);

            if (!isBarRegistered)
            {
                // The id is stored for WndProc and placed in uCallbackMessage before the first
                // shell call, so the shell can send notifications back with it.
                callbackMessage =  RegisterWindowMessage(PartitionType.NavigateCondition(2041));
                abd.uCallbackMessage = callbackMessage;
                uint res =  SHAppBarMessage(QueueInfo.NavigateCondition(3180), ref abd);
                isBarRegistered = QueueInfo.NavigateCondition(3184) != 0;
               // Positioning comes after the registration call, so ABSetPos works on a bar the
               // shell already knows.
               this.ABSetPos();
            }
            else
            {
                // This branch sends the struct without a callback id. The flag comes from a
                // QueueInfo value, not from res.
                uint res =  SHAppBarMessage(QueueInfo.NavigateCondition(3188), ref abd);
                isBarRegistered = QueueInfo.NavigateCondition(3192) != 0;

            }



        }

        private void ABSetPos()
        {
            if (! MenuHelper.NavigateCondition(this))
                return;
            APPBARDATA abd;
            abd = default(APPBARDATA);
            abd.cbSize = Marshal.SizeOf(abd);
            abd.hWnd =  TemplateResolver.NavigateCondition(this);
            abd.uEdge = (int)TemplateStream.NavigateCondition(this);
            Size screenSize;

            // Side edges span from a QueueInfo top to the screen value from IconContext, with a
            // thickness from BaseLibNet2020.Bitmap. For the right edge with a screen value of 1920
            // and a thickness of 200, rc runs from 1720 to 1920.
            if (TemplateStream.NavigateCondition(this) == Edge.Left || (int)TemplateStream.NavigateCondition(this) == QueueInfo.NavigateCondition(3196))
            {
                int barWidth =  BaseLibNet2020.Bitmap.NavigateCondition(this);
                abd.rc.top = QueueInfo.NavigateCondition(3200);
                screenSize = AddinProvider.NavigateCondition();
                abd.rc.bottom = IconContext.NavigateCondition(ref screenSize);
                if (TemplateStream.NavigateCondition(this) == Edge.Left)
                {
                    abd.rc.left = QueueInfo.NavigateCondition(3204);
                    abd.rc.right = barWidth;
                }
                else
                {
                    screenSize = AddinProvider.NavigateCondition();
                    abd.rc.right = MemoryEventArgs.NavigateCondition(ref screenSize);
                    abd.rc.left = abd.rc.right - barWidth;
                }
            }
            else
            {
                // Top and bottom use the same scheme rotated: the span comes from MemoryEventArgs
                // and the thickness from AssistantToken.
                int barHeight =  AssistantToken.NavigateTemplate(this);
                abd.rc.left = QueueInfo.NavigateCondition(3208);
                screenSize = AddinProvider.NavigateCondition();
                abd.rc.right = MemoryEventArgs.NavigateCondition(ref screenSize);
                if ((int)TemplateStream.NavigateCondition(this) == QueueInfo.NavigateCondition(3212))
                {
                    abd.rc.top = QueueInfo.NavigateCondition(3216);
                    abd.rc.bottom = barHeight;
                }
                else
                {
                    screenSize = AddinProvider.NavigateCondition();
                    abd.rc.bottom = IconContext.NavigateCondition(ref screenSize);
                    abd.rc.top = abd.rc.bottom - barHeight;
                }
            }


            // abd goes by ref, so the shell may change rc here. The switch below keeps the side
            // touching the screen edge and recomputes the far side, so the bar keeps its own
            // thickness.
            uint res =  SHAppBarMessage(QueueInfo.NavigateCondition(3220), ref abd);

            switch (TemplateStream.NavigateCondition(this))
            {
                case Edge.Left:
                    abd.rc.right = abd.rc.left +  BaseLibNet2020.Bitmap.NavigateCondition(this);
                    break;
                case Edge.Right:
                    abd.rc.left = abd.rc.right -  BaseLibNet2020.Bitmap.NavigateCondition(this);
                    break;
                case Edge.Top:
                    abd.rc.bottom = abd.rc.top +  AssistantToken.NavigateTemplate(this);
                    break;
                case Edge.Bottom:
                    abd.rc.top = abd.rc.bottom -  AssistantToken.NavigateTemplate(this);
                    break;
            }

            uint wo =  SHAppBarMessage(QueueInfo.NavigateCondition(3224), ref abd);
            // MoveWindow gets width as right minus left and height as bottom minus top of the
            // final rectangle.
            bool res2 =  MoveWindow(abd.hWnd, abd.rc.left, abd.rc.top, abd.rc.right - abd.rc.left, abd.rc.bottom - abd.rc.top, QueueInfo.NavigateCondition(3228) != 0);
        }

        protected override void WndProc(ref Message m)
        {
            // When the MenuHelper check fails, messages go straight to QueueEventArgs without the
            // callback test.
            if (! MenuHelper.NavigateCondition(this))
            {
                 QueueEventArgs.NavigateCondition(this, ref m);
                return;
            }
            // Only the registered callback id is inspected, and ABSetPos runs when a value read
            // from the message matches a QueueInfo value. Every message still reaches
            // QueueEventArgs afterwards.
            if ( AssemblyCollection.NavigateCondition(ref m) == callbackMessage)
            {
                IntPtr AppBar = ConditionList.NavigateCondition(ref m);
                if (BuilderInfo.NavigateCondition(ref AppBar) == QueueInfo.NavigateCondition(3232))
                {
                   this.ABSetPos();
                }
            }
             QueueEventArgs.NavigateCondition(this, ref m);
        }
        #region Inherited Methods & Properties

        protected override CreateParams CreateParams
        {
            get
            {
                // When the MenuHelper check fails, the params are returned unchanged. Otherwise
                // two QueueInfo masks clear bits in a style value and a third value is passed to
                // TreeNodeLayout.
                if (! MenuHelper.NavigateCondition(this))
                    return  MemoryType.NavigateCondition(this);
                CreateParams res =  MemoryType.NavigateCondition(this);
                BaseLibNet2020.ImageLayout.NavigateCondition(res,  BuilderCollection.NavigateCondition(res) & QueueInfo.NavigateCondition(3236));
                BaseLibNet2020.ImageLayout.NavigateCondition(res,  BuilderCollection.NavigateCondition(res) & QueueInfo.NavigateCondition(3240));
                TreeNodeLayout.NavigateCondition(res, QueueInfo.NavigateCondition(3244));
                return res;
            }
        }

        protected override void OnLoad(EventArgs e)
        {
             // Load and close both call AssemblyStack with the form, after the base-level call.
             AssistantProvider.NavigateCondition(this, e);
             AssemblyStack.NavigateCondition(this);
        }

        protected override void OnClosed(EventArgs e)
        {
             AspectResolver.NavigateCondition(this, e);
             AssemblyStack.NavigateCondition(this);
        }

        protected override void OnResize(EventArgs e)
        {
             ConditionLoader.NavigateCondition(this, e);
            // Resizes before RegisterBar has set the flag do not reposition anything with the
            // shell.
            if (!isBarRegistered)
                return;

           this.ABSetPos();
        }
        #endregion Inherited Methods & Properties

    }

}
