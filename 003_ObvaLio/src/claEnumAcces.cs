/*
 * Static helpers that read custom attributes placed on enum members and return their settings,
 * each with its own fallback when the attribute is absent. Every lookup finds the member's field
 * through GetField(p_enum.ToString()), which works only for values that match a single named
 * member. GetDescription, GetSourceLocalisation and GetAttribut_Categorie handle a missing field.
 * The other helpers pass the null field on to Attribute.GetCustomAttribute. A lock-guarded lazy
 * singleton accessor also exists, though the helpers themselves need no instance.
 */
using System;
using System.ComponentModel;
using System.Reflection;
using ClosedXML.Excel;

namespace ObvaLio
{
    [Obfuscation(Exclude = true, ApplyToMembers = true)]
    public class claEnumAcces
    {
        private static claEnumAcces instance = null;
        private static readonly object myLock = new Object();

        private claEnumAcces()
        {
        }

        public static claEnumAcces GetInstance()
        {
            // The lock keeps two threads from both seeing null and creating separate instances.
            lock (myLock)
            {
                if (instance == null)
                {
                    instance = new claEnumAcces();
                }
                return instance;
            }
        }

        /// <summary>
        /// récupère la Description d'un enum avec l'attribut Description
        /// </summary>
        /// <param name="p_enum">Description de l'Attribut</param>
        /// <returns></returns>
        public static string GetDescription(Enum p_enum)
        {
            string strDesc = string.Empty;
            DescriptionAttribute oDescription;
            // Null when the value has no named member, such as an undefined number or a
            // combination of flags, since ToString then gives digits or a comma-separated list.
            FieldInfo fi = p_enum.GetType().GetField(p_enum.ToString());

            if (fi == null) { return string.Empty; }

            oDescription = (DescriptionAttribute)Attribute.GetCustomAttribute(fi, typeof(DescriptionAttribute));

            if (oDescription != null)
            {
                strDesc = oDescription.Description;
            }
            else
            {
                // Without a Description attribute, the member name itself is returned.
                strDesc = p_enum.ToString();
            }
            return strDesc;
        }
        /// <summary>
        /// Returns the attribute's source when present and p_SourceDefaut otherwise; a value
        /// without a named field returns an empty string, not the default.
        /// </summary>
        public static string GetSourceLocalisation(Enum p_enum, string p_SourceDefaut)
        {
            string strDesc = p_SourceDefaut;
            Attribut_Source_Localisation oDescription;
            FieldInfo fi = p_enum.GetType().GetField(p_enum.ToString());

            if (fi == null) { return string.Empty; }

            oDescription = (Attribut_Source_Localisation)Attribute.GetCustomAttribute(fi, typeof(Attribut_Source_Localisation));

            if (oDescription != null)
            {
                strDesc = oDescription.SourceLocalisation;
            }
            else
            {
                strDesc = p_SourceDefaut;
            }
            return strDesc;
        }

        /// <summary>
        /// Récupère le nom du dataset de niveau 1
        /// </summary>
        /// <param name="p_enum">ENUM que l'on souhaite avec en sortie le Dataset</param>
        /// <returns>Chaine de caractêre du DataSet</returns>
        public static string GetSection(Enum p_enum)
        {
            string strResultat = string.Empty;
            AttributSection oDescription = (AttributSection)Attribute.GetCustomAttribute(p_enum.GetType().GetField(p_enum.ToString()), typeof(AttributSection));
            if (oDescription != null)
            {
                strResultat = oDescription.Section;
            }
            else
            {
                strResultat = string.Empty;
            }
            return strResultat;

        }
        /// <summary>
        /// Never returns null: without the attribute, a new TypeConverterAttribute with no
        /// converter type is returned.
        /// </summary>
        public static TypeConverterAttribute GetTypeConversion(Enum p_enum)
        {
            return (TypeConverterAttribute)Attribute.GetCustomAttribute(p_enum.GetType().GetField(p_enum.ToString()), typeof(TypeConverterAttribute)) ?? new TypeConverterAttribute();

        }
        /// <summary>
        /// Unlike GetTypeConversion, this returns null when the member has no DefaultValue
        /// attribute.
        /// </summary>
        public static DefaultValueAttribute GetTypeValeurDefaut(Enum p_enum)
        {
            return (DefaultValueAttribute)Attribute.GetCustomAttribute(p_enum.GetType().GetField(p_enum.ToString()), typeof(DefaultValueAttribute));

        }
        /// <summary>
        /// récupère la localisation du libelle enum
        /// </summary>
        /// <param name="p_enum">Enum sous le quel on souhaite récupérer sa localisation</param>
        /// <returns>Code de Localisation Associer Ex: MPW019</returns>
        public static string GetCodeLocalisation(Enum p_enum)
        {
            string strDesc = string.Empty;
            Attribut_Localisation oDescription = (Attribut_Localisation)Attribute.GetCustomAttribute(p_enum.GetType().GetField(p_enum.ToString()), typeof(Attribut_Localisation));
            if (oDescription != null)
            {
                strDesc = oDescription.CodeLocalisation;
            }
            else
            {
                strDesc = p_enum.ToString();
            }
            return strDesc;
        }

