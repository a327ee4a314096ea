/*
 * Manages one entity configuration row of the planning's CONFIG_ENTITE table. The row holds the
 * name, code and designation labels, up to ten parametrable zones with labels and types, nine link
 * flags, and an automatic-colour flag kept in the system registry. An instance is loaded by number
 * through Charger or the cached Factory, edited inside an open BeginEdit, checked by Valider and
 * persisted by Enregistrer, which refuses to save unless Valider succeeded. When the number a
 * configuration was loaded with differs from its saved number, Enregistrer calls Decaler to move
 * that entity's link columns, task codes, display-mode zones and marker scopes to the new number.
 * Deletion goes through Supprimer, which first clears dependent task codes and entity elements.
 * Copier and Coller carry one configuration's content onto another.
 */
using System;
using System.Data;
using System.Collections.Generic;
using System.Windows.Forms;
using Microsoft.VisualBasic;

using CalreVo.Kernel;

using ClosedXML.Excel;

namespace ObvaLio
{
    /// <summary>
    /// NB :
    /// Entite 0 -> Pour entité inactive
    /// </summary>

    public class claAppGestionConfigEntite : claAppGestionRoot
    {
        /// <summary>
        /// Number the configuration was loaded or created with. Enregistrer compares it with the
        /// row's current NUM_ENTITE and calls Decaler when they differ, and the dependency checks
        /// and deletions look entities up by this number rather than by the current one.
        /// </summary>
        private int _intNumeroOrigine;
        /// <summary>
        /// Registry chapter, sub-chapter and key under which the column selection of this entity's
        /// list is read and written. The key is recomputed per entity number in Charger, and the
        /// read and write helpers do nothing when any of the three is null.
        /// </summary>
        protected Enum _eChapitreSauvegarde;
        protected Enum _eSousChapitreSauvegarde;
        protected Enum _eCleSauvegarde;

        /// <summary>
        /// Whether the configuration is in use. Charger sets it from a non-blank LABEL_ENTITE, and
        /// Enregistrer uses it together with ASupprimer to choose between keeping and deleting the
        /// configuration.
        /// </summary>
        private bool _blnActive;
        private bool _blnASupprimer;
        /// <summary>
        /// When false, f_Supprimer_Dependances clears this entity's code from every task before
        /// deleting its elements; when true, the task codes are kept.
        /// </summary>
        private bool _blnEntiteActiveSurNumeroOrigine;
        /// <summary>
        /// In-memory copy of this entity's slot in the registry's automatic-colour array. It is
        /// read in Charger and written back at the end of Enregistrer.
        /// </summary>
        private bool _blnCouleurAuto;
        private bool _blnCouleurAutoCopie;
        
        /// <summary>
        /// Twelve slots, of which indices 1 to 9 are read as link entries. A zero at index i lets
        /// Enregistrer and Supprime_Liaisons clear the COD_ENTITE_LIEE_i values of entity rows
        /// whose link flag i is off.
        /// </summary>
        private int[] _intLiaisonEntiteDecalee = new int[12];
        private int[] _intLiaisonEntiteDecaleeCopie = new int[12];
        /// <summary>
        /// Upper bound shared by two ranges: parametrable zone numbers 1 to 10, and the highest
        /// entity number, which Decaler treats specially.
        /// </summary>
        private const int _MAXENTITE = 10; // 10 Entités + 1 inactive

        /// <summary>
        /// Clipboard filled by Copier and consumed once by Coller, which sets it back to null. The
        /// other ...Copie fields hold the source's non-row state, taken at the same time.
        /// </summary>
        private dsConfigEntite0.CONFIG_ENTITERow _rowCopie;
        private bool _blnActiveCopie;
        private int _intNumeroOrigineCopie;
        private bool _blnASupprimerCopie;

        public claAppGestionConfigEntite()
            : base()
        {
        }

        /// <summary>
        /// Binds the instance to the planning's CONFIG_ENTITE table and tells the base class which
        /// columns hold the code and the label. The registry key starts at the first entity's list
        /// and is moved to the right entity by Charger. Planning and bag may each be null, in which
        /// case the source table or the title stays unset.
        /// </summary>
        public claAppGestionConfigEntite(claBag p_oBag, AppLayer.ClaAppPlanning p_oPlanning)
            : base(p_oBag, p_oPlanning)
        {
            if (_oPlanning != null)
            {
                _dtSource = _oPlanning.dsConfigEntite.CONFIG_ENTITE;
            }
            if (_oBag != null)
            {
                _strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#0281", "Contrôle de gestion des configurations d'entités");
            }
            _strNomChampCode = "COD_ENTITE";
            _strNomChampLibelle = "LABEL_ENTITE";
            _eChapitreSauvegarde = eChapitreSysRegistre.Configuration_General;
            _eSousChapitreSauvegarde = eSousChapitreSysRegistre_General.Fenetre_Liste;
            _eCleSauvegarde = eCleSysRegistre_Liste_Colonnes.Liste_Entite_1;

            _blnActive = false;
            _blnASupprimer = false;
            _blnEntiteActiveSurNumeroOrigine = false;
        }

        /// <summary>
        /// Returns the configuration cached in the planning's collection for the given number,
        /// creating, loading and caching one when it is absent. The result is false only when
        /// loading fails. An instance that is already cached is returned as it is, without
        /// validation or saving. With p_blnEnregistre true, a freshly loaded instance is validated
        /// and saved at once, and the outcome of both calls is ignored.
        /// </summary>
        public static bool Factory(ObvaLio.AppLayer.ClaAppPlanning p_oPlanning, int p_intNumEntite, out claAppGestionConfigEntite p_claEntite, bool p_blnEnregistre = true)
        {
            p_claEntite = (claAppGestionConfigEntite)p_oPlanning.Collection_Config_Entites[p_intNumEntite];
            if (p_claEntite == null)
            {
                p_claEntite = new claAppGestionConfigEntite(p_oPlanning.Bag, p_oPlanning);
                if (p_claEntite.Charger(p_intNumEntite, true))
                {
                    try
                    {
                        // Any exception from Add is swallowed, so the loaded instance is still
                        // returned and reported as success even if it was not cached.
                        p_oPlanning.Collection_Config_Entites.Add(p_intNumEntite, p_claEntite);
                    }
                    catch
                    {

                    }
                    if (p_blnEnregistre)
                    {
                        // Valider takes its return code by reference; -1 is only an initial value
                        // that Valider overwrites.
                        int i = -1;
                        p_claEntite.Valider(ref i);
                        p_claEntite.Enregistrer();
                    }
                    return true;
                }
                return false;
            }
            return true;
        }

        /// <summary>
        /// Returns the array itself, not a copy, so Copier and any other caller share it with this
        /// instance.
        /// </summary>
        public int[] TabLiaisonsDecale
        {
            get { return _intLiaisonEntiteDecalee; }
        }

        public bool ASupprimer
        {
            get { return _blnASupprimer; }
            set { _blnASupprimer = value; }
        }
        public bool Entite_Active_SurNumeroOrigine
        {
            set { _blnEntiteActiveSurNumeroOrigine = value; }
            get { return _blnEntiteActiveSurNumeroOrigine; }
        }
        public bool Active
        {
            set { _blnActive = value; }
            get
            {
                return _blnActive;
            }
        }
        /// <summary>
        /// Zero when nothing is loaded. Zero is also the inactive-entity number, so callers that
        /// need to tell the two cases apart must check EstCharger.
        /// </summary>
        public short Numero
        {
            get
            {
                if (!EstCharger || Enregistrement == null)
                {
                    return 0;
                }
                return Enregistrement.NUM_ENTITE;
            }
        }
        public string Libelle
        {
            get
            {
                if (!EstCharger || Enregistrement == null)
                {
                    return string.Empty;
                }
                return Enregistrement.LABEL_ENTITE;
            }
        }
        /// <summary>
        /// Typed view of the base class's current row. It is null before a successful load and
        /// after DechargerInt.
        /// </summary>
        public dsConfigEntite0.CONFIG_ENTITERow Enregistrement
        {
            get { return (dsConfigEntite0.CONFIG_ENTITERow)_rowDetail; }
        }

        /// <summary>
        /// Reads FLAG_LIAISON_ENTITE_n as a boolean by parsing the field's text. Returns false when
        /// nothing is loaded, when the field is null, when its text is not a boolean word, or when
        /// access keeps throwing. bool.TryParse ignores case and surrounding spaces. The read is
        /// attempted up to three times, with exceptions swallowed, before giving up. Example: n = 4
        /// reads FLAG_LIAISON_ENTITE_4.
        /// </summary>
        public bool get_Liaison_Active(int p_intNumLiaison)
        {
            string l_NomColonne = "FLAG_LIAISON_ENTITE_" + p_intNumLiaison.ToString();
            bool b;

            int i = 0;
            if (EstCharger == false)
            {
                return false;
            }

            while (i < 3)
            {
                try
                {
                    if (Enregistrement.IsNull(l_NomColonne) == false)
                    {
                        if (bool.TryParse(Enregistrement[l_NomColonne].ToString(), out b))
                        {
                            return b;
                        }
                    }
                }
                catch { }
                i++;
            }
            return false;
        }
        /// <summary>
        /// Writes the flag straight into the row with no range check. A number with no matching
        /// column makes the DataRow indexer throw. A row must be loaded.
        /// </summary>
        public void set_Liaison_Active(int p_intNumLiaison, bool value)
        {
            Enregistrement["FLAG_LIAISON_ENTITE_" + p_intNumLiaison.ToString()] = value;
        }

