using System;
using System.Collections;
using System.Data;
using System.Windows.Forms;
using CalreVo.Kernel;
using ObvaLio.AppLayer;

namespace ObvaLio
{
    /// <summary>
    /// Gestion des informations process d'une tâche (TACHE_INFO_PROCESS) : one row per task and
    /// process-information number, with its ten parameter zones typed by the configuration of
    /// that number. The instances are shared through the planning's Collection_IP (by number,
    /// then by task id), which Factory fills.
    /// </summary>
    public class claAppGestionTacheInformationProcess : claAppGestionRoot
    {
        public delegate void Modification_Donnee_ParamEventHandler(ref object sender, ref IdEventArg e);

        /// <summary>Raised when a parameter zone changes while Active_Evenements_Calculs is set.</summary>
        public event Modification_Donnee_ParamEventHandler Modification_Donnee_Param;

        #region "Variables"
        private bool _blnSupprimer;
        private bool _blnTemporaire;
        private claAppGestionTache _oTacheMaitre;
        #endregion

        #region "Constructeurs"
        public claAppGestionTacheInformationProcess(claBag p_oBag, ClaAppPlanning p_oPlanning) : base(p_oBag, p_oPlanning)
        {
            _dtSource = _oPlanning.dsTache.TACHE_INFO_PROCESS;
            _strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#1442", "Contrôle de gestion des informations process liées au tâches");
            _blnSupprimer = false;
            _oTacheMaitre = null;
        }
        #endregion

        #region "Propriétés"
        public new dsTache1.TACHE_INFO_PROCESSRow Enregistrement => (dsTache1.TACHE_INFO_PROCESSRow)_rowDetail;

        public long Id_Tache => EstCharger ? Enregistrement.ID_TACHE : 0;

        public short Numero_Info_Process => EstCharger ? Enregistrement.NUM_INFO_PROCESS : (short)-1;

        public claAppGestionTache TacheMaitre
        {
            get { return _oTacheMaitre; }
            set { _oTacheMaitre = value; }
        }

        /// <summary>When set, a change of a parameter zone raises Modification_Donnee_Param.</summary>
        public bool Active_Evenements_Calculs { get; set; }

        /// <summary>Deletion asked by Supprimer, done by Enregistrer.</summary>
        public bool EstSupprime => _blnSupprimer;
        #endregion

        #region "Zones paramétrables"
        private claAppGestionConfigInformationProcess f_Config()
        {
            claAppGestionConfigInformationProcess oConfig;
            claAppGestionConfigInformationProcess.Factory(_oPlanning, Numero_Info_Process, out oConfig, false);
            return oConfig;
        }

        /// <summary>
        /// Value of zone 1 to 10, read with the type its configuration gives it; string.Empty when
        /// nothing is loaded or outside 1 to 10.
        /// </summary>
        public object get_Donnee_Param(int p_NumZone)
        {
            if (EstCharger == false) return string.Empty;
            if (p_NumZone >= 1 && p_NumZone <= 10)
            {
                eNumTypeZone l_NumTypeZone = f_Config().get_Type_Parametre(p_NumZone);
                object l_Retour = claDataZoneParametrable.GetData(l_NumTypeZone, this.Enregistrement.get_DONNEE_PARAM(p_NumZone), false);
                if (l_Retour == null)
                    l_Retour = claDataZoneParametrable.GetDataDefaut(l_NumTypeZone, this.Enregistrement.get_DONNEE_PARAM(p_NumZone), false);
                return l_Retour;
            }
            return string.Empty;
        }

        /// <summary>
        /// Stores the value of zone 1 to 10 as the text of its type; the row is touched, and
        /// Modification_Donnee_Param raised, only when that text changes.
        /// </summary>
        public void set_Donnee_Param(int p_NumZone, object value)
        {
            if (p_NumZone >= 1 && p_NumZone <= 10)
            {
                string l_strValeur = claDataZoneParametrable.SetData(f_Config().get_Type_Parametre(p_NumZone), value);
                if ((this.Enregistrement.get_DONNEE_PARAM(p_NumZone) ?? "") != (l_strValeur ?? ""))
                {
                    this.Enregistrement.set_DONNEE_PARAM(p_NumZone, l_strValeur);
                    _blnModifier = true;
                    if (Active_Evenements_Calculs)
                    {
                        object oSender = this;
                        IdEventArg e = new IdEventArg(p_NumZone);
                        Modification_Donnee_Param?.Invoke(ref oSender, ref e);
                    }
                }
            }
        }

        public string get_Libelle_Parametre(int p_intNumParam)
        {
            if (EstCharger)
                return f_Config().get_Libelle_Param(p_intNumParam);
            return string.Empty;
        }
        #endregion