        /// <summary>
        /// récupère l'ordre du libelle enum
        /// </summary>
        /// <param name="p_enum">Enum sous le quel on souhaite récupérer sa localisation</param>
        /// <returns>Ordre d'affichage Ex: 0</returns>
        public static int GetOrdre(Enum p_enum)
        {
            int intDesc = -1;
            Attribut_Ordre oDescription = (Attribut_Ordre)Attribute.GetCustomAttribute(p_enum.GetType().GetField(p_enum.ToString()), typeof(Attribut_Ordre));
            if (oDescription != null)
            {
                intDesc = oDescription.Ordre;
            }
            else
            {
                intDesc = -1;
            }
            return intDesc;
        }

        /// <summary>
        /// False when the member has no separator attribute.
        /// </summary>
        public static bool GetSeparateur(Enum p_enum)
        {
            bool blnDesc = false;
            Attribut_Separateur oDescription = (Attribut_Separateur)Attribute.GetCustomAttribute(p_enum.GetType().GetField(p_enum.ToString()), typeof(Attribut_Separateur));
            if (oDescription != null)
            {
                blnDesc = oDescription.Separateur;
            }
            else
            {
                blnDesc = false;
            }
            return blnDesc;
        }

        /// <summary>
        /// Without the attribute, the enum value itself is cast to eTypesCriteresRapides.
        /// </summary>
        public static eTypesCriteresRapides GetTypesCriteresRapides(Enum p_enum)
        {
            eTypesCriteresRapides oTypeTemp = eTypesCriteresRapides.Existance;

            Attribut_CriteresRapides oDescription = (Attribut_CriteresRapides)Attribute.GetCustomAttribute(p_enum.GetType().GetField(p_enum.ToString()), typeof(Attribut_CriteresRapides));
            if (oDescription != null)
            {
                oTypeTemp = oDescription.TypesCriteresRapides;
            }
            else
            {
                oTypeTemp = (eTypesCriteresRapides)p_enum;
            }

            return oTypeTemp;
        }

        /// <summary>
        /// récupère l'image associée au libelle enum
        /// </summary>
        /// <param name="p_enum">Enum sous le quel on souhaite récupérer son image</param>
        /// <returns>Image du critère, ou le nom de l'enum à défaut</returns>
        public static string GetImageCritere(Enum p_enum)
        {
            string strDesc = string.Empty;
            Attribut_Image oDescription = (Attribut_Image)Attribute.GetCustomAttribute(p_enum.GetType().GetField(p_enum.ToString()), typeof(Attribut_Image));
            if (oDescription != null)
            {
                strDesc = oDescription.ImageCritere;
            }
            else
            {
                strDesc = p_enum.ToString();
            }
            return strDesc;
        }

        /// <summary>
        /// Returns true and fills all six ref arguments from the attribute; when it is absent,
        /// returns false and leaves them unchanged.
        /// </summary>
        public static bool GetAttribut_Data_Select(Enum p_enum, ref Type table, ref string nomTable, ref string nomColonneLabel, ref string nomColonneCode, ref string nomTableSelect, ref string nomRelation)
        {

            Attribut_Data_Select oDescription = (Attribut_Data_Select)Attribute.GetCustomAttribute(p_enum.GetType().GetField(p_enum.ToString()), typeof(Attribut_Data_Select));
            if (oDescription != null)
            {
                nomTable = oDescription.NomTable;
                table = oDescription.Table;
                nomColonneLabel = oDescription.NomColonneLabel;
                nomColonneCode = oDescription.NomColonneCode;
                nomTableSelect = oDescription.NomTableSelect;
                nomRelation = oDescription.NomRelation;
            }
            else
            {
                return false;
            }
            return true;
        }


