/*
 * Exposes one static LanguageClassCommon instance shared by code in this assembly.
 */
namespace BelleLio
{
    internal static class CommonLanguage
    {
        public static TeltaZo.Resources.LanguageClassCommon Language = new TeltaZo.Resources.LanguageClassCommon();
    }
}
