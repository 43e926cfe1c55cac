namespace WindowsRun
{
    /// <summary>
    /// One hardware value looked up through WMI: the class group (Campo), the property searched
    /// (Searchproperty), the Name of the object found (Gruppo) and the value read (Valore).
    /// </summary>
    public class HWinfo
    {
        public string Campo = "";
        public string Searchproperty = "";
        public string Gruppo = "";
        public string Valore = "";
    }
}
