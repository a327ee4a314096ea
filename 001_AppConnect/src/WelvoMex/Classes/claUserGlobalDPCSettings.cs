/*
 * Holds one user setting, a Version that defaults to a value built from the running assembly's
 * version.
 */
using System;

namespace WelvoMex.Classes
{
    public class claUserGlobalDPCSettings
    {
        System.Version _version;

        public claUserGlobalDPCSettings()
        {
            // The assembly's Major, MajorRevision, Minor and Build become the new Version's major,
            // minor, build and revision, in that order.
            this._version = new System.Version(System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.Major, System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.MajorRevision, System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.Minor, System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.Build);
        }

        public Version Dernier_Affichage_Nouveautees
        {
            get
            {
                return this._version;
            }
            set
            {
                this._version = value;
            }
        }

    }
}
