using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using ObvaLio.AppLayer;

namespace ObvaLio
{
    /// <summary>
    /// The markers of one task (TACHE_MARQUEUR rows), one claAppGestionTacheMarqueur per marker
    /// number, loaded for the markers that the configuration holds.
    /// </summary>
    public class claAppGestionTacheMarqueurCollection : claAppGestionRoot
    {
        private claAppGestionTache _oTacheMaitre;
        private long _lngIdTache;
        private readonly Dictionary<short, claAppGestionTacheMarqueur> _dicMarqueurs = new Dictionary<short, claAppGestionTacheMarqueur>();

        public claAppGestionTacheMarqueurCollection(claBag p_oBag, ClaAppPlanning p_oPlanning, claAppGestionTache p_oTacheMaitre) : base(p_oBag, p_oPlanning)
        {
            _oTacheMaitre = p_oTacheMaitre;
            if (_oPlanning != null)
                _dtSource = _oPlanning.dsTache.TACHE_MARQUEUR;
        }

        /// <summary>The markers of the task by number.</summary>
        public Dictionary<short, claAppGestionTacheMarqueur> DicGestionTacheMarqueur => _dicMarqueurs;

        public IEnumerable<claAppGestionTacheMarqueur> Collection => _dicMarqueurs.Values;

        /// <summary>One marker at least was changed, added or deleted.</summary>
        public new bool EstModifie => Contient_Marqueur_Modifie();

        /// <summary>
        /// The marker number is configured and active: it has a label, as
        /// claAppgestionConfigMarqueur.EstActif says.
        /// </summary>
        public bool MarqueurActif(short p_shtNumMarqueur)
        {
            dsConfigMarqueur0.CONFIG_MARQUEURRow row = _oPlanning.dsConfigMarqueur.CONFIG_MARQUEUR.FindByNUM_MARQUEUR(p_shtNumMarqueur);
            return row != null && row.RowState != DataRowState.Deleted && !row.IsNull("LABEL_MARQUEUR") && row.LABEL_MARQUEUR.Trim().Length > 0;
        }

        /// <summary>The marker of that number; a new unloaded one when the task has none.</summary>
        public claAppGestionTacheMarqueur GetMarqueur(short p_shtNumMarqueur)
        {
            claAppGestionTacheMarqueur oMarqueur;
            if (_dicMarqueurs.TryGetValue(p_shtNumMarqueur, out oMarqueur))
                return oMarqueur;
            return new claAppGestionTacheMarqueur(_oBag, _oPlanning);
        }

        /// <summary>The marker of that number, added to the task when it has none.</summary>
        public claAppGestionTacheMarqueur GetObjetGestionMarqueur(short p_shtNumMarqueur)
        {
            claAppGestionTacheMarqueur oMarqueur;
            if (_dicMarqueurs.TryGetValue(p_shtNumMarqueur, out oMarqueur) && oMarqueur.EstCharger)
                return oMarqueur;
            oMarqueur = new claAppGestionTacheMarqueur(_oBag, _oPlanning);
            if (oMarqueur.Ajouter(_lngIdTache, p_shtNumMarqueur))
            {
                oMarqueur.setTacheMaitre(ref _oTacheMaitre);
                _dicMarqueurs[p_shtNumMarqueur] = oMarqueur;
            }
            return oMarqueur;
        }

        #region Chargement
        public override bool Ajouter(string p_Code)
        {
            return false;
        }

        public override bool Charger(object p_Code)
        {
            return Charger(Convert.ToInt64(p_Code));
        }

        /// <summary>Loads the markers that the task holds for each configured marker.</summary>
        public bool Charger(long p_lngIdTache)
        {
            Decharger();
            _lngIdTache = p_lngIdTache;
            foreach (dsConfigMarqueur0.CONFIG_MARQUEURRow rowConfig in _oPlanning.dsConfigMarqueur.CONFIG_MARQUEUR.Select("", "", DataViewRowState.CurrentRows))
            {
                if (_oPlanning.dsTache.TACHE_MARQUEUR.FindByID_TACHENUM_MARQUEUR(p_lngIdTache, rowConfig.NUM_MARQUEUR) == null)
                    continue;
                claAppGestionTacheMarqueur oMarqueur = new claAppGestionTacheMarqueur(_oBag, _oPlanning);
                oMarqueur.Lecture_Seule = Lecture_Seule;
                if (!oMarqueur.Charger((int)p_lngIdTache, rowConfig.NUM_MARQUEUR))
                {
                    _strMessage = oMarqueur.Dernier_Message;
                    return false;
                }
                oMarqueur.setTacheMaitre(ref _oTacheMaitre);
                _dicMarqueurs[rowConfig.NUM_MARQUEUR] = oMarqueur;
            }
            _blnCharger = true;
            return true;
        }

        public override bool Decharger()
        {
            foreach (claAppGestionTacheMarqueur oMarqueur in _dicMarqueurs.Values)
                oMarqueur.Decharger();
            _dicMarqueurs.Clear();
            _blnCharger = false;
            return true;
        }

