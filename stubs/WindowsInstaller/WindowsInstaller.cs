// Stand-in for the Windows Installer automation interop (msi.dll's type library: Installer, Database, View,
// Record), which can't be had here. Only the interfaces 003's installer calls; on Windows the COM object
// "WindowsInstaller.Installer" implements them. Here no such object exists, so the caller's lookup fails
// and it falls back to its default, as its code provides.
namespace WindowsInstaller
{
    public interface Record
    {
        object this[int field] { get; set; }
    }

    public interface View
    {
        void Execute(Record parameters);
        Record Fetch();
    }

    public interface Database
    {
        View OpenView(string sql);
    }

    public interface Installer
    {
        Record CreateRecord(int count);
    }
}
