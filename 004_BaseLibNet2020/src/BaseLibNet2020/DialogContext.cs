/*
 * The two converters differ in how they fail: the text-edit one uses as and returns null for a
 * wrong type, while the RibbonPage one casts and throws InvalidCastException. Both pass null
 * through as null.
 */
namespace BaseLibNet2020
{
    internal sealed class DialogContext
    {
        internal static TeltaZo.Controls.TextEdit NavigateCondition(object optionsHeader)
        {
			return optionsHeader as TeltaZo.Controls.TextEdit;
        }
    }

    internal sealed class DialogStream
    {
        internal static DevExpress.XtraBars.Ribbon.RibbonPage NavigateCondition(object optionsHeader)
        {
			return (DevExpress.XtraBars.Ribbon.RibbonPage)(optionsHeader);
        }
    }
}
