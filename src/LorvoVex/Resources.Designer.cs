namespace LorvoVex.My.Resources {
    /// <summary>
    ///   A strongly-typed resource class, for looking up localized strings, etc.
    /// </summary>
    // このクラスは StronglyTypedResourceBuilder クラスが ResGen
    // または Visual Studio のようなツールを使用して自動生成されました。
    // メンバーを追加または削除するには、.ResX ファイルを編集して、/str オプションと共に
    // ResGen を実行し直すか、または VS プロジェクトをビルドし直します。
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::Microsoft.VisualBasic.HideModuleNameAttribute()]
    internal sealed class Resources {
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("LorvoVex.Resources", typeof(Resources).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }
        
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Globalization.CultureInfo Culture {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }
        
        internal static byte[] _2016AddIns {
            get {
                object obj = ResourceManager.GetObject("_2016AddIns", resourceCulture);
                return ((byte[])(obj));
            }
        }
        
        internal static byte[] _2016Bridge {
            get {
                object obj = ResourceManager.GetObject("_2016Bridge", resourceCulture);
                return ((byte[])(obj));
            }
        }
        
        internal static byte[] _2016FormGraph {
            get {
                object obj = ResourceManager.GetObject("_2016FormGraph", resourceCulture);
                return ((byte[])(obj));
            }
        }
        
        internal static byte[] _2016ParameterXfmr {
            get {
                object obj = ResourceManager.GetObject("_2016ParameterXfmr", resourceCulture);
                return ((byte[])(obj));
            }
        }
        
        internal static byte[] _2016Ribbon {
            get {
                object obj = ResourceManager.GetObject("_2016Ribbon", resourceCulture);
                return ((byte[])(obj));
            }
        }
        
        internal static string appstore_combined_min {
            get {
                return ResourceManager.GetString("appstore_combined_min", resourceCulture);
            }
        }
        
        internal static System.Drawing.Bitmap mqdefault {
            get {
                object obj = ResourceManager.GetObject("mqdefault", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap mqdefault_1_ {
            get {
                object obj = ResourceManager.GetObject("mqdefault_1_", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap mqdefault_2_ {
            get {
                object obj = ResourceManager.GetObject("mqdefault_2_", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap resized_5a683c65_cade_40b7_b128_a94a48d22d7d_ {
            get {
                object obj = ResourceManager.GetObject("resized_5a683c65_cade_40b7_b128_a94a48d22d7d_", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap RFInstallerClean {
            get {
                object obj = ResourceManager.GetObject("RFInstallerClean", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static byte[] RFTico {
            get {
                object obj = ResourceManager.GetObject("RFTico", resourceCulture);
                return ((byte[])(obj));
            }
        }
        
        internal static System.Drawing.Bitmap ZenvaRex_Projects_Logo {
            get {
                object obj = ResourceManager.GetObject("ZenvaRex_Projects_Logo", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Icon ZenvaRexLogo_256 {
            get {
                object obj = ResourceManager.GetObject("ZenvaRexLogo_256", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap ZenvaRexLogo_2561 {
            get {
                object obj = ResourceManager.GetObject("ZenvaRexLogo_2561", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static byte[] SelleRel {
            get {
                object obj = ResourceManager.GetObject("SelleRel", resourceCulture);
                return ((byte[])(obj));
            }
        }
        
        internal static string SelleRelHelp {
            get {
                return ResourceManager.GetString("SelleRelHelp", resourceCulture);
            }
        }
        
        internal static byte[] LorvoVexUserGuide {
            get {
                object obj = ResourceManager.GetObject("LorvoVexUserGuide", resourceCulture);
                return ((byte[])(obj));
            }
        }
    }
}
