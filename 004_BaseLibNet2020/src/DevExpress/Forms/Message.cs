/*
 * Shows a modal message or error dialog with a header of title, text and icon, a row of buttons
 * built at run time from a list of caption and DialogResult pairs, and a details area that can be
 * shown or hidden. Every static ShowMsg and ShowError overload and the instance Error and Msg
 * methods reach ShowInternal, directly or through a helper. ShowInternal logs Error kinds, filters
 * the button list, places the new buttons beside detailsButton, sizes the form and returns the
 * dialog's result. Each created button carries an integer tag, which ButtonClicked turns into the
 * index passed to OnButtonPressed. MessageShown and AdjustLayout adjust the layout after the
 * controls exist, so ShowInternal depends on InitializeComponent having run in the constructor.
 */
using DevExpress.XtraEditors;

using System;
using System.ComponentModel;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace DevExpress.Forms {
    public class Message:FormBase {
        private Container components;
        /// <summary>
        /// Seeded by a lookup in the constructor and recomputed by every ToggleDetails call; it is
        /// the value passed to detailsMemo and detailsPanel to decide their display.
        /// </summary>
        private bool detailsVisible;
        private Panel detailsPanel;
        private SimpleButton detailsLeftButton;
        private SimpleButton detailsRightButton;
        private PanelControl headerPanel;
        internal Label textLabel;
        internal PictureBox iconPictureBox;
        private Panel bottomPanel;
        private SimpleButton detailsButton;
        private MemoEdit detailsMemo;
        /// <summary>
        /// Count of entries left after ShowInternal filters the list; both the form-width step in
        /// ShowInternal and AdjustLayout size the form against it.
        /// </summary>
        private int buttonCount;
        private string application;
        /// <summary>
        /// The created button whose tag, less an offset, equals defaultIndex; it stays null when no
        /// tag matches, which MessageShown checks before using it.
        /// </summary>
        private SimpleButton defaultButton;
        private CheckEdit optionCheckEdit;
        /// <summary>
        /// The created button whose tag, less an offset, equals iCancel, unless that same button
        /// was already taken as the default.
        /// </summary>
        private SimpleButton cancelButton;
        /// <summary>
        /// Starts from a constructor lookup, but ShowInternal overwrites it with iDefault before
        /// any button is compared against it.
        /// </summary>
        private int defaultIndex;
        internal Label titleLabel;
        /// <summary>
        /// The buttons ShowInternal created, in creation order; MessageShown scans it for the
        /// smallest horizontal position.
        /// </summary>
        private List<SimpleButton> buttons;

        /// <summary>
        /// Both lookups run before InitializeComponent, so the details state and default index
        /// exist before any control is built; the application name is stored last and later goes
        /// into the form text.
        /// </summary>
        public Message(string _sApplication) {
            detailsVisible = BaseLibNet2020.QueueInfo.NavigateCondition(316) != 0;
            defaultIndex = BaseLibNet2020.QueueInfo.NavigateCondition(320);
            InitializeComponent();
            application = _sApplication;
        }

        /// <summary>
        /// Raised by ButtonClicked with the clicked button and its tag less a looked-up offset; a
        /// button whose tag is zero never raises it.
        /// </summary>
        public event ButtonPressedEventHandler OnButtonPressed;

        /// <summary>
        /// Builds a one-entry list from a string and a DialogResult, then shows it with a null
        /// caption; the DialogResult returned by ShowInternal is dropped.
        /// </summary>
        public static void ShowMsg(string sApplication, string title, string text) {
            List<Message.Button> list = BaseLibNet2020.ActionCollection.NavigateCondition();
            BaseLibNet2020.ReferenceOptions.NavigateCondition(list, BaseLibNet2020.EditorLoader.NavigateCondition(BaseLibNet2020.PartitionType.NavigateCondition(1), (DialogResult)BaseLibNet2020.QueueInfo.NavigateCondition(0)));
            BaseLibNet2020.AspectStream.NavigateCondition(sApplication).ShowInternal((MessageKind)BaseLibNet2020.QueueInfo.NavigateCondition(4), null, title, text, list, BaseLibNet2020.QueueInfo.NavigateCondition(8), BaseLibNet2020.QueueInfo.NavigateCondition(12), BaseLibNet2020.QueueInfo.NavigateCondition(16), BaseLibNet2020.PluginList.NavigateCondition());
        }

        /// <summary>
        /// Passes null as the leading argument, so the helper receives no application name.
        /// </summary>
        public static void ShowMsg(string text) {
            BaseLibNet2020.MethodType.NavigateCondition(null, text);
        }

        public static void ShowMsg(string application, string text) {
            BaseLibNet2020.EmulatorManager.NavigateCondition(application, null, text);
        }

        /// <summary>
        /// Passes null as the leading argument, so the helper receives no application name.
        /// </summary>
        public static void ShowError(string text) {
            BaseLibNet2020.PaneInvoker.NavigateCondition(null, text);
        }

        /// <summary>
        /// Unlike the three-argument ShowError, this hands the dialog instance and settings to
        /// MethodAttribute instead of calling ShowInternal itself; no result is returned to the
        /// caller.
        /// </summary>
        public static void ShowError(string application, string text) {
            List<Message.Button> list = BaseLibNet2020.ActionCollection.NavigateCondition();
            BaseLibNet2020.ReferenceOptions.NavigateCondition(list, BaseLibNet2020.EditorLoader.NavigateCondition(BaseLibNet2020.PartitionType.NavigateCondition(1), (DialogResult)BaseLibNet2020.QueueInfo.NavigateCondition(20)));
            BaseLibNet2020.MethodAttribute.NavigateCondition(BaseLibNet2020.AspectStream.NavigateCondition(application), null, text, list, BaseLibNet2020.QueueInfo.NavigateCondition(24), BaseLibNet2020.QueueInfo.NavigateCondition(28), BaseLibNet2020.QueueInfo.NavigateCondition(32), BaseLibNet2020.ActivityList.NavigateCondition());
        }

        public static void ShowError(string application, string title, string text) {
            List<Message.Button> list = BaseLibNet2020.ActionCollection.NavigateCondition();
            BaseLibNet2020.ReferenceOptions.NavigateCondition(list, BaseLibNet2020.EditorLoader.NavigateCondition(BaseLibNet2020.PartitionType.NavigateCondition(1), (DialogResult)BaseLibNet2020.QueueInfo.NavigateCondition(36)));
            BaseLibNet2020.AspectStream.NavigateCondition(application).ShowInternal((MessageKind)BaseLibNet2020.QueueInfo.NavigateCondition(40), null, title, text, list, BaseLibNet2020.QueueInfo.NavigateCondition(44), BaseLibNet2020.QueueInfo.NavigateCondition(48), BaseLibNet2020.QueueInfo.NavigateCondition(52), BaseLibNet2020.ActivityList.NavigateCondition());
        }

        /// <summary>
        /// The caller's list, width, indices and icon go straight through; a wButtonSize of 0 makes
        /// ShowInternal substitute a looked-up width.
        /// </summary>
        public static DialogResult ShowMsg(string application, string title, string text, List<Message.Button> vButtons, int wButtonSize, int iDefault, int iCancel, Icon icon) {
            return BaseLibNet2020.AspectStream.NavigateCondition(application).ShowInternal((MessageKind)BaseLibNet2020.QueueInfo.NavigateCondition(56), null, title, text, vButtons, wButtonSize, iDefault, iCancel, icon);
        }

        public static DialogResult ShowError(string application, string title, string text, List<Message.Button> vButtons, int wButtonSize, int iDefault, int iCancel, Icon icon) {
            return BaseLibNet2020.AspectStream.NavigateCondition(application).ShowInternal((MessageKind)BaseLibNet2020.QueueInfo.NavigateCondition(60), null, title, text, vButtons, wButtonSize, iDefault, iCancel, icon);
        }

        /// <summary>
        /// Differs from the other static overloads by passing application also as the caption, so
        /// it is appended twice when the form text is built.
        /// </summary>
        public static DialogResult ShowMsg(string application, string title, string text, Icon icon) {
            List<Message.Button> list = BaseLibNet2020.ActionCollection.NavigateCondition();
            BaseLibNet2020.ReferenceOptions.NavigateCondition(list, BaseLibNet2020.EditorLoader.NavigateCondition(BaseLibNet2020.PartitionType.NavigateCondition(1), (DialogResult)BaseLibNet2020.QueueInfo.NavigateCondition(64)));
            return BaseLibNet2020.AspectStream.NavigateCondition(application).ShowInternal((MessageKind)BaseLibNet2020.QueueInfo.NavigateCondition(68), application, title, text, list, BaseLibNet2020.QueueInfo.NavigateCondition(72), BaseLibNet2020.QueueInfo.NavigateCondition(76), BaseLibNet2020.QueueInfo.NavigateCondition(80), icon);
        }

        /// <summary>
        /// Returns whatever XmlFileLayout yields for this form once shown; iDefault and iCancel are
        /// compared against each button's tag less an offset, not against list positions directly.
        /// </summary>
        private DialogResult ShowInternal(MessageKind kind, string caption, string title, string text, List<Message.Button> buttonList, int buttonWidth, int iDefault, int iCancel, Icon icon) {
            int left;
            // Only the Error kind is logged: caption, title and text are appended to logText
            // through the ref parameter, in that order and with one separator, and the joined
            // string is then passed on.
            if (kind == MessageKind.Error) {
                string logText = BaseLibNet2020.RegistryTree.optionsHeader;
                BaseLibNet2020.SelectionScope.NavigateCondition(ref logText, BaseLibNet2020.PartitionType.NavigateCondition(6), caption);
                BaseLibNet2020.SelectionScope.NavigateCondition(ref logText, BaseLibNet2020.PartitionType.NavigateCondition(6), title);
                BaseLibNet2020.SelectionScope.NavigateCondition(ref logText, BaseLibNet2020.PartitionType.NavigateCondition(6), text);
                BaseLibNet2020.DirectoryTable.NavigateCondition(BaseLibNet2020.ProjectCollection.NavigateCondition(BaseLibNet2020.WindowInfo.NavigateCondition(BaseLibNet2020.PartitionType.NavigateCondition(9), logText)));
            }
            // Replaces the constructor's value, so only the caller's iDefault decides which button
            // becomes default.
            defaultIndex = iDefault;
            if (title != null) {
                BaseLibNet2020.ConditionHelper.NavigateCondition(titleLabel, title);
            } else {
                BaseLibNet2020.SolutionCollection.NavigateCondition(titleLabel, BaseLibNet2020.QueueInfo.NavigateCondition(84) != 0);
                BaseLibNet2020.LineStack.NavigateCondition(textLabel, BaseLibNet2020.PcitureList.NavigateCondition(textLabel) - BaseLibNet2020.QueueInfo.NavigateCondition(88));
            }
            // Runs once per show with a null sender, so the details state and the form height
            // change exactly as if detailsButton had been clicked once.
            ToggleDetails(null, BaseLibNet2020.XmlFileSerializer.optionsHeader);
            // Zero means no width was given; any other value, even a small one, is used as is.
            if (buttonWidth == 0) {
                buttonWidth = BaseLibNet2020.QueueInfo.NavigateCondition(92);
            }
            // Walks from the last index down to the lower bound, so if the call made for an entry
            // whose caption test returns 0 removes it, entries not yet visited keep their indices.
            for (int index = BaseLibNet2020.ConfigStream.NavigateCondition(buttonList) - BaseLibNet2020.QueueInfo.NavigateCondition(96); index >= BaseLibNet2020.QueueInfo.NavigateCondition(104); index -= BaseLibNet2020.QueueInfo.NavigateCondition(100)) {
                if (BaseLibNet2020.ProcessDictionary.NavigateCondition(BaseLibNet2020.ToolboxConverter.NavigateCondition(buttonList, index).caption) == 0) {
                    BaseLibNet2020.DomainEditor.NavigateCondition(buttonList, index);
                }
            }
            // Counted after filtering, so tags, the form width and AdjustLayout all see only the
            // surviving entries.
            buttonCount = BaseLibNet2020.ConfigStream.NavigateCondition(buttonList);
            // The form text starts from a fresh string and gets application and then caption
            // appended with two different separators; a null caption still goes through the same
            // call.
            string formText = BaseLibNet2020.XmlFileCollection.NavigateCondition();
            BaseLibNet2020.SelectionScope.NavigateCondition(ref formText, BaseLibNet2020.PartitionType.NavigateCondition(30), application);
            BaseLibNet2020.SelectionScope.NavigateCondition(ref formText, BaseLibNet2020.PartitionType.NavigateCondition(39), caption);
            BaseLibNet2020.ConditionHelper.NavigateCondition(this, formText);
            BaseLibNet2020.ConditionHelper.NavigateCondition(textLabel, BaseLibNet2020.WindowInfo.NavigateCondition(text, BaseLibNet2020.PartitionType.NavigateCondition(46)));
            BaseLibNet2020.PageType.NavigateCondition(iconPictureBox, BaseLibNet2020.ContextSettings.NavigateCondition(icon));
            // Shifts detailsButton by its old size minus buttonWidth before setting its size to
            // buttonWidth, so position plus size stays fixed: 300 + 80 with width 75 becomes 305 +
            // 75.
            BaseLibNet2020.ComponentLoader.NavigateCondition(detailsButton, BaseLibNet2020.VectorSerializer.NavigateCondition(detailsButton) + (BaseLibNet2020.Bitmap.NavigateTemplate(detailsButton) - buttonWidth));
            BaseLibNet2020.EditorStream.NavigateTemplate(detailsButton, buttonWidth);
            // detailsRightButton takes detailsButton's position and width, and detailsLeftButton
            // sits one buttonWidth plus a gap before it.
            BaseLibNet2020.EditorStream.NavigateTemplate(detailsRightButton, buttonWidth);
            BaseLibNet2020.ComponentLoader.NavigateCondition(detailsRightButton, BaseLibNet2020.VectorSerializer.NavigateCondition(detailsButton));
            BaseLibNet2020.EditorStream.NavigateTemplate(detailsLeftButton, buttonWidth);
            BaseLibNet2020.ComponentLoader.NavigateCondition(detailsLeftButton, BaseLibNet2020.VectorSerializer.NavigateCondition(detailsRightButton) - buttonWidth - BaseLibNet2020.QueueInfo.NavigateCondition(108));
            buttons = BaseLibNet2020.WindowLayout.NavigateCondition();
            // Starts one step past detailsButton's recomputed position, because the loop subtracts
            // a gap plus buttonWidth before placing each button; with both gap lookups equal, the
            // first button lands exactly where detailsButton sits.
            left = BaseLibNet2020.VectorSerializer.NavigateCondition(detailsButton) + BaseLibNet2020.Bitmap.NavigateTemplate(detailsButton) - buttonWidth;
            left += BaseLibNet2020.QueueInfo.NavigateCondition(112) + buttonWidth;
            BaseLibNet2020.SolutionCollection.NavigateCondition(detailsButton, BaseLibNet2020.QueueInfo.NavigateCondition(116) != 0);
            int position = BaseLibNet2020.QueueInfo.NavigateCondition(120);
            // Each pass moves left back by one step, so later buttons end up at smaller positions
            // than earlier ones.
            while (position < BaseLibNet2020.ConfigStream.NavigateCondition(buttonList)) {
                left -= BaseLibNet2020.QueueInfo.NavigateCondition(124) + buttonWidth;
                // As position grows the index falls, so definitions are taken from the end of the
                // list toward its start.
                Message.Button definition = BaseLibNet2020.ToolboxConverter.NavigateCondition(buttonList, BaseLibNet2020.ConfigStream.NavigateCondition(buttonList) - position - BaseLibNet2020.QueueInfo.NavigateCondition(128));
                SimpleButton button = BaseLibNet2020.TemplateAttribute.NavigateCondition();
                // Each new button joins detailsButton's container and copies its vertical value,
                // its height and one more of its properties, so the row lines up with
                // detailsButton.
                BaseLibNet2020.VectorManager.NavigateCondition(BaseLibNet2020.FormLoader.NavigateCondition(BaseLibNet2020.NetworkResolver.NavigateCondition(detailsButton)), button);
                BaseLibNet2020.ComponentLoader.NavigateCondition(button, left);
                BaseLibNet2020.LineStack.NavigateCondition(button, BaseLibNet2020.PcitureList.NavigateCondition(detailsButton));
                BaseLibNet2020.EditorStream.NavigateTemplate(button, buttonWidth);
                BaseLibNet2020.CommandEventArgs.NavigateCondition(button, BaseLibNet2020.AssistantToken.NavigateCondition(detailsButton));
                BaseLibNet2020.SolutionCollection.NavigateCondition(button, BaseLibNet2020.QueueInfo.NavigateCondition(132) != 0);
                BaseLibNet2020.ConditionHelper.NavigateCondition(button, definition.caption);
                BaseLibNet2020.Action.NavigateCondition(button, BaseLibNet2020.ConditionDesigner.NavigateCondition(detailsButton));
                BaseLibNet2020.ToolbarInfo.NavigateCondition(button, new EventHandler(ButtonClicked));
                // The tag, count minus position, is what ButtonClicked and the default and cancel
                // checks read back; for 3 buttons starting at position 0 the tags are 3, 2 and 1.
                BaseLibNet2020.AddinEventArgs.NavigateCondition(button, (object)(BaseLibNet2020.ConfigStream.NavigateCondition(buttonList) - position));
                BaseLibNet2020.ProjectSite.NavigateCondition(button, definition.result);
                BaseLibNet2020.ProcessStream.NavigateCondition(button, BaseLibNet2020.ConfigStream.NavigateCondition(buttonList) - position);
                // The else-if means one button can be default or cancel but never both; if
                // iDefault equals iCancel, cancelButton is not set in this loop.
                if (BaseLibNet2020.StoreAttribute.NavigateCondition(BaseLibNet2020.ActionSerializer.NavigateCondition(button)) - BaseLibNet2020.QueueInfo.NavigateCondition(136) == defaultIndex) {
                    defaultButton = button;
                    BaseLibNet2020.PathType.NavigateCondition(this, defaultButton);
                    BaseLibNet2020.XmlFileQueue.NavigateCondition(button, BaseLibNet2020.QueueInfo.NavigateCondition(140) != 0);
                } else if (BaseLibNet2020.StoreAttribute.NavigateCondition(BaseLibNet2020.ActionSerializer.NavigateCondition(button)) - BaseLibNet2020.QueueInfo.NavigateCondition(144) == iCancel) {
                    cancelButton = button;
                    BaseLibNet2020.IconQueue.NavigateCondition(this, cancelButton);
                }
                BaseLibNet2020.DatabaseCollection.NavigateCondition(buttons, button);
                position += BaseLibNet2020.QueueInfo.NavigateCondition(148);
            }
            // Combines the form's current value with the room for buttonCount plus a looked-up
            // number of extra buttonWidth slots and one gap per button.
            BaseLibNet2020.EditorStream.NavigateCondition(this, BaseLibNet2020.ConnectionCollection.NavigateCondition(BaseLibNet2020.Bitmap.NavigateCondition(this), (buttonCount + BaseLibNet2020.QueueInfo.NavigateCondition(152)) * buttonWidth + buttonCount * BaseLibNet2020.QueueInfo.NavigateCondition(156)));
            // Called directly here because titleLabel's event may not fire when the text is
            // unchanged; it must follow button creation, since it reads buttonCount.
            AdjustLayout(this, BaseLibNet2020.XmlFileSerializer.optionsHeader);
            return BaseLibNet2020.XmlFileLayout.NavigateCondition(this);
        }

        /// <summary>
        /// Instance variant that builds its own one-entry list and ignores the DialogResult.
        /// </summary>
        public void Error(string caption, string text) {
            List<Message.Button> list = BaseLibNet2020.ActionCollection.NavigateCondition();
            BaseLibNet2020.ReferenceOptions.NavigateCondition(list, BaseLibNet2020.EditorLoader.NavigateCondition(BaseLibNet2020.PartitionType.NavigateCondition(51), (DialogResult)BaseLibNet2020.QueueInfo.NavigateCondition(160)));
            ShowInternal((MessageKind)BaseLibNet2020.QueueInfo.NavigateCondition(164), caption, null, text, list, BaseLibNet2020.QueueInfo.NavigateCondition(168), BaseLibNet2020.QueueInfo.NavigateCondition(172), BaseLibNet2020.QueueInfo.NavigateCondition(176), BaseLibNet2020.ImageAttribute.NavigateCondition());
        }

        /// <summary>
        /// Same path as Msg below; only the looked-up MessageKind differs, which decides whether
        /// ShowInternal logs.
        /// </summary>
        public DialogResult Error(string caption, string text, List<Message.Button> vButtons, int wButtonSize, int iDefault, int iCancel, Icon icon) {
            return ShowInternal((MessageKind)BaseLibNet2020.QueueInfo.NavigateCondition(180), caption, null, text, vButtons, wButtonSize, iDefault, iCancel, icon);
        }

        public DialogResult Msg(string caption, string text, List<Message.Button> vButtons, int wButtonSize, int iDefault, int iCancel, Icon icon) {
            return ShowInternal((MessageKind)BaseLibNet2020.QueueInfo.NavigateCondition(184), caption, null, text, vButtons, wButtonSize, iDefault, iCancel, icon);
        }

        /// <summary>
        /// Releases the designer container only on an explicit dispose, then lets the base form
        /// release the rest.
        /// </summary>
        protected override void Dispose(bool disposing) {
            if (disposing) {
                if (components != null) {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds the header, bottom and details panels, adds each control to its panel, applies
        /// settings from the resource manager under string keys, and wires titleLabel to
        /// AdjustLayout, detailsButton to ToggleDetails and the form to MessageShown; the calls
        /// before the panel sections are matched by calls at the end on the same controls.
        /// </summary>
        private void InitializeComponent() {
            ComponentResourceManager resources = BaseLibNet2020.GroupStream.NavigateCondition(BaseLibNet2020.ClientStream.NavigateCondition(BaseLibNet2020.NodeSerializer.NavigateCondition()));
            detailsPanel = BaseLibNet2020.DriveService.NavigateCondition();
            detailsLeftButton = BaseLibNet2020.TemplateAttribute.NavigateCondition();
            detailsRightButton = BaseLibNet2020.TemplateAttribute.NavigateCondition();
            headerPanel = BaseLibNet2020.OutlineStack.NavigateCondition();
            titleLabel = BaseLibNet2020.DialogHelper.NavigateCondition();
            textLabel = BaseLibNet2020.DialogHelper.NavigateCondition();
            iconPictureBox = BaseLibNet2020.TemplateCollection.NavigateCondition();
            bottomPanel = BaseLibNet2020.DriveService.NavigateCondition();
            optionCheckEdit = BaseLibNet2020.MethodCollection.NavigateCondition();
            detailsButton = BaseLibNet2020.TemplateAttribute.NavigateCondition();
            detailsMemo = BaseLibNet2020.ContextType.NavigateCondition();
            BaseLibNet2020.ContextOptions.NavigateCondition(detailsPanel);
            BaseLibNet2020.ActivityCollection.NavigateCondition(headerPanel);
            BaseLibNet2020.ContextOptions.NavigateCondition(headerPanel);
            BaseLibNet2020.ActivityCollection.NavigateCondition(iconPictureBox);
            BaseLibNet2020.ContextOptions.NavigateCondition(bottomPanel);
            BaseLibNet2020.ActivityCollection.NavigateCondition(BaseLibNet2020.WindowQueue.NavigateCondition(optionCheckEdit));
            BaseLibNet2020.ActivityCollection.NavigateCondition(BaseLibNet2020.BuilderSet.NavigateCondition(detailsMemo));
            BaseLibNet2020.ConnectionDictionary.NavigateCondition(this);
            // details panel
            BaseLibNet2020.VectorManager.NavigateCondition(BaseLibNet2020.FormLoader.NavigateCondition(detailsPanel), detailsLeftButton);
            BaseLibNet2020.VectorManager.NavigateCondition(BaseLibNet2020.FormLoader.NavigateCondition(detailsPanel), detailsRightButton);
            BaseLibNet2020.BitmapSet.NavigateCondition(resources, detailsPanel, BaseLibNet2020.PartitionType.NavigateCondition(56));
            BaseLibNet2020.MenuItemFactory.NavigateTemplate(detailsPanel, BaseLibNet2020.PartitionType.NavigateCondition(56));
            BaseLibNet2020.BitmapSet.NavigateCondition(resources, detailsLeftButton, BaseLibNet2020.PartitionType.NavigateCondition(79));
            BaseLibNet2020.ConfigType.NavigateTemplate(detailsLeftButton, BaseLibNet2020.QueueInfo.NavigateCondition(188) != 0);
            BaseLibNet2020.MenuItemFactory.NavigateTemplate(detailsLeftButton, BaseLibNet2020.PartitionType.NavigateCondition(79));
            BaseLibNet2020.BitmapSet.NavigateCondition(resources, detailsRightButton, BaseLibNet2020.PartitionType.NavigateCondition(98));
            BaseLibNet2020.ConfigType.NavigateTemplate(detailsRightButton, BaseLibNet2020.QueueInfo.NavigateCondition(192) != 0);
            BaseLibNet2020.MenuItemFactory.NavigateTemplate(detailsRightButton, BaseLibNet2020.PartitionType.NavigateCondition(98));
            // header panel
            BaseLibNet2020.VectorManager.NavigateCondition(BaseLibNet2020.FormLoader.NavigateCondition(headerPanel), titleLabel);
            BaseLibNet2020.VectorManager.NavigateCondition(BaseLibNet2020.FormLoader.NavigateCondition(headerPanel), textLabel);
            BaseLibNet2020.VectorManager.NavigateCondition(BaseLibNet2020.FormLoader.NavigateCondition(headerPanel), iconPictureBox);
            BaseLibNet2020.BitmapSet.NavigateCondition(resources, headerPanel, BaseLibNet2020.PartitionType.NavigateCondition(121));
            BaseLibNet2020.MenuItemFactory.NavigateTemplate(headerPanel, BaseLibNet2020.PartitionType.NavigateCondition(121));
            BaseLibNet2020.BitmapSet.NavigateCondition(resources, titleLabel, BaseLibNet2020.PartitionType.NavigateCondition(138));
            BaseLibNet2020.LineSettings.NavigateCondition(titleLabel, BaseLibNet2020.NetworkEditor.NavigateCondition());
            BaseLibNet2020.MenuItemFactory.NavigateTemplate(titleLabel, BaseLibNet2020.PartitionType.NavigateCondition(138));
            BaseLibNet2020.GroupQueue.NavigateCondition(titleLabel, new EventHandler(AdjustLayout));
            BaseLibNet2020.BitmapSet.NavigateCondition(resources, textLabel, BaseLibNet2020.PartitionType.NavigateCondition(159));
            BaseLibNet2020.LineSettings.NavigateCondition(textLabel, BaseLibNet2020.NetworkEditor.NavigateCondition());
            BaseLibNet2020.MenuItemFactory.NavigateTemplate(textLabel, BaseLibNet2020.PartitionType.NavigateCondition(159));
            BaseLibNet2020.BitmapSet.NavigateCondition(resources, iconPictureBox, BaseLibNet2020.PartitionType.NavigateCondition(178));
            BaseLibNet2020.MenuItemFactory.NavigateTemplate(iconPictureBox, BaseLibNet2020.PartitionType.NavigateCondition(178));
            BaseLibNet2020.StreamEditor.NavigateCondition(iconPictureBox, BaseLibNet2020.QueueInfo.NavigateCondition(196) != 0);
            // bottom panel
            BaseLibNet2020.VectorManager.NavigateCondition(BaseLibNet2020.FormLoader.NavigateCondition(bottomPanel), optionCheckEdit);
            BaseLibNet2020.VectorManager.NavigateCondition(BaseLibNet2020.FormLoader.NavigateCondition(bottomPanel), detailsButton);
            BaseLibNet2020.BitmapSet.NavigateCondition(resources, bottomPanel, BaseLibNet2020.PartitionType.NavigateCondition(201));
            BaseLibNet2020.MenuItemFactory.NavigateTemplate(bottomPanel, BaseLibNet2020.PartitionType.NavigateCondition(201));
            BaseLibNet2020.BitmapSet.NavigateCondition(resources, optionCheckEdit, BaseLibNet2020.PartitionType.NavigateCondition(226));
            BaseLibNet2020.MenuItemFactory.NavigateTemplate(optionCheckEdit, BaseLibNet2020.PartitionType.NavigateCondition(226));
            BaseLibNet2020.OptionsEditor.NavigateCondition(BaseLibNet2020.WindowQueue.NavigateCondition(optionCheckEdit), BaseLibNet2020.ConnectionType.NavigateCondition(resources, BaseLibNet2020.PartitionType.NavigateCondition(249)));
            BaseLibNet2020.BitmapSet.NavigateCondition(resources, detailsButton, BaseLibNet2020.PartitionType.NavigateCondition(310));
            BaseLibNet2020.ConfigType.NavigateTemplate(detailsButton, BaseLibNet2020.QueueInfo.NavigateCondition(200) != 0);
            BaseLibNet2020.MenuItemFactory.NavigateTemplate(detailsButton, BaseLibNet2020.PartitionType.NavigateCondition(310));
            BaseLibNet2020.ToolbarInfo.NavigateCondition(detailsButton, new EventHandler(ToggleDetails));
            // details memo
            BaseLibNet2020.BitmapSet.NavigateCondition(resources, detailsMemo, BaseLibNet2020.PartitionType.NavigateCondition(337));
            BaseLibNet2020.MenuItemFactory.NavigateTemplate(detailsMemo, BaseLibNet2020.PartitionType.NavigateCondition(337));
            BaseLibNet2020.FormSite.NavigateCondition(BaseLibNet2020.BuilderSet.NavigateCondition(detailsMemo), BaseLibNet2020.QueueInfo.NavigateCondition(204) != 0);
            // form
            BaseLibNet2020.PackageSite.NavigateCondition(BaseLibNet2020.PageSite.NavigateCondition(this), BaseLibNet2020.QueueScope.NavigateCondition());
            BaseLibNet2020.ClientFactory.NavigateCondition(BaseLibNet2020.ActivityStream.NavigateCondition(BaseLibNet2020.PageSite.NavigateCondition(this)), BaseLibNet2020.QueueInfo.NavigateCondition(208) != 0);
            BaseLibNet2020.BitmapSet.NavigateCondition(resources, this, BaseLibNet2020.PartitionType.NavigateCondition(370));
            BaseLibNet2020.ConfigType.NavigateCondition(this, BaseLibNet2020.QueueInfo.NavigateCondition(212) != 0);
            BaseLibNet2020.VectorManager.NavigateCondition(BaseLibNet2020.FormLoader.NavigateTemplate(this), detailsMemo);
            BaseLibNet2020.VectorManager.NavigateCondition(BaseLibNet2020.FormLoader.NavigateTemplate(this), bottomPanel);
            BaseLibNet2020.VectorManager.NavigateCondition(BaseLibNet2020.FormLoader.NavigateTemplate(this), headerPanel);
            BaseLibNet2020.VectorManager.NavigateCondition(BaseLibNet2020.FormLoader.NavigateTemplate(this), detailsPanel);
            BaseLibNet2020.StreamSite.NavigateCondition(this, (FormBorderStyle)BaseLibNet2020.QueueInfo.NavigateCondition(216));
            BaseLibNet2020.BuilderContext.NavigateCondition(BaseLibNet2020.PackageTable.NavigateCondition(this), BaseLibNet2020.PartitionType.NavigateCondition(381));
            BaseLibNet2020.Editor.NavigateCondition(this, BaseLibNet2020.QueueInfo.NavigateCondition(220) != 0);
            BaseLibNet2020.ConditionSite.NavigateCondition(this, BaseLibNet2020.QueueInfo.NavigateCondition(224) != 0);
            BaseLibNet2020.MenuItemFactory.NavigateCondition(this, BaseLibNet2020.PartitionType.NavigateCondition(392));
            BaseLibNet2020.FunctionLayout.NavigateCondition(this, BaseLibNet2020.QueueInfo.NavigateCondition(228) != 0);
            BaseLibNet2020.ReferenceProvider.NavigateCondition(this, BaseLibNet2020.QueueInfo.NavigateCondition(232) != 0);
            BaseLibNet2020.DeploymentContext.NavigateCondition(this, new EventHandler(MessageShown));
            BaseLibNet2020.WindowCollection.NavigateCondition(detailsPanel, BaseLibNet2020.QueueInfo.NavigateCondition(236) != 0);
            BaseLibNet2020.DirectoryTree.NavigateCondition(headerPanel);
            BaseLibNet2020.WindowCollection.NavigateCondition(headerPanel, BaseLibNet2020.QueueInfo.NavigateCondition(240) != 0);
            BaseLibNet2020.GroupSerializer.NavigateCondition(headerPanel);
            BaseLibNet2020.DirectoryTree.NavigateCondition(iconPictureBox);
            BaseLibNet2020.WindowCollection.NavigateCondition(bottomPanel, BaseLibNet2020.QueueInfo.NavigateCondition(244) != 0);
            BaseLibNet2020.DirectoryTree.NavigateCondition(BaseLibNet2020.WindowQueue.NavigateCondition(optionCheckEdit));
            BaseLibNet2020.DirectoryTree.NavigateCondition(BaseLibNet2020.BuilderSet.NavigateCondition(detailsMemo));
            BaseLibNet2020.ConnectionTable.NavigateCondition(this, BaseLibNet2020.QueueInfo.NavigateCondition(248) != 0);
        }

        /// <summary>
        /// Grows the header to fit both labels beside the icon and the button row, then moves the
        /// form, memo and details panel by the same change; each combine keeps the header's current
        /// value as one of its inputs.
        /// </summary>
        private void AdjustLayout(object sender, EventArgs e) {
            int labelWidth = BaseLibNet2020.ConnectionCollection.NavigateCondition(BaseLibNet2020.Bitmap.NavigateTemplate(titleLabel), BaseLibNet2020.Bitmap.NavigateTemplate(textLabel));
            int width = BaseLibNet2020.ConnectionCollection.NavigateCondition(BaseLibNet2020.Bitmap.NavigateTemplate(headerPanel), labelWidth + BaseLibNet2020.VectorSerializer.NavigateCondition(iconPictureBox) + BaseLibNet2020.Bitmap.NavigateTemplate(iconPictureBox) + BaseLibNet2020.QueueInfo.NavigateCondition(252));
            int height = BaseLibNet2020.ConnectionCollection.NavigateCondition(BaseLibNet2020.AssistantToken.NavigateCondition(headerPanel), BaseLibNet2020.AssistantToken.NavigateCondition(textLabel) + BaseLibNet2020.PcitureList.NavigateCondition(textLabel) + BaseLibNet2020.QueueInfo.NavigateCondition(256));
            width = BaseLibNet2020.ConnectionCollection.NavigateCondition(width, (buttonCount + BaseLibNet2020.QueueInfo.NavigateCondition(260)) * BaseLibNet2020.Bitmap.NavigateTemplate(detailsButton) + BaseLibNet2020.QueueInfo.NavigateCondition(264));
            // The deltas are taken against headerPanel's old values, so headerPanel is updated
            // last; writing it first would make every delta zero.
            BaseLibNet2020.EditorStream.NavigateCondition(this, BaseLibNet2020.Bitmap.NavigateCondition(this) + (width - BaseLibNet2020.Bitmap.NavigateTemplate(headerPanel)));
            BaseLibNet2020.CommandEventArgs.NavigateTemplate(this, BaseLibNet2020.AssistantToken.NavigateTemplate(this) + (height - BaseLibNet2020.AssistantToken.NavigateCondition(headerPanel)));
            BaseLibNet2020.LineStack.NavigateCondition(detailsMemo, BaseLibNet2020.PcitureList.NavigateCondition(detailsMemo) + (height - BaseLibNet2020.AssistantToken.NavigateCondition(headerPanel)));
            BaseLibNet2020.LineStack.NavigateCondition(detailsPanel, BaseLibNet2020.PcitureList.NavigateCondition(detailsPanel) + (height - BaseLibNet2020.AssistantToken.NavigateCondition(headerPanel)));
            BaseLibNet2020.CommandEventArgs.NavigateCondition(headerPanel, height);
        }

        /// <summary>
        /// detailsVisible becomes true only when its old value as 0 or 1 equals the looked-up
        /// value, so a lookup of 0 flips it on every call.
        /// </summary>
        private void ToggleDetails(object sender, EventArgs e) {
            detailsVisible = (detailsVisible ? 1 : 0) == BaseLibNet2020.QueueInfo.NavigateCondition(268);
            BaseLibNet2020.SolutionCollection.NavigateCondition(detailsMemo, detailsVisible);
            BaseLibNet2020.SolutionCollection.NavigateCondition(detailsPanel, detailsVisible);
            int formHeight = BaseLibNet2020.AssistantToken.NavigateTemplate(this);
            // Picks one of two looked-up multipliers by the new state, and the form height moves
            // by that multiplier times a fixed amount.
            int direction = detailsVisible ? BaseLibNet2020.QueueInfo.NavigateCondition(276) : BaseLibNet2020.QueueInfo.NavigateCondition(272);
            BaseLibNet2020.CommandEventArgs.NavigateTemplate(this, formHeight + direction * BaseLibNet2020.QueueInfo.NavigateCondition(280));
            string buttonText = BaseLibNet2020.PartitionType.NavigateCondition(407);
            // Joins the same base text with a second string, putting the second string first when
            // details are shown and after the base text when they are hidden.
            BaseLibNet2020.ConditionHelper.NavigateCondition(detailsButton, detailsVisible ? BaseLibNet2020.WindowInfo.NavigateCondition(BaseLibNet2020.PartitionType.NavigateCondition(427), buttonText) : BaseLibNet2020.WindowInfo.NavigateCondition(buttonText, BaseLibNet2020.PartitionType.NavigateCondition(422)));
        }

        /// <summary>
        /// Silently ignores a sender that yields no button, a tag of 0 and an event with no
        /// subscribers.
        /// </summary>
        private void ButtonClicked(object sender, EventArgs e) {
            SimpleButton button = BaseLibNet2020.SolutionHelper.NavigateCondition(sender);
            if (button == null) {
                return;
            }
            int tag = BaseLibNet2020.StoreAttribute.NavigateCondition(BaseLibNet2020.ActionSerializer.NavigateCondition(button));
            if (tag == 0) {
                return;
            }
            // Copied to a local so a handler removed after the null check cannot turn into a null
            // call.
            ButtonPressedEventHandler handler = OnButtonPressed;
            if (handler == null) {
                return;
            }
            BaseLibNet2020.PackageScope.NavigateCondition(handler, button, tag - BaseLibNet2020.QueueInfo.NavigateCondition(284));
        }

        /// <summary>
        /// Runs when the form is first shown: focuses the default button, reapplies default and
        /// cancel, and makes room if the option checkbox reaches the button row.
        /// </summary>
        private void MessageShown(object sender, EventArgs e) {
            if (defaultButton != null) {
                BaseLibNet2020.DialogScope.NavigateCondition(defaultButton);
            }
            BaseLibNet2020.PathType.NavigateCondition(this, defaultButton);
            BaseLibNet2020.IconQueue.NavigateCondition(this, cancelButton);
            // The first button seeds minLeft through the index == 0 test; with no buttons the
            // lookup's starting value stays.
            int minLeft = BaseLibNet2020.QueueInfo.NavigateCondition(288);
            int index = BaseLibNet2020.QueueInfo.NavigateCondition(292);
            while (index < BaseLibNet2020.EmulatorHelper.NavigateCondition(buttons)) {
                int buttonLeft = BaseLibNet2020.VectorSerializer.NavigateCondition(BaseLibNet2020.GroupHelper.NavigateCondition(buttons, index));
                if (index == 0 || minLeft > buttonLeft) {
                    minLeft = buttonLeft;
                }
                index += BaseLibNet2020.QueueInfo.NavigateCondition(296);
            }
            if (BaseLibNet2020.FileResolver.NavigateCondition(optionCheckEdit) && buttons != null) {
                // When the checkbox's position plus size reaches within a margin of the leftmost
                // button, the bottom panel and form grow by detailsButton's height so the checkbox
                // can move down without overlapping.
                if (BaseLibNet2020.VectorSerializer.NavigateCondition(optionCheckEdit) + BaseLibNet2020.Bitmap.NavigateTemplate(optionCheckEdit) >= minLeft - BaseLibNet2020.QueueInfo.NavigateCondition(300)) {
                    int buttonHeight = BaseLibNet2020.AssistantToken.NavigateCondition(detailsButton);
                    BaseLibNet2020.LineStack.NavigateCondition(optionCheckEdit, BaseLibNet2020.PcitureList.NavigateCondition(optionCheckEdit) + (BaseLibNet2020.QueueInfo.NavigateCondition(304) + BaseLibNet2020.AssistantToken.NavigateCondition(detailsButton)));
                    BaseLibNet2020.CommandEventArgs.NavigateCondition(bottomPanel, BaseLibNet2020.AssistantToken.NavigateCondition(bottomPanel) + buttonHeight);
                    BaseLibNet2020.CommandEventArgs.NavigateTemplate(this, BaseLibNet2020.AssistantToken.NavigateTemplate(this) + buttonHeight);
                    BaseLibNet2020.LineStack.NavigateCondition(optionCheckEdit, BaseLibNet2020.PcitureList.NavigateCondition(optionCheckEdit));
                    BaseLibNet2020.CommandEventArgs.NavigateCondition(bottomPanel, BaseLibNet2020.AssistantToken.NavigateCondition(bottomPanel) + BaseLibNet2020.QueueInfo.NavigateCondition(308));
                    BaseLibNet2020.CommandEventArgs.NavigateTemplate(this, BaseLibNet2020.AssistantToken.NavigateTemplate(this) + BaseLibNet2020.QueueInfo.NavigateCondition(312));
                }
            }
            BaseLibNet2020.DialogAttribute.NavigateCondition(this);
        }

        /// <summary>
        /// One entry of a button list: caption is the text tested during filtering and shown on the
        /// button, result is handed to the created button; the parameterless form leaves caption
        /// null and result at DialogResult.None.
        /// </summary>
        public class Button {
            public string caption;
            public DialogResult result;

            public Button() {
            }

            public Button(string _sCaption) {
                caption = _sCaption;
            }

            public Button(string _sCaption, DialogResult _drResult) {
                caption = _sCaption;
                result = _drResult;
            }
        }

        /// <summary>
        /// iButton is the clicked button's tag less a looked-up offset, not its position in the
        /// caller's list.
        /// </summary>
        public delegate void ButtonPressedEventHandler(object sender, int iButton);

        /// <summary>
        /// ShowInternal logs only the Error kind; the rest of its steps run the same for both
        /// values.
        /// </summary>
        internal enum MessageKind : int {
            Error = 0,
            Information = 1,
        }
    }
}
