// Hand-written in the shape that Visual Studio's resource designer gives (the SDK does not run the designer tool).
namespace Revit.GARRILOR.Ribbon.Properties {
    
    /// <summary>
    ///   A strongly-typed resource class, for looking up localized strings, etc.
    /// </summary>
    internal class Resources {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        internal Resources() {
        }
        
        /// <summary>
        ///   Returns the cached ResourceManager instance used by this class.
        /// </summary>
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("Revit.GARRILOR.Ribbon.Properties.Resources", typeof(Resources).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }
        
        /// <summary>
        ///   Overrides the current thread's CurrentUICulture property for all
        ///   resource lookups using this strongly typed resource class.
        /// </summary>
        internal static global::System.Globalization.CultureInfo Culture {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }
        
        /// <summary>The default text of RFTools.ini.</summary>
        internal static string RFTools {
            get {
                return ResourceManager.GetString("RFTools", resourceCulture);
            }
        }
        
        /// <summary>The bytes of 2016DaltaZa.exe, the updater.</summary>
        internal static byte[] _2016DaltaZa {
            get {
                object obj = ResourceManager.GetObject("_2016DaltaZa", resourceCulture);
                return ((byte[])(obj));
            }
        }
        
        internal static System.Drawing.Bitmap CeilingSlice16 {
            get {
                object obj = ResourceManager.GetObject("CeilingSlice16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap CeilingSlice32 {
            get {
                object obj = ResourceManager.GetObject("CeilingSlice32", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap CktMove16 {
            get {
                object obj = ResourceManager.GetObject("CktMove16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap CktMove32 {
            get {
                object obj = ResourceManager.GetObject("CktMove32", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap CopyWindows16 {
            get {
                object obj = ResourceManager.GetObject("CopyWindows16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap CopyWindows32 {
            get {
                object obj = ResourceManager.GetObject("CopyWindows32", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Disconnect16 {
            get {
                object obj = ResourceManager.GetObject("Disconnect16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Disconnect32 {
            get {
                object obj = ResourceManager.GetObject("Disconnect32", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap DraftXL16 {
            get {
                object obj = ResourceManager.GetObject("DraftXL16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap DraftXL32 {
            get {
                object obj = ResourceManager.GetObject("DraftXL32", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap ElementTagger16 {
            get {
                object obj = ResourceManager.GetObject("ElementTagger16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap ElementTagger32 {
            get {
                object obj = ResourceManager.GetObject("ElementTagger32", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap FloorPlan3D16 {
            get {
                object obj = ResourceManager.GetObject("FloorPlan3D16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap FloorPlan3D32 {
            get {
                object obj = ResourceManager.GetObject("FloorPlan3D32", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap HomeRunCreate16 {
            get {
                object obj = ResourceManager.GetObject("HomeRunCreate16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap HomeRunCreate32 {
            get {
                object obj = ResourceManager.GetObject("HomeRunCreate32", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap LevelSlice16 {
            get {
                object obj = ResourceManager.GetObject("LevelSlice16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap LevelSlice32 {
            get {
                object obj = ResourceManager.GetObject("LevelSlice32", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap LinkCAD16 {
            get {
                object obj = ResourceManager.GetObject("LinkCAD16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap LinkCAD32 {
            get {
                object obj = ResourceManager.GetObject("LinkCAD32", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap ParameterScheduler16 {
            get {
                object obj = ResourceManager.GetObject("ParameterScheduler16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap ParameterScheduler32 {
            get {
                object obj = ResourceManager.GetObject("ParameterScheduler32", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap ParameterTransformer16 {
            get {
                object obj = ResourceManager.GetObject("ParameterTransformer16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap ParameterTransformer32 {
            get {
                object obj = ResourceManager.GetObject("ParameterTransformer32", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Parameter_Linker16 {
            get {
                object obj = ResourceManager.GetObject("Parameter_Linker16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Parameter_Linker32 {
            get {
                object obj = ResourceManager.GetObject("Parameter_Linker32", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap PowerSuiteLogo32b {
            get {
                object obj = ResourceManager.GetObject("PowerSuiteLogo32b", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap ProjectSetup16 {
            get {
                object obj = ResourceManager.GetObject("ProjectSetup16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap ProjectSetup32 {
            get {
                object obj = ResourceManager.GetObject("ProjectSetup32", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap RFLogo16 {
            get {
                object obj = ResourceManager.GetObject("RFLogo16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap RFLogo32 {
            get {
                object obj = ResourceManager.GetObject("RFLogo32", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap RF_Download16 {
            get {
                object obj = ResourceManager.GetObject("RF_Download16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap RF_Download32 {
            get {
                object obj = ResourceManager.GetObject("RF_Download32", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap RaytraceCreator16 {
            get {
                object obj = ResourceManager.GetObject("RaytraceCreator16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap RaytraceCreator32 {
            get {
                object obj = ResourceManager.GetObject("RaytraceCreator32", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap RaytraceMoveDown16red {
            get {
                object obj = ResourceManager.GetObject("RaytraceMoveDown16red", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap RaytraceMoveDown32red {
            get {
                object obj = ResourceManager.GetObject("RaytraceMoveDown32red", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap RaytraceMoveLeftRight16 {
            get {
                object obj = ResourceManager.GetObject("RaytraceMoveLeftRight16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap RaytraceMoveLeftRight32 {
            get {
                object obj = ResourceManager.GetObject("RaytraceMoveLeftRight32", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap RaytraceMoveUp16red {
            get {
                object obj = ResourceManager.GetObject("RaytraceMoveUp16red", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap RaytraceMoveUp32red {
            get {
                object obj = ResourceManager.GetObject("RaytraceMoveUp32red", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap SectionBox16 {
            get {
                object obj = ResourceManager.GetObject("SectionBox16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap SectionBox32 {
            get {
                object obj = ResourceManager.GetObject("SectionBox32", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Survey16 {
            get {
                object obj = ResourceManager.GetObject("Survey16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap Survey32 {
            get {
                object obj = ResourceManager.GetObject("Survey32", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap book32 {
            get {
                object obj = ResourceManager.GetObject("book32", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap folder16 {
            get {
                object obj = ResourceManager.GetObject("folder16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap folder32 {
            get {
                object obj = ResourceManager.GetObject("folder32", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap key16 {
            get {
                object obj = ResourceManager.GetObject("key16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap key32 {
            get {
                object obj = ResourceManager.GetObject("key32", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap magnify16 {
            get {
                object obj = ResourceManager.GetObject("magnify16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap magnify32 {
            get {
                object obj = ResourceManager.GetObject("magnify32", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap move16 {
            get {
                object obj = ResourceManager.GetObject("move16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap move32 {
            get {
                object obj = ResourceManager.GetObject("move32", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
    }
}
