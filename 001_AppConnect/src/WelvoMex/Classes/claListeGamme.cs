using System;
using System.Collections.Generic;
using System.Linq;
using Calrevo.Controls;

namespace WelvoMex.Classes
{
    /// ---------------------------------------------------------------------------------------------
    /// <summary>
    ///     Classe représentant la liste des tâches d'une gamme
    /// </summary>
    /// ---------------------------------------------------------------------------------------------
    [VSScriptAttr(eVSScriptElement.Classe, 5)]
    public class claListeGamme
    {
        /// <summary>
        /// Code de la gamme
        /// </summary>
        private string _strCodeGamme;

        /// <summary>
        /// Code de la gamme
        /// </summary>
        [VSScriptAttr(eVSScriptElement.Propriete, 0, true)]
        public string CodeGamme
        {
            get
            {
                return _strCodeGamme;
            }

            set
            {
                _strCodeGamme = value;
            }
        }

        /// <summary>
        /// Collection des liens de la gamme
        /// </summary>
        private claLiens _oLiens;

        /// <summary>
        /// Collection des liens de la gamme
        /// </summary>
        [VSScriptAttr(eVSScriptElement.Propriete, 0, true)]
        public claLiens Liens
        {
            get
            {
                return _oLiens;
            }
        }

        /// <summary>
        /// Liste de tâches de la gamme
        /// </summary>
        private List<string> _lstGamme;

        /// <summary>
        /// Liste de tâches de la gamme
        /// </summary>
        [VSScriptAttr(eVSScriptElement.Propriete, 0, true)]
        public List<string> Taches
        {
            get
            {
                return _lstGamme;
            }
        }


        /// <summary>
        /// Gamme active
        /// </summary>
        private bool _blnActive;

        /// <summary>
        /// Gamme active
        /// </summary>
        [VSScriptAttr(eVSScriptElement.Propriete, 0, true)]
        public bool Active
        {
            get
            {
                return _blnActive;
            }

            set
            {
                _blnActive = value;
            }
        }


        /// <summary>
        /// Constructeur
        /// </summary>
        public claListeGamme()
        {
            _oLiens = new claLiens();
            _lstGamme = new List<string>();
            _blnActive = true;
        }

        /// <summary>
        /// ***Ajoute une tache à la Gamme si elle est inexistante
        /// </summary>
        /// <param name="p_IDTache"> ID de la tache</param>
        /// <returns></returns>
        public bool Ajouter(string p_IDTache)
        {
            if (_lstGamme.Contains(p_IDTache))
            {
                return false;
            }
            _lstGamme.Add(p_IDTache);
            return true;
        }

        /// <summary>
        /// ***Supprime la tache à la Gamme si elle est existante
        /// </summary>
        /// <param name="p_IDTache"> ID de la tache </param>
        /// <returns> true si suppression avec succés </returns>
        public bool Supprimer(string p_IDTache)
        {
            if (!_lstGamme.Contains(p_IDTache))
            {
                return false;
            }
            _lstGamme.Remove(p_IDTache);
            return true;
        }

        /// <summary>
        /// Ajoute un lien entre deux tâches dans le graphe
        /// </summary>
        /// <param name="p_IdTacheSrc"> GUID de la tache source</param>
        /// <param name="p_IdTacheDest"> GUID de la tache destination </param>
        /// <returns></returns>
        [VSScriptAttr(eVSScriptElement.Methode, 0, true)]
        [VSScriptParamAttr(1, "Identifiant de la tâche source")]
        [VSScriptParamAttr(2, "Identifiant de la tâche destination")]
        [VSScriptParamAttr(3, "Durée du lien")]
        [VSScriptParamClassAttr(1, 1, "string")]
        [VSScriptParamClassAttr(1, 2, "string")]
        [VSScriptParamClassAttr(1, 3, "integer")]
        public bool Lier(string p_IdTacheSrc, string p_IdTacheDest, int p_intDuree)
        {
            return Lier(p_IdTacheSrc, p_IdTacheDest, eTypeLien.FD, p_intDuree);
        }

        /// <summary>
        /// Ajoute un lien entre deux tâches dans le graphe
        /// </summary>
        /// <param name="p_IdTacheSrc"> GUID de la tache source</param>
        /// <param name="p_IdTacheDest"> GUID de la tache destination </param>
        /// <param name="p_TypeLien"> Type du lien</param>
        /// <returns></returns>
        [VSScriptAttr(eVSScriptElement.Methode, 0, true)]
        [VSScriptParamAttr(1, "Identifiant de la tâche source")]
        [VSScriptParamAttr(2, "Identifiant de la tâche destination")]
        [VSScriptParamAttr(3, "Type de lien")]
        [VSScriptParamAttr(4, "Durée du lien")]
        [VSScriptParamClassAttr(1, 1, "string")]
        [VSScriptParamClassAttr(1, 2, "string")]
        [VSScriptParamClassAttr(1, 3, "integer")]
        [VSScriptParamClassAttr(1, 4, "integer")]
        public bool Lier(string p_IdTacheSrc, string p_IdTacheDest, eTypeLien p_TypeLien, int p_intDuree)
        {

            claLienElement oLien = new claLienElement(p_IdTacheSrc, p_IdTacheDest, p_TypeLien, p_intDuree);

            if (!_lstGamme.Contains(p_IdTacheSrc))
            {
                return false;
            }

            if (!_lstGamme.Contains(p_IdTacheDest))
            {
                return false;
            }

            if (p_IdTacheSrc == p_IdTacheDest)
            {
                return false;
            }

            if (_oLiens.Contient(oLien))
            {
                return false;
            }

            _oLiens.Ajouter(oLien);
            return true;
        }

    }
}
