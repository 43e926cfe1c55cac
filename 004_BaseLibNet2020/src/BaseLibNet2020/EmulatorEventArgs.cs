/*
 * A customization control whose constructor applies texts, points and sizes to the inherited
 * controls, with the same eleven controls passed to one call before that setup and to another call
 * after it.
 */
using DevExpress.XtraBars.Customization;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace BaseLibNet2020
{
  internal class EmulatorEventArgs : CustomizationControl
  {
    IContainer components;

    public EmulatorEventArgs() { InitializeComponent(); }

    protected override void Dispose(bool disposing)
    {
      if (disposing)
      {
        if (components != null)
          TextFileDesigner.NavigateCondition(components);
      }
      base.Dispose(disposing);
    }

    private void InitializeComponent()
    {
      ActivityCollection.NavigateCondition(toolBarsList);
      ActivityCollection.NavigateCondition(lbCommands);
      ActivityCollection.NavigateCondition(lbCategories);
      ActivityCollection.NavigateCondition(WindowQueue.NavigateCondition(cbOptionsShowFullMenus));
      ActivityCollection.NavigateCondition(WindowQueue.NavigateCondition(cbOptions_showFullMenusAfterDelay));
      ActivityCollection.NavigateCondition(WindowQueue.NavigateCondition(cbOptions_showTips));
      ActivityCollection.NavigateCondition(WindowQueue.NavigateCondition(cbOptions_ShowShortcutInTips));
      ActivityCollection.NavigateCondition(tabControl);
      ActivityCollection.NavigateCondition(ProjectStream.NavigateTemplate(tbNBDlgName));
      ActivityCollection.NavigateCondition(WindowQueue.NavigateCondition(cbOptions_largeIcons));
      ActivityCollection.NavigateCondition(ResourceEventArgs.NavigateCondition(cbOptions_MenuAnimation));
      PaneScope.NavigateCondition(btClose, new Point(QueueInfo.NavigateCondition(11056), QueueInfo.NavigateCondition(11060)));
      MenuItemFactory.NavigateTemplate(btClose, PartitionType.NavigateCondition(9842));
      ConditionHelper.NavigateCondition(btClose, PartitionType.NavigateCondition(9857));
      MenuItemFactory.NavigateTemplate(tpOptions, PartitionType.NavigateCondition(9870));
      EmulatorCollection.NavigateCondition(tpOptions, new Size(QueueInfo.NavigateCondition(11064), QueueInfo.NavigateCondition(11068)));
      ConditionHelper.NavigateCondition(tpOptions, PartitionType.NavigateCondition(9889));
      MenuItemFactory.NavigateTemplate(tpCommands, PartitionType.NavigateCondition(9906));
      EmulatorCollection.NavigateCondition(tpCommands, new Size(QueueInfo.NavigateCondition(11072), QueueInfo.NavigateCondition(11076)));
      ConditionHelper.NavigateCondition(tpCommands, PartitionType.NavigateCondition(9927));
      MenuItemFactory.NavigateTemplate(tpToolbars, PartitionType.NavigateCondition(9944));
      EmulatorCollection.NavigateCondition(tpToolbars, new Size(QueueInfo.NavigateCondition(11080), QueueInfo.NavigateCondition(11084)));
      ConditionHelper.NavigateCondition(tpToolbars, PartitionType.NavigateCondition(9965));
      MenuItemFactory.NavigateTemplate(toolBarsList, PartitionType.NavigateCondition(10010));
      MenuItemFactory.NavigateTemplate(btNewBar, PartitionType.NavigateCondition(10035));
      ConditionHelper.NavigateCondition(btNewBar, PartitionType.NavigateCondition(10052));
      MenuItemFactory.NavigateTemplate(btDeleteBar, PartitionType.NavigateCondition(10071));
      ConditionHelper.NavigateCondition(btDeleteBar, PartitionType.NavigateCondition(10094));
      MenuItemFactory.NavigateTemplate(lbDescription, PartitionType.NavigateCondition(10111));
      AssemblyInvoker.NavigateTemplate(lbDescription, new Size(QueueInfo.NavigateCondition(11088), QueueInfo.NavigateCondition(11092)));
      PackageSite.NavigateCondition(FileLoader.NavigateCondition(lbCommands), QueueScope.NavigateCondition());
      ClientFactory.NavigateCondition(ActivityStream.NavigateCondition(FileLoader.NavigateCondition(lbCommands)), QueueInfo.NavigateCondition(11096) != 0);
      MenuItemFactory.NavigateTemplate(lbCommands, PartitionType.NavigateCondition(10138));
      MenuItemFactory.NavigateTemplate(lbCategories, PartitionType.NavigateCondition(10159));
      MenuItemFactory.NavigateTemplate(cbOptionsShowFullMenus, PartitionType.NavigateCondition(10184));
      OptionsEditor.NavigateCondition(WindowQueue.NavigateCondition(cbOptionsShowFullMenus), PartitionType.NavigateCondition(10229));
      MenuItemFactory.NavigateTemplate(cbOptions_showFullMenusAfterDelay, PartitionType.NavigateCondition(10286));
      OptionsEditor.NavigateCondition(WindowQueue.NavigateCondition(cbOptions_showFullMenusAfterDelay), PartitionType.NavigateCondition(10353));
      AssemblyInvoker.NavigateTemplate(cbOptions_showFullMenusAfterDelay, new Size(QueueInfo.NavigateCondition(11100), QueueInfo.NavigateCondition(11104)));
      MenuItemFactory.NavigateTemplate(btOptions_Reset, PartitionType.NavigateCondition(10436));
      AssemblyInvoker.NavigateTemplate(btOptions_Reset, new Size(QueueInfo.NavigateCondition(11108), QueueInfo.NavigateCondition(11112)));
      ConditionHelper.NavigateCondition(btOptions_Reset, PartitionType.NavigateCondition(10467));
      MenuItemFactory.NavigateTemplate(cbOptions_showTips, PartitionType.NavigateCondition(10592));
      OptionsEditor.NavigateCondition(WindowQueue.NavigateCondition(cbOptions_showTips), PartitionType.NavigateCondition(10629));
      MenuItemFactory.NavigateTemplate(cbOptions_ShowShortcutInTips, PartitionType.NavigateCondition(10684));
      OptionsEditor.NavigateCondition(WindowQueue.NavigateCondition(cbOptions_ShowShortcutInTips), PartitionType.NavigateCondition(10741));
      AssemblyInvoker.NavigateTemplate(cbOptions_ShowShortcutInTips, new Size(QueueInfo.NavigateCondition(11116), QueueInfo.NavigateCondition(11120)));
      MenuItemFactory.NavigateTemplate(lbDescCaption, PartitionType.NavigateCondition(10854));
      AssemblyInvoker.NavigateTemplate(lbDescCaption, new Size(QueueInfo.NavigateCondition(11124), QueueInfo.NavigateCondition(11128)));
      ConditionHelper.NavigateCondition(lbDescCaption, PartitionType.NavigateCondition(10881));
      MenuItemFactory.NavigateTemplate(lbOptions_Other, PartitionType.NavigateCondition(10904));
      ConditionHelper.NavigateCondition(lbOptions_Other, PartitionType.NavigateCondition(10935));
      MenuItemFactory.NavigateTemplate(lbOptions_PCaption, PartitionType.NavigateCondition(10946));
      AssemblyInvoker.NavigateTemplate(lbOptions_PCaption, new Size(QueueInfo.NavigateCondition(11132), QueueInfo.NavigateCondition(11136)));
      ConditionHelper.NavigateCondition(lbOptions_PCaption, PartitionType.NavigateCondition(10983));
      MenuItemFactory.NavigateTemplate(tabControl, PartitionType.NavigateCondition(11070));
      PaneScope.NavigateCondition(lbCategoriesCaption, new Point(QueueInfo.NavigateCondition(11140), QueueInfo.NavigateCondition(11144)));
      MenuItemFactory.NavigateTemplate(lbCategoriesCaption, PartitionType.NavigateCondition(11091));
      ConditionHelper.NavigateCondition(lbCategoriesCaption, PartitionType.NavigateCondition(11130));
      PaneScope.NavigateCondition(lbCommandsCaption, new Point(QueueInfo.NavigateCondition(11148), QueueInfo.NavigateCondition(11152)));
      MenuItemFactory.NavigateTemplate(lbCommandsCaption, PartitionType.NavigateCondition(11153));
      ConditionHelper.NavigateCondition(lbCommandsCaption, PartitionType.NavigateCondition(11188));
      MenuItemFactory.NavigateTemplate(lbToolbarCaption, PartitionType.NavigateCondition(11207));
      ConditionHelper.NavigateCondition(lbToolbarCaption, PartitionType.NavigateCondition(11240));
      AssemblyInvoker.NavigateTemplate(lbToolbarCaption, new Size(QueueInfo.NavigateCondition(11156), QueueInfo.NavigateCondition(11160)));
      PaneScope.NavigateCondition(lbDivider3, new Point(QueueInfo.NavigateCondition(11164), QueueInfo.NavigateCondition(11168)));
      MenuItemFactory.NavigateTemplate(lbDivider3, PartitionType.NavigateCondition(11287));
      AssemblyInvoker.NavigateTemplate(lbDivider3, new Size(QueueInfo.NavigateCondition(11172), QueueInfo.NavigateCondition(11176)));
      MenuItemFactory.NavigateTemplate(btResetBar, PartitionType.NavigateCondition(11308));
      ConditionHelper.NavigateCondition(btResetBar, PartitionType.NavigateCondition(11329));
      MenuItemFactory.NavigateTemplate(lbNBDlgCaption, PartitionType.NavigateCondition(11356));
      MenuItemFactory.NavigateTemplate(tbNBDlgName, PartitionType.NavigateCondition(11385));
      MenuItemFactory.NavigateTemplate(btNBDlgCancel, PartitionType.NavigateCondition(11408));
      MenuItemFactory.NavigateTemplate(btNBDlgOk, PartitionType.NavigateCondition(11435));
      MenuItemFactory.NavigateTemplate(pnlNBDlg, PartitionType.NavigateCondition(11454));
      MenuItemFactory.NavigateTemplate(btRenameBar, PartitionType.NavigateCondition(11471));
      ConditionHelper.NavigateCondition(btRenameBar, PartitionType.NavigateCondition(11494));
      MenuItemFactory.NavigateTemplate(cbOptions_largeIcons, PartitionType.NavigateCondition(11519));
      OptionsEditor.NavigateCondition(WindowQueue.NavigateCondition(cbOptions_largeIcons), PartitionType.NavigateCondition(11560));
      MenuItemFactory.NavigateTemplate(lbOptions_MenuAnimation, PartitionType.NavigateCondition(11587));
      AssemblyInvoker.NavigateTemplate(lbOptions_MenuAnimation, new Size(QueueInfo.NavigateCondition(11180), QueueInfo.NavigateCondition(11184)));
      ConditionHelper.NavigateCondition(lbOptions_MenuAnimation, PartitionType.NavigateCondition(11634));
      PaneScope.NavigateCondition(cbOptions_MenuAnimation, new Point(QueueInfo.NavigateCondition(11188), QueueInfo.NavigateCondition(11192)));
      MenuItemFactory.NavigateTemplate(cbOptions_MenuAnimation, PartitionType.NavigateCondition(11669));
      AssemblyInvoker.NavigateTemplate(cbOptions_MenuAnimation, new Size(QueueInfo.NavigateCondition(11196), QueueInfo.NavigateCondition(11200)));
      MenuItemFactory.NavigateCondition(this, PartitionType.NavigateCondition(11716));
      DirectoryTree.NavigateCondition(toolBarsList);
      DirectoryTree.NavigateCondition(lbCommands);
      DirectoryTree.NavigateCondition(lbCategories);
      DirectoryTree.NavigateCondition(WindowQueue.NavigateCondition(cbOptionsShowFullMenus));
      DirectoryTree.NavigateCondition(WindowQueue.NavigateCondition(cbOptions_showFullMenusAfterDelay));
      DirectoryTree.NavigateCondition(WindowQueue.NavigateCondition(cbOptions_showTips));
      DirectoryTree.NavigateCondition(WindowQueue.NavigateCondition(cbOptions_ShowShortcutInTips));
      DirectoryTree.NavigateCondition(tabControl);
      DirectoryTree.NavigateCondition(ProjectStream.NavigateTemplate(tbNBDlgName));
      DirectoryTree.NavigateCondition(WindowQueue.NavigateCondition(cbOptions_largeIcons));
      DirectoryTree.NavigateCondition(ResourceEventArgs.NavigateCondition(cbOptions_MenuAnimation));
    }
  }
}