        /// <summary>
        /// A zone counts as active when its number is 1 to 10 and its label is non-empty; its type
        /// is not consulted. Requires a loaded row.
        /// </summary>
        public bool get_Param_Actif(int p_intNum_Param)
        {
            if (p_intNum_Param < 1 || p_intNum_Param > _MAXENTITE)
            {
                return false;
            }
            if (string.IsNullOrEmpty(Enregistrement.get_LABEL_PARAM((short)p_intNum_Param)))
            {
                return false;
            }
            return true;
        }
        /// <summary>
        /// Returns the zone's stored type, defaulting to Texte for out-of-range numbers and null
        /// fields. The boxed value is unboxed as long and then cast to the enum. Any exception
        /// while reading is caught and the read retried, with i counting attempts in finally, so
        /// after four failed attempts (i = 0 to 3) Texte is returned.
        /// </summary>
        public eNumTypeZone get_Type_Parametre(int p_intNum_Param)
        {
            int i = 0;
            bool loop = false;

            do
            {
                try
                {
                    if (p_intNum_Param < 1 || p_intNum_Param > _MAXENTITE)
                    {
                        return eNumTypeZone.Texte;
                    }
                    string nomChamp = _oPlanning.dsConfigEntite.CONFIG_ENTITE.TYPE_PARAM_1Column.ColumnName.Replace_Format_LastInt(p_intNum_Param.ToString());
                    if (!(Enregistrement["TYPE_PARAM_" + p_intNum_Param.ToString()] is DBNull))
                    {
                        return (eNumTypeZone)(long)Enregistrement["TYPE_PARAM_" + p_intNum_Param.ToString()];
                    }
                    return eNumTypeZone.Texte;
                }
                catch
                {
                    continue;
                }
                finally
                {
                    i++;
                }
            } while (i <= 3 && !loop);
            return eNumTypeZone.Texte;
        }
        public void set_Type_Parametre(int p_intNum_Param, eNumTypeZone value)
        {
            // The column name is derived from the TYPE_PARAM_1 column's name through
            // Replace_Format_LastInt with the zone number, and the enum is stored as int. Unlike
            // the getter, this setter has no range check.
            string nomChamp = _oPlanning.dsConfigEntite.CONFIG_ENTITE.TYPE_PARAM_1Column.ColumnName.Replace_Format_LastInt(p_intNum_Param.ToString());
            Enregistrement[nomChamp] = (int)value;
        }
        /// <summary>
        /// Empty for zone numbers outside 1 to 10 and for null fields; otherwise the field's text.
        /// </summary>
        public string get_Libelle_Parametre(int p_intNum_Param)
        {
            if (p_intNum_Param < 1 || p_intNum_Param > _MAXENTITE)
            {
                return string.Empty;
            }
            string nomChamp = _oPlanning.dsConfigEntite.CONFIG_ENTITE.LABEL_PARAM_1Column.ColumnName.Replace_Format_LastInt(p_intNum_Param.ToString());
            if (!Enregistrement.IsNull(nomChamp))
            {
                return Enregistrement[nomChamp].ToString();
            }
            return string.Empty;
        }
        /// <summary>
        /// Same column-name derivation as the type setter, with no range check.
        /// </summary>
        public void set_Libelle_Parametre(int p_intNum_Param, string value)
        {
            string nomChamp = _oPlanning.dsConfigEntite.CONFIG_ENTITE.LABEL_PARAM_1Column.ColumnName.Replace_Format_LastInt(p_intNum_Param.ToString());
            Enregistrement[nomChamp] = value;
        }

        /// <summary>
        /// Only the in-memory flag; it reaches the registry when Enregistrer runs.
        /// </summary>
        public bool Couleur_Automatique
        {
            get { return _blnCouleurAuto; }
            set { _blnCouleurAuto = value; }
        }

        /// <summary>
        /// Called on the target with the source, before Coller on the same target. Snapshots the
        /// source into _rowCopie, a new row initialised for the source's number, plus the source's
        /// Active, ASupprimer, origin number, link array and colour flag. A null source clears the
        /// clipboard and returns false. When the source is not loaded, the row keeps InitNewRow's
        /// defaults. The link array is taken by reference, so it stays the same array object as the
        /// source's.
        /// </summary>
        public bool Copier(ref claAppGestionConfigEntite p_claSource)
        {
            if (p_claSource == null)
            {
                _rowCopie = null;
                return false;
            }
            _rowCopie = _oPlanning.dsConfigEntite.CONFIG_ENTITE.InitNewRow(p_claSource.Numero);
            if (p_claSource.EstCharger)
            {
                _rowCopie.ItemArray = p_claSource.Enregistrement.ItemArray;
            }
            _blnActiveCopie = p_claSource.Active;
            _blnASupprimerCopie = p_claSource.ASupprimer;
            _intNumeroOrigineCopie = p_claSource.Numero_Origine;
            _intLiaisonEntiteDecaleeCopie = p_claSource.TabLiaisonsDecale;
            _blnCouleurAutoCopie = p_claSource.Couleur_Automatique;
            return true;
        }
        /// <summary>
        /// Applies the clipboard to the loaded row: the three labels, the ten zone labels and
        /// types, and links 1 to 9. NUM_ENTITE itself is left unchanged. Returns true without doing
        /// anything when nothing is loaded, and false when the clipboard is empty. The clipboard is
        /// cleared afterwards, so a second Coller without a new Copier returns false.
        /// </summary>
        public bool Coller()
        {
            if (!EstCharger)
            {
                return true;
            }
            if (_rowCopie == null)
            {
                return false;
            }
            Enregistrement.LABEL_COD_ENTITE = _rowCopie.LABEL_COD_ENTITE;
            Enregistrement.LABEL_ENTITE = _rowCopie.LABEL_ENTITE;
            Enregistrement.LABEL_LIB_ENTITE = _rowCopie.LABEL_LIB_ENTITE;
            for (int i = 1; i <= _MAXENTITE; i++)
            {
                Enregistrement.set_LABEL_PARAM((short)i, _rowCopie.get_LABEL_PARAM((short)i));
                Enregistrement.set_TYPE_PARAM((short)i, _rowCopie.get_TYPE_PARAM((short)i));
            }
            for (int i = 1; i <= 9; i++)
            {
                Enregistrement.set_LIAISON_ENTITE((short)i, _rowCopie.get_LIAISON_ENTITE((short)i));
            }
            _blnActive = _blnActiveCopie;
            _blnASupprimer = _blnASupprimerCopie;
            _intNumeroOrigine = _intNumeroOrigineCopie;
            _intLiaisonEntiteDecalee = _intLiaisonEntiteDecaleeCopie;
            _blnCouleurAuto = _blnCouleurAutoCopie;
            _rowCopie = null;
            return true;
        }

        /// <summary>
        /// Returns the NumDonneeRef that claTypeParamComplexe derives from the zone's stored type
        /// value.
        /// </summary>
        public int getNumDonneeReference(int p_IntNumZP)
        {
            claTypeParamComplexe ParamZoneParametrable = new claTypeParamComplexe((long)this.get_Type_Parametre(p_IntNumZP));
            return ParamZoneParametrable.NumDonneeRef;
        }

        public int Numero_Origine
        {
            set
            {
                _intNumeroOrigine = value;
            }
            get
            {
                return _intNumeroOrigine;
            }
        }

        /// <summary>
        /// Default value of a zone, obtained by asking claDataZoneParametrable for the data of an
        /// empty string under the zone's current type.
        /// </summary>
        public object get_Donnee_Parametrable_Defaut(int p_shtNumero)
        {
            return claDataZoneParametrable.GetData(this.get_Type_Parametre(p_shtNumero), "", true);
        }

        /// <summary>
        /// Rewrites the stored values of zone p_NumZone in every entity row of this configuration
        /// after its type changed. The control decides from the old type which action applies. RAZ
        /// empties the values, and Texte_vers_DonneeRef registers each existing text as reference
        /// data for the new type. Every other action re-encodes each value for the new type.
        /// </summary>
        public void Convertit_ZoneParametrable(int p_NumZone, eNumTypeZone p_TypeZone_Ancien, ctlZoneParametrable p_Zone_Param)
        {
            switch (p_Zone_Param.TransformationZoneParametrable((int)p_TypeZone_Ancien))
            {
                case ctlZoneParametrable.eActionTransformation.RAZ:
                    f_Raz_ZoneParametrable(p_NumZone);
                    break;
                case ctlZoneParametrable.eActionTransformation.Texte_vers_DonneeRef:
                    f_Texte_vers_DonneeRef_ZoneParametrable(p_NumZone, (long)p_Zone_Param.TypeDeZone);
                    break;
                default:
                    f_Maj_ZoneParametrable(p_NumZone, p_TypeZone_Ancien, p_Zone_Param);
                    break;
            }
        }


