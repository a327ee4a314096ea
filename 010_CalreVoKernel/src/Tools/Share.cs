/*
 * Lists the local computer's shares through NetShareEnum and finds which share contains a given
 * local path, and turns a path on a mapped drive letter into a UNC path through WNetGetConnection.
 * PathToShare makes the path absolute, walks the list from LocalShares, and keeps the longest
 * share folder that is a prefix of the path ending at a separator. No state is kept between calls,
 * so each call to PathToShare enumerates the shares again. Outside Win32NT the share list is empty
 * and PathToUnc returns its input unchanged.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;

namespace CalreVo.Tools
{
    /// <summary>
    /// Type d'un partage réseau (valeurs de Windows : STYPE_DISKTREE, STYPE_DEVICE, et
    /// STYPE_SPECIAL | STYPE_DISKTREE pour les partages d'administration tels que C$).
    /// </summary>
    public enum ShareType
    {
        Disk = 0,
        Device = 2,
        /// <summary>
        /// unchecked is required because 0x80000000 is above int.MaxValue; as an int this value is
        /// negative, int.MinValue.
        /// </summary>
        SpecialDisk = unchecked((int)0x80000000),
        /// <summary>
        /// These names carry the same numeric values as Disk, Device and SpecialDisk, so a
        /// comparison against either name matches the same shares.
        /// </summary>
        ST_DISKTREE = Disk,
        ST_DEVICE = Device,
        Admin = SpecialDisk
    }

    /// <summary>
    /// Dossier partagé par un serveur : \\Server\NetName, qui donne accès au dossier local Path.
    /// </summary>
    public class Share
    {
        /// <summary>
        /// Values are stored as given, with no checks; LocalShares passes an empty string rather
        /// than null for Path.
        /// </summary>
        public Share(string p_strServer, string p_strNetName, string p_strPath, ShareType p_Type)
        {
            Server = p_strServer;
            NetName = p_strNetName;
            Path = p_strPath;
            ShareType = p_Type;
        }

        public string Server { get; private set; }
        public string NetName { get; private set; }
        public string Path { get; private set; }
        public ShareType ShareType { get; private set; }

        /// <summary>
        /// Chemin réseau du partage : \\Server\NetName.
        /// </summary>
        public override string ToString()
        {
            return @"\\" + Server + @"\" + NetName;
        }
    }

    /// <summary>
    /// Partages de l'ordinateur local et traduction de chemins en chemins réseau. Hors de Windows il
    /// n'y a ni partage ni lecteur réseau : les chemins restent tels quels.
    /// </summary>
    public static class ShareCollection
    {
        /// <summary>
        /// Partage local qui contient le chemin p_strPath (le plus précis), ou null.
        /// </summary>
        public static Share PathToShare(string p_strPath)
        {
            // UNC input gives null because share folders are local paths; blank input gives null
            // without listing the shares.
            if (string.IsNullOrWhiteSpace(p_strPath) || p_strPath.StartsWith(@"\\"))
                return null;
            string strChemin;
            try
            {
                // GetFullPath resolves a relative path against the current directory so that the
                // prefix test compares absolute paths; an invalid path throws here and gives null.
                strChemin = System.IO.Path.GetFullPath(p_strPath);
            }
            catch (Exception)
            {
                return null;
            }
            Share oTrouve = null;
            foreach (Share oShare in LocalShares())
            {
                // Trailing separators are removed so that C:\Data\ and C:\Data compare alike; a
                // share whose path trims to nothing is skipped.
                string strPartage = oShare.Path.TrimEnd('\\', '/');
                if (strPartage.Length == 0 || !strChemin.StartsWith(strPartage, StringComparison.OrdinalIgnoreCase))
                    continue;
                // The character right after the prefix must be a separator, so share C:\Data
                // matches C:\Data and C:\Data\x but not C:\Database.
                if (strChemin.Length > strPartage.Length && strChemin[strPartage.Length] != '\\' && strChemin[strPartage.Length] != '/')
                    continue;
                // The longest matching share wins: with shares C:\ (trimmed to C:) and C:\Data,
                // the path C:\Data\x picks C:\Data.
                if (oTrouve == null || strPartage.Length > oTrouve.Path.TrimEnd('\\', '/').Length)
                    oTrouve = oShare;
            }
            return oTrouve;
        }

        /// <summary>
        /// Chemin réseau (UNC) d'un chemin sur un lecteur réseau ; tout autre chemin est rendu tel
        /// quel.
        /// </summary>
        public static string PathToUnc(string p_strPath)
        {
            // Only paths with a drive letter (second character ':') on Windows are looked up; the
            // first two characters, such as Z:, are passed to WNetGetConnection.
            if (string.IsNullOrWhiteSpace(p_strPath) || p_strPath.Length < 2 || p_strPath[1] != ':' || !f_Windows())
                return p_strPath;
            try
            {
                StringBuilder sbDistant = new StringBuilder(512);
                // The size is passed in characters; any non-zero status, such as a drive that is
                // not a network connection, returns the path unchanged.
                int intTaille = sbDistant.Capacity;
                if (WNetGetConnection(p_strPath.Substring(0, 2), sbDistant, ref intTaille) != 0)
                    return p_strPath;
                // The remote name's trailing backslash is removed before the rest is appended:
                // with Z: mapped to \\srv\docs, Z:\a\b.txt becomes \\srv\docs\a\b.txt.
                return sbDistant.ToString().TrimEnd('\\') + p_strPath.Substring(2);
            }
            catch (Exception)
            {
                return p_strPath;
            }
        }

        private static bool f_Windows()
        {
            return Environment.OSVersion.Platform == PlatformID.Win32NT;
        }

        private static List<Share> LocalShares()
        {
            List<Share> lstShares = new List<Share>();
            if (!f_Windows())
                return lstShares;
            IntPtr pBuffer = IntPtr.Zero;
            try
            {
                int intLus, intTotal, intReprise = 0;
                // Level 2 requests SHARE_INFO_2 entries, and -1 lets the API allocate a buffer
                // large enough for every entry; a non-zero status gives an empty list.
                if (NetShareEnum(null, 2, out pBuffer, -1, out intLus, out intTotal, ref intReprise) != 0)
                    return lstShares;
                // The entries lie back to back in the buffer, so entry i is read at the buffer
                // address plus i times the structure size.
                int intTailleInfo = Marshal.SizeOf(typeof(SHARE_INFO_2));
                for (int i = 0; i < intLus; i++)
                {
                    SHARE_INFO_2 oInfo = (SHARE_INFO_2)Marshal.PtrToStructure(new IntPtr(pBuffer.ToInt64() + (long)i * intTailleInfo), typeof(SHARE_INFO_2));
                    // The mask keeps the low byte and the special bit and drops the other flag
                    // bits; types other than Disk, Device and SpecialDisk are skipped.
                    int intType = unchecked((int)(oInfo.shi2_type & 0x800000FF));
                    if (intType != (int)ShareType.Disk && intType != (int)ShareType.Device && intType != (int)ShareType.SpecialDisk)
                        continue;
                    // A null local path becomes empty, which PathToShare then skips.
                    lstShares.Add(new Share(Environment.MachineName, oInfo.shi2_netname, oInfo.shi2_path ?? string.Empty, (ShareType)intType));
                }
            }
            catch (Exception)
            {
                // No share list: every path is taken as unshared.
            }
            finally
            {
                // The buffer allocated by NetShareEnum is released here even when reading fails;
                // PtrToStructure has already copied the strings into managed strings, so the list
                // stays valid.
                if (pBuffer != IntPtr.Zero)
                    NetApiBufferFree(pBuffer);
            }
            return lstShares;
        }

        /// <summary>
        /// Field order, types and the Unicode charset follow the native SHARE_INFO_2 layout;
        /// PtrToStructure depends on this, and reordering the fields would misread every entry.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
        private struct SHARE_INFO_2
        {
            public string shi2_netname;
            public uint shi2_type;
            public string shi2_remark;
            public int shi2_permissions;
            public int shi2_max_uses;
            public int shi2_current_uses;
            public string shi2_path;
            public string shi2_passwd;
        }

        [DllImport("netapi32.dll", CharSet = CharSet.Unicode)]
        private static extern int NetShareEnum(string p_strServeur, int p_intNiveau, out IntPtr p_Buffer, int p_intMax, out int p_intLus, out int p_intTotal, ref int p_intReprise);

        [DllImport("netapi32.dll")]
        private static extern int NetApiBufferFree(IntPtr p_Buffer);

        [DllImport("mpr.dll", CharSet = CharSet.Unicode)]
        private static extern int WNetGetConnection(string p_strLocal, StringBuilder p_sbDistant, ref int p_intTaille);
    }
}
