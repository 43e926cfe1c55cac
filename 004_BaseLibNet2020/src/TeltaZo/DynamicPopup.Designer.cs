using System;
using System.Drawing;
using System.Windows.Forms;
using BaseLibNet2020;

namespace TeltaZo
{
    public class DynamicPopup : IDisposable
    {
        private DevExpress.XtraBars.BarManager barManager;
        private DevExpress.XtraBars.PopupMenu popupMenu;
        private bool autoDispose;

        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "GetCursorPos")]
        private static extern bool GetCursorPos(out Point point);

        public DynamicPopup(Form form, bool autoDispose)
        {
            // menuItemのクリックによってこのインスタンスを自動破棄するか

            this.autoDispose = autoDispose;

            // popupMenuで使用するためのBarManager設定
            // BarManagerは非表示になったとき、またはdisposedされたとき自動でPopupMenuをdisposeする。
            // PopupMenu表示時に使用しなかったらPopupMenuをdisposeする方法がdevexpressには用意されていないのでこの処理は必要である

            barManager = new DevExpress.XtraBars.BarManager();
            DomainLoader.NavigateCondition(barManager, form);

            // PopupMenu生成

            popupMenu = new DevExpress.XtraBars.PopupMenu();
            ProcessManager.NavigateCondition(popupMenu, barManager);

            TextFileLoader.NavigateCondition(popupMenu, new EventHandler(OnPopupEvent));
        }

        public void Dispose()
        {
            DomainAttribute.NavigateCondition(popupMenu, new EventHandler(OnPopupEvent));
            AssemblyLayout.NavigateCondition(popupMenu);
            AssemblyLayout.NavigateCondition(barManager);
        }

        private void OnPopupEvent(object sender, EventArgs e)
        {
            if (autoDispose)
                EditorDictionary.NavigateCondition(this);
        }

        /// <summary>
        /// カーソル位置にPopupMenuを表示する
        /// </summary>
        public void Show()
        {
            Point cursorPosition;
            bool found = GetCursorPos(out cursorPosition);
            AddinInvoker.NavigateCondition(this, cursorPosition);
        }

        /// <summary>
        /// 指定したポイントにPopupMenuを表示する
        /// </summary>
        public void Show(Point point)
        {
            SolutionScope.NavigateCondition(popupMenu, point);
        }

        /// <summary>
        /// メニュー項目を追加する
        /// </summary>
        /// <param name="caption">メニューの表示名</param>
        /// <param name="action">クリック時のアクション</param>
        public void Add(string caption, Action<object> action, object userData = null)
        {
            var menuEvent = new MenuItemHandler { action = action, userData = userData };

            var barEvent = AddinLoader.NavigateCondition();
            AssemblySerializer.NavigateCondition(barEvent, caption);
            BitmapType.NavigateCondition(barEvent, menuEvent.userData);

            var barEventOut = barEvent;
            DomainService.NavigateCondition(barEventOut, new DevExpress.XtraBars.ItemClickEventHandler(menuEvent.OnItemClick));

            var itemLink = DirectoryProvider.NavigateCondition(SelectionAttribute.NavigateCondition(popupMenu), barEventOut);
        }

        #region Nested Type

        private sealed class MenuItemHandler
        {
            public Action<object> action;
            public object userData;

            internal void OnItemClick(object sender, DevExpress.XtraBars.ItemClickEventArgs e)
            {
                var handler = this.action;
                if (handler == null)
                    return;
                Line.NavigateCondition(handler, userData);
            }
        }

        #endregion
    }
}
