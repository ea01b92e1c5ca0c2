namespace Veltelio.SylaDor.AddIns.RefMarks.Properties {
    
    
    /// <summary>
    /// User settings of the add-in: the external program path, the position, size, opacity and frame of the
    /// PYR and tracker windows, and the range, tolerance limits and scale font of each PYR bar.
    /// Save writes them to the user's configuration file.
    /// </summary>
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    public sealed partial class Settings : global::System.Configuration.ApplicationSettingsBase {
        
        private static Settings defaultInstance = ((Settings)(global::System.Configuration.ApplicationSettingsBase.Synchronized(new Settings())));
        
        public static Settings Default {
            get {
                return defaultInstance;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("")]
        public string PILedString {
            get {
                return ((string)(this["PILedString"]));
            }
            set {
                this["PILedString"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("100, 100")]
        public global::System.Drawing.Point WndPYRTLCorner {
            get {
                return ((global::System.Drawing.Point)(this["WndPYRTLCorner"]));
            }
            set {
                this["WndPYRTLCorner"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("440, 340")]
        public global::System.Drawing.Size WndPYRSize {
            get {
                return ((global::System.Drawing.Size)(this["WndPYRSize"]));
            }
            set {
                this["WndPYRSize"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("1")]
        public double PYROpacity {
            get {
                return ((double)(this["PYROpacity"]));
            }
            set {
                this["PYROpacity"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("True")]
        public bool WndFramePYR {
            get {
                return ((bool)(this["WndFramePYR"]));
            }
            set {
                this["WndFramePYR"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("560, 100")]
        public global::System.Drawing.Point WndTrackerTLCorner {
            get {
                return ((global::System.Drawing.Point)(this["WndTrackerTLCorner"]));
            }
            set {
                this["WndTrackerTLCorner"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("456, 337")]
        public global::System.Drawing.Size WndTrackerSize {
            get {
                return ((global::System.Drawing.Size)(this["WndTrackerSize"]));
            }
            set {
                this["WndTrackerSize"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("1")]
        public double TrackerOpacity {
            get {
                return ((double)(this["TrackerOpacity"]));
            }
            set {
                this["TrackerOpacity"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("True")]
        public bool WndFrameTracker {
            get {
                return ((bool)(this["WndFrameTracker"]));
            }
            set {
                this["WndFrameTracker"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("5")]
        public double PitchMaxValue {
            get {
                return ((double)(this["PitchMaxValue"]));
            }
            set {
                this["PitchMaxValue"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("-5")]
        public double PitchMinValue {
            get {
                return ((double)(this["PitchMinValue"]));
            }
            set {
                this["PitchMinValue"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("-1")]
        public double PitchLTol1 {
            get {
                return ((double)(this["PitchLTol1"]));
            }
            set {
                this["PitchLTol1"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("1")]
        public double PitchUTol1 {
            get {
                return ((double)(this["PitchUTol1"]));
            }
            set {
                this["PitchUTol1"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("-2")]
        public double PitchLTol2 {
            get {
                return ((double)(this["PitchLTol2"]));
            }
            set {
                this["PitchLTol2"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("2")]
        public double PitchUTol2 {
            get {
                return ((double)(this["PitchUTol2"]));
            }
            set {
                this["PitchUTol2"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("8")]
        public float PitchFontSize {
            get {
                return ((float)(this["PitchFontSize"]));
            }
            set {
                this["PitchFontSize"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("Microsoft Sans Serif")]
        public string PitchFontName {
            get {
                return ((string)(this["PitchFontName"]));
            }
            set {
                this["PitchFontName"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("0")]
        public int PitchFontStyle {
            get {
                return ((int)(this["PitchFontStyle"]));
            }
            set {
                this["PitchFontStyle"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("5")]
        public double YawMaxValue {
            get {
                return ((double)(this["YawMaxValue"]));
            }
            set {
                this["YawMaxValue"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("-5")]
        public double YawMinValue {
            get {
                return ((double)(this["YawMinValue"]));
            }
            set {
                this["YawMinValue"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("-1")]
        public double YawLTol1 {
            get {
                return ((double)(this["YawLTol1"]));
            }
            set {
                this["YawLTol1"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("1")]
        public double YawUTol1 {
            get {
                return ((double)(this["YawUTol1"]));
            }
            set {
                this["YawUTol1"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("-2")]
        public double YawLTol2 {
            get {
                return ((double)(this["YawLTol2"]));
            }
            set {
                this["YawLTol2"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("2")]
        public double YawUTol2 {
            get {
                return ((double)(this["YawUTol2"]));
            }
            set {
                this["YawUTol2"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("8")]
        public float YawFontSize {
            get {
                return ((float)(this["YawFontSize"]));
            }
            set {
                this["YawFontSize"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("Microsoft Sans Serif")]
        public string YawFontName {
            get {
                return ((string)(this["YawFontName"]));
            }
            set {
                this["YawFontName"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("0")]
        public int YawFontStyle {
            get {
                return ((int)(this["YawFontStyle"]));
            }
            set {
                this["YawFontStyle"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("5")]
        public double RollMaxValue {
            get {
                return ((double)(this["RollMaxValue"]));
            }
            set {
                this["RollMaxValue"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("-5")]
        public double RollMinValue {
            get {
                return ((double)(this["RollMinValue"]));
            }
            set {
                this["RollMinValue"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("-1")]
        public double RollLTol1 {
            get {
                return ((double)(this["RollLTol1"]));
            }
            set {
                this["RollLTol1"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("1")]
        public double RollUTol1 {
            get {
                return ((double)(this["RollUTol1"]));
            }
            set {
                this["RollUTol1"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("-2")]
        public double RollLTol2 {
            get {
                return ((double)(this["RollLTol2"]));
            }
            set {
                this["RollLTol2"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("2")]
        public double RollUTol2 {
            get {
                return ((double)(this["RollUTol2"]));
            }
            set {
                this["RollUTol2"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("8")]
        public float RollFontSize {
            get {
                return ((float)(this["RollFontSize"]));
            }
            set {
                this["RollFontSize"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("Microsoft Sans Serif")]
        public string RollFontName {
            get {
                return ((string)(this["RollFontName"]));
            }
            set {
                this["RollFontName"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("0")]
        public int RollFontStyle {
            get {
                return ((int)(this["RollFontStyle"]));
            }
            set {
                this["RollFontStyle"] = value;
            }
        }
    }
}
