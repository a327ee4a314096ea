/*
 * Manages one marker attached to a task. The marker is a TACHE_MARQUEUR row in the planning's
 * dsTache dataset, paired with a marker configuration object that is loaded by marker number and
 * kept read-only. A caller creates a row with Ajouter or loads an existing one with Charger, and
 * both load the configuration first. Edits go through the properties, which only write while a row
 * is loaded and the object is not read-only. Valider checks and normalises the row according to
 * the configuration's TYPE_MARQUEUR (1, 2 or 3), and Enregistrer_depuis_Collection then commits
 * it, passes a history entry to the planning and reopens editing. Display helpers derive colours,
 * brushes, reception text and alert state from the row and its configuration.
 */
using CalreVo.Kernel;
using CalreVo.Data;
using ObvaLio.AppLayer;
using System;
using System.Data;
using System.Windows.Forms;

namespace ObvaLio;

public class claAppGestionTacheMarqueur : claAppGestionRoot, IDisposable
{
    /// <summary>
    /// Set by Ajouter and Charger; it stays -1 after the parameterised constructor until one of
    /// them runs.
    /// </summary>
    private short _Num_Marqueur;
    /// <summary>
    /// Planned reception date as it was at the last load or save. Date_Reception_Prevu_Est_Modifiee
    /// compares the current date against it, and XGANTT_DATE_NULLE stands for a null column.
    /// </summary>
    private DateTime _Date_Reception_Prevue_Origine = claGlobalInfo.XGANTT_DATE_NULLE;
    private claAppgestionConfigMarqueur _oConfigMarqueur;
    /// <summary>
    /// History baseline taken from the row at load and after each save, later handed to the
    /// planning's Historique by Enregistrer_depuis_Collection.
    /// </summary>
    private claAppHistorique _histo;
    /// <summary>
    /// Owning task, fetched lazily by getTacheMaitre or supplied through setTacheMaitre.
    /// </summary>
    private claAppGestionTache _oTacheMaitre;
    /// <summary>
    /// Set only by Supprimer; the row is actually deleted later, in Enregistrer_depuis_Collection.
    /// </summary>
    private bool _blnASupprimer;

    public claAppGestionTacheMarqueur()
        : base()
    {
    }

    public claAppGestionTacheMarqueur(claBag p_oBag, ClaAppPlanning p_oPlanning) : base(p_oBag, p_oPlanning)
    {
        // The bag may be absent, in which case only the title lookup is skipped.
        if (_oBag is object)
            _strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#0413", "Contrôle de gestion des Marqueurs des tâches", Array.Empty<string>());
        // The configuration exists from construction on, so Charger can call it directly. The
        // Lecture_Seule property below later propagates read-only changes to it.
        _oConfigMarqueur = new claAppgestionConfigMarqueur(p_oBag, p_oPlanning);
        _oConfigMarqueur.Lecture_Seule = true;
        _Num_Marqueur = -1;
        _histo = new claAppHistorique();
        _blnASupprimer = false;
        _oTacheMaitre = null;
        _lstIDChampsCles.Add(0);
        _lstIDChampsCles.Add(1);
    }

    #region "Propriétés"

    /// <summary>
    /// Returns the same object as the ConfigMarqueur property.
    /// </summary>
    public claAppgestionConfigMarqueur getConfiguration()
    {
        return _oConfigMarqueur;
    }

    public bool EstAsupprimer
    {
        get
        {
            return _blnASupprimer;
        }
    }

    public short Num_Marqueur
    {
        get
        {
            return _Num_Marqueur;
        }
    }

    /// <summary>
    /// Typed view of the base class's _rowDetail. It is null when nothing is loaded, which is why
    /// the accessors below check EstCharger first.
    /// </summary>
    public dsTache1.TACHE_MARQUEURRow Enregistrement
    {
        get
        {
            return (dsTache1.TACHE_MARQUEURRow)_rowDetail;
        }
    }

    public claAppgestionConfigMarqueur ConfigMarqueur
    {
        get
        {
            return _oConfigMarqueur;
        }
    }

    /// <summary>
    /// Reads false when no row is loaded or the column is null. The setter is silently ignored when
    /// nothing is loaded or the object is read-only; the following properties follow the same
    /// pattern.
    /// </summary>
    public bool FLAG_ACTIF
    {
        get
        {
            bool blnReturn = false;
            if (EstCharger)
            {
                if (!Enregistrement.IsNull(Enregistrement.FLAG_ACTIFColumn))
                    blnReturn = Enregistrement.FLAG_ACTIF;
            }

            return blnReturn;
        }

        set
        {
            if (EstCharger)
            {
                if (!_blnLectureSeule)
                {
                    Enregistrement.FLAG_ACTIF = value;
                }
            }
        }
    }

    /// <summary>
    /// Valider accepts only 0, 1 or 2 here, and getCouleurMotif may set it to 1 for display.
    /// </summary>
    public short RECEPTION_ELEMENT
    {
        get
        {
            short shtReturn = 0;
            if (EstCharger)
            {
                if (!Enregistrement.IsNull(Enregistrement.RECEPTION_ELEMENTColumn))
                    shtReturn = Enregistrement.RECEPTION_ELEMENT;
            }

            return shtReturn;
        }

        set
        {
            if (EstCharger)
            {
                if (!_blnLectureSeule)
                {
                    Enregistrement.RECEPTION_ELEMENT = value;
                }
            }
        }
    }

    /// <summary>
    /// Read from the configuration row whether or not the configuration is loaded; -1 only when
    /// there is no configuration object.
    /// </summary>
    public short TYPE_MARQUEUR
    {
        get
        {
            if (this._oConfigMarqueur is object)
                return this._oConfigMarqueur.Enregistrement.TYPE_MARQUEUR;
            return -1;
        }
    }

    /// <summary>
    /// A null column reads as DateTime.MinValue. The setter stores null for any value not later
    /// than claGlobalInfo.DATE_NULLE, so writing back MinValue from the getter clears the column.
    /// </summary>
    public DateTime DATE_RECEPTION_PREVUE
    {
        get
        {
            var datReturn = DateTime.MinValue;
            if (EstCharger)
            {
                if (!Enregistrement.IsDATE_RECEPTION_PREVUENull())
                    datReturn = Enregistrement.DATE_RECEPTION_PREVUE;
            }

            return datReturn;
        }

        set
        {
            if (EstCharger)
            {
                if (!_blnLectureSeule)
                {
                    if (value > claGlobalInfo.DATE_NULLE)
                    {
                        Enregistrement.DATE_RECEPTION_PREVUE = value;
                    }
                    else
                    {
                        Enregistrement.SetDATE_RECEPTION_PREVUENull();
                    }
                }
            }
        }
    }

