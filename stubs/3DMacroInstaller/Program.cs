// Stand-in for the product's installer, which cannot be had here: it installs nothing. The starter reads its file
// version (major.minor.build: the package version) and runs it with /Silent "/LOG=..."; it says that it installs
// nothing and ends with exit code 0, so the starter goes on as after an installation that placed no program.
using System;
using System.Reflection;

[assembly: AssemblyFileVersion("2020.2.0.0")]
[assembly: AssemblyVersion("2020.2.0.0")]

namespace _3DMacroInstaller
{
    internal static class Program
    {
        private static int Main(string[] args)
        {
            Console.WriteLine("3DMacroInstaller stand-in: nothing is installed (" + string.Join(" ", args) + ")");
            return 0;
        }
    }
}