        /// <summary>The markers now belong to another task id (a task saved under a new id).</summary>
        public void Changer_Id_Tache(long p_lngIdTache)
        {
            _lngIdTache = p_lngIdTache;
            foreach (claAppGestionTacheMarqueur oMarqueur in _dicMarqueurs.Values)
            {
                if (oMarqueur.EstCharger && oMarqueur.Enregistrement.ID_TACHE != p_lngIdTache)
                    oMarqueur.Enregistrement.ID_TACHE = p_lngIdTache;
            }
        }
        #endregion

        #region Modification
        public bool Contient_Marqueur_Modifie()
        {
            return _dicMarqueurs.Values.Any(m => m.EstCharger && (m.Marqueur_Est_Modifie() || m.EstAsupprimer));
        }

        public bool Date_Reception_Prevu_Est_Modifiee()
        {
            return _dicMarqueurs.Values.Any(m => m.Date_Reception_Prevu_Est_Modifiee());
        }

        /// <summary>The latest of the markers' earliest starts (XGANTT_DATE_NULLE when none binds).</summary>
        public DateTime GetDateDebutPlusTot()
        {
            DateTime dteRetour = claGlobalInfo.XGANTT_DATE_NULLE;
            foreach (claAppGestionTacheMarqueur oMarqueur in _dicMarqueurs.Values)
            {
                DateTime dte = oMarqueur.GetDateDebutPlusTot();
                if (dte > dteRetour)
                    dteRetour = dte;
            }
            return dteRetour;
        }

        /// <summary>Takes the marker off the task: it is deleted with the next save.</summary>
        public void Remove_Marqueur(short p_shtNumMarqueur)
        {
            claAppGestionTacheMarqueur oMarqueur;
            if (_dicMarqueurs.TryGetValue(p_shtNumMarqueur, out oMarqueur) && oMarqueur.EstCharger)
                oMarqueur.Supprimer();
        }

        /// <summary>Switches the marker off on the task.</summary>
        public void Desactiver_Marqueur(short p_shtNumMarqueur)
        {
            claAppGestionTacheMarqueur oMarqueur;
            if (_dicMarqueurs.TryGetValue(p_shtNumMarqueur, out oMarqueur) && oMarqueur.EstCharger && oMarqueur.FLAG_ACTIF)
                oMarqueur.FLAG_ACTIF = false;
        }

        /// <summary>
        /// Sets again the reception alerts of the task's markers (the planning's rule); true when
        /// one changed.
        /// </summary>
        public bool SetAlerte_Marqueurs(bool p_blnActualiser)
        {
            if (_oTacheMaitre == null || !_oTacheMaitre.EstCharger)
                return false;
            return _oPlanning.SetAlerte_Marqueurs(_oTacheMaitre.Enregistrement);
        }

        public override bool Annuler()
        {
            foreach (claAppGestionTacheMarqueur oMarqueur in _dicMarqueurs.Values)
                oMarqueur.Annuler();
            return true;
        }

        public override bool Supprimer()
        {
            foreach (claAppGestionTacheMarqueur oMarqueur in _dicMarqueurs.Values)
            {
                if (oMarqueur.EstCharger)
                    oMarqueur.Supprimer();
            }
            return true;
        }

        /// <summary>Every loaded marker must be valid; the first refusal gives Dernier_Message.</summary>
        public override bool Valider(ref int p_intCodeRetour)
        {
            foreach (claAppGestionTacheMarqueur oMarqueur in _dicMarqueurs.Values)
            {
                if (oMarqueur.EstCharger && !oMarqueur.Valider(ref p_intCodeRetour))
                {
                    _strMessage = oMarqueur.Dernier_Message;
                    return false;
                }
            }
            _blnValide = true;
            return true;
        }

        public override bool Enregistrer()
        {
            return EnregistrerFull(true);
        }

        /// <summary>
        /// Validates and saves every loaded marker; the markers deleted are dropped from the
        /// collection. A task's markers are its own: p_blnSansPropagerMarqueur changes nothing
        /// here.
        /// </summary>
        public bool EnregistrerFull(bool p_blnSansPropagerMarqueur)
        {
            foreach (KeyValuePair<short, claAppGestionTacheMarqueur> item in _dicMarqueurs.ToList())
            {
                claAppGestionTacheMarqueur oMarqueur = item.Value;
                if (!oMarqueur.EstCharger)
                    continue;
                int intCodeRetour = -1;
                if (!oMarqueur.Valider(ref intCodeRetour) || !oMarqueur.Enregistrer_depuis_Collection())
                {
                    _strMessage = oMarqueur.Dernier_Message;
                    return false;
                }
                if (!oMarqueur.EstCharger)
                    _dicMarqueurs.Remove(item.Key);
            }
            return true;
        }

        public override bool Controle_Unicite(string p_Code, string p_Libelle)
        {
            return true;
        }

        public override bool Dupliquer(object p_Code)
        {
            return false;
        }
        #endregion
    }
}
