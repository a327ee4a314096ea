using System;
using System.Data;
using System.Xml.Serialization;
using AppConnect.Sources;


namespace AppConnect.Classes
{
    /// <summary>
    /// Classe représentant une source associée à un polygone
    /// </summary>
    public class claSourceLiee
    {
        /// <summary>
        /// Obtient ou défini le numéro de la source
        /// </summary>
        public System.Int16 Numero { get; set; }

        /// <summary>
        /// Obtient ou défini si la source est principale
        /// </summary>
        public System.Boolean Principale { get; set; }

        /// <summary>
        /// Constructeur par défaut
        /// </summary>
        public claSourceLiee()
        {
            this.Numero = -1;
            this.Principale = false;
        }

        /// <summary>
        /// Constructeur avec paramètres numéro source et principale
        /// </summary>
        public claSourceLiee(System.Int16 p_Numpero, System.Boolean p_blnPrincipale)
        {
            this.Numero = p_Numpero;
            this.Principale = p_blnPrincipale;
        }

    }



    /// <summary>
    /// Classe représentant une relation principale 
    /// </summary>
    [XmlType("RelationSourcePrincipale")]
    public class claRelationSource
    {
        /// <summary>
        /// Obtient ou défini le numéro de la source
        /// </summary>
        public System.Int16 NumeroSource { get; set; }

        /// <summary>
        /// Obtient ou défini le nom de la relation
        /// </summary>
        public System.String NomRelation { get; set; }

        /// <summary>
        /// Constructeur par défaut
        /// </summary>
        public claRelationSource()
        {
            this.NumeroSource = -1;
            this.NomRelation = string.Empty;
        }

        /// <summary>
        /// Constructeur avec paramètres numéro source et nom de relation
        /// </summary>
        public claRelationSource(System.Int16 p_NumeroSource, System.String p_strNomRelation)
        {
            this.NumeroSource = p_NumeroSource;
            this.NomRelation = p_strNomRelation;
        }
    }



    public class claOptionGamme
    {
        private System.Boolean _blnActif;
        private System.String _strNomColGamme;
        private System.Int16 _shtSourceGamme;
        private eMethode_Gamme _eMethodeGamme;
        private System.Int32 _IdMethode;
        private System.String _strCodeMethode;
        private System.String _strNomColRacineIDERP;
        private eMethode_Caclul_Quantite_Gamme _eMethodeCalculQuantiteGamme;

        /// <summary>
        /// Obtient ou défini si la source est active
        /// </summary>
        public System.Boolean Actif
        {
            get { return _blnActif; }
            set { _blnActif = value; }
        }

        /// <summary>
        /// Obtient ou défini le nom de la colonne de la gamme
        /// </summary>
        public System.String Nom_Colonne_Gamme
        {
            get { return _strNomColGamme; }
            set { _strNomColGamme = value; }
        }

        /// <summary>
        /// Obtient ou défini le nom de la colonne racine de l'ID ERP
        /// </summary>
        public System.String Nom_Colonne_Racine_IDERP
        {
            get { return _strNomColRacineIDERP; }
            set { _strNomColRacineIDERP = value; }
        }

        /// <summary>
        /// Obtient ou défini le numéro de la source de la gamme
        /// </summary>
        public System.Int16 Numero_Source_Gammme
        {
            get { return _shtSourceGamme; }
            set { _shtSourceGamme = value; }
        }

        /// <summary>
        /// Obtient ou défini le type de generation de gamme
        /// </summary>
        public eMethode_Gamme Type_Generation_Gamme
        {
            get { return _eMethodeGamme; }
            set { _eMethodeGamme = value; }
        }

        /// <summary>
        /// Obtient ou défini la méthode de calcul de quantité des gammes
        /// </summary>
        public eMethode_Caclul_Quantite_Gamme Methode_Calcul_Quantite_Gamme
        {
            get { return _eMethodeCalculQuantiteGamme; }
            set { _eMethodeCalculQuantiteGamme = value; }
        }

        /// <summary>
        /// Obtient ou défini l'ID de la méthode
        /// </summary>
        public System.Int32 ID_Methode
        {
            get { return _IdMethode; }
            set { _IdMethode = value; }
        }

        /// <summary>
        /// Obtient ou défini le code de la méthode
        /// </summary>
        public System.String Code_Methode
        {
            get { return _strCodeMethode; }
            set { _strCodeMethode = value; }
        }