        /// <summary>
        /// Returns the configured type, or null when the member carries no such attribute.
        /// </summary>
        public static Type GetGestionConfig(Enum p_enum)
        {

            Type oInterfaceGestionConfig = null;

            Attribut_GestionConfig oDescription = (Attribut_GestionConfig)Attribute.GetCustomAttribute(p_enum.GetType().GetField(p_enum.ToString()), typeof(Attribut_GestionConfig));
            if (oDescription != null)
            {
                oInterfaceGestionConfig = oDescription.ClaGestionConfig;
            }

            return oInterfaceGestionConfig;
        }

        /// <summary>
        /// -1 when the member has no data-select number.
        /// </summary>
        public static int GetNumeroDataSelect(Enum p_enum)
        {

            int numVoldata = -1;

            Attribut_NumeroDataSelect oDescription = (Attribut_NumeroDataSelect)Attribute.GetCustomAttribute(p_enum.GetType().GetField(p_enum.ToString()), typeof(Attribut_NumeroDataSelect));
            if (oDescription != null)
            {
                numVoldata = oDescription.Numero;
            }

            return numVoldata;
        }

        /// <summary>
        /// Empty string when the member has no source attribute.
        /// </summary>
        public static string GetAttribut_Source(Enum p_enum)
        {
            string sourceVoldata = string.Empty;

            Attribut_Source oSource = (Attribut_Source)Attribute.GetCustomAttribute(p_enum.GetType().GetField(p_enum.ToString()), typeof(Attribut_Source));
            if (oSource != null)
            {
                sourceVoldata = oSource.Valeur;
            }

            return sourceVoldata;
        }

        /// <summary>
        /// Empty string when the member has no search attribute.
        /// </summary>
        public static string GetAttribut_Recherche(Enum p_enum)
        {

            string rechercheVoldata = string.Empty;

            Attribut_Recherche oRecherche = (Attribut_Recherche)Attribute.GetCustomAttribute(p_enum.GetType().GetField(p_enum.ToString()), typeof(Attribut_Recherche));
            if (oRecherche != null)
            {
                rechercheVoldata = oRecherche.Valeur;
            }

            return rechercheVoldata;
        }

        /// <summary>
        /// Returns the attribute's value converted to int, or -1 when absent.
        /// </summary>
        public static int GetAttribut_Special(Enum p_enum)
        {
            int special = -1;

            Attribut_Special oSpecial = (Attribut_Special)Attribute.GetCustomAttribute(p_enum.GetType().GetField(p_enum.ToString()), typeof(Attribut_Special));
            if (oSpecial != null)
            {
                special = (int)oSpecial.Special;
            }
            return special;
        }

        /// <summary>
        /// False when the member has no selection-list attribute.
        /// </summary>
        public static bool GetAttribut_ListeSelection(Enum p_enum)
        {
            bool listeSelection = false;

            Attribut_ListeSelection oListeSelectionVoldata = (Attribut_ListeSelection)Attribute.GetCustomAttribute(p_enum.GetType().GetField(p_enum.ToString()), typeof(Attribut_ListeSelection));
            if (oListeSelectionVoldata != null)
            {
                listeSelection = oListeSelectionVoldata.Valeur;
            }
            return listeSelection;
        }

