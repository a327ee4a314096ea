namespace AppConnect
{
    internal static class Asy
    {
        /// <summary>
        /// Read-only resource component identifier, fixed at 2 and shared through this class.
        /// </summary>
        public static int IdRes { get; } = 2;

        // Clés de ressources de l'application (GetText rend le texte par défaut qu'on lui donne
        // quand aucune ressource ne porte la clé).
        public const string MsgAppConnect_00043 = "MsgAppConnect_00043";
        public const string MsgAppConnect_00046 = "MsgAppConnect_00046";
        public const string MsgAppConnect_00062 = "MsgAppConnect_00062";
        public const string MsgAppConnect_00063 = "MsgAppConnect_00063";
        public const string Titres_00006 = "Titres_00006";
        public const string Titres_00008 = "Titres_00008";
        public const string STACKTRACEMsg_00002 = "STACKTRACEMsg_00002";
        public const string STACKTRACEMsg_00003 = "STACKTRACEMsg_00003";
        public const string STACKTRACEMsg_00004 = "STACKTRACEMsg_00004";
        public const string STACKTRACEMsg_00005 = "STACKTRACEMsg_00005";
        public const string Progression_00002 = "Progression_00002";
        public const string TypeMessage_Information = "TypeMessage_Information";
        public const string TypeMessage_Texte = "TypeMessage_Texte";

        /// <summary>
        /// Stand-in for the decoder of the hidden strings: it decodes nothing and gives a neutral
        /// placeholder made of the two numbers.
        /// </summary>
        public static string decode(int p_intA, int p_intB)
        {
            return "_" + p_intA.ToString() + "_" + p_intB.ToString();
        }
    }
}