        /// <summary>
        /// Constructeur
        /// </summary>
        public claOptionGamme()
        {
            _blnActif = false;
            _strNomColGamme = string.Empty;
            _shtSourceGamme = -1;
            _eMethodeGamme = eMethode_Gamme.Standard;
            _IdMethode = -1;
            _strCodeMethode = string.Empty;
            _eMethodeCalculQuantiteGamme = eMethode_Caclul_Quantite_Gamme.Retroactif;
            _oSource = null;
        }

        AppConnect.Sources.claSource _oSource = null;


        /// <summary>
        /// Méthode qui vérifie la validité de la source des gammes
        /// </summary>
        public System.Boolean EstValide(claEnvironnement p_Env)
        {
            if (p_Env == null)
            {
                return false;
            }
            if (_shtSourceGamme == -1)
            {
                return false;
            }
            _oSource = p_Env.Sources(_shtSourceGamme);
            if (_oSource == null)
            {
                return false;
            }
            if (!(Controle_Structure_Source(p_Env, _oSource)))
            {
                return false;
            }
            return true;
        }


        public System.Boolean Controle_Structure_Source(claEnvironnement p_Env, claSource p_Source)
        {
            System.Data.DataTable oTable = null;

            if (!(p_Env.Dataset.Tables.Contains(p_Source.NomTableEnvironnement)))
            {
                return false;
            }

            oTable = p_Env.Dataset.Tables[p_Source.NomTableEnvironnement];
            if ((oTable == null) || oTable.Rows.Count == 0)
            {
                return false;
            }

            if (!(oTable.Columns.Contains("Monoproduit")))
            {
                return false;
            }

            if (!(oTable.Columns.Contains("Quantity_Required")))
            {
                return false;
            }

            if (!(oTable.Columns.Contains("Quantity_Cycle")))
            {
                return false;
            }

            if (!(oTable.Columns.Contains("componentId")))
            {
                return false;
            }

            if (!(oTable.Columns.Contains("stepSeq")))
            {
                return false;
            }
  

            if (!(oTable.Columns.Contains("Cycle_Time")))
            {
                return false;
            }

            if (!(oTable.Columns.Contains("Ressource_Primaire")))
            {
                return false;
            }

            if (!(oTable.Columns.Contains("IdRessourcePrimaire")))
            {
                return false;
            }


            return true;
        }
    }

    /// <summary>
    /// Classe qui homogénéise la description des règles d'affectation des lien entre OF pour le processus de relier
    /// </summary>
    public class claOptionLien
    {
        private System.Boolean _blnActif;
        private System.String _strNomColOF;
        private eMethode_Lien _eMethodeLien;
        private System.String _strNomColIdDestination;
        private System.String _strNomColDureeLien;
        private System.Int32 _IDMethode;
        private System.String _strCodeMethode;

        /// <summary>
        /// Obtient ou défini si la source est active
        /// </summary>
        public System.Boolean Actif
        {
            get { return _blnActif; }
            set { _blnActif = value; }
        }

        /// <summary>
        /// Obtient ou défini le nom des colonnes de numero d'OF
        /// </summary>
        public System.String Nom_Colonne_OF
        {
            get { return _strNomColOF; }
            set { _strNomColOF = value; }
        }

        /// <summary>
        /// Obtient ou défini la méthode de déduction des liens
        /// </summary>
        public eMethode_Lien Type_Generation_Lien
        {
            get { return _eMethodeLien; }
            set { _eMethodeLien = value; }
        }

        /// <summary>
        /// Obtient ou défini le nom des Colonnes de Destination
        /// </summary>
        public System.String Nom_Colonne_Destinations
        {
            get { return _strNomColIdDestination; }
            set { _strNomColIdDestination = value; }
        }

        /// <summary>
        /// Obtient ou défini le nom des colonnes de durée
        /// </summary>
        public System.String Nom_Colonne_Durees
        {
            get { return _strNomColDureeLien; }
            set { _strNomColDureeLien = value; }
        }

        /// <summary>
        /// Obtient ou défini l'ID de la méthode
        /// </summary>
        public System.Int32 ID_Methode
        {
            get { return _IDMethode; }
            set { _IDMethode = value; }
        }

        /// <summary>
        /// Obtient ou défini le code de la méthode
        /// </summary>
        public System.String Code_Methode
        {
            get { return _strCodeMethode; }
            set { _strCodeMethode = value; }
        }

        /// <summary>
        /// Constructeur
        /// </summary>
        public claOptionLien()
        {
            _blnActif = false;
            _strNomColOF = string.Empty;
            _eMethodeLien = eMethode_Lien.Lineaire;
            _strNomColIdDestination = string.Empty;
            _strNomColDureeLien = string.Empty;
            _IDMethode = -1;
            _strCodeMethode = string.Empty;
        }
    }
}
