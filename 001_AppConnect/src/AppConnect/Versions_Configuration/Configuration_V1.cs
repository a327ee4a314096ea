/*
 * Declares an empty configuration class deriving from claConfiguration, marked with VSScriptAttr.
 */
using AppConnect.Generique;
using Calrevo.Controls;

namespace AppConnect.Versions_Configuration
{
    [VSScriptAttr(eVSScriptElement.VOLUSCRIPT_CLASS, 0, false)]
    class Configuration_V1 : AppConnect.Classes.claConfiguration
    {
        public Configuration_V1()
        {
        }
    }
}
