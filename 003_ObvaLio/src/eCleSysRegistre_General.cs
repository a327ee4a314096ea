/*
 * Names one registry key, the country code for phone number formats, defaulting to FR.
 */
using System.ComponentModel;

namespace ObvaLio
{
    public enum eCleSysRegistre_General : int
    {
        [Description("Code_pays_format_telephone")]
        [TypeConverter(typeof(string))]
        [DefaultValue("FR")]
        Code_Pays_Format_Telephone = 0,
    }
}