        /// <summary>
        /// MAJ Lier et Couleurs des tâches
        /// MAJ Marqueurs Portée
        /// MAJ Mode d'Affichage
        /// </summary>
        public bool Decaler(int intNumEntiteOrigine, int intNumero)
        {
            // Zero means there is no target number, so nothing is moved.
            if (intNumero == 0)
            {
                return true;
            }
            string champSource = "COD_ENTITE_LIEE_" + intNumEntiteOrigine.ToString();
            string champDest = "COD_ENTITE_LIEE_" + intNumero.ToString();
            DataColumn colSource = _oPlanning.dsEntite.ENTITE.Columns[champSource];
            DataColumn colDest = _oPlanning.dsEntite.ENTITE.Columns[champDest];

            // Moving to the highest number (10) passes an empty string to UpdateAllRows for the
            // origin's link column instead of moving it, and an origin of 10 moves nothing in
            // ENTITE. In every other case the origin's link column is moved to the target's.
            // Example: origin 2 to 5 moves COD_ENTITE_LIEE_2 into COD_ENTITE_LIEE_5.
            if (intNumero == _MAXENTITE)
            {
                _oPlanning.dsEntite.ENTITE.UpdateAllRows(colSource.ColumnName, "");
            }
            else
            {
                if (intNumEntiteOrigine != _MAXENTITE)
                {
                    if (colSource == null | colDest == null)
                        throw new Exception("Internal error, enable to find colums COD_ENTITE_LIEE");
                    _oPlanning.dsEntite.ENTITE.MoveAllRows(colSource.ColumnName, colDest.ColumnName);
                }
            }
            // Both task columns are checked before any task, display-mode or marker data is
            // touched, though the ENTITE link change above has already been applied.
            champSource = "COD_ENTITE_" + intNumEntiteOrigine.ToString();
            champDest = "COD_ENTITE_" + intNumero.ToString();
            colSource = _oPlanning.dsTache.TACHE.Columns[champSource];
            colDest = _oPlanning.dsTache.TACHE.Columns[champDest];

            if (colSource == null | colDest == null)
                throw new Exception("Internal error, enable to find colums COD_ENTITE");

            // Task codes move first. Then come the display-mode zones for the code, the marker
            // scopes, the label, the ten parameter zones and the ten DREF zones, so each place
            // that refers to the entity by number follows it. Example: origin 3 to 6 moves
            // PARAM_1_ENTITE_3 through PARAM_10_ENTITE_3 to PARAM_1_ENTITE_6 through
            // PARAM_10_ENTITE_6.
            f_Interverti_Entite_Taches(intNumEntiteOrigine, intNumero);

            _oPlanning.dsModeAffichage.MODE_AFFICHAGE.MoveAllZones(colSource.ColumnName, colDest.ColumnName);
            _oPlanning.dsConfigMarqueur.CONFIG_MARQUEUR.MoveAllPortees(intNumEntiteOrigine, intNumero);
            _oPlanning.dsModeAffichage.MODE_AFFICHAGE.MoveAllZones("LIB_ENTITE_" + intNumEntiteOrigine.ToString(), "LIB_ENTITE_" + intNumero);
            for (int i = 1; i <= _MAXENTITE; i++)
            {
                _oPlanning.dsModeAffichage.MODE_AFFICHAGE.MoveAllZones("PARAM_" + i.ToString() + "_ENTITE_" + intNumEntiteOrigine.ToString(), "PARAM_" + i.ToString() + "_ENTITE_" + intNumero);
            }
            for (int i = 1; i <= _MAXENTITE; i++)
            {
                _oPlanning.dsModeAffichage.MODE_AFFICHAGE.MoveAllZones("DREF_" + i.ToString() + "_ENTITE_" + intNumEntiteOrigine.ToString(), "DREF_" + i.ToString() + "_ENTITE_" + intNumero);
            }
            return true;
        }


        /// <summary>
        /// For every task, copies the code held for the source entity number into the destination
        /// slot and empties the source slot. Each task that validates is then saved through
        /// EnregistrerFull; tasks that fail validation are not saved.
        /// </summary>
        private void f_Interverti_Entite_Taches(int p_NumEntiteSrc, int p_numEntiteDest)
        {
            foreach (claAppGestionTache appTache in _oPlanning.Collection_Taches.Values)
            {
                appTache.Enregistrement.set_COD_ENTITE(p_numEntiteDest, appTache.get_Code_Entite(p_NumEntiteSrc));
                appTache.Enregistrement.set_COD_ENTITE(p_NumEntiteSrc, string.Empty);
                int i = -1;
                if (appTache.Valider(ref i))
                {
                    appTache.EnregistrerFull(true, true);
                }
            }
        }

        /// <summary>
        /// False when planning or bag is missing or nothing is loaded. Otherwise true when at least
        /// one current ENTITE row carries this configuration's number.
        /// </summary>
        public bool ContientEntite()
        {
            if (_oPlanning == null || _oBag == null)
            {
                return false;
            }
            if (!EstCharger)
            {
                return false;
            }
            return ContientEntite(Enregistrement.NUM_ENTITE);
        }

        /// <summary>
        /// Any current ENTITE row with the given number counts, whatever this instance has loaded.
        /// </summary>
        public bool ContientEntite(int p_numEntite)
        {
            string strSelect = "";
            if (_oPlanning == null || _oBag == null)
            {
                return false;
            }
            AddFiltreEgale(_oPlanning.dsEntite.ENTITE.NUM_ENTITEColumn, ref strSelect, p_numEntite);
            return _oPlanning.dsEntite.ENTITE.Select(strSelect, "", DataViewRowState.CurrentRows).Length != 0;
        }

        /// <summary>
        /// Reads the registry array of automatic-colour flags, one per entity number at index
        /// number minus one. An array shorter than ten is replaced by eleven false values. Example:
        /// entity 3 with an eleven-slot array reads index 2. When the number is not below the
        /// array's length, the flag becomes false. In Charger, any exception here is caught by its
        /// inner loop.
        /// </summary>
        private void f_getCouleurAuto_Registre()
        {
            bool b = false;
            bool[] tab = (bool[])_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Attribution_Couleur, eCleSysRegistre_AttibutionCouleur.Couleur_Auto_Entite);
            if (tab.Length < _MAXENTITE)
            {
                tab = new bool[11];
            }
            if (tab.Length > Enregistrement.NUM_ENTITE)
            {
                b = b || tab[Enregistrement.NUM_ENTITE - 1];
            }
            _blnCouleurAuto = b;
        }