        #region "FAB"
        /// <summary>
        /// Returns the shared instance of the task and number, or loads and shares it. False when
        /// no row exists: p_claIp is then a new unloaded instance, on which Ajouter can be called.
        /// </summary>
        public static bool Factory(ClaAppPlanning p_oPlanning, long p_IdTache, short p_NumInfoProcess, out claAppGestionTacheInformationProcess p_claIp)
        {
            Hashtable tabIpTaches = (Hashtable)p_oPlanning.Collection_IP[p_NumInfoProcess];
            p_claIp = (claAppGestionTacheInformationProcess)tabIpTaches?[p_IdTache];
            if (p_claIp == null)
            {
                p_claIp = new claAppGestionTacheInformationProcess(p_oPlanning.Bag, p_oPlanning);
                if (p_oPlanning.dsTache.TACHE_INFO_PROCESS.FindByID_TACHENUM_INFO_PROCESS(p_IdTache, p_NumInfoProcess) == null)
                    return false;
                if (!p_claIp.Charger(p_IdTache, p_NumInfoProcess))
                    return false;
                if (tabIpTaches == null)
                {
                    tabIpTaches = new Hashtable();
                    p_oPlanning.Collection_IP[p_NumInfoProcess] = tabIpTaches;
                }
                tabIpTaches[p_IdTache] = p_claIp;
                return true;
            }
            if (p_claIp.EstCharger)
                p_claIp.Enregistrement.EndEdit();
            return true;
        }

        /// <summary>
        /// True when one task holds the code in a zone typed as reference data p_Num_Donnee_Ref
        /// (type 100 + the number) by the configuration of its process information.
        /// </summary>
        public static bool Existe_Donnee_ZP_Donnee_Reference(ClaAppPlanning p_oPlanning, int p_Num_Donnee_Ref, string p_strCode_Param)
        {
            int intTypeParam = 100 + p_Num_Donnee_Ref;
            for (int i = 1; i <= 10; i++)
            {
                string strNomChampTypeParam = "TYPE_PARAM_" + i.ToString();
                string strNomChampDonneeParam = "DONNEE_PARAM_" + i.ToString();
                foreach (dsConfigInfoProcess.CONFIG_INFO_PROCESSRow drConf in p_oPlanning.dsConfigInfoProcess.CONFIG_INFO_PROCESS.Select(strNomChampTypeParam + " = " + intTypeParam))
                {
                    if (p_oPlanning.dsTache.TACHE_INFO_PROCESS.Select(p_oPlanning.dsTache.TACHE_INFO_PROCESS.NUM_INFO_PROCESSColumn.ColumnName + " = " + drConf.NUM_INFO_PROCESS + " AND " + strNomChampDonneeParam + " = " + SqlTools.PrepareString(p_strCode_Param, true)).Length != 0)
                        return true;
                }
            }
            return false;
        }
        #endregion

        #region "Méthodes"
        public override bool Ajouter(string p_Code)
        {
            return false;
        }

        /// <summary>
        /// Creates the row of the task and number (added to the table by Enregistrer). With
        /// p_blnTemporaire the entry only shows empty zones: it is never saved.
        /// </summary>
        public bool Ajouter(long p_IdTache, short p_NumInfoProcess, bool p_blnTemporaire)
        {
            if (this.Enregistrement != null && _blnCharger)
                return false;
            try
            {
                if (_oPlanning.dsTache.TACHE_INFO_PROCESS.FindByID_TACHENUM_INFO_PROCESS(p_IdTache, p_NumInfoProcess) != null)
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1443", "L'information process existe déjà.");
                    f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                    _rowDetail = null;
                    _blnCharger = false;
                    _blnEdition = false;
                    return false;
                }
                this._rowDetail = _oPlanning.dsTache.TACHE_INFO_PROCESS.InitNewRow(p_IdTache, p_NumInfoProcess);
                this._blnEdition = true;
                Enregistrement.BeginEdit();
                this._blnCharger = true;
                f_SauvegardeData();
            }
            catch
            {
                f_Message_Objet_Non_Creer();
            }
            this._blnNouveau = true;
            _blnTemporaire = p_blnTemporaire;
            _blnSupprimer = false;
            return true;
        }

        public override bool Charger(object p_Code)
        {
            return false;
        }

