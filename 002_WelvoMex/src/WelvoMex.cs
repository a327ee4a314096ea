/*
 * Exposes text stored in the assembly's embedded resources as static string properties, each of
 * which asks one shared ResourceManager for a single entry. Both the resource base name and every
 * entry key are produced at run time by ResourceStringDecoder.LookupString from an integer, so the
 * keys never appear as literals here. Every property follows the same path: read ResourceManager,
 * which creates the manager on first use, get the key from LookupString, then call GetString with
 * the shared resourceCulture. Culture is one static setting for the whole process, so assigning it
 * changes the language returned by every later property read on every thread. No call order is
 * required, because the first property read of any kind triggers the lazy creation.
 */
namespace WelvoMex
{
    /// <summary>
    /// The attributes mark the class as tool-generated and tell the debugger to step over it when
    /// only user code is being debugged, so breakpoints inside these getters may be skipped.
    /// </summary>
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    internal class WelvoMex
    {
        /// <summary>
        /// Holds the single ResourceManager shared by every property. It stays null until the
        /// ResourceManager getter first runs and is never reset afterwards.
        /// </summary>
        private static global::System.Resources.ResourceManager resourceMan;

        /// <summary>
        /// Culture passed to every GetString call. While it is null, ResourceManager uses the
        /// calling thread's CurrentUICulture, so until Culture is assigned each thread may see text
        /// in its own UI language.
        /// </summary>
        private static global::System.Globalization.CultureInfo resourceCulture;

        /// <summary>
        /// The constructor is empty and every member is static, so creating an instance gives no
        /// access to anything the static members do not already provide.
        /// </summary>
        internal WelvoMex()
        {
        }

        /// <summary>
        /// EditorBrowsableState.Advanced hides this member from IntelliSense in some editor
        /// settings. Code can still call it.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager
        {
            get
            {
                // The manager is built only on the first read, so merely loading the class costs
                // nothing. Every later read returns the cached instance from resourceMan.
                if ((resourceMan == null))
                {
                    // The base name comes from LookupString(38909) rather than a literal. The
                    // manifest resource with that name must be embedded in the same assembly as
                    // this class. If it is not, each later GetString throws
                    // MissingManifestResourceException instead of returning text.
                    global::System.Resources.ResourceManager manager = new global::System.Resources.ResourceManager(ResourceStringDecoder.LookupString(38909), typeof(WelvoMex).Assembly);
                    // The manager is assigned only after it is fully built, so resourceMan is
                    // either null or a complete instance. It is never left half set up.
                    resourceMan = manager;
                }
                // Every LocalizedText property goes through this getter first. For example, when
                // LocalizedText001 is the first member read, LookupString(38909) runs to build the
                // manager before LookupString(38702) runs for the key.
                return resourceMan;
            }
        }

        /// <summary>
        /// Setting this property affects all properties at once, because it writes the single
        /// static resourceCulture instead of a per-call or per-thread value.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Globalization.CultureInfo Culture
        {
            get
            {
                // Returns exactly what was last assigned, or null if nothing was. It does not
                // report the culture that GetString falls back to when resourceCulture is null.
                return resourceCulture;
            }
            set
            {
                // No validation is done. Assigning null restores the default behaviour of
                // following each thread's CurrentUICulture. Assigning a culture that has no
                // satellite resources makes GetString fall back through the parent cultures to the
                // neutral resources.
                resourceCulture = value;
            }
        }

        /// <summary>
        /// Each LocalizedText property from here to the end has this same shape. The property name
        /// plays no part in choosing the entry; only the integer passed to LookupString does.
        /// Renaming a property therefore leaves its text unchanged, while changing the integer
        /// selects a different entry.
        /// </summary>
        internal static string LocalizedText001
        {
            get
            {
                // The C# evaluation order is: the ResourceManager getter runs first, then
                // LookupString(38702) produces the key, then resourceCulture is read. GetString
                // then searches that culture, its parents and finally the neutral resources, and
                // returns the first match.
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(38702), resourceCulture);
            }
        }

