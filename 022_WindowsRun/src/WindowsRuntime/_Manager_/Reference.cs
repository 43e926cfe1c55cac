namespace WindowsRuntime._Manager_ {
    using System;
    using System.Diagnostics;
    using System.Web.Services;
    using System.ComponentModel;
    using System.Xml.Serialization;
    
    
    [System.SerializableAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.18020")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://tempuri.org/")]
    public partial class DataSetData {
        
        private DataTableInfo[] tablesField;
        
        private string dataXMLField;
        
        public DataTableInfo[] Tables {
            get {
                return this.tablesField;
            }
            set {
                this.tablesField = value;
            }
        }
        
        public string DataXML {
            get {
                return this.dataXMLField;
            }
            set {
                this.dataXMLField = value;
            }
        }
    }
    
    [System.SerializableAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.18020")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://tempuri.org/")]
    public partial class DataTableInfo {
        
        private string tableNameField;
        
        private DataColumnInfo[] columnsField;
        
        public string TableName {
            get {
                return this.tableNameField;
            }
            set {
                this.tableNameField = value;
            }
        }
        
        public DataColumnInfo[] Columns {
            get {
                return this.columnsField;
            }
            set {
                this.columnsField = value;
            }
        }
    }
    
    [System.SerializableAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.18020")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://tempuri.org/")]
    public partial class View_AssetInfoUserObj {
        
        private int canUpdateField;
        
        private int addonCodeField;
        
        private System.DateTime dataAttivazioneField;
        
        private string descriptionField;
        
        private string emailField;
        
        private int enabledField;
        
        private System.DateTime endUseDateField;
        
        private string featuresDescriptionField;
        
        private long idAssetField;
        
        private long idAssetInfoField;
        
        private long idAssetSWField;
        
        private long idConsumingField;
        
        private long idFeaturesLockField;
        
        private long idhardwareLockField;
        
        private long idModulesField;
        
        private long idModulesFeaturesField;
        
        private long idMultilicenseField;
        
        private long idServiceField;
        
        private long idTemporalLicenseField;
        
        private long idUserGSField;
        
        private System.DateTime lastUpdateField;
        
        private System.DateTime leaseDateField;
        
        private string passwordField;
        
        private string softwareField;
        
        private System.DateTime updateAllowField;
        
        private string usernameField;
        
        private int versionCodeField;
        
        public int CanUpdate {
            get {
                return this.canUpdateField;
            }
            set {
                this.canUpdateField = value;
            }
        }
        
        public int AddonCode {
            get {
                return this.addonCodeField;
            }
            set {
                this.addonCodeField = value;
            }
        }
        
        public System.DateTime DataAttivazione {
            get {
                return this.dataAttivazioneField;
            }
            set {
                this.dataAttivazioneField = value;
            }
        }
        
        public string Description {
            get {
                return this.descriptionField;
            }
            set {
                this.descriptionField = value;
            }
        }
        
        public string Email {
            get {
                return this.emailField;
            }
            set {
                this.emailField = value;
            }
        }
        
        public int Enabled {
            get {
                return this.enabledField;
            }
            set {
                this.enabledField = value;
            }
        }
        
        public System.DateTime EndUseDate {
            get {
                return this.endUseDateField;
            }
            set {
                this.endUseDateField = value;
            }
        }
        
        public string FeaturesDescription {
            get {
                return this.featuresDescriptionField;
            }
            set {
                this.featuresDescriptionField = value;
            }
        }
        
        public long IdAsset {
            get {
                return this.idAssetField;
            }
            set {
                this.idAssetField = value;
            }
        }
        
        public long IdAssetInfo {
            get {
                return this.idAssetInfoField;
            }
            set {
                this.idAssetInfoField = value;
            }
        }
        
        public long IdAssetSW {
            get {
                return this.idAssetSWField;
            }
            set {
                this.idAssetSWField = value;
            }
        }
        
        public long IdConsuming {
            get {
                return this.idConsumingField;
            }
            set {
                this.idConsumingField = value;
            }
        }
        
        public long IdFeaturesLock {
            get {
                return this.idFeaturesLockField;
            }
            set {
                this.idFeaturesLockField = value;
            }
        }
        
        public long IdhardwareLock {
            get {
                return this.idhardwareLockField;
            }
            set {
                this.idhardwareLockField = value;
            }
        }
        
        public long IdModules {
            get {
                return this.idModulesField;
            }
            set {
                this.idModulesField = value;
            }
        }
        
        public long IdModulesFeatures {
            get {
                return this.idModulesFeaturesField;
            }
            set {
                this.idModulesFeaturesField = value;
            }
        }
        
        public long IdMultilicense {
            get {
                return this.idMultilicenseField;
            }
            set {
                this.idMultilicenseField = value;
            }
        }
        
        public long IdService {
            get {
                return this.idServiceField;
            }
            set {
                this.idServiceField = value;
            }
        }
        
        public long IdTemporalLicense {
            get {
                return this.idTemporalLicenseField;
            }
            set {
                this.idTemporalLicenseField = value;
            }
        }
        
        public long IdUserGS {
            get {
                return this.idUserGSField;
            }
            set {
                this.idUserGSField = value;
            }
        }
        
        public System.DateTime LastUpdate {
            get {
                return this.lastUpdateField;
            }
            set {
                this.lastUpdateField = value;
            }
        }
        
        public System.DateTime LeaseDate {
            get {
                return this.leaseDateField;
            }
            set {
                this.leaseDateField = value;
            }
        }
        
        public string Password {
            get {
                return this.passwordField;
            }
            set {
                this.passwordField = value;
            }
        }
        
        public string Software {
            get {
                return this.softwareField;
            }
            set {
                this.softwareField = value;
            }
        }
        
        public System.DateTime UpdateAllow {
            get {
                return this.updateAllowField;
            }
            set {
                this.updateAllowField = value;
            }
        }
        
        public string Username {
            get {
                return this.usernameField;
            }
            set {
                this.usernameField = value;
            }
        }
        
        public int VersionCode {
            get {
                return this.versionCodeField;
            }
            set {
                this.versionCodeField = value;
            }
        }
    }
    
    [System.SerializableAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.18020")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://tempuri.org/")]
    public partial class ModulesFeatures {
        
        private long idrecordField;
        
        private long idModuleFeatureField;
        
        private string featuresDescriptionField;
        
        private System.Nullable<int> addonCodeField;
        
        private System.Nullable<System.DateTime> updateAllowField;
        
        private System.Nullable<System.DateTime> endUseDateField;
        
        private Modules[] modulesField;
        
        public long idrecord {
            get {
                return this.idrecordField;
            }
            set {
                this.idrecordField = value;
            }
        }
        
        public long idModuleFeature {
            get {
                return this.idModuleFeatureField;
            }
            set {
                this.idModuleFeatureField = value;
            }
        }
        
        public string FeaturesDescription {
            get {
                return this.featuresDescriptionField;
            }
            set {
                this.featuresDescriptionField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> AddonCode {
            get {
                return this.addonCodeField;
            }
            set {
                this.addonCodeField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<System.DateTime> UpdateAllow {
            get {
                return this.updateAllowField;
            }
            set {
                this.updateAllowField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<System.DateTime> EndUseDate {
            get {
                return this.endUseDateField;
            }
            set {
                this.endUseDateField = value;
            }
        }
        
        public Modules[] Modules {
            get {
                return this.modulesField;
            }
            set {
                this.modulesField = value;
            }
        }
    }
    
    [System.SerializableAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.18020")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://tempuri.org/")]
    public partial class Modules {
        
        private long idrecordField;
        
        private System.Nullable<long> idUsersGSField;
        
        private string softwareField;
        
        private string descriptionField;
        
        private System.Nullable<int> canUpdateField;
        
        private System.Nullable<System.DateTime> leaseDateField;
        
        private System.Nullable<long> idAssetSWField;
        
        private System.Nullable<int> versionCodeField;
        
        private System.Nullable<long> idModuleFeaturesField;
        
        private UsersGS usersGSField;
        
        private AssetSW assetSWField;
        
        private ModulesFeatures modulesFeaturesField;
        
        public long idrecord {
            get {
                return this.idrecordField;
            }
            set {
                this.idrecordField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<long> idUsersGS {
            get {
                return this.idUsersGSField;
            }
            set {
                this.idUsersGSField = value;
            }
        }
        
        public string Software {
            get {
                return this.softwareField;
            }
            set {
                this.softwareField = value;
            }
        }
        
        public string Description {
            get {
                return this.descriptionField;
            }
            set {
                this.descriptionField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> CanUpdate {
            get {
                return this.canUpdateField;
            }
            set {
                this.canUpdateField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<System.DateTime> LeaseDate {
            get {
                return this.leaseDateField;
            }
            set {
                this.leaseDateField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<long> idAssetSW {
            get {
                return this.idAssetSWField;
            }
            set {
                this.idAssetSWField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> VersionCode {
            get {
                return this.versionCodeField;
            }
            set {
                this.versionCodeField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<long> idModuleFeatures {
            get {
                return this.idModuleFeaturesField;
            }
            set {
                this.idModuleFeaturesField = value;
            }
        }
        
        public UsersGS UsersGS {
            get {
                return this.usersGSField;
            }
            set {
                this.usersGSField = value;
            }
        }
        
        public AssetSW AssetSW {
            get {
                return this.assetSWField;
            }
            set {
                this.assetSWField = value;
            }
        }
        
        public ModulesFeatures ModulesFeatures {
            get {
                return this.modulesFeaturesField;
            }
            set {
                this.modulesFeaturesField = value;
            }
        }
    }
    
    [System.SerializableAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.18020")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://tempuri.org/")]
    public partial class UsersGS {
        
        private long idrecordField;
        
        private string usernameField;
        
        private string passwordField;
        
        private string emailField;
        
        private string tokenField;
        
        private System.Nullable<System.DateTime> lastUpdateField;
        
        private string userTypeField;
        
        private System.Nullable<int> enabledField;
        
        private System.Nullable<long> idAssetField;
        
        private Modules[] modulesField;
        
        public long idrecord {
            get {
                return this.idrecordField;
            }
            set {
                this.idrecordField = value;
            }
        }
        
        public string username {
            get {
                return this.usernameField;
            }
            set {
                this.usernameField = value;
            }
        }
        
        public string password {
            get {
                return this.passwordField;
            }
            set {
                this.passwordField = value;
            }
        }
        
        public string email {
            get {
                return this.emailField;
            }
            set {
                this.emailField = value;
            }
        }
        
        public string Token {
            get {
                return this.tokenField;
            }
            set {
                this.tokenField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<System.DateTime> LastUpdate {
            get {
                return this.lastUpdateField;
            }
            set {
                this.lastUpdateField = value;
            }
        }
        
        public string UserType {
            get {
                return this.userTypeField;
            }
            set {
                this.userTypeField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> Enabled {
            get {
                return this.enabledField;
            }
            set {
                this.enabledField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<long> idAsset {
            get {
                return this.idAssetField;
            }
            set {
                this.idAssetField = value;
            }
        }
        
        public Modules[] Modules {
            get {
                return this.modulesField;
            }
            set {
                this.modulesField = value;
            }
        }
    }
    
    [System.SerializableAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.18020")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://tempuri.org/")]
    public partial class AssetSW {
        
        private long idAssetField;
        
        private System.Nullable<System.DateTime> dataAttivazioneField;
        
        private System.Nullable<int> isTemporalLicenseField;
        
        private System.Nullable<int> isMultilicenseField;
        
        private System.Nullable<int> isHardwareLockField;
        
        private System.Nullable<int> isConsumingField;
        
        private System.Nullable<int> isServiceField;
        
        private System.Nullable<int> isFeaturesLockField;
        
        private System.Nullable<int> isOnlyOnlineField;
        
        private System.Nullable<long> idLicenseField;
        
        private Modules[] modulesField;
        
        private Multilicense[] multilicenseField;
        
        private Consuming[] consumingField;
        
        private Service[] serviceField;
        
        private TemporalLicense[] temporalLicenseField;
        
        private HardwareLock[] hardwareLockField;
        
        private FeaturesLock[] featuresLockField;
        
        private AssetInfo[] assetInfoField;
        
        public long idAsset {
            get {
                return this.idAssetField;
            }
            set {
                this.idAssetField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<System.DateTime> DataAttivazione {
            get {
                return this.dataAttivazioneField;
            }
            set {
                this.dataAttivazioneField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> isTemporalLicense {
            get {
                return this.isTemporalLicenseField;
            }
            set {
                this.isTemporalLicenseField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> isMultilicense {
            get {
                return this.isMultilicenseField;
            }
            set {
                this.isMultilicenseField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> isHardwareLock {
            get {
                return this.isHardwareLockField;
            }
            set {
                this.isHardwareLockField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> isConsuming {
            get {
                return this.isConsumingField;
            }
            set {
                this.isConsumingField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> isService {
            get {
                return this.isServiceField;
            }
            set {
                this.isServiceField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> isFeaturesLock {
            get {
                return this.isFeaturesLockField;
            }
            set {
                this.isFeaturesLockField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> isOnlyOnline {
            get {
                return this.isOnlyOnlineField;
            }
            set {
                this.isOnlyOnlineField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<long> idLicense {
            get {
                return this.idLicenseField;
            }
            set {
                this.idLicenseField = value;
            }
        }
        
        public Modules[] Modules {
            get {
                return this.modulesField;
            }
            set {
                this.modulesField = value;
            }
        }
        
        public Multilicense[] Multilicense {
            get {
                return this.multilicenseField;
            }
            set {
                this.multilicenseField = value;
            }
        }
        
        public Consuming[] Consuming {
            get {
                return this.consumingField;
            }
            set {
                this.consumingField = value;
            }
        }
        
        public Service[] Service {
            get {
                return this.serviceField;
            }
            set {
                this.serviceField = value;
            }
        }
        
        public TemporalLicense[] TemporalLicense {
            get {
                return this.temporalLicenseField;
            }
            set {
                this.temporalLicenseField = value;
            }
        }
        
        public HardwareLock[] HardwareLock {
            get {
                return this.hardwareLockField;
            }
            set {
                this.hardwareLockField = value;
            }
        }
        
        public FeaturesLock[] FeaturesLock {
            get {
                return this.featuresLockField;
            }
            set {
                this.featuresLockField = value;
            }
        }
        
        public AssetInfo[] AssetInfo {
            get {
                return this.assetInfoField;
            }
            set {
                this.assetInfoField = value;
            }
        }
    }
    
    [System.SerializableAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.18020")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://tempuri.org/")]
    public partial class Multilicense {
        
        private long idrecordField;
        
        private System.Nullable<long> idAssetField;
        
        private System.Nullable<int> numberOfInstallationsField;
        
        private System.Nullable<int> numberOfUsersField;
        
        private AssetSW assetSWField;
        
        public long idrecord {
            get {
                return this.idrecordField;
            }
            set {
                this.idrecordField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<long> idAsset {
            get {
                return this.idAssetField;
            }
            set {
                this.idAssetField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> NumberOfInstallations {
            get {
                return this.numberOfInstallationsField;
            }
            set {
                this.numberOfInstallationsField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> NumberOfUsers {
            get {
                return this.numberOfUsersField;
            }
            set {
                this.numberOfUsersField = value;
            }
        }
        
        public AssetSW AssetSW {
            get {
                return this.assetSWField;
            }
            set {
                this.assetSWField = value;
            }
        }
    }
    
    [System.SerializableAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.18020")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://tempuri.org/")]
    public partial class Consuming {
        
        private long idrecordField;
        
        private System.Nullable<long> idAssetField;
        
        private System.Nullable<int> numberLaunchField;
        
        private System.Nullable<int> maxNumberLaunchField;
        
        private System.Nullable<System.DateTime> dateNextInqueryField;
        
        private System.Nullable<System.DateTime> lastUpdateField;
        
        private AssetSW assetSWField;
        
        public long idrecord {
            get {
                return this.idrecordField;
            }
            set {
                this.idrecordField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<long> idAsset {
            get {
                return this.idAssetField;
            }
            set {
                this.idAssetField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> NumberLaunch {
            get {
                return this.numberLaunchField;
            }
            set {
                this.numberLaunchField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> MaxNumberLaunch {
            get {
                return this.maxNumberLaunchField;
            }
            set {
                this.maxNumberLaunchField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<System.DateTime> DateNextInquery {
            get {
                return this.dateNextInqueryField;
            }
            set {
                this.dateNextInqueryField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<System.DateTime> LastUpdate {
            get {
                return this.lastUpdateField;
            }
            set {
                this.lastUpdateField = value;
            }
        }
        
        public AssetSW AssetSW {
            get {
                return this.assetSWField;
            }
            set {
                this.assetSWField = value;
            }
        }
    }
    
    [System.SerializableAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.18020")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://tempuri.org/")]
    public partial class Service {
        
        private long idrecordField;
        
        private System.Nullable<long> idAssetField;
        
        private System.Nullable<int> isCloudServiceField;
        
        private System.Nullable<int> isOnDemandInstallationField;
        
        private System.Nullable<System.DateTime> contractStartDateField;
        
        private System.Nullable<System.DateTime> contractEndDateField;
        
        private string contractTypeField;
        
        private AssetSW assetSWField;
        
        public long idrecord {
            get {
                return this.idrecordField;
            }
            set {
                this.idrecordField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<long> idAsset {
            get {
                return this.idAssetField;
            }
            set {
                this.idAssetField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> isCloudService {
            get {
                return this.isCloudServiceField;
            }
            set {
                this.isCloudServiceField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> isOnDemandInstallation {
            get {
                return this.isOnDemandInstallationField;
            }
            set {
                this.isOnDemandInstallationField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<System.DateTime> ContractStartDate {
            get {
                return this.contractStartDateField;
            }
            set {
                this.contractStartDateField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<System.DateTime> ContractEndDate {
            get {
                return this.contractEndDateField;
            }
            set {
                this.contractEndDateField = value;
            }
        }
        
        public string ContractType {
            get {
                return this.contractTypeField;
            }
            set {
                this.contractTypeField = value;
            }
        }
        
        public AssetSW AssetSW {
            get {
                return this.assetSWField;
            }
            set {
                this.assetSWField = value;
            }
        }
    }
    
    [System.SerializableAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.18020")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://tempuri.org/")]
    public partial class TemporalLicense {
        
        private long idrecordField;
        
        private long idAssetField;
        
        private System.Nullable<System.DateTime> dateStartField;
        
        private System.Nullable<System.DateTime> dateEndField;
        
        private AssetSW assetSWField;
        
        public long idrecord {
            get {
                return this.idrecordField;
            }
            set {
                this.idrecordField = value;
            }
        }
        
        public long idAsset {
            get {
                return this.idAssetField;
            }
            set {
                this.idAssetField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<System.DateTime> DateStart {
            get {
                return this.dateStartField;
            }
            set {
                this.dateStartField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<System.DateTime> DateEnd {
            get {
                return this.dateEndField;
            }
            set {
                this.dateEndField = value;
            }
        }
        
        public AssetSW AssetSW {
            get {
                return this.assetSWField;
            }
            set {
                this.assetSWField = value;
            }
        }
    }
    
    [System.SerializableAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.18020")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://tempuri.org/")]
    public partial class HardwareLock {
        
        private long idrecordField;
        
        private System.Nullable<long> idAssetField;
        
        private string cPUidField;
        
        private string mACNetworkInterfaceField;
        
        private string hWSerialNumberField;
        
        private AssetSW assetSWField;
        
        public long idrecord {
            get {
                return this.idrecordField;
            }
            set {
                this.idrecordField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<long> idAsset {
            get {
                return this.idAssetField;
            }
            set {
                this.idAssetField = value;
            }
        }
        
        public string CPUid {
            get {
                return this.cPUidField;
            }
            set {
                this.cPUidField = value;
            }
        }
        
        public string MACNetworkInterface {
            get {
                return this.mACNetworkInterfaceField;
            }
            set {
                this.mACNetworkInterfaceField = value;
            }
        }
        
        public string HWSerialNumber {
            get {
                return this.hWSerialNumberField;
            }
            set {
                this.hWSerialNumberField = value;
            }
        }
        
        public AssetSW AssetSW {
            get {
                return this.assetSWField;
            }
            set {
                this.assetSWField = value;
            }
        }
    }
}