    /// <summary>
    /// Same null mapping as DATE_RECEPTION_PREVUE: MinValue on read, null on write for values not
    /// after DATE_NULLE.
    /// </summary>
    public DateTime DATE_RECEPTION_EFFECTIVE
    {
        get
        {
            var datReturn = DateTime.MinValue;
            if (EstCharger)
            {
                if (!Enregistrement.IsDATE_RECEPTION_EFFECTIVENull())
                    datReturn = Enregistrement.DATE_RECEPTION_EFFECTIVE;
            }

            return datReturn;
        }

        set
        {
            if (EstCharger)
            {
                if (!_blnLectureSeule)
                {
                    if (value > claGlobalInfo.DATE_NULLE)
                    {
                        Enregistrement.DATE_RECEPTION_EFFECTIVE = value;
                    }
                    else
                    {
                        Enregistrement.SetDATE_RECEPTION_EFFECTIVENull();
                    }
                }
            }
        }
    }

    /// <summary>
    /// Valider accepts only 0 or 1; Valider for type 3 sets it to 1 when the planned date has
    /// passed.
    /// </summary>
    public short NUM_ALERTE_MARQUEUR
    {
        get
        {
            short shtReturn = 0;
            if (EstCharger)
            {
                if (!Enregistrement.IsNull(Enregistrement.NUM_ALERTE_MARQUEURColumn))
                    shtReturn = Enregistrement.NUM_ALERTE_MARQUEUR;
            }

            return shtReturn;
        }

        set
        {
            if (EstCharger)
            {
                if (!_blnLectureSeule)
                {
                    Enregistrement.NUM_ALERTE_MARQUEUR = value;
                }
            }
        }
    }

    /// <summary>
    /// Valider requires a value from 1 to 5. The setter skips the write when the value is
    /// unchanged.
    /// </summary>
    public short NUM_ETAT
    {
        get
        {
            short shtReturn = 0;
            if (EstCharger)
            {
                if (!Enregistrement.IsNull(Enregistrement.NUM_ETATColumn))
                    shtReturn = Enregistrement.NUM_ETAT;
            }

            return shtReturn;
        }

        set
        {
            if (EstCharger && !_blnLectureSeule && Enregistrement.NUM_ETAT != value)
            {
                Enregistrement.NUM_ETAT = value;
            }
        }
    }

    /// <summary>
    /// A null memo reads as an empty string, and a null assignment is compared as "", so setting
    /// null over an empty memo does nothing.
    /// </summary>
    public string MEMO_MARQUEUR
    {
        get
        {
            string strReturn = string.Empty;
            if (EstCharger)
            {
                if (!Enregistrement.IsNull("MEMO_MARQUEUR"))
                    strReturn = Enregistrement.MEMO_MARQUEUR;
            }

            return strReturn;
        }

        set
        {
            if (EstCharger && !_blnLectureSeule && MEMO_MARQUEUR != (value ?? ""))
            {
                Enregistrement.MEMO_MARQUEUR = value;
            }
        }
    }

    /// <summary>
    /// Reads parameter zone p_shtNum through the configuration's type descriptor. If the descriptor
    /// names a function number above 0 for a Donnee_Programmable zone, the value is computed by the
    /// planning's compiler from the master task, that task's previous task and a default for the
    /// type, not from the stored string. Otherwise the stored string is converted by
    /// claDataZoneParametrable.GetData. With no row loaded, the type's default is returned.
    /// </summary>
    public object get_DONNEE_PARAM(short p_shtNum)
    {
        if (EstCharger)
        {
            claTypeParamComplexe oTypeParamComplexe = new claTypeParamComplexe((long)_oConfigMarqueur.get_Type_Donnee_Param(p_shtNum));
            if (oTypeParamComplexe.NumFonction > 0 && oTypeParamComplexe.TypeZone == eNumTypeZone.Donnee_Programmable)
            {
                var oParamMethode = new object[]
                {
                    getTacheMaitre(),
                    getTacheMaitre().GetTachePrecedente(),
                    claDataZoneParametrable.GetData(_oConfigMarqueur.get_Type_Donnee_Param(p_shtNum), "", false)
                };
                return _oPlanning.Compilateur.ExecuteMethode(oTypeParamComplexe.NumFonction, oParamMethode);
            }
            else
            {
                return claDataZoneParametrable.GetData(_oConfigMarqueur.get_Type_Donnee_Param(p_shtNum), Enregistrement.get_DONNEE_PARAM(p_shtNum), true);
            }
        }

        return claDataZoneParametrable.GetDataDefaut(_oConfigMarqueur.get_Type_Donnee_Param(p_shtNum), "", true);
    }

