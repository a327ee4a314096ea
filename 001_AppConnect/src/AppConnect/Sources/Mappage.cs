using AppConnect.Classes;
using System;
using System.Collections.Generic;
using System.Xml.Serialization;

namespace AppConnect.Sources
{
    public class Mappage
    {

        private List<claMappageLien> _lstMappage;

        /// <summary>
        /// Mappage des liens des donneés
        /// </summary>
        [XmlArray("Mappages")]
        [XmlArrayItem("MappageItem")]
        public List<claMappageLien> Mappages
        {
            get => _lstMappage;
            set { _lstMappage = value; }
        }

        public Mappage()
        {
            _lstMappage = new List<claMappageLien>();
        }

        /// <summary>
        /// Ajoute un lien
        /// </summary>
        /// <param name="p_Source">informations sur la donnée source</param>
        /// <param name="p_Destination">informations sur la donnée de destination</param>
        /// <param name="p_Num_Source">numéro de la source objet du mappage</param>
        /// <param name="p_strRelation">type de relation des clés (valable pour les clés)</param>
        /// <returns></returns>
        public claMappageLien Add(Colonne p_Source, Donnees_Dictionnaire p_Destination, short p_Num_Source, String p_strRelation)
        {
            claMappageLien w_MappageLien = null;

            int index = f_Recherche_Destination_Existe(p_Destination);

            if (index == -1)
            {
                w_MappageLien = new claMappageLien(p_Num_Source, p_Source, p_Destination, false);
                w_MappageLien.Relation = p_strRelation;
                _lstMappage.Add(w_MappageLien);
            }

            return w_MappageLien;
        }

        /// <summary>
        /// Supprime un lien
        /// </summary>
        /// <param name="p_Source">informations sur la donnée source à supprimer</param>
        /// <param name="p_Destination">informations sur la donnée cible à supprimer</param>
        /// <returns></returns>
        public bool Remove(Colonne p_Source, Donnees_Dictionnaire p_Destination)
        {
            int indice = f_Recherche_Destination_Existe(p_Destination);
            if (indice >= 0)
            {
                _lstMappage.RemoveAt(indice);
            }
            else
                return false;
            return true;
        }

        /// <summary>
        /// Supprime un lien via la classe
        /// </summary>
        /// <param name="w_Mappage">Objet du mappage à supprimer</param>
        /// <returns></returns>
        public bool Remove(claMappageLien w_Mappage)
        {
            return _lstMappage.Remove(w_Mappage);
        }

        /// <summary>
        /// Recherche si un clé de destination existe dans le mappage
        /// </summary>
        /// <param name="p_Destination">clé de la donnée recherchée</param>
        /// <returns></returns>
        public bool Find_Donnee_Dictionnaire(Donnees_Dictionnaire p_Destination)
        {
            if (f_Recherche_Destination_Existe(p_Destination) >= 0)
                return true;
            else
                return false;
        }

        /// <summary>
        /// Recherche si une donnée source existe dans le mappage
        /// </summary>
        /// <param name="p_srcNumero">Source ID</param>
        /// <param name="p_Source">Code source</param>
        /// <returns></returns>
        public bool Find_Donnee_Source(short p_srcNumero, Colonne p_Source)
        {
            if (f_Recherche_Source_Existe(p_srcNumero, p_Source) >= 0)
                return true;
            else
                return false;
        }

        /// <summary>
        /// Retounes les Mappages existants
        /// </summary>
        /// <param name="p_Destination"></param>
        /// <returns></returns>
        public List<claMappageLien> get_Mappages_Existants(Donnees_Dictionnaire p_Destination)
        {
            List<claMappageLien> w_lstResultat = new List<claMappageLien>();
            for (int i = 0; i < _lstMappage.Count; i++)
            {
                if ((p_Destination.Donnee_Liee != null && this._lstMappage[i].Destination.Donnee_Liee == null) || (p_Destination.Donnee_Liee == null && this._lstMappage[i].Destination.Donnee_Liee != null))
                    continue;

                if (this._lstMappage[i].Destination.Destination == p_Destination.Destination &&
                this._lstMappage[i].Destination.Libelle_Champs == p_Destination.Libelle_Champs    &&
                this._lstMappage[i].Destination.Numero_Element == p_Destination.Numero_Element    &&
                this._lstMappage[i].Destination.Groupe_Parent == p_Destination.Groupe_Parent     &&
                ((p_Destination.Donnee_Liee == null && this._lstMappage[i].Destination.Donnee_Liee == null) ||
                (p_Destination.Donnee_Liee != null && this._lstMappage[i].Destination.Donnee_Liee != null &&
                p_Destination.Donnee_Liee.Destination == this._lstMappage[i].Destination.Donnee_Liee.Destination &&
                p_Destination.Donnee_Liee.Libelle_Champs == this._lstMappage[i].Destination.Donnee_Liee.Libelle_Champs &&
                p_Destination.Donnee_Liee.Numero_Element == this._lstMappage[i].Destination.Donnee_Liee.Numero_Element &&
                p_Destination.Donnee_Liee.Groupe_Parent == this._lstMappage[i].Destination.Donnee_Liee.Groupe_Parent)))
                    w_lstResultat.Add(this._lstMappage[i]);
            }
            return w_lstResultat;
        }

        /// <summary>
        /// Recherche l'existence d'un lien déjà créé sur cette cible
        /// </summary>
        /// <param name="p_Destination">Objet information sur le dictionnaire</param>
        /// <returns></returns>
        private int f_Recherche_Destination_Existe(Donnees_Dictionnaire p_Destination)
        {
            if (p_Destination == null)
                return -1;
            
            try
            {
                for (int i = 0; i < _lstMappage.Count; i++)
                {
                    if (this._lstMappage[i] == null || this._lstMappage[i].Destination == null)
                        continue;

                    if (this._lstMappage[i].Destination != null && this._lstMappage[i].Destination.Libelle_Champs == p_Destination.Libelle_Champs &&
                        this._lstMappage[i].Destination.Destination == p_Destination.Destination && this._lstMappage[i].Destination.Numero_Element == p_Destination.Numero_Element &&
                        ((this._lstMappage[i].Destination.Donnee_Liee == null && p_Destination.Donnee_Liee == null) ||
                        (this._lstMappage[i].Destination.Donnee_Liee != null && p_Destination.Donnee_Liee != null && 
                        this._lstMappage[i].Destination.Donnee_Liee == p_Destination.Donnee_Liee)))
                    {
                        return i;
                    }
                }
            }
            catch (Exception oEx)
            {
                string e = oEx.Message;
                return -1;
            }

            return -1;
        }

        /// <summary>
        /// Recherche l'existence d'un lien déjà créé sur cette donnée source
        /// </summary>
        /// <param name="p_Source">Objet information sur le dictionnaire</param>
        /// <returns></returns>
        private int f_Recherche_Source_Existe(Int16 p_NumSource, Colonne p_Source)
        {
            for (int i = 0; i < _lstMappage.Count; i++)
            {
                if (this._lstMappage[i].Numero_Source == p_NumSource && this._lstMappage[i].Source.Libelle == p_Source.Libelle)
                    return i;
            }
            return -1;
        }
    }
}
