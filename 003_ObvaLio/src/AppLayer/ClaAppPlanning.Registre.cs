using System;

namespace ObvaLio.AppLayer
{
    public partial class ClaAppPlanning : claAppRoot
    {
        /// <summary>A key of the planning's registry (SysRegistre).</summary>
        public object Get_Valeur_Registre(eChapitreSysRegistre p_Chapitre, Enum p_SousChapitre, Enum p_Cle)
        {
            return SysRegistre.Get_Valeur_Registre(p_Chapitre, p_SousChapitre, p_Cle);
        }

        /// <summary>Sets a key of the planning's registry (SysRegistre).</summary>
        public bool Set_Valeur_Registre(eChapitreSysRegistre p_Chapitre, Enum p_SousChapitre, Enum p_Cle, object p_Valeur)
        {
            return SysRegistre.Set_Valeur_Registre(p_Chapitre, p_SousChapitre, p_Cle, p_Valeur);
        }
    }
}