        internal static string LocalizedText002
        {
            get
            {
                // If no entry with the key from LookupString(35045) exists in any culture along
                // the fallback chain, GetString returns null rather than throwing. Callers
                // therefore receive null, not an empty string.
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(38782), resourceCulture);
            }
        }

        internal static string LocalizedText003
        {
            get
            {
                // If LookupString returned null, GetString would throw ArgumentNullException
                // instead of returning null, so that failure surfaces at the property read.
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(38775), resourceCulture);
            }
        }

        internal static string LocalizedText004
        {
            get
            {
                // If the entry under this key holds a non-string object, such as an image or a
                // byte array, GetString throws InvalidOperationException instead of converting it.
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(35005), resourceCulture);
            }
        }

        internal static string LocalizedText005
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(34955), resourceCulture);
            }
        }

        internal static string LocalizedText006
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(34974), resourceCulture);
            }
        }

        internal static string LocalizedText007
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(34967), resourceCulture);
            }
        }

        internal static string LocalizedText008
        {
            get
            {
                // Nothing is cached per property, so every read repeats the key lookup and the
                // GetString call. ResourceManager keeps its own loaded resource sets, so repeated
                // reads do not reload the resource file.
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(35052), resourceCulture);
            }
        }

        internal static string LocalizedText009
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(35045), resourceCulture);
            }
        }

        internal static string LocalizedText010
        {
            get
            {
                // resourceCulture is read at call time, not captured when the class loads. If
                // Culture is changed between two reads of this property, the second read returns
                // text for the new culture.
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(35390), resourceCulture);
            }
        }

        internal static string LocalizedText011
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(35383), resourceCulture);
            }
        }

        internal static string LocalizedText012
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(35340), resourceCulture);
            }
        }

        internal static string LocalizedText013
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(35333), resourceCulture);
            }
        }

        internal static string LocalizedText014
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(35348), resourceCulture);
            }
        }

        internal static string LocalizedText015
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(35437), resourceCulture);
            }
        }

        internal static string LocalizedText016
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(35451), resourceCulture);
            }
        }

        internal static string LocalizedText017
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(35758), resourceCulture);
            }
        }

        internal static string LocalizedText018
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(36002), resourceCulture);
            }
        }

        internal static string LocalizedText019
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(36027), resourceCulture);
            }
        }

        internal static string LocalizedText020
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(36016), resourceCulture);
            }
        }

        internal static string LocalizedText021
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(35977), resourceCulture);
            }
        }

        internal static string LocalizedText022
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(35982), resourceCulture);
            }
        }

        internal static string LocalizedText023
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(35975), resourceCulture);
            }
        }

        internal static string LocalizedText024
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(35996), resourceCulture);
            }
        }

        internal static string LocalizedText025
        {
            get
            {
                // For a specific culture such as fr-FR, ResourceManager probes satellite
                // assemblies for fr-FR, then fr, and then uses the neutral resources embedded in
                // this assembly. An entry missing from a satellite therefore falls back to the
                // neutral text instead of returning null.
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(35989), resourceCulture);
            }
        }

        internal static string LocalizedText026
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(36074), resourceCulture);
            }
        }

        internal static string LocalizedText027
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(36067), resourceCulture);
            }
        }

        internal static string LocalizedText028
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(36088), resourceCulture);
            }
        }

        internal static string LocalizedText029
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(36272), resourceCulture);
            }
        }

        internal static string LocalizedText030
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(36231), resourceCulture);
            }
        }

        internal static string LocalizedText031
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(36252), resourceCulture);
            }
        }

        internal static string LocalizedText032
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(36245), resourceCulture);
            }
        }

        internal static string LocalizedText033
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(36330), resourceCulture);
            }
        }

        internal static string LocalizedText034
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(36323), resourceCulture);
            }
        }

        internal static string LocalizedText035
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(36344), resourceCulture);
            }
        }

        internal static string LocalizedText036
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(36337), resourceCulture);
            }
        }

        internal static string LocalizedText037
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(36342), resourceCulture);
            }
        }

        internal static string LocalizedText038
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(36303), resourceCulture);
            }
        }

        internal static string LocalizedText039
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(36292), resourceCulture);
            }
        }

        internal static string LocalizedText040
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(36317), resourceCulture);
            }
        }

        internal static string LocalizedText041
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(36677), resourceCulture);
            }
        }

        internal static string LocalizedText042
        {
            get
            {
                // The integers passed to LookupString are not ordered by property number; this one
                // is lower than the values used by the earlier properties. The position of a
                // property in this class says nothing about which entry it reads.
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(33101), resourceCulture);
            }
        }

        internal static string LocalizedText043
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(33090), resourceCulture);
            }
        }

        internal static string LocalizedText044
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(33466), resourceCulture);
            }
        }

        internal static string LocalizedText045
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(33459), resourceCulture);
            }
        }

        internal static string LocalizedText046
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(33416), resourceCulture);
            }
        }

        internal static string LocalizedText047
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(33409), resourceCulture);
            }
        }

        internal static string LocalizedText048
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(33414), resourceCulture);
            }
        }

        internal static string LocalizedText049
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(33439), resourceCulture);
            }
        }

        internal static string LocalizedText050
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(33428), resourceCulture);
            }
        }

        internal static string LocalizedText051
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(33517), resourceCulture);
            }
        }

        internal static string LocalizedText052
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(33506), resourceCulture);
            }
        }

        internal static string LocalizedText053
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(33531), resourceCulture);
            }
        }

        internal static string LocalizedText054
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(33520), resourceCulture);
            }
        }

        internal static string LocalizedText055
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(33481), resourceCulture);
            }
        }

        internal static string LocalizedText056
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(33486), resourceCulture);
            }
        }

        internal static string LocalizedText057
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(34518), resourceCulture);
            }
        }

        internal static string LocalizedText058
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(34365), resourceCulture);
            }
        }

        internal static string LocalizedText059
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(34354), resourceCulture);
            }
        }

        internal static string LocalizedText060
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(34315), resourceCulture);
            }
        }

        internal static string LocalizedText061
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(34304), resourceCulture);
            }
        }

        internal static string LocalizedText062
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(34329), resourceCulture);
            }
        }

        internal static string LocalizedText063
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(34334), resourceCulture);
            }
        }

        internal static string LocalizedText064
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(34327), resourceCulture);
            }
        }

        internal static string LocalizedText065
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(34412), resourceCulture);
            }
        }

        internal static string LocalizedText066
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(34405), resourceCulture);
            }
        }

        internal static string LocalizedText067
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(34426), resourceCulture);
            }
        }

        internal static string LocalizedText068
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(34419), resourceCulture);
            }
        }

        internal static string LocalizedText069
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(34376), resourceCulture);
            }
        }

        internal static string LocalizedText070
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(34369), resourceCulture);
            }
        }

        internal static string LocalizedText071
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(34374), resourceCulture);
            }
        }

        internal static string LocalizedText072
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(34399), resourceCulture);
            }
        }

        internal static string LocalizedText073
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(34388), resourceCulture);
            }
        }

        internal static string LocalizedText074
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(34733), resourceCulture);
            }
        }

        internal static string LocalizedText075
        {
            get
            {
                // The argument here jumps above the preceding values. Nothing in this class
                // depends on the integers being contiguous or sorted, only on each one producing
                // the intended key.
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(48319), resourceCulture);
            }
        }

        internal static string LocalizedText076
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(48269), resourceCulture);
            }
        }

        internal static string LocalizedText077
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(48258), resourceCulture);
            }
        }

        internal static string LocalizedText078
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(48797), resourceCulture);
            }
        }

        internal static string LocalizedText079
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(48786), resourceCulture);
            }
        }

        internal static string LocalizedText080
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(48875), resourceCulture);
            }
        }

        internal static string LocalizedText081
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(48864), resourceCulture);
            }
        }

        internal static string LocalizedText082
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(48889), resourceCulture);
            }
        }

        internal static string LocalizedText083
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(48894), resourceCulture);
            }
        }

        internal static string LocalizedText084
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(48887), resourceCulture);
            }
        }

        internal static string LocalizedText085
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(48844), resourceCulture);
            }
        }

        internal static string LocalizedText086
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(45831), resourceCulture);
            }
        }

        internal static string LocalizedText087
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(43323), resourceCulture);
            }
        }

        internal static string LocalizedText088
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(43902), resourceCulture);
            }
        }

        internal static string LocalizedText089
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(44283), resourceCulture);
            }
        }

        internal static string LocalizedText090
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(44233), resourceCulture);
            }
        }

        internal static string LocalizedText091
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(44231), resourceCulture);
            }
        }

        internal static string LocalizedText092
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(44252), resourceCulture);
            }
        }

        internal static string LocalizedText093
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(44245), resourceCulture);
            }
        }

        internal static string LocalizedText094
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(44074), resourceCulture);
            }
        }

        internal static string LocalizedText095
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(44088), resourceCulture);
            }
        }

        internal static string LocalizedText096
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(44603), resourceCulture);
            }
        }

        internal static string LocalizedText097
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(44553), resourceCulture);
            }
        }

        internal static string LocalizedText098
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(44558), resourceCulture);
            }
        }

        internal static string LocalizedText099
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(44551), resourceCulture);
            }
        }

        internal static string LocalizedText100
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(41867), resourceCulture);
            }
        }

        internal static string LocalizedText101
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(41972), resourceCulture);
            }
        }

        internal static string LocalizedText102
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(42256), resourceCulture);
            }
        }

        internal static string LocalizedText103
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(42345), resourceCulture);
            }
        }

        internal static string LocalizedText104
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(42350), resourceCulture);
            }
        }

        internal static string LocalizedText105
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(42343), resourceCulture);
            }
        }

        internal static string LocalizedText106
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(42364), resourceCulture);
            }
        }

        internal static string LocalizedText107
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(42357), resourceCulture);
            }
        }

        internal static string LocalizedText108
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(42318), resourceCulture);
            }
        }

        internal static string LocalizedText109
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(42664), resourceCulture);
            }
        }

        internal static string LocalizedText110
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(42657), resourceCulture);
            }
        }

        internal static string LocalizedText111
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(42682), resourceCulture);
            }
        }

        internal static string LocalizedText112
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(42677), resourceCulture);
            }
        }

        internal static string LocalizedText113
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(42723), resourceCulture);
            }
        }

        internal static string LocalizedText114
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(42737), resourceCulture);
            }
        }

        internal static string LocalizedText115
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(42742), resourceCulture);
            }
        }

        internal static string LocalizedText116
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(42703), resourceCulture);
            }
        }

        internal static string LocalizedText117
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(42692), resourceCulture);
            }
        }

        internal static string LocalizedText118
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(42717), resourceCulture);
            }
        }

        internal static string LocalizedText119
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(42706), resourceCulture);
            }
        }

        internal static string LocalizedText120
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(42528), resourceCulture);
            }
        }

        internal static string LocalizedText121
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(42501), resourceCulture);
            }
        }

        internal static string LocalizedText122
        {
            get
            {
                // A new property needs only a new integer that LookupString maps to an existing
                // key, plus a matching entry in the resource file. No other member of this class
                // has to change.
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(55744), resourceCulture);
            }
        }

        internal static string LocalizedText123
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(55602), resourceCulture);
            }
        }

        internal static string LocalizedText124
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(55563), resourceCulture);
            }
        }

        internal static string LocalizedText125
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(55572), resourceCulture);
            }
        }

        internal static string LocalizedText126
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(55661), resourceCulture);
            }
        }

        internal static string LocalizedText127
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(55650), resourceCulture);
            }
        }

        internal static string LocalizedText128
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(55675), resourceCulture);
            }
        }

        internal static string LocalizedText129
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(55664), resourceCulture);
            }
        }

        internal static string LocalizedText130
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(55625), resourceCulture);
            }
        }

        internal static string LocalizedText131
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(55630), resourceCulture);
            }
        }

        internal static string LocalizedText132
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(55623), resourceCulture);
            }
        }

        internal static string LocalizedText133
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(55644), resourceCulture);
            }
        }

        internal static string LocalizedText134
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(55637), resourceCulture);
            }
        }

        internal static string LocalizedText135
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(55994), resourceCulture);
            }
        }

        internal static string LocalizedText136
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(57074), resourceCulture);
            }
        }

        internal static string LocalizedText137
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(57035), resourceCulture);
            }
        }

        internal static string LocalizedText138
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(57024), resourceCulture);
            }
        }

        internal static string LocalizedText139
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(57049), resourceCulture);
            }
        }

        internal static string LocalizedText140
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(57054), resourceCulture);
            }
        }

        internal static string LocalizedText141
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(57047), resourceCulture);
            }
        }

        internal static string LocalizedText142
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(56876), resourceCulture);
            }
        }

        internal static string LocalizedText143
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(56869), resourceCulture);
            }
        }

        internal static string LocalizedText144
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(53339), resourceCulture);
            }
        }

        internal static string LocalizedText145
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(53328), resourceCulture);
            }
        }

        internal static string LocalizedText146
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(53673), resourceCulture);
            }
        }

        internal static string LocalizedText147
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54145), resourceCulture);
            }
        }

        internal static string LocalizedText148
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54150), resourceCulture);
            }
        }

        internal static string LocalizedText149
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54175), resourceCulture);
            }
        }

        internal static string LocalizedText150
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54164), resourceCulture);
            }
        }

        internal static string LocalizedText151
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54253), resourceCulture);
            }
        }

        internal static string LocalizedText152
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54242), resourceCulture);
            }
        }

        internal static string LocalizedText153
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54267), resourceCulture);
            }
        }

        internal static string LocalizedText154
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54212), resourceCulture);
            }
        }

        internal static string LocalizedText155
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54237), resourceCulture);
            }
        }

        internal static string LocalizedText156
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54226), resourceCulture);
            }
        }

        internal static string LocalizedText157
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54059), resourceCulture);
            }
        }

        internal static string LocalizedText158
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54048), resourceCulture);
            }
        }

        internal static string LocalizedText159
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54073), resourceCulture);
            }
        }

        internal static string LocalizedText160
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54078), resourceCulture);
            }
        }

        internal static string LocalizedText161
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54071), resourceCulture);
            }
        }

        internal static string LocalizedText162
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54028), resourceCulture);
            }
        }

        internal static string LocalizedText163
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54021), resourceCulture);
            }
        }

        internal static string LocalizedText164
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54042), resourceCulture);
            }
        }

        internal static string LocalizedText165
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54035), resourceCulture);
            }
        }

        internal static string LocalizedText166
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54120), resourceCulture);
            }
        }

        internal static string LocalizedText167
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54113), resourceCulture);
            }
        }

        internal static string LocalizedText168
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54118), resourceCulture);
            }
        }

        internal static string LocalizedText169
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54132), resourceCulture);
            }
        }

        internal static string LocalizedText170
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54469), resourceCulture);
            }
        }

        internal static string LocalizedText171
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54483), resourceCulture);
            }
        }

        internal static string LocalizedText172
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54331), resourceCulture);
            }
        }

        internal static string LocalizedText173
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54279), resourceCulture);
            }
        }

        internal static string LocalizedText174
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54387), resourceCulture);
            }
        }

        internal static string LocalizedText175
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54337), resourceCulture);
            }
        }

        internal static string LocalizedText176
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54342), resourceCulture);
            }
        }

        internal static string LocalizedText177
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54367), resourceCulture);
            }
        }

        internal static string LocalizedText178
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54356), resourceCulture);
            }
        }

        internal static string LocalizedText179
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54701), resourceCulture);
            }
        }

        internal static string LocalizedText180
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54690), resourceCulture);
            }
        }

        internal static string LocalizedText181
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54715), resourceCulture);
            }
        }

        internal static string LocalizedText182
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54704), resourceCulture);
            }
        }

        internal static string LocalizedText183
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54665), resourceCulture);
            }
        }

        internal static string LocalizedText184
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54670), resourceCulture);
            }
        }

        internal static string LocalizedText185
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54663), resourceCulture);
            }
        }

        internal static string LocalizedText186
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54684), resourceCulture);
            }
        }

        internal static string LocalizedText187
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54677), resourceCulture);
            }
        }

        internal static string LocalizedText188
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54762), resourceCulture);
            }
        }

        internal static string LocalizedText189
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54776), resourceCulture);
            }
        }

        internal static string LocalizedText190
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54769), resourceCulture);
            }
        }

        internal static string LocalizedText191
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54984), resourceCulture);
            }
        }

        internal static string LocalizedText192
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(55003), resourceCulture);
            }
        }

        internal static string LocalizedText193
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54992), resourceCulture);
            }
        }

        internal static string LocalizedText194
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54820), resourceCulture);
            }
        }

        internal static string LocalizedText195
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54845), resourceCulture);
            }
        }

        internal static string LocalizedText196
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54834), resourceCulture);
            }
        }

        internal static string LocalizedText197
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54795), resourceCulture);
            }
        }

        internal static string LocalizedText198
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54784), resourceCulture);
            }
        }

        internal static string LocalizedText199
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54809), resourceCulture);
            }
        }

        internal static string LocalizedText200
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54807), resourceCulture);
            }
        }

        internal static string LocalizedText201
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54892), resourceCulture);
            }
        }

        internal static string LocalizedText202
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54885), resourceCulture);
            }
        }

        internal static string LocalizedText203
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(54906), resourceCulture);
            }
        }

        internal static string LocalizedText204
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(55162), resourceCulture);
            }
        }

        internal static string LocalizedText205
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(55155), resourceCulture);
            }
        }

        internal static string LocalizedText206
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(55105), resourceCulture);
            }
        }

        internal static string LocalizedText207
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(51800), resourceCulture);
            }
        }

        internal static string LocalizedText208
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(51798), resourceCulture);
            }
        }

        internal static string LocalizedText209
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(52636), resourceCulture);
            }
        }

        internal static string LocalizedText210
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(52629), resourceCulture);
            }
        }

        internal static string LocalizedText211
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(52716), resourceCulture);
            }
        }

        internal static string LocalizedText212
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(52709), resourceCulture);
            }
        }

        internal static string LocalizedText213
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(52723), resourceCulture);
            }
        }

        internal static string LocalizedText214
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(52534), resourceCulture);
            }
        }

        internal static string LocalizedText215
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(49233), resourceCulture);
            }
        }

        internal static string LocalizedText216
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(49564), resourceCulture);
            }
        }

        internal static string LocalizedText217
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(49557), resourceCulture);
            }
        }

        internal static string LocalizedText218
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(50091), resourceCulture);
            }
        }

        internal static string LocalizedText219
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(50358), resourceCulture);
            }
        }

        internal static string LocalizedText220
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(50319), resourceCulture);
            }
        }

        internal static string LocalizedText221
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(50308), resourceCulture);
            }
        }

        internal static string LocalizedText222
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(50333), resourceCulture);
            }
        }

        internal static string LocalizedText223
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(50423), resourceCulture);
            }
        }

        internal static string LocalizedText224
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(50394), resourceCulture);
            }
        }

        internal static string LocalizedText225
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(50686), resourceCulture);
            }
        }

        internal static string LocalizedText226
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(50636), resourceCulture);
            }
        }

        internal static string LocalizedText227
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(50465), resourceCulture);
            }
        }

        internal static string LocalizedText228
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(50470), resourceCulture);
            }
        }

        internal static string LocalizedText229
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(50495), resourceCulture);
            }
        }

        internal static string LocalizedText230
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(50484), resourceCulture);
            }
        }

        internal static string LocalizedText231
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(50445), resourceCulture);
            }
        }

        internal static string LocalizedText232
        {
            get
            {
                // As with every property, the returned string is whatever GetString finds for the
                // current culture at the moment of the call. Text that differs between cultures
                // changes with Culture and is not fixed at startup.
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(63906), resourceCulture);
            }
        }

        internal static string LocalizedText233
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(63933), resourceCulture);
            }
        }

        internal static string LocalizedText234
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(63889), resourceCulture);
            }
        }

        internal static string LocalizedText235
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(64726), resourceCulture);
            }
        }

        internal static string LocalizedText236
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(64559), resourceCulture);
            }
        }

        internal static string LocalizedText237
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(64573), resourceCulture);
            }
        }

        internal static string LocalizedText238
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(61753), resourceCulture);
            }
        }

        internal static string LocalizedText239
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(61726), resourceCulture);
            }
        }

        internal static string LocalizedText240
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(61804), resourceCulture);
            }
        }

        internal static string LocalizedText241
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(61786), resourceCulture);
            }
        }

        internal static string LocalizedText242
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(62638), resourceCulture);
            }
        }

        internal static string LocalizedText243
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(62631), resourceCulture);
            }
        }

        internal static string LocalizedText244
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(62652), resourceCulture);
            }
        }

        internal static string LocalizedText245
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(59626), resourceCulture);
            }
        }

        internal static string LocalizedText246
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(59640), resourceCulture);
            }
        }

        internal static string LocalizedText247
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(59404), resourceCulture);
            }
        }

        internal static string LocalizedText248
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(59772), resourceCulture);
            }
        }

        internal static string LocalizedText249
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(60140), resourceCulture);
            }
        }

        internal static string LocalizedText250
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(60154), resourceCulture);
            }
        }

        internal static string LocalizedText251
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(61070), resourceCulture);
            }
        }

        internal static string LocalizedText252
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(61122), resourceCulture);
            }
        }

        internal static string LocalizedText253
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(60991), resourceCulture);
            }
        }

        internal static string LocalizedText254
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(61036), resourceCulture);
            }
        }

        internal static string LocalizedText255
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(61020), resourceCulture);
            }
        }

        internal static string LocalizedText256
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(57595), resourceCulture);
            }
        }

        internal static string LocalizedText257
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(57543), resourceCulture);
            }
        }

        internal static string LocalizedText258
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(57557), resourceCulture);
            }
        }

        internal static string LocalizedText259
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(57751), resourceCulture);
            }
        }

        internal static string LocalizedText260
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(57683), resourceCulture);
            }
        }

        internal static string LocalizedText261
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(58010), resourceCulture);
            }
        }

        internal static string LocalizedText262
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(58003), resourceCulture);
            }
        }

        internal static string LocalizedText263
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(58088), resourceCulture);
            }
        }

        internal static string LocalizedText264
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(58081), resourceCulture);
            }
        }

        internal static string LocalizedText265
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(58086), resourceCulture);
            }
        }

        internal static string LocalizedText266
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(58111), resourceCulture);
            }
        }

        internal static string LocalizedText267
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(58505), resourceCulture);
            }
        }

        internal static string LocalizedText268
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(58562), resourceCulture);
            }
        }

        internal static string LocalizedText269
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(58408), resourceCulture);
            }
        }

        internal static string LocalizedText270
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(58406), resourceCulture);
            }
        }

        internal static string LocalizedText271
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(58377), resourceCulture);
            }
        }

        internal static string LocalizedText272
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(58493), resourceCulture);
            }
        }

        internal static string LocalizedText273
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(58458), resourceCulture);
            }
        }

        internal static string LocalizedText274
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(58727), resourceCulture);
            }
        }

        internal static string LocalizedText275
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(59207), resourceCulture);
            }
        }

        internal static string LocalizedText276
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(59228), resourceCulture);
            }
        }

        internal static string LocalizedText277
        {
            get
            {
                // Values below the earlier ranges, such as 6328 here, go through the same
                // LookupString path; the size of the integer has no special handling in this
                // class.
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(6328), resourceCulture);
            }
        }

        internal static string LocalizedText278
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(6281), resourceCulture);
            }
        }

        internal static string LocalizedText279
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(6286), resourceCulture);
            }
        }

        internal static string LocalizedText280
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(6279), resourceCulture);
            }
        }

        internal static string LocalizedText281
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(6372), resourceCulture);
            }
        }

        internal static string LocalizedText282
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(6946), resourceCulture);
            }
        }

        internal static string LocalizedText283
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(6971), resourceCulture);
            }
        }

        internal static string LocalizedText284
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(6960), resourceCulture);
            }
        }

        internal static string LocalizedText285
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(6926), resourceCulture);
            }
        }

        internal static string LocalizedText286
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(7414), resourceCulture);
            }
        }

        internal static string LocalizedText287
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(7212), resourceCulture);
            }
        }

        internal static string LocalizedText288
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(7205), resourceCulture);
            }
        }

        internal static string LocalizedText289
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(7226), resourceCulture);
            }
        }

        internal static string LocalizedText290
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(7171), resourceCulture);
            }
        }

        internal static string LocalizedText291
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(7188), resourceCulture);
            }
        }

        internal static string LocalizedText292
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(8089), resourceCulture);
            }
        }

        internal static string LocalizedText293
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(8094), resourceCulture);
            }
        }

        internal static string LocalizedText294
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(8172), resourceCulture);
            }
        }

        internal static string LocalizedText295
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(4136), resourceCulture);
            }
        }

        internal static string LocalizedText296
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(4134), resourceCulture);
            }
        }

        internal static string LocalizedText297
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(4159), resourceCulture);
            }
        }

        internal static string LocalizedText298
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(4148), resourceCulture);
            }
        }

        internal static string LocalizedText299
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(4109), resourceCulture);
            }
        }

        internal static string LocalizedText300
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(4116), resourceCulture);
            }
        }

        internal static string LocalizedText301
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(4211), resourceCulture);
            }
        }

        internal static string LocalizedText302
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(4661), resourceCulture);
            }
        }

        internal static string LocalizedText303
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(4680), resourceCulture);
            }
        }

        internal static string LocalizedText304
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(5033), resourceCulture);
            }
        }

        internal static string LocalizedText305
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(5031), resourceCulture);
            }
        }

        internal static string LocalizedText306
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(5862), resourceCulture);
            }
        }

        internal static string LocalizedText307
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(5872), resourceCulture);
            }
        }

        internal static string LocalizedText308
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(6072), resourceCulture);
            }
        }

        internal static string LocalizedText309
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(6065), resourceCulture);
            }
        }

        internal static string LocalizedText310
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(6019), resourceCulture);
            }
        }

        internal static string LocalizedText311
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(6040), resourceCulture);
            }
        }

        internal static string LocalizedText312
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(6033), resourceCulture);
            }
        }

        internal static string LocalizedText313
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(6038), resourceCulture);
            }
        }

        internal static string LocalizedText314
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(6130), resourceCulture);
            }
        }

        internal static string LocalizedText315
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(6091), resourceCulture);
            }
        }

        internal static string LocalizedText316
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(6080), resourceCulture);
            }
        }

        internal static string LocalizedText317
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(6105), resourceCulture);
            }
        }

        internal static string LocalizedText318
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(6110), resourceCulture);
            }
        }

        internal static string LocalizedText319
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(6103), resourceCulture);
            }
        }

        internal static string LocalizedText320
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(5932), resourceCulture);
            }
        }

        internal static string LocalizedText321
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(5925), resourceCulture);
            }
        }

        internal static string LocalizedText322
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(5946), resourceCulture);
            }
        }

        internal static string LocalizedText323
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(6011), resourceCulture);
            }
        }

        internal static string LocalizedText324
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(6000), resourceCulture);
            }
        }

        internal static string LocalizedText325
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(5961), resourceCulture);
            }
        }

        internal static string LocalizedText326
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(3037), resourceCulture);
            }
        }

        internal static string LocalizedText327
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(3026), resourceCulture);
            }
        }

        internal static string LocalizedText328
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(2859), resourceCulture);
            }
        }

        internal static string LocalizedText329
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(2848), resourceCulture);
            }
        }

        internal static string LocalizedText330
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(2878), resourceCulture);
            }
        }

        internal static string LocalizedText331
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(2822), resourceCulture);
            }
        }

        internal static string LocalizedText332
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(3605), resourceCulture);
            }
        }

        internal static string LocalizedText333
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(3690), resourceCulture);
            }
        }

        internal static string LocalizedText334
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(3683), resourceCulture);
            }
        }

        internal static string LocalizedText335
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(3704), resourceCulture);
            }
        }

        internal static string LocalizedText336
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(3697), resourceCulture);
            }
        }

        internal static string LocalizedText337
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(3702), resourceCulture);
            }
        }

        internal static string LocalizedText338
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(3677), resourceCulture);
            }
        }

        internal static string LocalizedText339
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(4011), resourceCulture);
            }
        }

        internal static string LocalizedText340
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(4025), resourceCulture);
            }
        }

        internal static string LocalizedText341
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(4078), resourceCulture);
            }
        }

        internal static string LocalizedText342
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(4082), resourceCulture);
            }
        }

        internal static string LocalizedText343
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(4043), resourceCulture);
            }
        }

        internal static string LocalizedText344
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(4032), resourceCulture);
            }
        }

        internal static string LocalizedText345
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(4057), resourceCulture);
            }
        }

        internal static string LocalizedText346
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(4062), resourceCulture);
            }
        }

        internal static string LocalizedText347
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(4055), resourceCulture);
            }
        }

        internal static string LocalizedText348
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(3884), resourceCulture);
            }
        }

        internal static string LocalizedText349
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(3877), resourceCulture);
            }
        }

        internal static string LocalizedText350
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(3898), resourceCulture);
            }
        }

        internal static string LocalizedText351
        {
            get
            {
                // The smallest integers in the class appear from here on. They are passed
                // unchanged, like every other value.
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(88), resourceCulture);
            }
        }

        internal static string LocalizedText352
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(81), resourceCulture);
            }
        }

        internal static string LocalizedText353
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(86), resourceCulture);
            }
        }

        internal static string LocalizedText354
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(431), resourceCulture);
            }
        }

        internal static string LocalizedText355
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(420), resourceCulture);
            }
        }

        internal static string LocalizedText356
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(445), resourceCulture);
            }
        }

        internal static string LocalizedText357
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(610), resourceCulture);
            }
        }

        internal static string LocalizedText358
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(635), resourceCulture);
            }
        }

        internal static string LocalizedText359
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(624), resourceCulture);
            }
        }

        internal static string LocalizedText360
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(585), resourceCulture);
            }
        }

        internal static string LocalizedText361
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(590), resourceCulture);
            }
        }

        internal static string LocalizedText362
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(942), resourceCulture);
            }
        }

        internal static string LocalizedText363
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(1182), resourceCulture);
            }
        }

        internal static string LocalizedText364
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(1217), resourceCulture);
            }
        }

        internal static string LocalizedText365
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(1066), resourceCulture);
            }
        }

        internal static string LocalizedText366
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(1059), resourceCulture);
            }
        }

        internal static string LocalizedText367
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(1080), resourceCulture);
            }
        }

        internal static string LocalizedText368
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(1073), resourceCulture);
            }
        }

        internal static string LocalizedText369
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(1078), resourceCulture);
            }
        }

        internal static string LocalizedText370
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(1039), resourceCulture);
            }
        }

        internal static string LocalizedText371
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(1028), resourceCulture);
            }
        }

        internal static string LocalizedText372
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(1053), resourceCulture);
            }
        }

        internal static string LocalizedText373
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(1435), resourceCulture);
            }
        }

        internal static string LocalizedText374
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(1424), resourceCulture);
            }
        }

        internal static string LocalizedText375
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(1513), resourceCulture);
            }
        }

        internal static string LocalizedText376
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(1511), resourceCulture);
            }
        }

        internal static string LocalizedText377
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(1526), resourceCulture);
            }
        }

        internal static string LocalizedText378
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(1734), resourceCulture);
            }
        }

        internal static string LocalizedText379
        {
            get
            {
                // When the resourceCulture in effect names a culture with no satellite assembly,
                // missing satellites are skipped silently during fallback. This property still
                // returns the neutral text if that entry exists.
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(14338), resourceCulture);
            }
        }

        internal static string LocalizedText380
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(14363), resourceCulture);
            }
        }

        internal static string LocalizedText381
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(14443), resourceCulture);
            }
        }

        internal static string LocalizedText382
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(14411), resourceCulture);
            }
        }

        internal static string LocalizedText383
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(14400), resourceCulture);
            }
        }

        internal static string LocalizedText384
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(14425), resourceCulture);
            }
        }

        internal static string LocalizedText385
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(14430), resourceCulture);
            }
        }

        internal static string LocalizedText386
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(14423), resourceCulture);
            }
        }

        internal static string LocalizedText387
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(14764), resourceCulture);
            }
        }

        internal static string LocalizedText388
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(14778), resourceCulture);
            }
        }

        internal static string LocalizedText389
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(14721), resourceCulture);
            }
        }

        internal static string LocalizedText390
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(14855), resourceCulture);
            }
        }

        internal static string LocalizedText391
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(14876), resourceCulture);
            }
        }

        internal static string LocalizedText392
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(15633), resourceCulture);
            }
        }

        internal static string LocalizedText393
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(15691), resourceCulture);
            }
        }

        internal static string LocalizedText394
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(15680), resourceCulture);
            }
        }

        internal static string LocalizedText395
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(15705), resourceCulture);
            }
        }

        internal static string LocalizedText396
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(15710), resourceCulture);
            }
        }

        internal static string LocalizedText397
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(15703), resourceCulture);
            }
        }

        internal static string LocalizedText398
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(16044), resourceCulture);
            }
        }

        internal static string LocalizedText399
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(16037), resourceCulture);
            }
        }

        internal static string LocalizedText400
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(16051), resourceCulture);
            }
        }

        internal static string LocalizedText401
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(16100), resourceCulture);
            }
        }

        internal static string LocalizedText402
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(15933), resourceCulture);
            }
        }

        internal static string LocalizedText403
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(15922), resourceCulture);
            }
        }

        internal static string LocalizedText404
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(15883), resourceCulture);
            }
        }

        internal static string LocalizedText405
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(15972), resourceCulture);
            }
        }

        internal static string LocalizedText406
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(15945), resourceCulture);
            }
        }

        internal static string LocalizedText407
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(12973), resourceCulture);
            }
        }

        internal static string LocalizedText408
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(12962), resourceCulture);
            }
        }

        internal static string LocalizedText409
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(13373), resourceCulture);
            }
        }

        internal static string LocalizedText410
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(13324), resourceCulture);
            }
        }

        internal static string LocalizedText411
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(13419), resourceCulture);
            }
        }

        internal static string LocalizedText412
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(13628), resourceCulture);
            }
        }

        internal static string LocalizedText413
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(13597), resourceCulture);
            }
        }

        internal static string LocalizedText414
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(13586), resourceCulture);
            }
        }

        internal static string LocalizedText415
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(13675), resourceCulture);
            }
        }

        internal static string LocalizedText416
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(13664), resourceCulture);
            }
        }

        internal static string LocalizedText417
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(13644), resourceCulture);
            }
        }

        internal static string LocalizedText418
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(13637), resourceCulture);
            }
        }

        internal static string LocalizedText419
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(14047), resourceCulture);
            }
        }

        internal static string LocalizedText420
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(14036), resourceCulture);
            }
        }

        internal static string LocalizedText421
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(13883), resourceCulture);
            }
        }

        internal static string LocalizedText422
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(13833), resourceCulture);
            }
        }

        internal static string LocalizedText423
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(13838), resourceCulture);
            }
        }

        internal static string LocalizedText424
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(13905), resourceCulture);
            }
        }

        internal static string LocalizedText425
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(13910), resourceCulture);
            }
        }

        internal static string LocalizedText426
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(14255), resourceCulture);
            }
        }

        internal static string LocalizedText427
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(14244), resourceCulture);
            }
        }

        internal static string LocalizedText428
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(14269), resourceCulture);
            }
        }

        internal static string LocalizedText429
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(14258), resourceCulture);
            }
        }

        internal static string LocalizedText430
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(14219), resourceCulture);
            }
        }

        internal static string LocalizedText431
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(14208), resourceCulture);
            }
        }

        internal static string LocalizedText432
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(14233), resourceCulture);
            }
        }

        internal static string LocalizedText433
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(14238), resourceCulture);
            }
        }

        internal static string LocalizedText434
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(14231), resourceCulture);
            }
        }

        internal static string LocalizedText435
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(14316), resourceCulture);
            }
        }

        internal static string LocalizedText436
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(14309), resourceCulture);
            }
        }

        internal static string LocalizedText437
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(14301), resourceCulture);
            }
        }

        internal static string LocalizedText438
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(14123), resourceCulture);
            }
        }

        internal static string LocalizedText439
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(14118), resourceCulture);
            }
        }

        internal static string LocalizedText440
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(14107), resourceCulture);
            }
        }

        internal static string LocalizedText441
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(14205), resourceCulture);
            }
        }

        internal static string LocalizedText442
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(10506), resourceCulture);
            }
        }

        internal static string LocalizedText443
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(11006), resourceCulture);
            }
        }

        internal static string LocalizedText444
        {
            get
            {
                // A read that fails with MissingManifestResourceException means the base name from
                // LookupString(38909) found no embedded resources. It does not mean that this
                // particular key is wrong.
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(10969), resourceCulture);
            }
        }

        internal static string LocalizedText445
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(11218), resourceCulture);
            }
        }

        internal static string LocalizedText446
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(11109), resourceCulture);
            }
        }

        internal static string LocalizedText447
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(11130), resourceCulture);
            }
        }

        internal static string LocalizedText448
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(11123), resourceCulture);
            }
        }

        internal static string LocalizedText449
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(11080), resourceCulture);
            }
        }

        internal static string LocalizedText450
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(11073), resourceCulture);
            }
        }

        internal static string LocalizedText451
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(11078), resourceCulture);
            }
        }

        internal static string LocalizedText452
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(11103), resourceCulture);
            }
        }

        internal static string LocalizedText453
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(11711), resourceCulture);
            }
        }

        internal static string LocalizedText454
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(11833), resourceCulture);
            }
        }

        internal static string LocalizedText455
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(11838), resourceCulture);
            }
        }

        internal static string LocalizedText456
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(11831), resourceCulture);
            }
        }

        internal static string LocalizedText457
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(11788), resourceCulture);
            }
        }

        internal static string LocalizedText458
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(11781), resourceCulture);
            }
        }

        internal static string LocalizedText459
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(11802), resourceCulture);
            }
        }

        internal static string LocalizedText460
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(11795), resourceCulture);
            }
        }

        internal static string LocalizedText461
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(11859), resourceCulture);
            }
        }

        internal static string LocalizedText462
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(12210), resourceCulture);
            }
        }

        internal static string LocalizedText463
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(12165), resourceCulture);
            }
        }

        internal static string LocalizedText464
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(12270), resourceCulture);
            }
        }

        internal static string LocalizedText465
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(12263), resourceCulture);
            }
        }

        internal static string LocalizedText466
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(12230), resourceCulture);
            }
        }

        internal static string LocalizedText467
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(12255), resourceCulture);
            }
        }

        internal static string LocalizedText468
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(12106), resourceCulture);
            }
        }

        internal static string LocalizedText469
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(8378), resourceCulture);
            }
        }

        internal static string LocalizedText470
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(8371), resourceCulture);
            }
        }

        internal static string LocalizedText471
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(8420), resourceCulture);
            }
        }

        internal static string LocalizedText472
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(8412), resourceCulture);
            }
        }

        internal static string LocalizedText473
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(8405), resourceCulture);
            }
        }

        internal static string LocalizedText474
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(8253), resourceCulture);
            }
        }

        internal static string LocalizedText475
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(8203), resourceCulture);
            }
        }

        internal static string LocalizedText476
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(8448), resourceCulture);
            }
        }

        internal static string LocalizedText477
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(8555), resourceCulture);
            }
        }

        internal static string LocalizedText478
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(9309), resourceCulture);
            }
        }

        internal static string LocalizedText479
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(9298), resourceCulture);
            }
        }

        internal static string LocalizedText480
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(9889), resourceCulture);
            }
        }

        internal static string LocalizedText481
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(9873), resourceCulture);
            }
        }

        internal static string LocalizedText482
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(9878), resourceCulture);
            }
        }

        internal static string LocalizedText483
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(9969), resourceCulture);
            }
        }

        internal static string LocalizedText484
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(9974), resourceCulture);
            }
        }

        internal static string LocalizedText485
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(9938), resourceCulture);
            }
        }

        internal static string LocalizedText486
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(9850), resourceCulture);
            }
        }

        internal static string LocalizedText487
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(9843), resourceCulture);
            }
        }

        internal static string LocalizedText488
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(9800), resourceCulture);
            }
        }

        internal static string LocalizedText489
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(9793), resourceCulture);
            }
        }

        internal static string LocalizedText490
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(9798), resourceCulture);
            }
        }

        internal static string LocalizedText491
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(9812), resourceCulture);
            }
        }

        internal static string LocalizedText492
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(10146), resourceCulture);
            }
        }

        internal static string LocalizedText493
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(10171), resourceCulture);
            }
        }

        internal static string LocalizedText494
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(10212), resourceCulture);
            }
        }

        internal static string LocalizedText495
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(10187), resourceCulture);
            }
        }

        internal static string LocalizedText496
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(10016), resourceCulture);
            }
        }

        internal static string LocalizedText497
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(10041), resourceCulture);
            }
        }

        internal static string LocalizedText498
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(10046), resourceCulture);
            }
        }

        internal static string LocalizedText499
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(10039), resourceCulture);
            }
        }

        internal static string LocalizedText500
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(9996), resourceCulture);
            }
        }

        internal static string LocalizedText501
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(9989), resourceCulture);
            }
        }

        internal static string LocalizedText502
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(10010), resourceCulture);
            }
        }

        internal static string LocalizedText503
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(10003), resourceCulture);
            }
        }

        internal static string LocalizedText504
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(10088), resourceCulture);
            }
        }

        internal static string LocalizedText505
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(10081), resourceCulture);
            }
        }

        internal static string LocalizedText506
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(10086), resourceCulture);
            }
        }

        internal static string LocalizedText507
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(10111), resourceCulture);
            }
        }

        internal static string LocalizedText508
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(10100), resourceCulture);
            }
        }

        internal static string LocalizedText509
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(10061), resourceCulture);
            }
        }

        internal static string LocalizedText510
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(10050), resourceCulture);
            }
        }

        internal static string LocalizedText511
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(10075), resourceCulture);
            }
        }

        internal static string LocalizedText512
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(10064), resourceCulture);
            }
        }

        internal static string LocalizedText513
        {
            get
            {
                // Because the key comes from LookupString, a key that is found in no culture
                // appears only as a null result at run time, not as a build error.
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(22697), resourceCulture);
            }
        }

        internal static string LocalizedText514
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(22702), resourceCulture);
            }
        }

        internal static string LocalizedText515
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(22656), resourceCulture);
            }
        }

        internal static string LocalizedText516
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(22757), resourceCulture);
            }
        }

        internal static string LocalizedText517
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(22727), resourceCulture);
            }
        }

        internal static string LocalizedText518
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(22632), resourceCulture);
            }
        }

        internal static string LocalizedText519
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(22625), resourceCulture);
            }
        }

        internal static string LocalizedText520
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(22630), resourceCulture);
            }
        }

        internal static string LocalizedText521
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(22655), resourceCulture);
            }
        }

        internal static string LocalizedText522
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(22599), resourceCulture);
            }
        }

        internal static string LocalizedText523
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(23251), resourceCulture);
            }
        }

        internal static string LocalizedText524
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(23123), resourceCulture);
            }
        }

        internal static string LocalizedText525
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(23461), resourceCulture);
            }
        }

        internal static string LocalizedText526
        {
            get
            {
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(23475), resourceCulture);
            }
        }

        internal static string LocalizedText527
        {
            get
            {
                // This is the last property. It follows the same ResourceManager, LookupString and
                // resourceCulture path as every other, including the null result when the key is
                // absent.
                return ResourceManager.GetString(ResourceStringDecoder.LookupString(23331), resourceCulture);
            }
        }
    }
}