        /// <summary>
        /// Same pattern as GetAttribut_Data_Select: true with the three ref arguments filled, or
        /// false with them untouched.
        /// </summary>
        public static bool GetAttribut_CouleurDS(Enum p_enum, ref Type Dataset, ref string NomTable, ref string Recherche)
        {

            Attribut_Data_Couleur oDescription = (Attribut_Data_Couleur)Attribute.GetCustomAttribute(p_enum.GetType().GetField(p_enum.ToString()), typeof(Attribut_Data_Couleur));
            if (oDescription != null)
            {
                Dataset = oDescription.Dataset;
                NomTable = oDescription.NomTable;
                Recherche = oDescription.Recherche;
            }
            else
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Fills chapter, sub-chapter and key from the attribute, or returns false and leaves the
        /// three arguments unchanged.
        /// </summary>
        public static bool GetAttribut_CouleurRegistre(Enum p_enum, ref object p_chapitre, ref object p_souschapitre, ref object p_cle)
        {
            Attribut_Data_Couleur_Registre oDescription = (Attribut_Data_Couleur_Registre)Attribute.GetCustomAttribute(p_enum.GetType().GetField(p_enum.ToString()), typeof(Attribut_Data_Couleur_Registre));
            if (oDescription != null)
            {
                p_chapitre = oDescription.Chapitre;
                p_souschapitre = oDescription.SousChapitre;
                p_cle = oDescription.CleRegistre;
            }
            else
            {
                return false;
            }
            return true;
        }


        /// <summary>
        /// Returns the colour value converted to int, or -1 when the member has none.
        /// </summary>
        public static int GetAttribut_CouleurPermanente(Enum p_enum)
        {
            int value = -1;

            Attribut_CouleurPermanente oDescription = (Attribut_CouleurPermanente)Attribute.GetCustomAttribute(p_enum.GetType().GetField(p_enum.ToString()), typeof(Attribut_CouleurPermanente));
            if (oDescription != null)
            {
                value = (int)oDescription.Valeur;
            }
            return value;
        }

        /// <summary>
        /// False unless the member carries the attribute and its value is true.
        /// </summary>
        public static bool GetAttribut_Bouton(Enum p_enum)
        {
            bool b = false;

            Attribut_ClickBoutonsPossible oBouton = (Attribut_ClickBoutonsPossible)Attribute.GetCustomAttribute(p_enum.GetType().GetField(p_enum.ToString()), typeof(Attribut_ClickBoutonsPossible));
            if (oBouton != null)
            {
                b = oBouton.Valeur;
            }
            return b;
        }

        /// <summary>
        /// False unless the member's attribute says true.
        /// </summary>
        public static bool GetAttribut_ElementTechniqueExiste(Enum p_enum)
        {
            bool b = false;

            Attribut_TestElementTechniqueExiste oElementTechniqueExiste = (Attribut_TestElementTechniqueExiste)Attribute.GetCustomAttribute(p_enum.GetType().GetField(p_enum.ToString()), typeof(Attribut_TestElementTechniqueExiste));
            if (oElementTechniqueExiste != null)
            {
                b = oElementTechniqueExiste.Valeur;
            }
            return b;
        }

        /// <summary>
        /// Returns default(eTypePlanning), the enum's zero value, when the member has no planning
        /// attribute.
        /// </summary>
        public static eTypePlanning GetAttribut_TypePlanning(Enum p_enum)
        {
            eTypePlanning typePlanning = default(eTypePlanning);

            Attribut_TypePlanning oTypePlanning = (Attribut_TypePlanning)Attribute.GetCustomAttribute(p_enum.GetType().GetField(p_enum.ToString()), typeof(Attribut_TypePlanning));
            if (oTypePlanning != null)
            {
                typePlanning = oTypePlanning.Valeur;
            }
            return typePlanning;
        }

        /// <summary>
        /// False when the attribute is absent, so unmarked members read as not visible.
        /// </summary>
        public static bool GetAttribut_Visible(Enum p_enum)
        {
            bool b = false;

            Attribut_Visible oVisible = (Attribut_Visible)Attribute.GetCustomAttribute(p_enum.GetType().GetField(p_enum.ToString()), typeof(Attribut_Visible));
            if (oVisible != null)
            {
                b = oVisible.Visible;
            }
            return b;
        }

        /// <summary>
        /// Checks the field for null first, so unnamed values return category 0 instead of reaching
        /// the attribute lookup.
        /// </summary>
        public static int GetAttribut_Categorie(Enum p_enum)
        {
            int b = 0;
            FieldInfo fi;
            Attribut_Categorie oCategorie;

            fi = p_enum.GetType().GetField(p_enum.ToString());
            if (fi != null)
            {
                oCategorie = (Attribut_Categorie)Attribute.GetCustomAttribute(fi, typeof(Attribut_Categorie));
                if (oCategorie != null)
                {
                    b = oCategorie.Categorie;
                }
            }
            return b;
        }

    }

}
