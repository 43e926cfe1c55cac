/*
 * Holds an application path that is normalized once at construction, and reports through IsValid
 * whether that path passes a check; the check is re-run on every read.
 */
using BaseLibNet2020;
using System.IO;

namespace TeltaZo
{
    public class ExecApplication
    {
        public readonly string Path;

        public ExecApplication(string appPath)
        {
            Path = PartitionOptions.NavigateCondition(appPath);
        }

        public bool IsValid
        {
            get
            {
                return ActionEditor.NavigateCondition(ActivatorOptions.NavigateCondition(Path)) ?
                    QueueInfo.NavigateCondition(7084) != 0 : QueueInfo.NavigateCondition(7088) != 0;
            }
        }
    }
}