    /// <summary>
    /// Converts the value to its stored string; a conversion failure stores an empty string
    /// instead. Nothing is written, and _blnModifier is not set, when the stored text already
    /// equals the new text. Values whose text exceeds 200 characters only trigger a warning before
    /// the converted string is stored.
    /// </summary>
    public void set_DONNEE_PARAM(short p_shtNum, object p_value)
    {
        string val;
        try
        {
            val = claDataZoneParametrable.SetData(_oConfigMarqueur.get_Type_Donnee_Param(p_shtNum), p_value);
        }
        catch
        {
            val = string.Empty;
        }

        Enregistrement.get_DONNEE_PARAM(p_shtNum);
        if ((Enregistrement.get_DONNEE_PARAM(p_shtNum) ?? "") != (val ?? ""))
        {
            if (p_value is object && p_value.ToString().Length > 200)
            {
                f_Message_Court(_oBag.Local.GetText(Asy.Id_Res, "_#1613", "La valeur de la zone configurable %1 excède la longueur maximale de %2 caractères.%/Elle sera tronquée.", p_shtNum.ToString(), ((short)200).ToString()), _oBag.Local.GetText(Asy.Id_Res, "_#1345", "Attention", Array.Empty<string>()), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }

            Enregistrement.set_DONNEE_PARAM(p_shtNum, val);
            _blnModifier = true;
        }
    }

    /// <summary>
    /// Hides the base property so that the configuration object follows the same read-only state.
    /// </summary>
    public new bool Lecture_Seule
    {
        set
        {
            base.Lecture_Seule = value;
            _oConfigMarqueur.Lecture_Seule = value;
        }

        get
        {
            return base.Lecture_Seule;
        }
    }

    #endregion

    #region "Methodes"

    /// <summary>
    /// Rolls back pending edits. A deleted or detached row is cancelled and forgotten, leaving
    /// nothing loaded. Otherwise the edit is cancelled, the _ItemArray snapshot (refreshed by
    /// Actualise_Historique) is restored when valid and committed with EndEdit, and a new edit is
    /// opened so later changes are still tracked. Errors are shown in a message box, and the method
    /// returns true in every case.
    /// </summary>
    public override bool Annuler()
    {
        if (_blnCharger && Enregistrement is object && _blnEdition)
        {
            if (Enregistrement.RowState == DataRowState.Deleted || Enregistrement.RowState == DataRowState.Detached)
            {
                Enregistrement.CancelEdit();
                _blnCharger = false;
                _blnValide = false;
                _blnNouveau = false;
                _rowDetail = null;
            }
            else
            {
                try
                {
                    Enregistrement.CancelEdit();
                    if (_ItemArray is object && _blnItemArrayValide)
                    {
                        Enregistrement.ItemArray = _ItemArray;
                        Enregistrement.EndEdit();
                    }

                    Enregistrement.BeginEdit();
                }
                catch (Exception e)
                {
                    MessageBox.Show(e.Message);
                }
            }
        }

        _blnModifier = false;
        return true;
    }

    /// <summary>
    /// Not supported for markers; use the overload taking a task id and a marker number.
    /// </summary>
    public override bool Ajouter(string p_Code)
    {
        return false;
    }

    /// <summary>
    /// Prepares a new marker row for the task. It refuses when a row is already loaded, and it
    /// fails if the configuration for p_NumMarqueur cannot be loaded, copying the configuration's
    /// message. The row is only initialised here; it joins the table when
    /// Enregistrer_depuis_Collection sees _blnNouveau.
    /// </summary>
    public bool Ajouter(long p_id_Tache, short p_NumMarqueur)
    {
        if (Enregistrement is object && _blnCharger)
        {
            return false;
        }
        _Num_Marqueur = p_NumMarqueur;
        _blnValide = false;
        _blnCharger = false;
        _blnNouveau = false;
        if (_oConfigMarqueur is object)
        {
            if (_oConfigMarqueur.EstCharger)
            {
                _oConfigMarqueur.Decharger();
            }
        }
        else
        {
            _oConfigMarqueur = new claAppgestionConfigMarqueur(_oBag, _oPlanning);
        }

        if (!_oConfigMarqueur.Charger(p_NumMarqueur))
        {
            _strMessage = _oConfigMarqueur.Dernier_Message;
            return false;
        }

        try
        {
            _rowDetail = _oPlanning.dsTache.TACHE_MARQUEUR.InitNewRow(p_id_Tache, p_NumMarqueur);
            // The new row is not in the table yet, so this lookup only finds a marker of the same
            // number already present on the task.
            if (_oPlanning.dsTache.TACHE_MARQUEUR.FindByID_TACHENUM_MARQUEUR(p_id_Tache, p_NumMarqueur) is object)
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0414", "Le marqueur %1 existe déjà sur la tâche %2.", p_NumMarqueur.ToString(), p_id_Tache.ToString());
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
                _rowDetail = null;
                return false;
            }

            _blnCharger = true;
            _blnNouveau = true;
            _blnEdition = true;
            _rowDetail.BeginEdit();
            // A new marker has no original planned date, so any planned date later counts as a
            // change.
            _Date_Reception_Prevue_Origine = claGlobalInfo.XGANTT_DATE_NULLE;
            f_SauvegardeData();
        }
        catch
        {
            f_Message_Objet_Non_Creer();
            return false;
        }

        return true;
    }

    public override bool Charger(object p_Code)
    {
        return false;
    }

    /// <summary>
    /// Loads the configuration, then the existing row for the task and marker number. When no row
    /// exists it still returns true but leaves nothing loaded, so callers must check EstCharger.
    /// Any exception is reported and returns false.
    /// </summary>
    public bool Charger(int p_id_Tache, short p_NumMarqueur)
    {
        _blnCharger = false;
        _Num_Marqueur = p_NumMarqueur;
        _oConfigMarqueur.Lecture_Seule = true;
        if (!_oConfigMarqueur.Charger(p_NumMarqueur))
        {
            _strMessage = _oConfigMarqueur.Dernier_Message;
            return false;
        }

        try
        {
            _rowDetail = _oPlanning.dsTache.TACHE_MARQUEUR.FindByID_TACHENUM_MARQUEUR(p_id_Tache, p_NumMarqueur);
            if (_rowDetail is null) return true;

            _blnCharger = true;
            // A Proposed version means the row is already being edited elsewhere. In that case, or
            // in read-only mode, _blnEdition stays false so this object neither cancels nor
            // commits that edit.
            if (!_rowDetail.HasVersion(DataRowVersion.Proposed) && !Lecture_Seule)
            {
                _rowDetail.BeginEdit();
                _blnEdition = true;
            }
            else
            {
                _blnEdition = false;
            }

            // Null columns get defaults here: alert 1, reception 0, inactive. They are written
            // straight to the row, not through the read-only-checking properties.
            if (Enregistrement.IsNull(Enregistrement.NUM_ALERTE_MARQUEURColumn))
                Enregistrement.NUM_ALERTE_MARQUEUR = 1;
            if (Enregistrement.IsNull(Enregistrement.RECEPTION_ELEMENTColumn))
                Enregistrement.RECEPTION_ELEMENT = 0;
            if (Enregistrement.IsNull(Enregistrement.FLAG_ACTIFColumn))
                Enregistrement.FLAG_ACTIF = false;

            if (Enregistrement.IsDATE_RECEPTION_PREVUENull())
            {
                _Date_Reception_Prevue_Origine = claGlobalInfo.XGANTT_DATE_NULLE;
            }
            else
            {
                _Date_Reception_Prevue_Origine = Enregistrement.DATE_RECEPTION_PREVUE;
            }

            // The baseline captures the row as loaded, so the history entry saved later can
            // describe the modification.
            _histo.Initialiser(eTypeActionModification.Modification, eTypeElementModification.Marqueur, Enregistrement);
            f_SauvegardeData();
            return true;
        }
        catch
        {
            _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0415", "Erreur lors du chargement d'un marqueur", Array.Empty<string>());
            f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
            _blnCharger = false;
            return false;
        }
    }

