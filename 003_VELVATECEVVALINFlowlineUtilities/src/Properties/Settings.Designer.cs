namespace VELVATEC.EVVALIN.FlowlineUtilities.Properties
{
    
    
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "14.0.0.0")]
    internal sealed partial class Settings : global::System.Configuration.ApplicationSettingsBase
    {
        private static Settings defaultInstance = ((Settings)(global::System.Configuration.ApplicationSettingsBase.Synchronized(new Settings())));
        
        public static Settings Default
        {
            get
            {
                return defaultInstance;
            }
        }
        
        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("5E-06")]
        public double ConnectionTolerance
        {
            get
            {
                return ((double)(this["ConnectionTolerance"]));
            }
        }
        
        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("Meters")]
        public string ConnectionToleranceUnits
        {
            get
            {
                return ((string)(this["ConnectionToleranceUnits"]));
            }
        }
        
        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("REACHCODE")]
        public string Field_Reachcode
        {
            get
            {
                return ((string)(this["Field_Reachcode"]));
            }
        }
        
        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("NHDFEATURETOMETADATA")]
        public string Table_NHDFeatureToMetadata
        {
            get
            {
                return ((string)(this["Table_NHDFeatureToMetadata"]));
            }
        }
        
        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute(@"NHDREACHCODEMAINTENANCE")]
        public string Table_NHDReachcodeMaintenance
        {
            get
            {
                return ((string)(this["Table_NHDReachcodeMaintenance"]));
            }
        }
        
        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("REACHSMDATE")]
        public string Field_ReachSMDate
        {
            get
            {
                return ((string)(this["Field_ReachSMDate"]));
            }
        }
        
        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("OBJECTID")]
        public string Field_ObjectID
        {
            get
            {
                return ((string)(this["Field_ObjectID"]));
            }
        }
        
        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("FDATE")]
        public string Field_FDate
        {
            get
            {
                return ((string)(this["Field_FDate"]));
            }
        }
        
        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("PERMANENT_IDENTIFIER")]
        public string Field_PermID
        {
            get
            {
                return ((string)(this["Field_PermID"]));
            }
        }
        
        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("META_PROCESSID")]
        public string Field_MetaProcID
        {
            get
            {
                return ((string)(this["Field_MetaProcID"]));
            }
        }
        
        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("RESOLUTION")]
        public string Field_Resolution
        {
            get
            {
                return ((string)(this["Field_Resolution"]));
            }
        }
        
        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("0.000002")]
        public decimal SearchDistanceMinimum_DD
        {
            get
            {
                return ((decimal)(this["SearchDistanceMinimum_DD"]));
            }
        }
        
        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("4")]
        public double ConnectionSearchTolerance
        {
            get
            {
                return ((double)(this["ConnectionSearchTolerance"]));
            }
        }
    }
}
