namespace WelvoMex {
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    internal class AppConnect {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        internal AppConnect() {
        }
        
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager(cc.oj("", 61306), typeof(AppConnect).Assembly);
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
        
        internal static string __0001 {
            get {
                return ResourceManager.GetString(cc.oj("", 63214), resourceCulture);
            }
        }
        
        internal static string __0002 {
            get {
                return ResourceManager.GetString(cc.oj("", 63716), resourceCulture);
            }
        }
        
        internal static string __0003 {
            get {
                return ResourceManager.GetString(cc.oj("", 61380), resourceCulture);
            }
        }
        
        internal static string __0004 {
            get {
                return ResourceManager.GetString(cc.oj("", 62102), resourceCulture);
            }
        }
        
        internal static string __0005 {
            get {
                return ResourceManager.GetString(cc.oj("", 62392), resourceCulture);
            }
        }
        
        internal static string __0006 {
            get {
                return ResourceManager.GetString(cc.oj("", 57725), resourceCulture);
            }
        }
        
        internal static string __0007 {
            get {
                return ResourceManager.GetString(cc.oj("", 63510), resourceCulture);
            }
        }
        
        internal static string __0008 {
            get {
                return ResourceManager.GetString(cc.oj("", 60961), resourceCulture);
            }
        }
        
        internal static string __0009 {
            get {
                return ResourceManager.GetString(cc.oj("", 60901), resourceCulture);
            }
        }
        
        internal static string __0010 {
            get {
                return ResourceManager.GetString(cc.oj("", 62525), resourceCulture);
            }
        }
        
        internal static string __0011 {
            get {
                return ResourceManager.GetString(cc.oj("", 61427), resourceCulture);
            }
        }
        
        internal static string __0012 {
            get {
                return ResourceManager.GetString(cc.oj("", 59432), resourceCulture);
            }
        }
        
        internal static string __0013 {
            get {
                return ResourceManager.GetString(cc.oj("", 60527), resourceCulture);
            }
        }
        
        internal static string __0014 {
            get {
                return ResourceManager.GetString(cc.oj("", 57686), resourceCulture);
            }
        }
        
        internal static string __0015 {
            get {
                return ResourceManager.GetString(cc.oj("", 59749), resourceCulture);
            }
        }
        
        internal static string __0016 {
            get {
                return ResourceManager.GetString(cc.oj("", 61036), resourceCulture);
            }
        }
        
        internal static string __0017 {
            get {
                return ResourceManager.GetString(cc.oj("", 62378), resourceCulture);
            }
        }
        
        internal static string __0018 {
            get {
                return ResourceManager.GetString(cc.oj("", 59240), resourceCulture);
            }
        }
        
        internal static string __0019 {
            get {
                return ResourceManager.GetString(cc.oj("", 58960), resourceCulture);
            }
        }
        
        internal static string __0020 {
            get {
                return ResourceManager.GetString(cc.oj("", 60809), resourceCulture);
            }
        }
        
        internal static string __0021 {
            get {
                return ResourceManager.GetString(cc.oj("", 57983), resourceCulture);
            }
        }
        
        internal static string __0022 {
            get {
                return ResourceManager.GetString(cc.oj("", 58561), resourceCulture);
            }
        }
        
        internal static string __0023 {
            get {
                return ResourceManager.GetString(cc.oj("", 59782), resourceCulture);
            }
        }
        
        internal static string __0024 {
            get {
                return ResourceManager.GetString(cc.oj("", 62562), resourceCulture);
            }
        }
        
        internal static string __0025 {
            get {
                return ResourceManager.GetString(cc.oj("", 61536), resourceCulture);
            }
        }
        
        internal static string __0026 {
            get {
                return ResourceManager.GetString(cc.oj("", 59787), resourceCulture);
            }
        }
        
        internal static string __0027 {
            get {
                return ResourceManager.GetString(cc.oj("", 58143), resourceCulture);
            }
        }
        
        internal static string __0028 {
            get {
                return ResourceManager.GetString(cc.oj("", 57426), resourceCulture);
            }
        }
        
        internal static string __0029 {
            get {
                return ResourceManager.GetString(cc.oj("", 59142), resourceCulture);
            }
        }
        
        internal static string __0030 {
            get {
                return ResourceManager.GetString(cc.oj("", 61294), resourceCulture);
            }
        }
        
        internal static string __0031 {
            get {
                return ResourceManager.GetString(cc.oj("", 58832), resourceCulture);
            }
        }
        
        internal static string __0032 {
            get {
                return ResourceManager.GetString(cc.oj("", 60038), resourceCulture);
            }
        }
        
        internal static string __0033 {
            get {
                return ResourceManager.GetString(cc.oj("", 58532), resourceCulture);
            }
        }
        
        internal static string __0034 {
            get {
                return ResourceManager.GetString(cc.oj("", 58117), resourceCulture);
            }
        }
        
        internal static string __0035 {
            get {
                return ResourceManager.GetString(cc.oj("", 59161), resourceCulture);
            }
        }
        
        internal static string __0036 {
            get {
                return ResourceManager.GetString(cc.oj("", 60657), resourceCulture);
            }
        }
        
        internal static string __0037 {
            get {
                return ResourceManager.GetString(cc.oj("", 60291), resourceCulture);
            }
        }
        
        internal static string __0038 {
            get {
                return ResourceManager.GetString(cc.oj("", 60290), resourceCulture);
            }
        }
        
        internal static string __0039 {
            get {
                return ResourceManager.GetString(cc.oj("", 58832), resourceCulture);
            }
        }
        
        internal static string __0040 {
            get {
                return ResourceManager.GetString(cc.oj("", 61461), resourceCulture);
            }
        }
        
        internal static string __0041 {
            get {
                return ResourceManager.GetString(cc.oj("", 57503), resourceCulture);
            }
        }
        
        internal static string __0042 {
            get {
                return ResourceManager.GetString(cc.oj("", 57431), resourceCulture);
            }
        }
        
        internal static string __0043 {
            get {
                return ResourceManager.GetString(cc.oj("", 58071), resourceCulture);
            }
        }
        
        internal static string __0044 {
            get {
                return ResourceManager.GetString(cc.oj("", 57515), resourceCulture);
            }
        }
        
        internal static string __0045 {
            get {
                return ResourceManager.GetString(cc.oj("", 60405), resourceCulture);
            }
        }
        
        internal static string __0046 {
            get {
                return ResourceManager.GetString(cc.oj("", 61416), resourceCulture);
            }
        }
        
        internal static string __0047 {
            get {
                return ResourceManager.GetString(cc.oj("", 63011), resourceCulture);
            }
        }
        
        internal static string __0048 {
            get {
                return ResourceManager.GetString(cc.oj("", 63118), resourceCulture);
            }
        }
        
        internal static string __0049 {
            get {
                return ResourceManager.GetString(cc.oj("", 63567), resourceCulture);
            }
        }
        
        internal static string __0050 {
            get {
                return ResourceManager.GetString(cc.oj("", 60886), resourceCulture);
            }
        }
        
        internal static string __0051 {
            get {
                return ResourceManager.GetString(cc.oj("", 58800), resourceCulture);
            }
        }
        
        internal static string __0052 {
            get {
                return ResourceManager.GetString(cc.oj("", 63470), resourceCulture);
            }
        }
        
        internal static string __0053 {
            get {
                return ResourceManager.GetString(cc.oj("", 57479), resourceCulture);
            }
        }
        
        internal static string __0054 {
            get {
                return ResourceManager.GetString(cc.oj("", 57643), resourceCulture);
            }
        }
        
        internal static string __0055 {
            get {
                return ResourceManager.GetString(cc.oj("", 61336), resourceCulture);
            }
        }
        
        internal static string __0056 {
            get {
                return ResourceManager.GetString(cc.oj("", 63516), resourceCulture);
            }
        }
        
        internal static string __0057 {
            get {
                return ResourceManager.GetString(cc.oj("", 58933), resourceCulture);
            }
        }
        
        internal static string __0058 {
            get {
                return ResourceManager.GetString(cc.oj("", 58498), resourceCulture);
            }
        }
        
        internal static string __0059 {
            get {
                return ResourceManager.GetString(cc.oj("", 63642), resourceCulture);
            }
        }
        
        internal static string __0060 {
            get {
                return ResourceManager.GetString(cc.oj("", 61481), resourceCulture);
            }
        }
        
        internal static string __0061 {
            get {
                return ResourceManager.GetString(cc.oj("", 59597), resourceCulture);
            }
        }
        
        internal static string __0062 {
            get {
                return ResourceManager.GetString(cc.oj("", 57419), resourceCulture);
            }
        }
        
        internal static string __0063 {
            get {
                return ResourceManager.GetString(cc.oj("", 61019), resourceCulture);
            }
        }
        
        internal static string __0064 {
            get {
                return ResourceManager.GetString(cc.oj("", 59459), resourceCulture);
            }
        }
        
        internal static string __0065 {
            get {
                return ResourceManager.GetString(cc.oj("", 63361), resourceCulture);
            }
        }
        
        internal static string __0066 {
            get {
                return ResourceManager.GetString(cc.oj("", 61929), resourceCulture);
            }
        }
        
        internal static string __0067 {
            get {
                return ResourceManager.GetString(cc.oj("", 58088), resourceCulture);
            }
        }
        
        internal static string __0068 {
            get {
                return ResourceManager.GetString(cc.oj("", 59129), resourceCulture);
            }
        }
        
        internal static string __0069 {
            get {
                return ResourceManager.GetString(cc.oj("", 63518), resourceCulture);
            }
        }
        
        internal static string __0070 {
            get {
                return ResourceManager.GetString(cc.oj("", 63428), resourceCulture);
            }
        }
        
        internal static string __0071 {
            get {
                return ResourceManager.GetString(cc.oj("", 61083), resourceCulture);
            }
        }
        
        internal static string __0072 {
            get {
                return ResourceManager.GetString(cc.oj("", 63014), resourceCulture);
            }
        }
        
        internal static string __0073 {
            get {
                return ResourceManager.GetString(cc.oj("", 60286), resourceCulture);
            }
        }
        
        internal static string __0074 {
            get {
                return ResourceManager.GetString(cc.oj("", 58575), resourceCulture);
            }
        }
        
        internal static string __0075 {
            get {
                return ResourceManager.GetString(cc.oj("", 60102), resourceCulture);
            }
        }
        
        internal static string __0076 {
            get {
                return ResourceManager.GetString(cc.oj("", 60072), resourceCulture);
            }
        }
        
        internal static string __0077 {
            get {
                return ResourceManager.GetString(cc.oj("", 60613), resourceCulture);
            }
        }
        
        internal static string __0078 {
            get {
                return ResourceManager.GetString(cc.oj("", 61430), resourceCulture);
            }
        }
        
        internal static string __0079 {
            get {
                return ResourceManager.GetString(cc.oj("", 60999), resourceCulture);
            }
        }
        
        internal static string __0080 {
            get {
                return ResourceManager.GetString(cc.oj("", 63281), resourceCulture);
            }
        }
        
        internal static string __0081 {
            get {
                return ResourceManager.GetString(cc.oj("", 60854), resourceCulture);
            }
        }
        
        internal static string __0082 {
            get {
                return ResourceManager.GetString(cc.oj("", 60997), resourceCulture);
            }
        }
        
        internal static string __0083 {
            get {
                return ResourceManager.GetString(cc.oj("", 62879), resourceCulture);
            }
        }
        
        internal static string __0084 {
            get {
                return ResourceManager.GetString(cc.oj("", 60177), resourceCulture);
            }
        }
        
        internal static string __0085 {
            get {
                return ResourceManager.GetString(cc.oj("", 58373), resourceCulture);
            }
        }
        
        internal static string __0086 {
            get {
                return ResourceManager.GetString(cc.oj("", 57565), resourceCulture);
            }
        }
        
        internal static string __0087 {
            get {
                return ResourceManager.GetString(cc.oj("", 62559), resourceCulture);
            }
        }
        
        internal static string __0088 {
            get {
                return ResourceManager.GetString(cc.oj("", 60807), resourceCulture);
            }
        }
        
        internal static string __0089 {
            get {
                return ResourceManager.GetString(cc.oj("", 58623), resourceCulture);
            }
        }
        
        internal static string __0090 {
            get {
                return ResourceManager.GetString(cc.oj("", 60517), resourceCulture);
            }
        }
        
        internal static string __0091 {
            get {
                return ResourceManager.GetString(cc.oj("", 60629), resourceCulture);
            }
        }
        
        internal static string __0092 {
            get {
                return ResourceManager.GetString(cc.oj("", 63607), resourceCulture);
            }
        }
        
        internal static string __0093 {
            get {
                return ResourceManager.GetString(cc.oj("", 63543), resourceCulture);
            }
        }
        
        internal static string __0094 {
            get {
                return ResourceManager.GetString(cc.oj("", 63554), resourceCulture);
            }
        }
        
        internal static string __0095 {
            get {
                return ResourceManager.GetString(cc.oj("", 61496), resourceCulture);
            }
        }
        
        internal static string __0096 {
            get {
                return ResourceManager.GetString(cc.oj("", 60486), resourceCulture);
            }
        }
        
        internal static string __0097 {
            get {
                return ResourceManager.GetString(cc.oj("", 59873), resourceCulture);
            }
        }
        
        internal static string __0098 {
            get {
                return ResourceManager.GetString(cc.oj("", 58374), resourceCulture);
            }
        }
        
        internal static string __0099 {
            get {
                return ResourceManager.GetString(cc.oj("", 60691), resourceCulture);
            }
        }
        
        internal static string __0100 {
            get {
                return ResourceManager.GetString(cc.oj("", 60678), resourceCulture);
            }
        }
        
        internal static string __0101 {
            get {
                return ResourceManager.GetString(cc.oj("", 62407), resourceCulture);
            }
        }
        
        internal static string __0102 {
            get {
                return ResourceManager.GetString(cc.oj("", 61108), resourceCulture);
            }
        }
        
        internal static string __0103 {
            get {
                return ResourceManager.GetString(cc.oj("", 58837), resourceCulture);
            }
        }
        
        internal static string __0104 {
            get {
                return ResourceManager.GetString(cc.oj("", 59836), resourceCulture);
            }
        }
        
        internal static string __0105 {
            get {
                return ResourceManager.GetString(cc.oj("", 60056), resourceCulture);
            }
        }
        
        internal static string __0106 {
            get {
                return ResourceManager.GetString(cc.oj("", 61533), resourceCulture);
            }
        }
        
        internal static string __0107 {
            get {
                return ResourceManager.GetString(cc.oj("", 60722), resourceCulture);
            }
        }
        
        internal static string __0108 {
            get {
                return ResourceManager.GetString(cc.oj("", 60637), resourceCulture);
            }
        }
        
        internal static string __0109 {
            get {
                return ResourceManager.GetString(cc.oj("", 61320), resourceCulture);
            }
        }
        
        internal static string __0110 {
            get {
                return ResourceManager.GetString(cc.oj("", 57492), resourceCulture);
            }
        }
        
        internal static string __0111 {
            get {
                return ResourceManager.GetString(cc.oj("", 60770), resourceCulture);
            }
        }
        
        internal static string __0112 {
            get {
                return ResourceManager.GetString(cc.oj("", 61912), resourceCulture);
            }
        }
        
        internal static string __0113 {
            get {
                return ResourceManager.GetString(cc.oj("", 62259), resourceCulture);
            }
        }
        
        internal static string __0114 {
            get {
                return ResourceManager.GetString(cc.oj("", 63089), resourceCulture);
            }
        }
        
        internal static string __0115 {
            get {
                return ResourceManager.GetString(cc.oj("", 58213), resourceCulture);
            }
        }
        
        internal static string __0116 {
            get {
                return ResourceManager.GetString(cc.oj("", 58107), resourceCulture);
            }
        }
        
        internal static string __0117 {
            get {
                return ResourceManager.GetString(cc.oj("", 62482), resourceCulture);
            }
        }
        
        internal static string __0118 {
            get {
                return ResourceManager.GetString(cc.oj("", 62778), resourceCulture);
            }
        }
        
        internal static string __0119 {
            get {
                return ResourceManager.GetString(cc.oj("", 59865), resourceCulture);
            }
        }
        
        internal static string __0120 {
            get {
                return ResourceManager.GetString(cc.oj("", 62759), resourceCulture);
            }
        }
        
        internal static string __0121 {
            get {
                return ResourceManager.GetString(cc.oj("", 63641), resourceCulture);
            }
        }
        
        internal static string __0122 {
            get {
                return ResourceManager.GetString(cc.oj("", 63272), resourceCulture);
            }
        }
        
        internal static string __0123 {
            get {
                return ResourceManager.GetString(cc.oj("", 58262), resourceCulture);
            }
        }
        
        internal static string __0124 {
            get {
                return ResourceManager.GetString(cc.oj("", 59861), resourceCulture);
            }
        }
        
        internal static string __0125 {
            get {
                return ResourceManager.GetString(cc.oj("", 62691), resourceCulture);
            }
        }
        
        internal static string __0126 {
            get {
                return ResourceManager.GetString(cc.oj("", 58651), resourceCulture);
            }
        }
        
        internal static string __0127 {
            get {
                return ResourceManager.GetString(cc.oj("", 63164), resourceCulture);
            }
        }
        
        internal static string __0128 {
            get {
                return ResourceManager.GetString(cc.oj("", 62336), resourceCulture);
            }
        }
        
        internal static string __0129 {
            get {
                return ResourceManager.GetString(cc.oj("", 60225), resourceCulture);
            }
        }
        
        internal static string __0130 {
            get {
                return ResourceManager.GetString(cc.oj("", 60389), resourceCulture);
            }
        }
        
        internal static string __0131 {
            get {
                return ResourceManager.GetString(cc.oj("", 58705), resourceCulture);
            }
        }
        
        internal static string __0132 {
            get {
                return ResourceManager.GetString(cc.oj("", 63086), resourceCulture);
            }
        }
        
        internal static string __0133 {
            get {
                return ResourceManager.GetString(cc.oj("", 59913), resourceCulture);
            }
        }
        
        internal static string __0134 {
            get {
                return ResourceManager.GetString(cc.oj("", 57360), resourceCulture);
            }
        }
        
        internal static string __0135 {
            get {
                return ResourceManager.GetString(cc.oj("", 60312), resourceCulture);
            }
        }
        
        internal static string __0136 {
            get {
                return ResourceManager.GetString(cc.oj("", 60935), resourceCulture);
            }
        }
        
        internal static string __0137 {
            get {
                return ResourceManager.GetString(cc.oj("", 59233), resourceCulture);
            }
        }
        
        internal static string __0138 {
            get {
                return ResourceManager.GetString(cc.oj("", 63085), resourceCulture);
            }
        }
        
        internal static string __0139 {
            get {
                return ResourceManager.GetString(cc.oj("", 58965), resourceCulture);
            }
        }
        
        internal static string __0140 {
            get {
                return ResourceManager.GetString(cc.oj("", 57623), resourceCulture);
            }
        }
        
        internal static string __0141 {
            get {
                return ResourceManager.GetString(cc.oj("", 58180), resourceCulture);
            }
        }
        
        internal static string __0142 {
            get {
                return ResourceManager.GetString(cc.oj("", 61421), resourceCulture);
            }
        }
        
        internal static string __0143 {
            get {
                return ResourceManager.GetString(cc.oj("", 61662), resourceCulture);
            }
        }
        
        internal static string __0144 {
            get {
                return ResourceManager.GetString(cc.oj("", 58592), resourceCulture);
            }
        }
        
        internal static string __0145 {
            get {
                return ResourceManager.GetString(cc.oj("", 58768), resourceCulture);
            }
        }
        
        internal static string __0146 {
            get {
                return ResourceManager.GetString(cc.oj("", 60374), resourceCulture);
            }
        }
        
        internal static string __0147 {
            get {
                return ResourceManager.GetString(cc.oj("", 59079), resourceCulture);
            }
        }
        
        internal static string __0148 {
            get {
                return ResourceManager.GetString(cc.oj("", 63409), resourceCulture);
            }
        }
        
        internal static string __0149 {
            get {
                return ResourceManager.GetString(cc.oj("", 61064), resourceCulture);
            }
        }
        
        internal static string __0150 {
            get {
                return ResourceManager.GetString(cc.oj("", 58529), resourceCulture);
            }
        }
        
        internal static string __0151 {
            get {
                return ResourceManager.GetString(cc.oj("", 57529), resourceCulture);
            }
        }
        
        internal static string __0152 {
            get {
                return ResourceManager.GetString(cc.oj("", 58254), resourceCulture);
            }
        }
        
        internal static string __0153 {
            get {
                return ResourceManager.GetString(cc.oj("", 60545), resourceCulture);
            }
        }
        
        internal static string __0154 {
            get {
                return ResourceManager.GetString(cc.oj("", 57596), resourceCulture);
            }
        }
        
        internal static string __0155 {
            get {
                return ResourceManager.GetString(cc.oj("", 61491), resourceCulture);
            }
        }
        
        internal static string __0156 {
            get {
                return ResourceManager.GetString(cc.oj("", 63195), resourceCulture);
            }
        }
        
        internal static string __0157 {
            get {
                return ResourceManager.GetString(cc.oj("", 60705), resourceCulture);
            }
        }
        
        internal static string __0158 {
            get {
                return ResourceManager.GetString(cc.oj("", 60986), resourceCulture);
            }
        }
        
        internal static string __0159 {
            get {
                return ResourceManager.GetString(cc.oj("", 57927), resourceCulture);
            }
        }
        
        internal static string __0160 {
            get {
                return ResourceManager.GetString(cc.oj("", 63361), resourceCulture);
            }
        }
        
        internal static string __0161 {
            get {
                return ResourceManager.GetString(cc.oj("", 61531), resourceCulture);
            }
        }
        
        internal static string __0162 {
            get {
                return ResourceManager.GetString(cc.oj("", 62173), resourceCulture);
            }
        }
        
        internal static string __0163 {
            get {
                return ResourceManager.GetString(cc.oj("", 62636), resourceCulture);
            }
        }
        
        internal static string __0164 {
            get {
                return ResourceManager.GetString(cc.oj("", 63599), resourceCulture);
            }
        }
        
        internal static string __0165 {
            get {
                return ResourceManager.GetString(cc.oj("", 63308), resourceCulture);
            }
        }
        
        internal static string __0166 {
            get {
                return ResourceManager.GetString(cc.oj("", 59619), resourceCulture);
            }
        }
        
        internal static string __0167 {
            get {
                return ResourceManager.GetString(cc.oj("", 63488), resourceCulture);
            }
        }
        
        internal static string __0168 {
            get {
                return ResourceManager.GetString(cc.oj("", 59808), resourceCulture);
            }
        }
        
        internal static string __0169 {
            get {
                return ResourceManager.GetString(cc.oj("", 60398), resourceCulture);
            }
        }
        
        internal static string __0170 {
            get {
                return ResourceManager.GetString(cc.oj("", 62012), resourceCulture);
            }
        }
        
        internal static string __0171 {
            get {
                return ResourceManager.GetString(cc.oj("", 58959), resourceCulture);
            }
        }
        
        internal static string __0172 {
            get {
                return ResourceManager.GetString(cc.oj("", 60976), resourceCulture);
            }
        }
        
        internal static string __0173 {
            get {
                return ResourceManager.GetString(cc.oj("", 59347), resourceCulture);
            }
        }
        
        internal static string __0174 {
            get {
                return ResourceManager.GetString(cc.oj("", 58869), resourceCulture);
            }
        }
        
        internal static string __0175 {
            get {
                return ResourceManager.GetString(cc.oj("", 62452), resourceCulture);
            }
        }
        
        internal static string __0176 {
            get {
                return ResourceManager.GetString(cc.oj("", 61785), resourceCulture);
            }
        }
        
        internal static string __0177 {
            get {
                return ResourceManager.GetString(cc.oj("", 61600), resourceCulture);
            }
        }
        
        internal static string __0178 {
            get {
                return ResourceManager.GetString(cc.oj("", 59234), resourceCulture);
            }
        }
        
        internal static string __0179 {
            get {
                return ResourceManager.GetString(cc.oj("", 60943), resourceCulture);
            }
        }
        
        internal static string __0180 {
            get {
                return ResourceManager.GetString(cc.oj("", 61169), resourceCulture);
            }
        }
        
        internal static string __0181 {
            get {
                return ResourceManager.GetString(cc.oj("", 59856), resourceCulture);
            }
        }
        
        internal static string __0182 {
            get {
                return ResourceManager.GetString(cc.oj("", 60722), resourceCulture);
            }
        }
        
        internal static string __0183 {
            get {
                return ResourceManager.GetString(cc.oj("", 62307), resourceCulture);
            }
        }
        
        internal static string __0184 {
            get {
                return ResourceManager.GetString(cc.oj("", 58996), resourceCulture);
            }
        }
        
        internal static string __0185 {
            get {
                return ResourceManager.GetString(cc.oj("", 63475), resourceCulture);
            }
        }
        
        internal static string __0186 {
            get {
                return ResourceManager.GetString(cc.oj("", 60299), resourceCulture);
            }
        }
        
        internal static string __0187 {
            get {
                return ResourceManager.GetString(cc.oj("", 57738), resourceCulture);
            }
        }
        
        internal static string __0188 {
            get {
                return ResourceManager.GetString(cc.oj("", 59860), resourceCulture);
            }
        }
        
        internal static string __0189 {
            get {
                return ResourceManager.GetString(cc.oj("", 62256), resourceCulture);
            }
        }
        
        internal static string __0190 {
            get {
                return ResourceManager.GetString(cc.oj("", 61352), resourceCulture);
            }
        }
        
        internal static string __0191 {
            get {
                return ResourceManager.GetString(cc.oj("", 60333), resourceCulture);
            }
        }
        
        internal static string __0192 {
            get {
                return ResourceManager.GetString(cc.oj("", 62774), resourceCulture);
            }
        }
        
        internal static string __0193 {
            get {
                return ResourceManager.GetString(cc.oj("", 60808), resourceCulture);
            }
        }
        
        internal static string __0194 {
            get {
                return ResourceManager.GetString(cc.oj("", 62687), resourceCulture);
            }
        }
        
        internal static string __0195 {
            get {
                return ResourceManager.GetString(cc.oj("", 58436), resourceCulture);
            }
        }
        
        internal static string __0196 {
            get {
                return ResourceManager.GetString(cc.oj("", 59761), resourceCulture);
            }
        }
        
        internal static string __0197 {
            get {
                return ResourceManager.GetString(cc.oj("", 62450), resourceCulture);
            }
        }
        
        internal static string __0198 {
            get {
                return ResourceManager.GetString(cc.oj("", 59801), resourceCulture);
            }
        }
        
        internal static string __0199 {
            get {
                return ResourceManager.GetString(cc.oj("", 62843), resourceCulture);
            }
        }
        
        internal static string __0200 {
            get {
                return ResourceManager.GetString(cc.oj("", 58196), resourceCulture);
            }
        }
        
        internal static string __0201 {
            get {
                return ResourceManager.GetString(cc.oj("", 59212), resourceCulture);
            }
        }
        
        internal static string __0202 {
            get {
                return ResourceManager.GetString(cc.oj("", 61240), resourceCulture);
            }
        }
        
        internal static string __0203 {
            get {
                return ResourceManager.GetString(cc.oj("", 63615), resourceCulture);
            }
        }
        
        internal static string __0204 {
            get {
                return ResourceManager.GetString(cc.oj("", 60924), resourceCulture);
            }
        }
        
        internal static string __0205 {
            get {
                return ResourceManager.GetString(cc.oj("", 57377), resourceCulture);
            }
        }
        
        internal static string __0206 {
            get {
                return ResourceManager.GetString(cc.oj("", 62362), resourceCulture);
            }
        }
        
        internal static string __0207 {
            get {
                return ResourceManager.GetString(cc.oj("", 59587), resourceCulture);
            }
        }
        
        internal static string __0208 {
            get {
                return ResourceManager.GetString(cc.oj("", 57930), resourceCulture);
            }
        }
        
        internal static string __0209 {
            get {
                return ResourceManager.GetString(cc.oj("", 58670), resourceCulture);
            }
        }
        
        internal static string __0210 {
            get {
                return ResourceManager.GetString(cc.oj("", 63728), resourceCulture);
            }
        }
        
        internal static string __0211 {
            get {
                return ResourceManager.GetString(cc.oj("", 63472), resourceCulture);
            }
        }
        
        internal static string __0212 {
            get {
                return ResourceManager.GetString(cc.oj("", 57564), resourceCulture);
            }
        }
        
        internal static string __0213 {
            get {
                return ResourceManager.GetString(cc.oj("", 57383), resourceCulture);
            }
        }
        
        internal static string __0214 {
            get {
                return ResourceManager.GetString(cc.oj("", 63667), resourceCulture);
            }
        }
        
        internal static string __0215 {
            get {
                return ResourceManager.GetString(cc.oj("", 59427), resourceCulture);
            }
        }
        
        internal static string __0216 {
            get {
                return ResourceManager.GetString(cc.oj("", 62107), resourceCulture);
            }
        }
        
        internal static string __0217 {
            get {
                return ResourceManager.GetString(cc.oj("", 61619), resourceCulture);
            }
        }
        
        internal static string __0218 {
            get {
                return ResourceManager.GetString(cc.oj("", 60435), resourceCulture);
            }
        }
        
        internal static string __0219 {
            get {
                return ResourceManager.GetString(cc.oj("", 59229), resourceCulture);
            }
        }
        
        internal static string __0220 {
            get {
                return ResourceManager.GetString(cc.oj("", 62058), resourceCulture);
            }
        }
        
        internal static string __0221 {
            get {
                return ResourceManager.GetString(cc.oj("", 62219), resourceCulture);
            }
        }
        
        internal static string __0222 {
            get {
                return ResourceManager.GetString(cc.oj("", 57860), resourceCulture);
            }
        }
        
        internal static string __0223 {
            get {
                return ResourceManager.GetString(cc.oj("", 62809), resourceCulture);
            }
        }
        
        internal static string __0224 {
            get {
                return ResourceManager.GetString(cc.oj("", 57751), resourceCulture);
            }
        }
        
        internal static string __0225 {
            get {
                return ResourceManager.GetString(cc.oj("", 58781), resourceCulture);
            }
        }
        
        internal static string __0226 {
            get {
                return ResourceManager.GetString(cc.oj("", 60099), resourceCulture);
            }
        }
        
        internal static string __0227 {
            get {
                return ResourceManager.GetString(cc.oj("", 62588), resourceCulture);
            }
        }
        
        internal static string __0228 {
            get {
                return ResourceManager.GetString(cc.oj("", 58236), resourceCulture);
            }
        }
        
        internal static string __0229 {
            get {
                return ResourceManager.GetString(cc.oj("", 62443), resourceCulture);
            }
        }
        
        internal static string __0230 {
            get {
                return ResourceManager.GetString(cc.oj("", 57958), resourceCulture);
            }
        }
        
        internal static string __0231 {
            get {
                return ResourceManager.GetString(cc.oj("", 62554), resourceCulture);
            }
        }
    }
}
