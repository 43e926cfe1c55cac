// Stand-in for UnitsNET's displacement units. frmAUPushoverSet passes Displacement.cm as the last
// argument of UnitsControl.Assign, which takes the number of significant digits shown; cm gives the
// 6 digits that the other Assign calls of the program use.
namespace UnitsNET.UnitsNet.Units
{
    public enum Displacement
    {
        cm = 6
    }
}
