/*
 * Supplies the texts for DevExpress bar menus: it swaps in EmulatorEventArgs as the customization
 * control and returns its own text for seventeen bar string ids, while every other id goes to the
 * base localizer.
 */
using DevExpress.XtraBars.Customization;
using DevExpress.XtraBars.Localization;

namespace BaseLibNet2020
{
  internal class ClientTree : BarLocalizer
  {
    public ClientTree() { }

    /// <summary>
    /// Overriding this makes the localizer hand out an EmulatorEventArgs as its customization
    /// control, with a new instance on each call.
    /// </summary>
    protected override CustomizationControl CreateCustomizationControl() =>
      new EmulatorEventArgs();

    public override string GetLocalizedString(BarString id)
    {
      // Ids are rebased against an offset so the cases count from zero. Ids that are not listed,
      // including 1 and 6, fall to the default and return the base text.
      switch ((int)id - QueueInfo.NavigateCondition(11052))
      {
        // Each case maps one rebased id to a text fetched by number, and the switch matches on
        // value, so the order of the cases does not matter.
        case 0: return PartitionType.NavigateCondition(8827);
        case 5: return PartitionType.NavigateCondition(8882);
        case 12: return PartitionType.NavigateCondition(8913);
        case 16: return PartitionType.NavigateCondition(8948);
        case 14: return PartitionType.NavigateCondition(8971);
        case 18: return PartitionType.NavigateCondition(8986);
        case 15: return PartitionType.NavigateCondition(9001);
        case 13: return PartitionType.NavigateCondition(9024);
        case 17: return PartitionType.NavigateCondition(9051);
        case 9: return PartitionType.NavigateCondition(9074);
        case 10: return PartitionType.NavigateCondition(9129);
        case 11: return PartitionType.NavigateCondition(9166);
        case 2: return PartitionType.NavigateCondition(9227);
        case 3: return PartitionType.NavigateCondition(9361);
        case 4: return PartitionType.NavigateCondition(9424);
        case 7: return PartitionType.NavigateCondition(9489);
        case 8: return PartitionType.NavigateCondition(9785);
        default: return base.GetLocalizedString(id);
      }
    }
  }
}
