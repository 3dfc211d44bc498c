namespace OptiVideoConverter {
    
    
    /// <summary>
    ///    Provides strongly-typed access to settings.
    /// </summary>
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "17.12.0.0")]
    internal sealed partial class Settings : global::System.Configuration.ApplicationSettingsBase {
        
        private static Settings defaultInstance = ((Settings)(global::System.Configuration.ApplicationSettingsBase.Synchronized(new Settings())));
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("<?xml version=\"1.0\" encoding=\"utf-16\"?>\r\n<ConfigData xmlns:xsi=\"http://www.w3.org/2001/XMLS" +
            "chema-instance\" xmlns:xsd=\"http://www.w3.org/2001/XMLSchema\">\r\n  <AdvancedSettin" +
            "gs>\r\n    <DefaultOutputPath />\r\n    <DefaultTempPath />\r\n    <UseDefaultOutput" +
            "Path>false</UseDefaultOutputPath>\r\n    <UseSameOutputPath>false</UseSameOutputPath>" +
            "\r\n    <UseDefaultTempPath>false</UseDefaultTempPath>\r\n    <OutputBackupPolicy>Al" +
            "ways ask first</OutputBackupPolicy>\r\n    <LimitProcessors>false</LimitProcessors>\r\n" +
            "    <MaxProcessors>0</MaxProcessors>\r\n    <UseLowPriorityMode>true</UseLowPriority" +
            "Mode>\r\n    <TempCleanupMode>Off</TempCleanupMode>\r\n    <TempCleanupThreshold>1</Tem" +
            "pCleanupThreshold>\r\n    <NewOutputFiles>false</NewOutputFiles>\r\n    <NewOutputFolder" +
            ">false</NewOutputFolder>\r\n    <KeepDateModified>false</KeepDateModified>\r\n  </Advan" +
            "cedSettings>\r\n</ConfigData>")]
        public string ConfigData {
            get {
                return ((string)(this["ConfigData"]));
            }
            set {
                this["ConfigData"] = value;
            }
        }
    }
}