    /// <summary>
    /// Not supported; always returns false.
    /// </summary>
    public override bool Controle_Unicite(string p_Code, string p_Libelle)
    {
        return false;
    }

    /// <summary>
    /// Releases the loaded row and the configuration. If the row is being edited and differs from
    /// the saved snapshot, the user is asked whether to save; answering Yes returns false and keeps
    /// everything loaded so the caller can save first, while No cancels the edits. On success all
    /// load and edit flags are cleared.
    /// </summary>
    public override bool Decharger()
    {
        if (Enregistrement is object & _blnEdition)
        {
            if (Enregistrement.RowState != DataRowState.Deleted || Enregistrement.RowState != DataRowState.Detached)
            {
                if (f_ControleDataModifiees())
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0416", "Le marqueur %1 a été modifié, désirez-vous enregistrer les modifications en cours ?", _Num_Marqueur.ToString());
                    if (f_Message_Court(MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                    {
                        return false;
                    }
                    else
                    {
                        _rowDetail.CancelEdit();
                    }
                }
                else
                {
                    _rowDetail.CancelEdit();
                }
            }
        }

        if (_oConfigMarqueur is object)
        {
            _oConfigMarqueur.Decharger();
        }

        // The history baseline is dropped and replaced by an empty one, which a later Charger
        // initialises.
        _histo = new claAppHistorique();
        _rowDetail = null;
        _blnCharger = false;
        _blnValide = false;
        _blnEdition = false;
        return true;
    }

    /// <summary>
    /// Duplication is not supported; always returns false.
    /// </summary>
    public override bool Dupliquer(object p_Code)
    {
        return false;
    }

    /// <summary>
    /// Does no work and always returns true; markers are committed through
    /// Enregistrer_depuis_Collection.
    /// </summary>
    public override bool Enregistrer()
    {
        return true;
    }

    /// <summary>
    /// Commits the row after a successful Valider; it returns false if Valider has not marked the
    /// marker valid, and true at once when no edit is open. An existing row flagged by Supprimer is
    /// recorded as a Suppression in the planning history and deleted. A new row is added to the
    /// table with an Ajout entry. A new row flagged for deletion goes through neither branch and is
    /// never added to the table.
    /// </summary>
    public bool Enregistrer_depuis_Collection()
    {
        if (!_blnValide)
        {
            f_Message_Objet_Non_Valider();
            return false;
        }

        if (!_blnEdition)
            return true;

        try
        {
            Enregistrement.EndEdit();
            if (_blnASupprimer)
            {
                if (!_blnNouveau)
                {
                    _histo = new claAppHistorique();
                    _histo.Initialiser(eTypeActionModification.Suppression, eTypeElementModification.Marqueur, Enregistrement);
                    if (!_oPlanning.Historique.Ajouter_Element(_histo))
                    {
                        _histo.Dispose();
                        _histo = null;
                    }

                    Enregistrement.Delete();
                    _blnCharger = false;
                    _blnNouveau = false;
                    _blnModifier = false;
                    _blnEdition = false;
                    return true;
                }
            }
            else if (_blnNouveau)
            {
                // Only at this point does a row created by Ajouter become part of the
                // TACHE_MARQUEUR table.
                _oPlanning.dsTache.TACHE_MARQUEUR.AddTACHE_MARQUEURRow(Enregistrement);
                _histo = new claAppHistorique();
                _histo.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.Marqueur, Enregistrement);
                _blnNouveau = false;
            }
        }
        catch
        {
            f_Message_Objet_Non_Enregistrer("");
            return false;
        }

        // After the commit, editing is reopened, the data snapshot is refreshed and the origin
        // date moves to the current planned date, so later change checks are relative to this
        // save.
        _blnModifier = false;
        _rowDetail.BeginEdit();
        f_SauvegardeData();
        _Date_Reception_Prevue_Origine = DATE_RECEPTION_PREVUE;

        // For an existing row _histo is the Modification baseline from Charger or the previous
        // save; for a new one it is the Ajout entry. A rejected entry is disposed, and a fresh
        // baseline is started from the saved row.
        if (!_oPlanning.Historique.Ajouter_Element(_histo) && _histo is object)
        {
            _histo.Dispose();
            _histo = null;
        }

        _histo = new claAppHistorique();
        _histo.Initialiser(eTypeActionModification.Modification, eTypeElementModification.Marqueur, Enregistrement);

        return true;
    }

    /// <summary>
    /// Only flags the marker; deletion happens on the next Enregistrer_depuis_Collection.
    /// </summary>
    public override bool Supprimer()
    {
        _blnASupprimer = true;
        return true;
    }

