/*
 * Keeps one shared instance in Current, set by each constructor or lazily by Init, plus a strings
 * object built when the type initializes.
 */
using System;
using BaseLibNet2020;


namespace TeltaZo
{
    public class SirioGlobal
    {
        public static SirioGlobal Current;


        public SirioGlobal()
        {
            Current = this;
            TreeNodeOptions.NavigateCondition(strings);
        }

        public static TeltaZo.Resources.LanguageClass strings = Memory.NavigateCondition();

        public static void Init()
        {
            if (Current == null)
                Current = ContextCollection.NavigateCondition();
        }

        
        public virtual string GoogleApiKey
        {
            get
            {
                // Null unless a subclass overrides it.
                return null;
            }
        }

    }




}
