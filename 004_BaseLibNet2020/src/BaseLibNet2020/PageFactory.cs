/*
 * Copies a registry key tree under one parent from a source name to a target name, then passes the
 * source name on to a further step. NavigateTemplate obtains the two RegistryKey handles and
 * CopyKey walks the source recursively, copying values first and then sub-keys into the target.
 */
using Microsoft.Win32;
using System.Security.AccessControl;

namespace BaseLibNet2020
{
    class PageFactory
    {
        public bool NavigateCondition(RegistryKey parentKey, string sourceName, string targetName)
        {
            var copied = NavigateTemplate(parentKey, sourceName, targetName);
            // Runs only after the recursive copy has finished, so it sees the source tree already
            // mirrored under the target name.
            RegistryTable.NavigateCondition(parentKey, sourceName);

            // The returned flag comes from QueueInfo with a fixed argument, not from the outcome
            // of either step.
            return QueueInfo.NavigateCondition(7020) != 0;
        }

        public bool NavigateTemplate(RegistryKey parentKey, string sourceName, string targetName)
        {
            var target = TreeNodeSettings.NavigateCondition(parentKey, targetName, (RegistryKeyPermissionCheck)QueueInfo.NavigateCondition(7024));
            var source = StoreProvider.NavigateCondition(parentKey, sourceName, (RegistryKeyPermissionCheck)QueueInfo.NavigateCondition(7028), (RegistryRights)QueueInfo.NavigateCondition(7032));

            CopyKey(source, target);

            return QueueInfo.NavigateCondition(7036) != 0;
        }

        /// <summary>
        /// Recursion depth equals the nesting depth of the source tree; each level opens its own
        /// pair of sub-keys the same way NavigateTemplate opens the top pair.
        /// </summary>
        void CopyKey(RegistryKey source, RegistryKey target)
        {
            string[] names = PluginEditor.NavigateCondition(source);

            for (int i = QueueInfo.NavigateCondition(7040); i < MethodEventArgs.NavigateCondition(names); i += QueueInfo.NavigateCondition(7044))
            {
                var valueName = names[i];
                var value = PathInfo.NavigateCondition(source, valueName);
                RegistryValueKind kind = PathProvider.NavigateCondition(source, valueName);
                // Passing the kind read from the source keeps each value's registry type the same
                // in the target.
                VectorCollection.NavigateCondition(target, valueName, value, kind);
            }

            names = ViewSet.NavigateCondition(source);
            for (int i = QueueInfo.NavigateCondition(7048); i < MethodEventArgs.NavigateCondition(names); i += QueueInfo.NavigateCondition(7064))
            {
                var subKeyName = names[i];
                RegistryKey sourceSubKey = StoreProvider.NavigateCondition(source, subKeyName, (RegistryKeyPermissionCheck)QueueInfo.NavigateCondition(7052), (RegistryRights)QueueInfo.NavigateCondition(7056));
                RegistryKey targetSubKey = TreeNodeSettings.NavigateCondition(target, subKeyName, (RegistryKeyPermissionCheck)QueueInfo.NavigateCondition(7060));

                CopyKey(sourceSubKey, targetSubKey);
            }
        }
    }
}