        public bool Charger(long p_IdTache, short p_NumInfoProcess)
        {
            if (this.Enregistrement != null && _blnCharger)
                return false;
            try
            {
                this._rowDetail = _oPlanning.dsTache.TACHE_INFO_PROCESS.FindByID_TACHENUM_INFO_PROCESS(p_IdTache, p_NumInfoProcess);
                if (_rowDetail == null)
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1444", "L'information process n'existe pas.");
                    f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                    _blnCharger = false;
                    _blnEdition = false;
                    return false;
                }
                _blnValide = false;
                if (!Lecture_Seule && !(_rowDetail.HasVersion(DataRowVersion.Proposed)))
                {
                    _blnEdition = true;
                    Enregistrement.BeginEdit();
                }
                else
                {
                    _blnEdition = false;
                }
                this._blnCharger = true;
                f_SauvegardeData();
            }
            catch
            {
                f_Message_Objet_Non_Charger();
            }
            this._blnNouveau = false;
            this._blnTemporaire = false;
            this._blnSupprimer = false;
            return true;
        }

        public override bool Controle_Unicite(string p_Code, string p_Libelle)
        {
            return false;
        }

        /// <summary>True when no current row has both the task id and the number.</summary>
        public bool Controle_Unicite(long p_IdTache, short p_NumInfoProcess)
        {
            string strFiltre = string.Empty;
            AddFiltreEgale(_oPlanning.dsTache.TACHE_INFO_PROCESS.ID_TACHEColumn, ref strFiltre, p_IdTache);
            AddFiltreEgale(_oPlanning.dsTache.TACHE_INFO_PROCESS.NUM_INFO_PROCESSColumn, ref strFiltre, p_NumInfoProcess);
            return _oPlanning.dsTache.TACHE_INFO_PROCESS.Select(strFiltre, "", DataViewRowState.CurrentRows).Length == 0;
        }

        /// <summary>
        /// The instances are shared through Collection_IP: a view that lets go of one leaves it
        /// loaded. DechargerInt unloads it.
        /// </summary>
        public override bool Decharger()
        {
            return true;
        }

        /// <summary>Unloads the instance; a pending edit is cancelled.</summary>
        public bool DechargerInt()
        {
            if (_blnCharger == false)
                return true;
            if (this.Enregistrement != null && _blnEdition && this.Enregistrement.RowState != DataRowState.Detached)
                this.Enregistrement.CancelEdit();
            this._rowDetail = null;
            this._blnCharger = false;
            this._blnEdition = false;
            this._blnValide = false;
            this._blnNouveau = false;
            this._blnSupprimer = false;
            return true;
        }

        public override bool Dupliquer(object p_Code)
        {
            return false;
        }

        /// <summary>
        /// New entry of the master task (when loaded) holding the zones of the same number on the
        /// source task.
        /// </summary>
        public bool Dupliquer(long p_IdTacheSource, short p_NumInfoProcess)
        {
            claAppGestionTacheInformationProcess Source = new claAppGestionTacheInformationProcess(_oBag, _oPlanning);
            Source.Lecture_Seule = true;
            long lngIdTache = (_oTacheMaitre != null && _oTacheMaitre.EstCharger) ? _oTacheMaitre.Identifiant : 0;

            if (Ajouter(lngIdTache, p_NumInfoProcess, false) == false)
                return false;
            if (Source.Charger(p_IdTacheSource, p_NumInfoProcess) == false)
                return false;
            for (int i = 1; i <= 10; i++)
                this.Enregistrement.set_DONNEE_PARAM(i, Source.Enregistrement.get_DONNEE_PARAM(i));
            _blnModifier = true;
            return true;
        }

        public override bool Enregistrer()
        {
            if (_blnCharger == false)
                return true;
            if (_blnValide == false)
                return false;
            if (Enregistrement == null)
                return false;
            if (_blnEdition == false || _blnTemporaire)
                return true;

            if (_blnSupprimer)
            {
                _blnCharger = false;
                _blnSupprimer = false;
                _rowDetail.Delete();
            }
            else
            {
                if (_blnNouveau)
                {
                    _oPlanning.dsTache.TACHE_INFO_PROCESS.AddTACHE_INFO_PROCESSRow(Enregistrement);
                }
                if (f_ControleDataModifiees())
                    this._rowDetail.EndEdit();
                else
                    this._rowDetail.CancelEdit();
                f_SauvegardeData();
                this._rowDetail.BeginEdit();
            }
            _blnNouveau = false;
            _blnModifier = false;
            return true;
        }

        /// <summary>Only flags the record: Enregistrer deletes the row after Valider.</summary>
        public override bool Supprimer()
        {
            _blnSupprimer = true;
            return true;
        }

        public override bool Valider(ref int p_intCodeRetour)
        {
            if (_blnCharger == false)
                return true;
            if (_blnSupprimer)
            {
                _blnValide = true;
                return true;
            }
            if (_rowDetail.RowState == DataRowState.Detached || _rowDetail.RowState == DataRowState.Deleted)
            {
                _blnValide = true;
                return true;
            }
            // With a master task, only its loaded state is checked; without one, the task must
            // exist in TACHE.
            if (_oTacheMaitre != null ? _oTacheMaitre.EstCharger == false : _oPlanning.dsTache.TACHE.FindByID_TACHE(Id_Tache) == null)
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0393", "La tâche %1 n'existe pas", Id_Tache.ToString());
                return false;
            }
            if (Numero_Info_Process < 0 || Numero_Info_Process > 999)
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1446", "Le numéro d'information process n'est pas valide.");
                return false;
            }
            if (_blnNouveau && !_blnTemporaire)
            {
                if (Controle_Unicite(this.Id_Tache, this.Numero_Info_Process) == false)
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1447", "L'enregistrement existe déjà.");
                    return false;
                }
            }
            _blnValide = true;
            return true;
        }
        #endregion
    }
}
