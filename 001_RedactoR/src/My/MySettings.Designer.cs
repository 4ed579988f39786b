#pragma warning disable CS1591

namespace RedactoR.My {
    using System.CodeDom.Compiler;
    using System.ComponentModel;
    using System.Configuration;
    using System.Runtime.CompilerServices;
    using System.Diagnostics;
    using Microsoft.VisualBasic;
    using Microsoft.VisualBasic.CompilerServices;
    
    /// <summary>
    /// A class for managing application settings.
    /// </summary>
    [GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "17.10.0.0")]
    [EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
    internal sealed class MySettings : global::System.Configuration.ApplicationSettingsBase {
        
        private static MySettings defaultInstance = ((MySettings)(global::System.Configuration.ApplicationSettingsBase.Synchronized(new MySettings())));

        
        #region Конструктор

        public MySettings() {
        }
        
        #endregion


        /// <summary>
        /// Gets the default global <see cref="MySettings"/> instance.
        /// </summary>
        public static MySettings Default {
            get {
                return defaultInstance;
            }
        }

        /// <summary>
        /// Defines the application's font size, which in this case is 14.
        /// </summary>
        [UserScopedSettingAttribute()]
        [DebuggerNonUserCodeAttribute()]
        [DefaultSettingValueAttribute("14")]
        public double FontSize {
            get {
                return Conversions.ToDouble(this["FontSize"]);
            }
            set {
                this["FontSize"] = (object)value;
            }
        }
        
        /// <summary>
        /// Defines the volume level, which is 0.5 by default.
        /// </summary>
        [UserScopedSettingAttribute()]
        [DebuggerNonUserCodeAttribute()]
        [DefaultSettingValueAttribute("0.5")]
        public double Volume {
            get {
                return Conversions.ToDouble(this["Volume"]);
            }
            set {
                this["Volume"] = (object)value;
            }
        }
        
        /// <summary>
        /// This represents a variable called CurLang, which stores the current language setting for the application.
        /// </summary>
        [UserScopedSettingAttribute()]
        [DebuggerNonUserCodeAttribute()]
        [DefaultSettingValueAttribute("")]
        public string CurLang {
            get {
                return Conversions.ToString(this["CurLang"]);
            }
            set {
                this["CurLang"] = (object)value;
            }
        }
    }
}
