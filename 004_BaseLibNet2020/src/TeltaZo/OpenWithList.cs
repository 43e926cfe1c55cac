/*
 * Builds a fixed array of paths from the given ones: each input is wrapped in a FileInfo and
 * passed through NetworkContext, and the result goes into a list that ConditionProvider turns into
 * the readonly List.
 */
using System.Collections.Generic;
using System.IO;
using BaseLibNet2020;

namespace TeltaZo
{
    public class OpenWithList
    {
        public readonly string[] List;

        public OpenWithList(string[] openWithPaths)
        {
            var paths = new List<string>();

            FileInfo file;
            for (int i = QueueInfo.NavigateCondition(7076); i < MethodEventArgs.NavigateCondition(openWithPaths); i += QueueInfo.NavigateCondition(7080))
            {
                file = new FileInfo(openWithPaths[i]);
                FileScope.NavigateCondition(paths, NetworkContext.NavigateCondition(file));
            }

            List = ConditionProvider.NavigateCondition(paths);
        }
    }
}