    /// <summary>
    /// Checks and normalises the row and sets _blnValide. With no row or configuration loaded it
    /// returns true without marking the marker valid, so a later save reports it as not validated.
    /// p_intCodeRetour is -1 for internal or configuration errors, 2 for a missing planned date and
    /// 1 for a missing effective date. Rows flagged for deletion are accepted without checks.
    /// </summary>
    public override bool Valider([System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.DefaultParameterValue(-1)] ref int p_intCodeRetour)
    {
        _blnValide = false;

        if (!EstCharger)
            return true;
        if (!_oConfigMarqueur.EstCharger)
            return true;

        if (_blnASupprimer)
        {
            _blnValide = true;
            return true;
        }

        // Vérifications élémentaires
        if (Enregistrement.IsNull(Enregistrement.NUM_ALERTE_MARQUEURColumn))
            Enregistrement.NUM_ALERTE_MARQUEUR = 0;
        if (Enregistrement.IsNull(Enregistrement.RECEPTION_ELEMENTColumn))
            Enregistrement.RECEPTION_ELEMENT = 0;
        // The row must belong to the marker whose configuration is loaded.
        if (Enregistrement.NUM_MARQUEUR != _oConfigMarqueur.Enregistrement.NUM_MARQUEUR)
        {
            _strMessage = "claAppGestionMarqueurTache.Valider Internal Error - NUM_MARQUEUR = " + Enregistrement.NUM_MARQUEUR;
            p_intCodeRetour = -1;
            return false;
        }

        // Only states 1 to 5 exist.
        if (Enregistrement.NUM_ETAT < 1 || Enregistrement.NUM_ETAT > 5)
        {
            _strMessage = "claAppGestionMarqueurTache.Valider Internal Error - NUM_ETAT = " + Enregistrement.NUM_ETAT;
            p_intCodeRetour = -1;
            return false;
        }

        if (Enregistrement.NUM_ALERTE_MARQUEUR < 0 || (int)Enregistrement.NUM_ALERTE_MARQUEUR > 1)
        {
            _strMessage = "claAppGestionMarqueurTache.Valider Internal Error - NUM_ALERTE_MARQUEUR = " + Enregistrement.NUM_ALERTE_MARQUEUR;
            p_intCodeRetour = -1;
            return false;
        }

        if (Enregistrement.RECEPTION_ELEMENT < 0 || (int)Enregistrement.RECEPTION_ELEMENT > 2)
        {
            _strMessage = "claAppGestionMarqueurTache.Valider Internal Error - RECEPTION_ELEMENT = " + Enregistrement.RECEPTION_ELEMENT;
            p_intCodeRetour = -1;
            return false;
        }

        #region "Vérifications sur la cohérence Tâche/Gabarit"

        // Verification validité de l'état
        if (_oConfigMarqueur.Enregistrement.TYPE_MARQUEUR > 1)
        {
            // For types 2 and 3, the configuration must give a label for the current state,
            // otherwise the state is considered unconfigured.
            if (_oConfigMarqueur.Enregistrement.get_LABEL_ETAT(Enregistrement.NUM_ETAT).Length == 0)
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0417", "L'état %1 n'est pas configuré sur le marqueur %2", Enregistrement.NUM_ETAT.ToString(), _Num_Marqueur.ToString());
                p_intCodeRetour = -1;
                return false;
            }
        }

        // Verification coherence de la date de réception
        switch (_oConfigMarqueur.Enregistrement.TYPE_MARQUEUR)
        {
            // A simple marker keeps only its active flag. The state is forced to 1 and every
            // reception field is cleared.
            case 1: // Simple
                {
                    Enregistrement.NUM_ETAT = 1;
                    Enregistrement.RECEPTION_ELEMENT = 0;
                    Enregistrement.NUM_ALERTE_MARQUEUR = 0;
                    Enregistrement.SetDATE_RECEPTION_PREVUENull();
                    Enregistrement.SetDATE_RECEPTION_EFFECTIVENull();
                    break;
                }

            // Type 2 keeps its state and active flag, but all reception fields are cleared.
            case 2: // Actif/Inactif
                {
                    Enregistrement.RECEPTION_ELEMENT = 0;
                    Enregistrement.NUM_ALERTE_MARQUEUR = 0;
                    Enregistrement.SetDATE_RECEPTION_PREVUENull();
                    Enregistrement.SetDATE_RECEPTION_EFFECTIVENull();
                    break;
                }

            case 3: // Marqueur Complet
                {
                    // When the element counts as received (see ElementEstRecu) and the planned
                    // date is empty, the effective date is copied into it. If the effective date
                    // is empty too, validation fails with code 2.
                    if (ElementEstRecu())
                    {
                        if (DATE_RECEPTION_PREVUE == DateTime.MinValue)
                        {
                            if (!Enregistrement.IsDATE_RECEPTION_EFFECTIVENull())
                            {
                                DATE_RECEPTION_PREVUE = DATE_RECEPTION_EFFECTIVE;
                            }
                            else
                            {
                                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1621", "La date de réception prévue du marqueur %1 est obligatoire", _Num_Marqueur.ToString());
                                p_intCodeRetour = 2;
                                return false;
                            }
                        }
                    }

                    // Whatever the active flag, a state configured as "received" needs an
                    // effective reception date, otherwise validation fails with code 1.
                    if (_oConfigMarqueur.Enregistrement.get_RECEPTION_ELEMENT_ETAT(Enregistrement.NUM_ETAT) == 1)
                    {
                        if (Enregistrement.IsDATE_RECEPTION_EFFECTIVENull())
                        {
                            _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0418", "La date de réception effective du marqueur %1 est obligatoire", _Num_Marqueur.ToString());
                            p_intCodeRetour = 1;
                            return false;
                        }
                    }

                    // Si ACTIF; Element non reçu et date de réception dépassée => Passage en alerte
                    if (Enregistrement.FLAG_ACTIF && Enregistrement.RECEPTION_ELEMENT == 0 && !Enregistrement.IsDATE_RECEPTION_PREVUENull())
                    {
                        // The alert is raised when the planned date is earlier than the planning's
                        // current date; Valider sets it to 1 but never resets it here.
                        if (Enregistrement.DATE_RECEPTION_PREVUE < _oPlanning.SysRegistre.GetDateNow(false))
                            Enregistrement.NUM_ALERTE_MARQUEUR = 1;
                    }

                    break;
                }
        }

        #endregion

