namespace BaseLibNet2020 {
    /// <summary>
    ///   Classe di risorse fortemente tipizzata per la ricerca di stringhe localizzate e così via.
    /// </summary>
    // Questa classe è stata generata automaticamente dalla classe StronglyTypedResourceBuilder.
    // tramite uno strumento quale ResGen o Visual Studio.
    // Per aggiungere o rimuovere un membro, modificare il file con estensione ResX ed eseguire nuovamente ResGen
    // con l'opzione /str oppure ricompilare il progetto VS.
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    internal class DiskTable {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode", Justification="La proprietà viene usata da Visual Studio tramite debug.")]
        internal DiskTable() {
        }
        
        /// <summary>
        ///   Restituisce l'istanza di ResourceManager nella cache utilizzata da questa classe.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    resourceMan = MenuType.NavigateCondition(PartitionType.NavigateCondition(7496), DiskScope.NavigateCondition(ClientStream.NavigateCondition(ConnectionInfo.NavigateCondition())));
                }
                return resourceMan;
            }
        }
        
        /// <summary>
        ///   Esegue l'overload della proprietà CurrentUICulture del thread corrente per tutte le
        ///   ricerche di risorse eseguite utilizzando questa classe di risorse fortemente tipizzata.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Globalization.CultureInfo Culture {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }
        
        /// <summary>
        ///   Recupera una bitmap localizzata.
        /// </summary>
        internal static System.Drawing.Bitmap ExpandLess20 {
            get {
                return Assembly.NavigateCondition(ContextLoader.NavigateCondition(BuilderStream.NavigateCondition(), PartitionType.NavigateCondition(7555), resourceCulture));
            }
        }
        
        /// <summary>
        ///   Recupera una bitmap localizzata.
        /// </summary>
        internal static System.Drawing.Bitmap ExpandMore20 {
            get {
                return Assembly.NavigateCondition(ContextLoader.NavigateCondition(BuilderStream.NavigateCondition(), PartitionType.NavigateCondition(7580), resourceCulture));
            }
        }
        
        /// <summary>
        ///   Cerca una stringa localizzata.
        /// </summary>
        internal static string String1 {
            get {
                return ActionTree.NavigateCondition(BuilderStream.NavigateCondition(), PartitionType.NavigateCondition(7605), resourceCulture);
            }
        }
    }
}
