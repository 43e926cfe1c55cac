using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Windows;

// Informazioni generali relative all'assembly dipendono dal seguente
// set di attributi. Modificare i valori di questi attributi per modificare le informazioni
// associate a un assembly.
[assembly: AssemblyTitle("DocxMaker")]
[assembly: AssemblyDescription("")]
[assembly: AssemblyConfiguration("")]
[assembly: AssemblyCompany("")]
[assembly: AssemblyProduct("DocxMaker")]
[assembly: AssemblyCopyright("Copyright ©  2025")]
[assembly: AssemblyTrademark("")]
[assembly: AssemblyCulture("")]

// Se si imposta di rendere visibili gli elementi XAML (usando x:Name) in questo assembly
// a COM, impostare su TRUE l'attributo ComVisible nel tipo.
[assembly: ComVisible(false)]

// Il GUID seguente viene utilizzato come ID nel caso in cui il progetto venga esposto a COM
[assembly: Guid("0fb38f73-f9de-4deb-bb17-fc115c860c4a")]

// Le informazioni sulla versione di un assembly consistono nei seguenti quattro valori:
//
//      Versione principale
//      Versione secondaria
//      Numero build
//      Revisione
//
[assembly: AssemblyVersion("1.0.0.0")]
[assembly: AssemblyFileVersion("1.0.0.0")]


[assembly: ThemeInfo(
    ResourceDictionaryLocation.None, //where theme specific resource dictionaries are located
                                     //(used if a resource is not found in the page,
                                     // or application resource dictionaries)
    ResourceDictionaryLocation.SourceAssembly //where the generic resource dictionary is located
                                              //(used if a resource is not found in the page,
                                              // app, or any theme specific resource dictionaries)
)]