        _blnValide = true;
        return true;
    }

    /// <summary>
    /// Returns the configured label of parameter zone p_shtNumero, or an empty string when the
    /// configuration is not loaded.
    /// </summary>
    public string Nom_Parametre(short p_shtNumero)
    {
        string strNom = string.Empty;
        if (ConfigMarqueur is object && ConfigMarqueur.EstCharger)
        {
            strNom = ConfigMarqueur.get_Libelle_Zone_Parametrable(p_shtNumero);
        }

        return strNom;
    }

    /// <summary>
    /// Stores parameter p_intNumParam from the configuration's TYPE_PARAM. For a reference-data
    /// zone a non-blank value must exist in DONNEE_REF for that data number, otherwise it returns
    /// false with a message naming the data's configured label, or its number when no label exists.
    /// Unlike set_DONNEE_PARAM, it does not compare with the old value or set _blnModifier.
    /// </summary>
    public bool set_Parametre(int p_intNumParam, object p_oData)
    {
        var type = (long)ConfigMarqueur.Enregistrement.get_TYPE_PARAM(p_intNumParam);
        if (claDataZoneParametrable.GetTypeZone(type) == eNumTypeZone.Donnees_Reference)
        {
            var numDonnee = claDataZoneParametrable.GetNumDonnee(type);
            var row = _oPlanning.dsDonneesReference.DONNEE_REF.FindByNUM_DONNEE_REFCOD_DONNEE_REF((short)numDonnee, p_oData.ToString());

            if (row is null && !string.IsNullOrWhiteSpace(p_oData.ToString()))
            {
                var label = _oPlanning.dsDonneesReference.CONFIG_DONNEE_REF.FindByNUM_DONNEE_REF((short)numDonnee);
                string strLabel;

                if (label is not null)
                {
                    strLabel = label.LABEL_DONNEE_REF;
                }
                else
                {
                    strLabel = numDonnee.ToString();
                }

                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1450", "La donnée de référence %1 %2 n'existe pas", strLabel, p_oData.ToString());
                return false;
            }
        }
        if (p_oData is object && p_oData.ToString().Length > 200)
        {
            f_Message_Court(_oBag.Local.GetText(Asy.Id_Res, "_#1613", "La valeur de la zone configurable %1 excède la longeur maximale de %2 caractères.%/Elle sera tronquée.", p_intNumParam.ToString(), ((short)200).ToString()), _oBag.Local.GetText(Asy.Id_Res, "_#1345", "Attention", Array.Empty<string>()), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
        }

        Enregistrement.set_DONNEE_PARAM(p_intNumParam, claDataZoneParametrable.SetData((eNumTypeZone)type, p_oData));
        claDataZoneParametrable.GetData((eNumTypeZone)type, Enregistrement.get_DONNEE_PARAM(p_intNumParam), false);

        return true;
    }

    /// <summary>
    /// Restarts the history baseline from the current row and refreshes the snapshot that Annuler
    /// restores.
    /// </summary>
    public void Actualise_Historique()
    {
        _histo.Initialiser(eTypeActionModification.Modification, eTypeElementModification.Marqueur, Enregistrement);
        _ItemArray = Enregistrement.ItemArray;
    }

    /// <summary>
    /// Writes the row directly, so the read-only setting of FLAG_ACTIF does not apply.
    /// </summary>
    public void Basculer_Activation_Marqueur_Simple()
    {
        if (_blnCharger)
        {
            Enregistrement.FLAG_ACTIF = !Enregistrement.FLAG_ACTIF;
        }
    }

    /// <summary>
    /// An active loaded marker returns its state's brush and forces visibility to true. In every
    /// other case, including when nothing is loaded, it returns the inactive brush with the
    /// configuration's FLAG_INACTIF_VISIBLE.
    /// </summary>
    public System.Drawing.Brush GetBrushMarqueur(ref bool p_blnInactifvisible)
    {
        if (_blnCharger && Enregistrement.FLAG_ACTIF)
        {
            p_blnInactifvisible = true;
            return _oConfigMarqueur.GetBrush(Enregistrement.NUM_ETAT);
        }
        else
        {
            p_blnInactifvisible = _oConfigMarqueur.Enregistrement.FLAG_INACTIF_VISIBLE;
            return _oConfigMarqueur.BrushInactif;
        }
    }

    /// <summary>
    /// Empty unless the configuration is loaded and reports itself active.
    /// </summary>
    public string Nom_Marqueur()
    {
        string strReturn = string.Empty;
        if (_oConfigMarqueur is object)
        {
            if (_oConfigMarqueur.EstCharger)
            {
                if (_oConfigMarqueur.EstActif())
                {
                    strReturn = _oConfigMarqueur.Libelle;
                }
            }
        }

        return strReturn;
    }

    /// <summary>
    /// Builds a display summary of the marker; an unloaded marker yields a summary holding only its
    /// number. For an active type 3 marker, a state configured as received shows the effective date
    /// or a "not filled in" placeholder. Otherwise it shows the planned date, marks the marker late
    /// when that date is before the planning's current date, and adds an alert when the
    /// configuration sets FLAG_ALERTE_ELEMENT_NON_RECU. Dates are shown as short date plus HH:mm.
    /// </summary>
    public claEtatMarqueur GetEtatMarqueur()
    {
        var Result = new claEtatMarqueur(_Num_Marqueur);
        if (!_blnCharger)
            return Result;

        Result.Num_Etat = Enregistrement.NUM_ETAT;
        Result.Actif = Enregistrement.FLAG_ACTIF;
        Result.Note = MEMO_MARQUEUR;

        switch (_oConfigMarqueur.Enregistrement.TYPE_MARQUEUR)
        {
            case 3: // COMPLEXE
                if (Enregistrement.FLAG_ACTIF)
                {
                    var strDate = string.Empty;
                    if (_oConfigMarqueur.Enregistrement.get_RECEPTION_ELEMENT_ETAT(Enregistrement.NUM_ETAT) == 1)
                    {
                        if (Enregistrement.IsDATE_RECEPTION_EFFECTIVENull())
                        {
                            strDate = "<" + _oBag.Local.GetText(Asy.Id_Res, "_#0419", "Non renseigné") + ">";
                        }
                        else
                        {
                            strDate = Enregistrement.DATE_RECEPTION_EFFECTIVE.ToString("d") + " " + Enregistrement.DATE_RECEPTION_EFFECTIVE.ToString("HH:mm");
                        }

                        Result.InfosReception = _oBag.Local.GetText(Asy.Id_Res, "_#0420", "Reçu le : %1", new[] { strDate });
                    }
                    else if (Enregistrement.IsDATE_RECEPTION_PREVUENull())
                    {
                        strDate = _oBag.Local.GetText(Asy.Id_Res, "_#0421", "Aucune");
                        Result.InfosReception = _oBag.Local.GetText(Asy.Id_Res, "_#0422", "Réception prévue : %1", new[] { strDate });
                    }
                    else
                    {
                        strDate = Enregistrement.DATE_RECEPTION_PREVUE.ToString("d") + " " + Enregistrement.DATE_RECEPTION_PREVUE.ToString("HH:mm");
                        Result.InfosReception = _oBag.Local.GetText(Asy.Id_Res, "_#0422", "Réception prévue : %1", new[] { strDate });
                        if (Enregistrement.DATE_RECEPTION_PREVUE < _oPlanning.SysRegistre.GetDateNow(false))
                        {
                            Result.EnRetard = true;
                            Result.InfosReception += " (" + _oBag.Local.GetText(Asy.Id_Res, "_#0423", "en retard") + ")";
                            if (_oConfigMarqueur.Enregistrement.FLAG_ALERTE_ELEMENT_NON_RECU)
                            {
                                Result.EnAlerte = true;
                            }
                        }
                    }
                }

                break;
        }

        return Result;
    }

    /// <summary>
    /// Returns a 1x2 array holding colour and pattern as strings, defaulting to "0" and "-1". An
    /// inactive marker gets only the inactive colour, and only when that is configured visible. A
    /// simple marker gets its simple colour and pattern; other types get those of their current
    /// state.
    /// </summary>
    public string[,] getCouleurMotif()
    {
        var Result = new string[1, 2];
        Result[0, 0] = "0";
        Result[0, 1] = "-1";
        if (EstCharger)
        {
            if (!FLAG_ACTIF)
            {
                if (_oConfigMarqueur.Enregistrement.FLAG_INACTIF_VISIBLE)
                {
                    Result[0, 0] = _oConfigMarqueur.Enregistrement.COULEUR_INACTIF.ToString();
                }
            }
            else if (_oConfigMarqueur.Enregistrement.TYPE_MARQUEUR == 1)
            {
                Result[0, 0] = _oConfigMarqueur.Enregistrement.COULEUR_SIMPLE.ToString();
                Result[0, 1] = _oConfigMarqueur.Enregistrement.MOTIF_SIMPLE.ToString();
            }
            else
            {
                Result[0, 0] = _oConfigMarqueur.Enregistrement.get_COULEUR_ETAT(NUM_ETAT).ToString();
                Result[0, 1] = _oConfigMarqueur.Enregistrement.get_MOTIF_ETAT(NUM_ETAT).ToString();
                // The configuration column name is built from the state; for example NUM_ETAT 3
                // reads RECEPTION_ELEMENT_ETAT_3. The assignment below goes through the property,
                // so it has no effect in read-only mode.
                if ((short)_oConfigMarqueur.Enregistrement["RECEPTION_ELEMENT_ETAT_" + NUM_ETAT.ToString()] == 1 && RECEPTION_ELEMENT == 0)
                {
                    RECEPTION_ELEMENT = 1; // On SIMULE la reception de l'element pour les traitements en ecrans
                }
            }
        }
        else if (_oConfigMarqueur.Enregistrement.FLAG_INACTIF_VISIBLE)
        {
            Result[0, 0] = _oConfigMarqueur.Enregistrement.COULEUR_INACTIF.ToString();
        }

        return Result;
    }

    /// <summary>
    /// Same choice of colour as getCouleurMotif, returned as a Color; when no case applies, the
    /// result is the default (empty) Color.
    /// </summary>
    public System.Drawing.Color getCouleurEtat()
    {
        if (EstCharger)
        {
            if (!FLAG_ACTIF)
            {
                if (_oConfigMarqueur.Enregistrement.FLAG_INACTIF_VISIBLE)
                {
                    return System.Drawing.Color.FromArgb(_oConfigMarqueur.Enregistrement.COULEUR_INACTIF);
                }
            }
            else if (_oConfigMarqueur.Enregistrement.TYPE_MARQUEUR == 1)
            {
                return System.Drawing.Color.FromArgb(
                    _oConfigMarqueur.Enregistrement.COULEUR_SIMPLE);
            }
            else
            {
                return System.Drawing.Color.FromArgb(_oConfigMarqueur.Enregistrement.get_COULEUR_ETAT(NUM_ETAT));
            }
        }
        else
        {
            return default;
        }

        return default;
    }

    /// <summary>
    /// True only for a loaded, active type 3 marker whose current state is configured with
    /// RECEPTION_ELEMENT_ETAT 1. The row's own RECEPTION_ELEMENT column is not consulted.
    /// </summary>
    public bool ElementEstRecu()
    {
        var Result = new claEtatMarqueur(_Num_Marqueur);
        if (!_blnCharger)
            return false;

        Result.Num_Etat = Enregistrement.NUM_ETAT;
        Result.Actif = Enregistrement.FLAG_ACTIF;

        switch (_oConfigMarqueur.Enregistrement.TYPE_MARQUEUR)
        {
            case 3: // COMPLEXE
                if (Enregistrement.FLAG_ACTIF)
                {
                    // Test sur l'état pour savoir si l'élément est reçu ou non
                    if (_oConfigMarqueur.Enregistrement.get_RECEPTION_ELEMENT_ETAT(Enregistrement.NUM_ETAT) == 1)
                    {
                        // ELEMENT RECU
                        return true;
                    }
                    else
                    {
                        // ELEMENT NON RECU
                        return false;
                    }
                }
                else
                {
                    return false;
                }
        }

        return false;
    }

    /// <summary>
    /// Gives the planned reception date of an active type 3 marker whose state is not "received"
    /// and whose date is set; otherwise XGANTT_DATE_NULLE.
    /// </summary>
    public DateTime GetDateDebutPlusTot()
    {
        var datReturn = claGlobalInfo.XGANTT_DATE_NULLE;
        if (_blnCharger)
        {
            if (Enregistrement.FLAG_ACTIF && _oConfigMarqueur.Enregistrement.TYPE_MARQUEUR == 3 && _oConfigMarqueur.Enregistrement.get_RECEPTION_ELEMENT_ETAT(Enregistrement.NUM_ETAT) == 0 && !Enregistrement.IsDATE_RECEPTION_PREVUENull())
            {
                datReturn = Enregistrement.DATE_RECEPTION_PREVUE;
            }
        }

        return datReturn;
    }

    /// <summary>
    /// A marker not yet added to the table always counts as modified; otherwise the base class
    /// compares the row with its saved snapshot.
    /// </summary>
    public bool Marqueur_Est_Modifie()
    {
        if (_blnNouveau)
            return true;

        return f_ControleDataModifiees();
    }

    /// <summary>
    /// Applies the same conditions as GetDateDebutPlusTot, then compares with the date recorded at
    /// the last load or save. A null column matches only an origin equal to XGANTT_DATE_NULLE.
    /// </summary>
    public bool Date_Reception_Prevu_Est_Modifiee()
    {
        if (_blnCharger)
        {
            if (Enregistrement.FLAG_ACTIF && _oConfigMarqueur.Enregistrement.TYPE_MARQUEUR == 3 && _oConfigMarqueur.Enregistrement.get_RECEPTION_ELEMENT_ETAT(Enregistrement.NUM_ETAT) == 0)
            {
                if (Enregistrement.IsDATE_RECEPTION_PREVUENull())
                {
                    if (_Date_Reception_Prevue_Origine != claGlobalInfo.XGANTT_DATE_NULLE)
                    {
                        return true;
                    }
                }
                else if (Enregistrement.DATE_RECEPTION_PREVUE != _Date_Reception_Prevue_Origine)
                {
                    return true;
                }
            }
        }

        return false;
    }

    /// <summary>
    /// Copies raw column values, parameter strings included, into another row without conversion.
    /// The memo goes through the indexer so that a DBNull is copied as is, and null dates stay
    /// null.
    /// </summary>
    public void Copier_Vers(dsTache1.TACHE_MARQUEURRow p_Row_Cible)
    {
        p_Row_Cible.FLAG_ACTIF = Enregistrement.FLAG_ACTIF;
        p_Row_Cible.NUM_ETAT = Enregistrement.NUM_ETAT;
        p_Row_Cible.DONNEE_PARAM_1 = Enregistrement.DONNEE_PARAM_1;
        p_Row_Cible.DONNEE_PARAM_2 = Enregistrement.DONNEE_PARAM_2;
        p_Row_Cible.DONNEE_PARAM_3 = Enregistrement.DONNEE_PARAM_3;
        p_Row_Cible.DONNEE_PARAM_4 = Enregistrement.DONNEE_PARAM_4;
        p_Row_Cible.DONNEE_PARAM_5 = Enregistrement.DONNEE_PARAM_5;
        p_Row_Cible.DONNEE_PARAM_6 = Enregistrement.DONNEE_PARAM_6;
        p_Row_Cible.DONNEE_PARAM_7 = Enregistrement.DONNEE_PARAM_7;
        p_Row_Cible.DONNEE_PARAM_8 = Enregistrement.DONNEE_PARAM_8;
        p_Row_Cible.DONNEE_PARAM_9 = Enregistrement.DONNEE_PARAM_9;
        p_Row_Cible.DONNEE_PARAM_10 = Enregistrement.DONNEE_PARAM_10;
        p_Row_Cible["MEMO_MARQUEUR"] = Enregistrement["MEMO_MARQUEUR"];
        p_Row_Cible.NUM_ALERTE_MARQUEUR = Enregistrement.NUM_ALERTE_MARQUEUR;
        p_Row_Cible.RECEPTION_ELEMENT = Enregistrement.RECEPTION_ELEMENT;
        if (Enregistrement.IsDATE_RECEPTION_PREVUENull())
        {
            p_Row_Cible.SetDATE_RECEPTION_PREVUENull();
        }
        else
        {
            p_Row_Cible.DATE_RECEPTION_PREVUE = Enregistrement.DATE_RECEPTION_PREVUE;
        }

        if (Enregistrement.IsDATE_RECEPTION_EFFECTIVENull())
        {
            p_Row_Cible.SetDATE_RECEPTION_EFFECTIVENull();
        }
        else
        {
            p_Row_Cible.DATE_RECEPTION_EFFECTIVE = Enregistrement.DATE_RECEPTION_EFFECTIVE;
        }
    }

    /// <summary>
    /// Copies through the target's properties, so the target's loaded and read-only checks apply.
    /// Parameters pass through get_DONNEE_PARAM, so programmable zones are copied as their computed
    /// values. An empty date reads as MinValue and is stored as null by the target.
    /// </summary>
    public void Copier_Vers(ref claAppGestionTacheMarqueur p_Cible)
    {
        if (p_Cible is object)
        {
            p_Cible.FLAG_ACTIF = this.FLAG_ACTIF;
            p_Cible.NUM_ETAT = this.NUM_ETAT;
            for (short i = 1; i <= 10; i++)
                p_Cible.set_DONNEE_PARAM(i, this.get_DONNEE_PARAM(i));
            p_Cible.MEMO_MARQUEUR = this.MEMO_MARQUEUR;
            p_Cible.NUM_ALERTE_MARQUEUR = this.NUM_ALERTE_MARQUEUR;
            p_Cible.RECEPTION_ELEMENT = this.RECEPTION_ELEMENT;
            p_Cible.DATE_RECEPTION_PREVUE = this.DATE_RECEPTION_PREVUE;
            p_Cible.DATE_RECEPTION_EFFECTIVE = this.DATE_RECEPTION_EFFECTIVE;
        }
    }

    /// <summary>
    /// False when the configuration is missing or not loaded, whatever the row says.
    /// </summary>
    public bool EstMarqueurSimple()
    {
        return _oConfigMarqueur != null && _oConfigMarqueur.EstCharger && _oConfigMarqueur.Enregistrement.TYPE_MARQUEUR == 1;
    }

    public bool MarqueurActif()
    {
        return _oConfigMarqueur != null && _oConfigMarqueur.EstCharger && _oConfigMarqueur.EstActif();
    }

    /// <summary>
    /// Builds the owning task from the row's ID_TACHE on first use, which requires a loaded row. On
    /// failure the field stays null, so the next call tries again.
    /// </summary>
    public claAppGestionTache getTacheMaitre()
    {
        if (_oTacheMaitre is null)
        {
            if (claAppGestionTache.Factory(_oPlanning, Enregistrement.ID_TACHE, out _oTacheMaitre, false))
                return _oTacheMaitre;
            _oTacheMaitre = null;
        }

        return _oTacheMaitre;
    }

    /// <summary>
    /// Any task is accepted, or the cache cleared with null, when nothing is cached yet or no row
    /// is loaded. Otherwise the task replaces the cache only if its Identifiant matches the row's
    /// ID_TACHE; a mismatch is ignored.
    /// </summary>
    public void setTacheMaitre(ref claAppGestionTache p_oTacheMaitresse)
    {
        if (_oTacheMaitre is null || Enregistrement is null || p_oTacheMaitresse is null)
        {
            _oTacheMaitre = p_oTacheMaitresse;
            return;
        }

        if (p_oTacheMaitresse.Identifiant == Enregistrement.ID_TACHE)
        {
            _oTacheMaitre = p_oTacheMaitresse;
        }
    }

    // IDisposable
    private bool disposedValue = false;

    /// <summary>
    /// Unloads and drops the configuration only on the first explicit dispose; later calls do
    /// nothing.
    /// </summary>
    protected virtual void Dispose(bool disposing)
    {
        if (!disposedValue)
        {
            if (disposing) // C'est à cet endroit qu'il faudra placer le Code de libérations
            {
                if (_oConfigMarqueur is object)
                {
                    _oConfigMarqueur.Decharger(); _oConfigMarqueur = null;
                }
            }
        }

        disposedValue = true;
    }

    public void Dispose()
    {
        Dispose(true);
        GC.SuppressFinalize(this);
    }

    #endregion
}