        /// <summary>
        /// Writes the current _blnCouleurAuto field into this entity's slot and stores the whole
        /// array back. If the stored array was shorter than ten, it is first replaced by eleven
        /// false values, so the other entities' flags are saved as false.
        /// </summary>
        private void f_setCouleurAuto_Registre(bool p_blnActif)
        {
            bool[] tab = (bool[])_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Attribution_Couleur, eCleSysRegistre_AttibutionCouleur.Couleur_Auto_Entite);
            if (tab.Length < _MAXENTITE)
            {
                tab = new bool[11];
            }
            if (tab.Length > Enregistrement.NUM_ENTITE)
            {
                tab[Enregistrement.NUM_ENTITE - 1] = _blnCouleurAuto;
            }
            _oPlanning.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Attribution_Couleur, eCleSysRegistre_AttibutionCouleur.Couleur_Auto_Entite, tab);
        }

        #region zone parametrable

        /// <summary>
        /// Empties zone p_NumZone in every current entity row that has this configuration's number.
        /// </summary>
        private void f_Raz_ZoneParametrable(int p_NumZone)
        {
            foreach (dsEntite0.ENTITERow rowEntite in (dsEntite0.ENTITERow[])_oPlanning.dsEntite.ENTITE.Select(_oPlanning.dsEntite.ENTITE.NUM_ENTITEColumn.ColumnName + " = " + Enregistrement.NUM_ENTITE.ToString(), "", DataViewRowState.CurrentRows))
            {
                rowEntite.set_DONNEE_PARAM((short)p_NumZone, "");
            }
        }
        /// <summary>
        /// Looks up the reference-data number encoded in the new type and passes each entity row's
        /// current text for the zone to Ajouter_Si_n_existe_Pas. The entity rows themselves are not
        /// changed here.
        /// </summary>
        private void f_Texte_vers_DonneeRef_ZoneParametrable(int p_NumZone, long p_Type_Zone)
        {
            int NumDonnee;
            claAppGestionDonneeReference AppDonnee;

            dsEntite0.ENTITERow[] RowsEntite = (dsEntite0.ENTITERow[])_oPlanning.dsEntite.ENTITE.Select(_oPlanning.dsEntite.ENTITE.NUM_ENTITEColumn.ColumnName + " = " + Enregistrement.NUM_ENTITE.ToString(), "", DataViewRowState.CurrentRows);
            NumDonnee = claDataZoneParametrable.GetNumDonnee(p_Type_Zone);
            AppDonnee = new claAppGestionDonneeReference(_oBag, _oPlanning);

            foreach (dsEntite0.ENTITERow RowEntite in RowsEntite)
            {
                AppDonnee.Ajouter_Si_n_existe_Pas(NumDonnee, RowEntite.get_DONNEE_PARAM((short)p_NumZone));
            }
        }
        /// <summary>
        /// For each entity row, decodes the zone's text with GetData under the new type and stores
        /// SetData's re-encoding back into the same zone.
        /// </summary>
        private void f_Maj_ZoneParametrable(int p_NumZone, eNumTypeZone p_TypeZone_Ancien, ctlZoneParametrable p_Zone_Param)
        {
            object value;

            foreach (dsEntite0.ENTITERow rowEntite in (dsEntite0.ENTITERow[])_oPlanning.dsEntite.ENTITE.Select(_oPlanning.dsEntite.ENTITE.NUM_ENTITEColumn.ColumnName + " = " + Enregistrement.NUM_ENTITE.ToString(), "", DataViewRowState.CurrentRows))
            {
                string lib = rowEntite.get_DONNEE_PARAM((short)p_NumZone);
                value = claDataZoneParametrable.GetData(p_Zone_Param.TypeDeZone, rowEntite.get_DONNEE_PARAM((short)p_NumZone), false);
                rowEntite.set_DONNEE_PARAM((short)p_NumZone, claDataZoneParametrable.SetData(p_Zone_Param.TypeDeZone, value));
            }
        }
        #endregion

        #region Methodes protegées
        /// <summary>
        /// Returns an empty array when any registry coordinate is null, and otherwise the stored
        /// column flags.
        /// </summary>
        protected bool[] f_Lecture_Colonne_Registre()
        {
            bool[] tab = Array.CreateInstance(typeof(bool), 0) as bool[];
            if (_eChapitreSauvegarde != null && _eSousChapitreSauvegarde != null && _eCleSauvegarde != null)
            {
                tab = (bool[])_oPlanning.SysRegistre.Get_Valeur_Registre((eChapitreSysRegistre)_eChapitreSauvegarde, _eSousChapitreSauvegarde, _eCleSauvegarde);
            }
            return tab;
        }
        /// <summary>
        /// Does nothing when any registry coordinate is null. The array is passed by ref but is not
        /// reassigned here.
        /// </summary>
        protected void f_Sauvegarde_Colonne_Registre(ref bool[] p_tab)
        {
            if (_eChapitreSauvegarde != null && _eSousChapitreSauvegarde != null && _eCleSauvegarde != null)
            {
                _oPlanning.SysRegistre.Set_Valeur_Registre((eChapitreSysRegistre)_eChapitreSauvegarde, _eSousChapitreSauvegarde, _eCleSauvegarde, p_tab);
            }
        }
        #endregion

        #region Methodes Publiques
        public void Reset_Colonne_Registre()
        {
        }
        /// <summary>
        /// Same value as Libelle when loaded, but without the check for a null row.
        /// </summary>
        public string Nom()
        {
            string strValue = string.Empty;
            if (EstCharger)
            {
                strValue = Enregistrement.LABEL_ENTITE;
            }
            return strValue;
        }
        /// <summary>
        /// Formats the row as number, code and designation joined by " - ", for example "3 - CODE -
        /// Designation", and returns empty when nothing is loaded. It is declared without override,
        /// so it hides object.ToString and applies only when called through this type.
        /// </summary>
        public string ToString()
        {
            if (!EstCharger || Enregistrement == null)
            {
                return string.Empty;
            }
            return Enregistrement.NUM_ENTITE.ToString() + " - " + Enregistrement.LABEL_COD_ENTITE + " - " + Enregistrement.LABEL_LIB_ENTITE;
        }

        /// <summary>
        /// Lists each of the ten zones whose decoded type is reference data, with this entity's
        /// number, the zone number, the zone's label and the reference-data number.
        /// </summary>
        public override List<sElementSource> getListeReference()
        {
            List<sElementSource> liste = new List<sElementSource>();
            sElementSource elt;
            claTypeParamComplexe oTypeZoneParam;
            for (int i = 1; i <= _MAXENTITE; i++)
            {
                oTypeZoneParam = new claTypeParamComplexe((long)this.get_Type_Parametre(i));
                if (oTypeZoneParam.TypeZone == eNumTypeZone.Donnees_Reference)
                {
                    elt = new sElementSource();
                    elt.eTypeSource = eTypeElementSource.Entite;
                    elt.Num_Zone_ZP = i;
                    elt.NumSource = this.Enregistrement.NUM_ENTITE;
                    elt.Nom_Zone = this.get_Libelle_Parametre(i);
                    elt.Num_Donnee = claDataZoneParametrable.GetNumDonnee((int)this.get_Type_Parametre(i));
                    liste.Add(elt);
                }
            }
            return liste;
        }

        /// <summary>
        /// The string must parse as Int16. Int16.Parse throws otherwise, and the exception is not
        /// caught here.
        /// </summary>
        public override bool Ajouter(string p_NumEntite)
        {
            return Ajouter(Int16.Parse(p_NumEntite));
        }
        /// <summary>
        /// Starts a new configuration for the given number in an open edit. Returns false when a
        /// row is already loaded. When that number is already configured, it shows an error, clears
        /// the loaded state and returns false. The new row is not yet in the table; Enregistrer
        /// adds it and caches the instance once it sees _blnNouveau. The origin number becomes the
        /// new number, so no Decaler occurs on the first save.
        /// </summary>
        public bool Ajouter(Int16 p_NumEntite)
        {
            if (Enregistrement != null && _blnCharger)
            {
                return false;
            }
            try
            {
                if (_oPlanning.dsConfigEntite.CONFIG_ENTITE.FindByNUM_ENTITE(p_NumEntite) != null)
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0282", "L'entité %1 est déjà configurée", p_NumEntite.ToString());
                    f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);

                    _rowDetail = null;
                    _blnCharger = false;
                    _blnEdition = false;
                    return false;
                }
                _rowDetail = _oPlanning.dsConfigEntite.CONFIG_ENTITE.InitNewRow(p_NumEntite);
                _blnCharger = true;
                _blnEdition = true;
                _rowDetail.BeginEdit();
                _intNumeroOrigine = this.Numero;
                f_SauvegardeData();
            }
            catch
            {
                f_Message_Objet_Non_Creer();
            }
            _blnNouveau = true;
            return true;
        }

        public override bool Annuler()
        {
            return base.Annuler();
        }

        /// <summary>
        /// Loads the row for the given number. A missing row sets a message without showing it and
        /// returns false, and any exception shows a generic error. The edit is opened only when the
        /// instance is not read-only and the row has no Proposed version, which a row already
        /// inside BeginEdit has. Otherwise the row is loaded with _blnEdition false.
        /// </summary>
        public bool Charger(int p_NumEntite, bool p_blnInterne)
        {
            try
            {
                _rowDetail = _oPlanning.dsConfigEntite.CONFIG_ENTITE.FindByNUM_ENTITE((short)p_NumEntite);
                if (Enregistrement == null)
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0283", "L'entité %1 n'est pas configurée", p_NumEntite.ToString());
                    _blnCharger = false;
                    return false;
                }

                _blnCharger = true;
                _blnValide = false;
                if (_blnLectureSeule == false && _rowDetail.HasVersion(DataRowVersion.Proposed) == false)
                {
                    Enregistrement.BeginEdit();
                    _blnEdition = true;
                    f_SauvegardeData();
                }
                else
                {
                    _blnEdition = false;
                }

                // Selects the registry key of this entity's list columns by offsetting from the
                // first entity's key. Example: entity 3 gives Liste_Entite_1 + 2.
                _eCleSauvegarde = (eCleSysRegistre_Liste_Colonnes)(p_NumEntite - 1 + (int)eCleSysRegistre_Liste_Colonnes.Liste_Entite_1);

                // The loop body runs once, since both paths set the flag to false. An exception in
                // either step is swallowed, and loading still succeeds.
                bool blnChargerCouleurAuto = true;
                while (blnChargerCouleurAuto)
                {
                    try
                    {
                        _blnActive = Enregistrement.LABEL_ENTITE.Trim().Length > 0;
                        f_getCouleurAuto_Registre();
                        blnChargerCouleurAuto = false;
                    }
                    catch
                    {
                        blnChargerCouleurAuto = false;
                    }
                }

                // Recording the loaded number here is what lets Enregistrer detect a later
                // renumbering.
                _intNumeroOrigine = p_NumEntite;

                return true;
            }
            catch
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0284", "Erreur lors du chargement de la configuration");
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                _blnCharger = false;
                return false;
            }
        }

        /// <summary>
        /// The key is parsed from its text, and the read-only state is whatever the instance
        /// already had.
        /// </summary>
        public override bool Charger(object p_NumEntite)
        {
            return Charger(int.Parse(p_NumEntite.ToString()), false);
        }


        /// <summary>
        /// Checks that name, code and designation are each unique among the other configurations.
        /// Each query matches the value and excludes p_Numero and, when non-zero, the origin
        /// number, so a configuration being renumbered does not clash with itself. Example: origin
        /// 4 moved to 6 looks for rows with the same name and a number other than 4 and 6. The
        /// first clash shows its message and returns false.
        /// </summary>
        public bool Controle_Unicite(int p_Numero, string p_Nom, string p_Code, string p_Libelle)
        {
            string strWhere = "";

            // Test sur le champ p_Nom
            AddFiltreEgale(_oPlanning.dsConfigEntite.CONFIG_ENTITE.LABEL_ENTITEColumn, ref strWhere, p_Nom);
            if (_intNumeroOrigine != 0)
            {
                AddFiltreDifferent(_oPlanning.dsConfigEntite.CONFIG_ENTITE.NUM_ENTITEColumn, ref strWhere, _intNumeroOrigine);
            }
            AddFiltreDifferent(_oPlanning.dsConfigEntite.CONFIG_ENTITE.NUM_ENTITEColumn, ref strWhere, p_Numero);

            dsConfigEntite0.CONFIG_ENTITERow[] rows = (dsConfigEntite0.CONFIG_ENTITERow[])_oPlanning.dsConfigEntite.CONFIG_ENTITE.Select(strWhere, "", DataViewRowState.CurrentRows);
            if (rows.Length != 0)
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0285", "Le champ 'Nom' de la configuration %1 n'est pas unique", p_Numero.ToString());
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }

            // Test sur le champ p_Code
            strWhere = "";
            AddFiltreEgale(_oPlanning.dsConfigEntite.CONFIG_ENTITE.LABEL_COD_ENTITEColumn, ref strWhere, p_Code);
            if (_intNumeroOrigine != 0)
            {
                AddFiltreDifferent(_oPlanning.dsConfigEntite.CONFIG_ENTITE.NUM_ENTITEColumn, ref strWhere, _intNumeroOrigine);
            }
            AddFiltreDifferent(_oPlanning.dsConfigEntite.CONFIG_ENTITE.NUM_ENTITEColumn, ref strWhere, p_Numero);
            rows = (dsConfigEntite0.CONFIG_ENTITERow[])_oPlanning.dsConfigEntite.CONFIG_ENTITE.Select(strWhere, "", DataViewRowState.CurrentRows);
            if (rows.Length != 0)
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0286", "Le champ 'Identifiant unique' de la configuration %1 n'est pas unique", p_Numero.ToString());
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }

            // Test sur le champ p_Libelle
            strWhere = "";
            AddFiltreEgale(_oPlanning.dsConfigEntite.CONFIG_ENTITE.LABEL_LIB_ENTITEColumn, ref strWhere, p_Libelle);
            if (_intNumeroOrigine != 0)
            {
                AddFiltreDifferent(_oPlanning.dsConfigEntite.CONFIG_ENTITE.NUM_ENTITEColumn, ref strWhere, _intNumeroOrigine);
            }
            AddFiltreDifferent(_oPlanning.dsConfigEntite.CONFIG_ENTITE.NUM_ENTITEColumn, ref strWhere, p_Numero);
            rows = (dsConfigEntite0.CONFIG_ENTITERow[])_oPlanning.dsConfigEntite.CONFIG_ENTITE.Select(strWhere, "", DataViewRowState.CurrentRows);
            if (rows.Length != 0)
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0287", "Le champ 'Désignation' de la configuration %1 n'est pas unique", p_Numero.ToString());
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }
            return true;
        }

        /// <summary>
        /// Fonction non utilisée car utilisation de l'autre fonction Controle_unicité(int p_Numero, string p_Nom, string p_Code, string p_Libelle)
        /// </summary>
        public override bool Controle_Unicite(string p_Code, string p_Libelle)
        {
            return false;
        }

        /// <summary>
        /// Compares this configuration with another in memory rather than in the table. The check
        /// passes when either one is not loaded, inactive or marked for deletion, or when both have
        /// the same number. Null labels compare as empty strings, so two missing names count as
        /// equal. Name is checked first, then code, then designation.
        /// </summary>
        public bool Controle_Unicite(ref claAppGestionConfigEntite p_ConfigEntite)
        {
            if (!EstCharger || p_ConfigEntite == null || !p_ConfigEntite.EstCharger)
            {
                return true;
            }
            if (!p_ConfigEntite.Active || p_ConfigEntite.ASupprimer)
            {
                return true;
            }
            if (!Active || ASupprimer)
            {
                return true;
            }
            if (Enregistrement.NUM_ENTITE == p_ConfigEntite.Enregistrement.NUM_ENTITE)
            {
                return true;
            }

            if ((Enregistrement.LABEL_ENTITE ?? "") == (p_ConfigEntite.Enregistrement.LABEL_ENTITE ?? ""))
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0285", "Le champ 'Nom' de la configuration %1 n'est pas unique", Enregistrement.NUM_ENTITE.ToString());
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }
            if ((Enregistrement.LABEL_COD_ENTITE ?? "") == (p_ConfigEntite.Enregistrement.LABEL_COD_ENTITE ?? ""))
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0286", "Le champ 'Identifiant unique' de la configuration %1 n'est pas unique", Enregistrement.NUM_ENTITE.ToString());
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }
            if ((Enregistrement.LABEL_LIB_ENTITE ?? "") == (p_ConfigEntite.Enregistrement.LABEL_LIB_ENTITE ?? ""))
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0287", "Le champ 'Désignation' de la configuration %1 n'est pas unique", Enregistrement.NUM_ENTITE.ToString());
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }
            return true;
        }

        /// <summary>
        /// Always returns true and leaves the row and its edit open; DechargerInt is the variant
        /// that closes the edit.
        /// </summary>
        public override bool Decharger()
        {
            return true;
        }
        /// <summary>
        /// Ends the edit and clears the loaded state. If edits are pending, the user chooses: Yes
        /// cancels them, and No returns false and leaves everything loaded. Without changes, the
        /// edit is cancelled silently. With no row or no open edit, only the state flags are reset.
        /// </summary>
        public bool DechargerInt()
        {
            if (Enregistrement != null & _blnEdition)
            {
                if (f_ControleDataModifiees())
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0288", "La configuration a été modifié, désirez-vous annuler les modifications en cours ?");
                    if (f_Message_Court(MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                    {
                        Enregistrement.CancelEdit();
                    }
                    else
                    {
                        return false;
                    }
                }
                else
                {
                    Enregistrement.CancelEdit();
                }
            }
            _rowDetail = null;
            _blnCharger = false;
            _blnNouveau = false;
            _blnValide = false;
            _blnEdition = false;
            return true;
        }

        /// <summary>
        /// Always false; nothing is duplicated.
        /// </summary>
        public override bool Dupliquer(object p_Code)
        {
            return false;
        }

        /// <summary>
        /// Requires a prior successful Valider, and without an open edit it returns true and saves
        /// nothing. It ends with the row back in BeginEdit and the data snapshot retaken, so the
        /// instance stays editable after saving. Any exception inside the main save returns false
        /// without retaking the snapshot.
        /// </summary>
        public override bool Enregistrer()
        {
            string strwhere;
            bool l_Affichage_Defaut = false, l_Affichage_Autre = false;

            if (!_blnValide)
            {
                f_Message_Objet_Non_Valider();
                return false;
            }

            if (!_blnEdition)
                return true;

            // Deletion request. f_ExisteModeAffichage always returns true, so this branch always
            // runs once ASupprimer is set. An active configuration keeps its row: entity rows
            // under number 10 plus the origin are removed, and a loaded row has its edit committed
            // and reopened before the method returns. An inactive configuration is deleted through
            // Supprimer.
            if (ASupprimer)
            {
                int l_num = (int)this.Enregistrement.NUM_ENTITE;
                if (f_ExisteModeAffichage(ref l_Affichage_Autre, ref l_Affichage_Defaut))
                {
                    f_getCouleurAuto_Registre();

                    if (Active)
                    {
                        // With no row loaded, a new configuration for the same number is started,
                        // and the normal save path below continues with ASupprimer reset.
                        if (!EstCharger)
                        {
                            _oPlanning.dsEntite.ENTITE.RemoveNumEntite(_MAXENTITE + this.Numero_Origine);
                            this.Ajouter(l_num.ToString());
                        }
                        else
                        {
                            _oPlanning.dsEntite.ENTITE.RemoveNumEntite(_MAXENTITE + this.Numero_Origine);
                            Enregistrement.EndEdit();
                            f_SauvegardeData();
                            Enregistrement.BeginEdit();
                            _blnModifier = false;
                            return true;
                        }
                    }
                    else
                    {
                        this.Supprimer();
                        return true;
                    }
                    this.ASupprimer = false;
                }
            }

            try
            {
                // Commits pending edits before the row is added to the table or checked against
                // the entity rows.
                Enregistrement.EndEdit();
                if (_blnNouveau)
                {
                    // A new row is added to the table and this instance cached under its number,
                    // so later Factory calls return it.
                    _oPlanning.dsConfigEntite.CONFIG_ENTITE.AddCONFIG_ENTITERow(Enregistrement);
                    _oPlanning.Collection_Config_Entites.Add(Numero, this);
                    _blnNouveau = false;
                }
                else
                {
                    claAppGestionEntite l_Entite = new claAppGestionEntite(_oBag, _oPlanning);
                    // For each zone whose label is blank, the stored values of that zone in this
                    // entity's rows are emptied. Example: a blank LABEL_PARAM_4 clears every
                    // non-empty DONNEE_PARAM_4 of entity rows with this number.
                    for (int i = 1; i <= _MAXENTITE; i++)
                    {
                        if (Enregistrement.get_LABEL_PARAM((short)i).Trim().Length == 0)
                        {
                            strwhere = _oPlanning.dsEntite.ENTITE.NUM_ENTITEColumn.ColumnName + " = " + Enregistrement.NUM_ENTITE + " AND DONNEE_PARAM_" + i.ToString() + " <> ''";
                            foreach (DataRow RowEntite in _oPlanning.dsEntite.ENTITE.Select(strwhere, "", DataViewRowState.CurrentRows))
                            {
                                dsEntite0.ENTITERow row = (dsEntite0.ENTITERow)RowEntite;
                                row.set_DONNEE_PARAM((short)i, string.Empty);
                                row.EndEdit();
                            }
                        }
                    }
                    l_Entite = null;

                    claAppGestionConfigEntite l_ConfigEntite;
                    // Factory returns the configuration cached for this number, possibly this
                    // instance, without saving it. For each link from 1 to 9 whose
                    // TabLiaisonsDecale slot is zero and whose flag is false, entity rows lose
                    // their linked code. A DBNull flag makes the bool cast throw, which ends the
                    // save with false.
                    if (claAppGestionConfigEntite.Factory(_oPlanning, Enregistrement.NUM_ENTITE, out l_ConfigEntite, false))
                    {
                        for (int i = 1; i <= 9; i++)
                        {
                            if (TabLiaisonsDecale[i] == 0 && (bool)l_ConfigEntite.Enregistrement["FLAG_LIAISON_ENTITE_" + i.ToString()] == false)
                            {
                                strwhere = _oPlanning.dsEntite.ENTITE.NUM_ENTITEColumn.ColumnName + " = " + Enregistrement.NUM_ENTITE;
                                foreach (DataRow RowEntite in _oPlanning.dsEntite.ENTITE.Select(strwhere, "", DataViewRowState.CurrentRows))
                                {
                                    dsEntite0.ENTITERow l_row = (dsEntite0.ENTITERow)RowEntite;
                                    if (!string.IsNullOrEmpty(l_row.get_COD_ENTITE_LIEE(i)))
                                    {
                                        l_row.set_COD_ENTITE_LIEE(i, string.Empty);
                                        l_row.EndEdit();
                                    }
                                }
                            }
                        }
                    }
                    // Decharger on this class does nothing, so the cached instance stays loaded.
                    l_ConfigEntite.Decharger();
                }

                // A changed number moves all data held under the old number. An origin of 0 is
                // never moved.
                if (this.Numero_Origine > 0 && this.Numero_Origine != Enregistrement.NUM_ENTITE)
                {
                    this.Decaler(this.Numero_Origine, Enregistrement.NUM_ENTITE);
                }



                // The colour flag is stored only after the row is saved, and then the edit is
                // reopened for further changes.
                f_setCouleurAuto_Registre(_blnCouleurAuto);
                Enregistrement.BeginEdit();
            }
            catch
            {
                return false;
            }

            f_SauvegardeData();
            return true;
        }

        /// <summary>
        /// Clears the link codes for links 1 to 9 whose TabLiaisonsDecale slot is zero and whose
        /// flag in this row is false, in the entity rows of the origin number. Does nothing when
        /// nothing is loaded, when the origin is 0, or when the number has not changed.
        /// </summary>
        public bool Supprime_Liaisons()
        {
            if (!EstCharger)
                return true;
            if (_intNumeroOrigine == 0)
                return true;
            if (_intNumeroOrigine == Numero)
                return true;

            string strwhere;
            for (int i = 1; i <= 9; i++)
            {
                if (TabLiaisonsDecale[i] == 0 && (bool)Enregistrement["FLAG_LIAISON_ENTITE_" + i.ToString()] == false)
                {
                    strwhere = _oPlanning.dsEntite.ENTITE.NUM_ENTITEColumn.ColumnName + " = " + _intNumeroOrigine;
                    foreach (DataRow RowEntite in _oPlanning.dsEntite.ENTITE.Select(strwhere, "", DataViewRowState.CurrentRows))
                    {
                        dsEntite0.ENTITERow l_row = (dsEntite0.ENTITERow)RowEntite;
                        l_row.set_COD_ENTITE_LIEE(i, string.Empty);
                        l_row.EndEdit();
                    }
                }
            }
            return true;
        }

        /// <summary>
        /// Returns text listing where the origin number is still used. It covers zones for the
        /// entity's code, label and ten parametrable zones in every display mode except ID 1, and
        /// markers with a non-empty label whose scope is this entity. An empty string means no use
        /// was found, and an origin of 0 returns empty at once.
        /// </summary>
        public string Controle_Suppression_Possible()
        {
            string strWhere;
            string MessageAffichage = "";

            List<string> lstZonesUtilisees;
            AppLayer.claAppModeAffichage l_oAffichage = new AppLayer.claAppModeAffichage(_oBag, _oPlanning);

            //On vide le dernier message d'erreur
            _strMessage = "";

            //On test pas si le numéro est vide
            if (_intNumeroOrigine == 0) { return string.Empty; }

            //TEST 1 SUR LE MODE D'AFFICHAGE
            foreach (dsModeAffichage0.MODE_AFFICHAGERow rowMode in _oPlanning.dsModeAffichage.MODE_AFFICHAGE.Select("", "", DataViewRowState.CurrentRows))
            {

                if (rowMode.ID_MODE_AFFICHAGE != 1) // l'id[1] correspond à l'affichage par défault s'il y en a un.
                {

                    lstZonesUtilisees = new List<string>();

                    // Each key is built from the origin number, so a renumbered configuration that
                    // has not been saved is checked under its old number.
                    strWhere = claZoneDonnee.BuildUniqueKey("COD", "ENTITE", _intNumeroOrigine);
                    lstZonesUtilisees.AddRange(l_oAffichage.Get_ZoneExists_Mode_Affichage(rowMode, strWhere, _oBag.Local.GetText(Asy.Id_Res, "_#1538", "Le code de l'entité est utilisé dans")));

                    strWhere = claZoneDonnee.BuildUniqueKey("LIB", "ENTITE", _intNumeroOrigine);
                    lstZonesUtilisees.AddRange(l_oAffichage.Get_ZoneExists_Mode_Affichage(rowMode, strWhere, _oBag.Local.GetText(Asy.Id_Res, "_#1539", "Le libellé de l'entité est utilisé dans")));

                    for (int i = 1; i <= _MAXENTITE; i++)
                    {
                        strWhere = claZoneDonnee.BuildUniqueKey("PARAM", "ENTITE", _intNumeroOrigine, i);
                        lstZonesUtilisees.AddRange(l_oAffichage.Get_ZoneExists_Mode_Affichage(rowMode, strWhere, _oBag.Local.GetText(Asy.Id_Res, "_#1540", "La zone configurable %1 est utilisée dans", i.ToString())));
                    }

                    if (lstZonesUtilisees.Count > 0)
                    {
                        //On ajoute du blanc avant le prochain affichage
                        StringTools.ConcatNewLine(ref MessageAffichage);
                        StringTools.ConcatNewLine(ref MessageAffichage, _oBag.Local.GetText(Asy.Id_Res, "_#1534", "Dans le mode d'affichage '%1' :", rowMode.LIB_MODE_AFFICHAGE));

                        foreach (string strZone in lstZonesUtilisees)
                        {
                            StringTools.ConcatNewLine(ref MessageAffichage, strZone, 1);
                        }

                    }


                }
            }//Fin du test sur le mode d'affichage

            //TEST 2 SUR LA PORTEE DES MARQUEURS
            strWhere = _oPlanning.dsConfigMarqueur.CONFIG_MARQUEUR.NUM_ENTITE_PORTEEColumn.ColumnName + "=" + _intNumeroOrigine.ToString();
            // A marker counts only when its label is non-empty as well as its scope number
            // matching the origin.
            strWhere += " AND " + _oPlanning.dsConfigMarqueur.CONFIG_MARQUEUR.LABEL_MARQUEURColumn.ColumnName + "<>''";

            foreach (dsConfigMarqueur0.CONFIG_MARQUEURRow rowMarqueur in (dsConfigMarqueur0.CONFIG_MARQUEURRow[])_oPlanning.dsConfigMarqueur.CONFIG_MARQUEUR.Select(strWhere, "", DataViewRowState.CurrentRows))
            {
                StringTools.ConcatNewLine(ref MessageAffichage);
                StringTools.ConcatNewLine(ref MessageAffichage, _oBag.Local.GetText(Asy.Id_Res, "_#1541", "L'entité est utilisée pour la portée du marqueur '%1'", rowMarqueur.LABEL_MARQUEUR));
            }

            return MessageAffichage;
        }




        /// <summary>
        /// Deletes the configuration while an edit is open. An existing configuration first has its
        /// dependencies removed, and a failure there aborts with the row intact; a new one skips
        /// that step. After deletion the instance is unloaded, and this entity's list-column flags
        /// in the registry are overwritten with an empty array.
        /// </summary>
        public override bool Supprimer()
        {
            bool CAS_01 = false;
            bool CAS_02 = false;
            _strMessage = "";

            if (!_blnEdition)
            {
                return false;
            }

            // The second flag reports use in display mode ID 1 and tells f_Supprimer_Dependances
            // whether to reset the default display.
            f_ExisteModeAffichage(ref CAS_01, ref CAS_02);
            if (!EstNouveau && !f_Supprimer_Dependances(CAS_02))
            {
                return false;
            }
            // Removes the cache entry under the current number, which can differ from the origin
            // number used for the dependencies above.
            _oPlanning.Collection_Config_Entites.Remove(this.Numero);
            Enregistrement.Delete();
            _blnCharger = false;
            _blnEdition = false;
            _blnNouveau = false;

            // Uses the registry key that Charger set for this entity's number.
            bool[] tab = Array.CreateInstance(typeof(bool), 0) as bool[];
            f_Sauvegarde_Colonne_Registre(ref tab);

            return true;
        }

        /// <summary>
        /// Fills each entity row's supplementary labels from the entities it links to. For i from 1
        /// to Numero - 1, the code in COD_ENTITE_LIEE_i is looked up among rows of entity i, and
        /// that row's LIB_ENTITE is copied into SUP_LIB_ENTITE_i. Example: for entity 3, slots 1
        /// and 2 are filled. A blank code, or a code with no matching row (indexing [0] of an empty
        /// result throws), leaves the slot empty.
        /// </summary>
        public void Libelle_Supplementaires()
        {
            foreach (dsEntite0.ENTITERow row in (dsEntite0.ENTITERow[])_oPlanning.dsEntite.ENTITE.Select(_oPlanning.dsEntite.ENTITE.NUM_ENTITEColumn.ColumnName + " = " + Numero.ToString(), "", DataViewRowState.CurrentRows))
            {
                for (int i = 1, loopTo = Numero - 1; i <= loopTo; i++)
                {
                    string sup_lib = _oPlanning.dsEntite.ENTITE.SUP_LIB_ENTITE_1Column.ColumnName.Replace_Format_LastInt(i.ToString());
                    try
                    {
                        string colname = _oPlanning.dsEntite.ENTITE.COD_ENTITE_LIEE_1Column.ColumnName.Replace_Format_LastInt(i.ToString());
                        string entite_code = row[colname].ToString();

                        if (!String.IsNullOrWhiteSpace(entite_code))
                        {
                            row[sup_lib] = _oPlanning.dsEntite.ENTITE.Select(_oPlanning.dsEntite.ENTITE.NUM_ENTITEColumn.ColumnName + " = " + i + " AND " + _oPlanning.dsEntite.ENTITE.COD_ENTITEColumn.ColumnName + " = " + SqlTools.PrepareString(entite_code, true), "", DataViewRowState.CurrentRows)[0][(string)_oPlanning.dsEntite.ENTITE.LIB_ENTITEColumn.ColumnName];
                        }
                        else
                        {
                            row[sup_lib] = string.Empty;
                        }
                    }
                    catch
                    {
                        row[sup_lib] = string.Empty;
                    }
                }
            }
            return;
        }

        /// <summary>
        /// Lists each active calculation method that uses this entity's origin number, once per
        /// method thanks to the break, between a localised heading and a closing note. Returns
        /// empty when no method matches, and the heading and closing are added only when at least
        /// one method matched.
        /// </summary>
        public string Entite_Utilise_Methode_Calcul()
        {
            string strMessage = string.Empty;

            foreach (claAppGestionMethodeCalcul oMethode in _oPlanning.MethodesCalculPlanning.Liste_Methodes)
            {
                if (oMethode.Actif)
                {
                    foreach (sElementSource elt in oMethode.Liste_Elements_Utilises)
                    {
                        if (elt.eTypeSource == eTypeElementSource.Entite && elt.NumSource == _intNumeroOrigine)
                        {
                            strMessage += _oBag.Local.GetText(Asy.Id_Res, "_#1542", " - dans la méthode de calcul :  %1 %/", oMethode.Libelle);
                            break;
                        }
                    }
                }
            }
            if (!string.IsNullOrWhiteSpace(strMessage))
            {
                strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1543", "%/L'entité est utilisée dans les méthodes de calcul suivantes : %/") + strMessage;
            }
            if (!string.IsNullOrWhiteSpace(strMessage))
            {
                strMessage += _oBag.Local.GetText(Asy.Id_Res, "_#1544", "%/Vous devrez modifier ces méthodes.%/");
            }
            return strMessage;
        }
        #endregion

        #region Méthodes Protegées
        private bool f_Recherche_Utilisation_Methodes_Calcul(sElementSource p_Elem)
        {
            return false;
        }

        /// <summary>
        /// Sets the first flag when the entity's code, label or any of its ten parametrable zones
        /// appears in a display mode other than ID 1. Sets the second flag when the code or label
        /// appears in mode ID 1. The label checks, for both flags, run only when the code was not
        /// found outside mode ID 1. The zone checks stop at the first hit and ignore mode ID 1.
        /// Flags are only ever set to true, so callers must pass false. Always returns true.
        /// </summary>
        private bool f_ExisteModeAffichage(ref bool p_existe_ModeAffichage, ref bool p_existe_ModeAffichageDefaut)
        {
            string l_Colonne_Entite = claZoneDonnee.BuildUniqueKey("COD", "ENTITE", _intNumeroOrigine);
            if (f_EntiteExisteAffichage(l_Colonne_Entite))
            {
                p_existe_ModeAffichage = true;
            }
            if (f_EntiteExisteAffichageDefaut(l_Colonne_Entite))
            {
                p_existe_ModeAffichageDefaut = true;
            }
            if (!p_existe_ModeAffichage)
            {
                l_Colonne_Entite = claZoneDonnee.BuildUniqueKey("LIB", "ENTITE", _intNumeroOrigine);
                if (f_EntiteExisteAffichage(l_Colonne_Entite))
                {
                    p_existe_ModeAffichage = true;
                }
                if (f_EntiteExisteAffichageDefaut(l_Colonne_Entite))
                {
                    p_existe_ModeAffichageDefaut = true;
                }
                if (!p_existe_ModeAffichage)
                {
                    for (int i = 1; i <= _MAXENTITE; i++)
                    {
                        l_Colonne_Entite = claZoneDonnee.BuildUniqueKey("PARAM", "ENTITE", _intNumeroOrigine, i);
                        if (f_EntiteExisteAffichage(l_Colonne_Entite))
                        {
                            p_existe_ModeAffichage = true;
                            break;
                        }
                    }
                }
            }

            return true;
        }

        /// <summary>
        /// Supprime le code de l'entité dans les tâches
        /// Supprime les éléments de l'entité
        /// Réinitialise l'affichage par défaut si l'entité y est utilisée
        /// </summary>
        private bool f_Supprimer_Dependances(bool p_blnExitseAffichageDefaut)
        {
            // An origin of 0 means no stored entity exists, so there is nothing to remove. Each
            // entity row under the origin number is deleted through its own manager, and the first
            // refusal stops the loop and keeps that manager's message. A Factory miss neither
            // deletes the row nor counts as a failure.
            string strwhere;
            bool l_blnIsDeleted = false;

            if (_intNumeroOrigine == 0)
            {
                return true;
            }

            if (!_blnEntiteActiveSurNumeroOrigine)
            {
                foreach (claAppGestionTache l_tache in _oPlanning.Collection_Taches.Values)
                {
                    l_tache.set_Code_Entite(_intNumeroOrigine, string.Empty);
                    int i = -1;
                    if (l_tache.Valider(ref i))
                    {
                        l_tache.EnregistrerFull(true, true);
                    }
                }
            }
            claAppGestionEntite l_Entite = null;
            l_blnIsDeleted = true;
            strwhere = _oPlanning.dsEntite.ENTITE.NUM_ENTITEColumn.ColumnName + "=" + _intNumeroOrigine;
            foreach (dsEntite0.ENTITERow RowEntite in _oPlanning.dsEntite.ENTITE.Select(strwhere, "", DataViewRowState.CurrentRows))
            {
                if (claAppGestionEntite.Factory(_oPlanning, _intNumeroOrigine, RowEntite.COD_ENTITE, out l_Entite, false))
                {
                    if (!l_Entite.Supprimer())
                    {
                        l_blnIsDeleted = false;
                        if (String.IsNullOrEmpty(l_Entite.Dernier_Message))
                        {
                            break;
                        }
                        _strMessage = l_Entite.Dernier_Message;
                        break;
                    }
                }
            }
            if (!l_blnIsDeleted)
            {
                if (String.IsNullOrEmpty(_strMessage))
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0290", "Vous ne pouvez pas désactiver l'entité %1, car un de ces élements ne peut être supprimé.", Enregistrement.NUM_ENTITE.ToString());
                }
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }

            // The default display is rebuilt only when the entity was used in mode ID 1, as
            // reported to Supprimer by f_ExisteModeAffichage.
            if (p_blnExitseAffichageDefaut)
            {
                _oPlanning.f_Datasets_Initialiser_Affichage_Defaut();
            }

            return true;
        }
        /// <summary>
        /// Contrôle que la configuration est valide.
        /// Retourne 1 si le nom de la configuration n'est pas rempli ou si la configuration existe déjà
        /// Retourne 2 si la désignation ou l'identifiant unique n'est pas rempli
        /// </summary>
        public override bool Valider(ref int p_intCodeRetour)
        {
            // Return code 1 covers name and duplicate-number errors, and 2 covers designation and
            // code errors. Any exception returns false with the code of the stage reached, and
            // _blnValide stays false, which blocks Enregistrer. The three labels are trimmed in
            // place, so saving stores the trimmed text.
            p_intCodeRetour = 1;
            _blnValide = false;
            try
            {
                Enregistrement.LABEL_ENTITE = Enregistrement.LABEL_ENTITE.Trim();
                if (Enregistrement.LABEL_ENTITE.Length == 0)
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0291", "Le champ 'Nom' doit être saisi");
                    f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return false;
                }
                // Only new configurations are checked against the table, since a loaded row always
                // finds itself.
                if (_blnNouveau && _oPlanning.dsConfigEntite.CONFIG_ENTITE.FindByNUM_ENTITE((short)Enregistrement.NUM_ENTITE) != null)
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0292", "La configuration existe déjà");
                    f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return false;
                }
                p_intCodeRetour = 2;
                Enregistrement.LABEL_LIB_ENTITE = Enregistrement.LABEL_LIB_ENTITE.Trim();
                if (Enregistrement.LABEL_LIB_ENTITE.Length == 0)
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0293", "Le champ 'Désignation' doit être saisi");
                    f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return false;
                }
                Enregistrement.LABEL_COD_ENTITE = Enregistrement.LABEL_COD_ENTITE.Trim();
                if (Enregistrement.LABEL_COD_ENTITE.Length == 0)
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0294", "Le champ 'identifiant unique' doit être saisi");
                    f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return false;
                }

                // A zone without a label loses its type, which is reset to 0, and the instance is
                // marked modified. Example: zone 5 with a blank label and a reference-data type is
                // set back to 0.
                short i = 0;
                for (i = 1; i <= _MAXENTITE; i++)
                {
                    if (string.IsNullOrWhiteSpace(get_Libelle_Parametre(i)) && this.get_Type_Parametre(i) != 0)
                    {
                        this.set_Type_Parametre(i, 0);
                        _blnModifier = true;
                    }
                }

            }
            catch
            {
                return false;
            }
            _blnValide = true;
            return true;
        }


        /// <summary>
        /// Display mode ID 1 is excluded here and handled by f_EntiteExisteAffichageDefaut.
        /// </summary>
        private bool f_EntiteExisteAffichage(string p_zone)
        {
            foreach (dsModeAffichage0.MODE_AFFICHAGERow rowMode in _oPlanning.dsModeAffichage.MODE_AFFICHAGE.Select("", "", DataViewRowState.CurrentRows))
            {
                if (rowMode.ID_MODE_AFFICHAGE != 1 && rowMode.ZoneExists(p_zone)) {
                    return true;
                }
            }

            return false;
        }
        private bool f_EntiteExisteAffichageDefaut(string p_zone)
        {
            dsModeAffichage0.MODE_AFFICHAGERow affichageDefaut;

            affichageDefaut = _oPlanning.dsModeAffichage.MODE_AFFICHAGE.FindByID_MODE_AFFICHAGE(1);
            if (affichageDefaut != null && affichageDefaut.ZoneExists(p_zone))
            {
                return true;
            }
            else
            {
                return false;
            }
        }

        /// <summary>
        /// Turns the zone keys where p_zone occurs in a display mode into readable lines prefixed
        /// by p_lib_zone. Projection and main colour get localised names, and any other key is
        /// shown as it is. A ZONE_LAYER key shows its text from character 11 on; for example
        /// "ZONE_LAYER_3" gives the line number "3".
        /// </summary>
        private List<string> f_Get_ZoneExists_Mode_Affichage(dsModeAffichage0.MODE_AFFICHAGERow p_affichage, string p_zone, string p_lib_zone)
        {
            string strZone;
            List<string> widthDiff = new List<string>();

            List<string> lstZone = p_affichage.Get_ZoneExists_List(p_zone);

            //On construit manuellement les zones d'affichage

            foreach (string strZone2 in lstZone)
            {
                strZone = strZone2 ?? "";

                if (strZone == "ZONE_PROJECTION")
                {
                    widthDiff.Add(p_lib_zone + " : " + _oBag.Local.GetText(Asy.Id_Res, "_#1529", "La projection"));

                }
                else if (strZone == "ZONE_COULEUR_TACHE")
                {
                    widthDiff.Add(p_lib_zone + " : " + _oBag.Local.GetText(Asy.Id_Res, "_#1530", "La couleur principale"));

                }
                else if (strZone2.StartsWith("ZONE_LAYER"))
                {
                    widthDiff.Add(p_lib_zone + " : " + _oBag.Local.GetText(Asy.Id_Res, "_#1531", "La ligne %1", strZone2.Substring(11)));
                }
                else
                {
                    widthDiff.Add(p_lib_zone + " : " + strZone2);
                }
            }

            //On retourne le résultat
            return widthDiff;
        }
        #endregion

        /// <summary>
        /// Param Id_TypeZones : le type de zone (cf claTypeParamComplexe)
        /// le type "normal"  est 0
        /// les type "donnée de références sont 100+ numDonnée
        /// </summary>
        /// <param name="p_oPlanning"></param>
        /// <param name="p_intType_Param"></param>
        /// <returns></returns>
        public static bool Existe_ZP(ObvaLio.AppLayer.ClaAppPlanning p_oPlanning, int p_intType_Param)
        {
            // Builds one filter that compares each of the ten TYPE_PARAM columns with the same
            // type value, each added with the extra true argument. Reports whether any current
            // configuration row matches it.
            string strSelect = "";
            AddFiltreEgale(p_oPlanning.dsConfigEntite.CONFIG_ENTITE.TYPE_PARAM_1Column, ref strSelect, p_intType_Param, true);
            AddFiltreEgale(p_oPlanning.dsConfigEntite.CONFIG_ENTITE.TYPE_PARAM_2Column, ref strSelect, p_intType_Param, true);
            AddFiltreEgale(p_oPlanning.dsConfigEntite.CONFIG_ENTITE.TYPE_PARAM_3Column, ref strSelect, p_intType_Param, true);
            AddFiltreEgale(p_oPlanning.dsConfigEntite.CONFIG_ENTITE.TYPE_PARAM_4Column, ref strSelect, p_intType_Param, true);
            AddFiltreEgale(p_oPlanning.dsConfigEntite.CONFIG_ENTITE.TYPE_PARAM_5Column, ref strSelect, p_intType_Param, true);
            AddFiltreEgale(p_oPlanning.dsConfigEntite.CONFIG_ENTITE.TYPE_PARAM_6Column, ref strSelect, p_intType_Param, true);
            AddFiltreEgale(p_oPlanning.dsConfigEntite.CONFIG_ENTITE.TYPE_PARAM_7Column, ref strSelect, p_intType_Param, true);
            AddFiltreEgale(p_oPlanning.dsConfigEntite.CONFIG_ENTITE.TYPE_PARAM_8Column, ref strSelect, p_intType_Param, true);
            AddFiltreEgale(p_oPlanning.dsConfigEntite.CONFIG_ENTITE.TYPE_PARAM_9Column, ref strSelect, p_intType_Param, true);
            AddFiltreEgale(p_oPlanning.dsConfigEntite.CONFIG_ENTITE.TYPE_PARAM_10Column, ref strSelect, p_intType_Param, true);
            return p_oPlanning.dsConfigEntite.CONFIG_ENTITE.Select(strSelect, "", DataViewRowState.CurrentRows).Length != 0;
        }

        public static bool Existe_ZP_Donnee_Reference(ObvaLio.AppLayer.ClaAppPlanning p_oPlanning, int p_Num_Donnee_Ref)
        {
            // Reference-data zone types are 100 plus the data number, so data 4 is searched for as
            // type 104.
            return Existe_ZP(p_oPlanning, 100 + p_Num_Donnee_Ref);
        }
    }
}
