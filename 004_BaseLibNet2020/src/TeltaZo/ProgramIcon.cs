/*
 * Holds an icon path that is normalized once at construction, and checks it each time IsValid is
 * read.
 */
using BaseLibNet2020;

namespace TeltaZo
{
    public class ProgramIcon
    {
        public readonly string IconPath;

        public ProgramIcon(string iconPath)
        {
            IconPath = PartitionOptions.NavigateCondition(iconPath);
        }

        public bool IsValid
        {
            get
            {
                var iconFile = ActivatorOptions.NavigateCondition(IconPath);
                // Both checks must pass to reach the first QueueInfo result; failing either one
                // falls through to the other fixed result.
                if (ActionEditor.NavigateCondition(iconFile))
                {
                    if (DiskType.NavigateCondition(EmulatorLoader.NavigateCondition(iconFile), PartitionType.NavigateCondition(3485)))
                    {
                        return QueueInfo.NavigateCondition(7068) != 0;
                    }
                }

                return QueueInfo.NavigateCondition(7072) != 0;
            }
        }
    }
}
