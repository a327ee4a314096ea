/*
 * Edits one marker configuration row of the planning's dsConfigMarqueur dataset and pushes the
 * effects of its changes onto the task marker rows in dsTache. A caller first opens a row with
 * Charger or Ajouter, which start an edit on it and take snapshots of its data and of its labelled
 * states. Edits then go through the accessors, and Valider followed by Enregistrer commit the row
 * and update the linked tasks, while Decharger cancels a pending edit and frees the inactive
 * brush. Colour, brush and label helpers choose their result from the marker type and a state
 * number from 1 to 5; parameter zones run from 1 to 10.
 */
namespace ObvaLio;

using System;
using System.Data;
using System.Windows.Forms;
using CalreVo.Kernel;
using ObvaLio.AppLayer;
using System.Drawing;
using System.Drawing.Text;
using System.Drawing.Drawing2D;

public class claAppgestionConfigMarqueur : claAppGestionRoot, IDisposable
{
    /// <summary>
    /// Brush shown for a multi-state marker whose state is 0 or unlabelled. It is rebuilt by
    /// f_Set_BrushInactif on every load and released by Decharger and Dispose.
    /// </summary>
    private Brush _brushInactif;
    /// <summary>
    /// Set by callers; when true, Enregistrer resets parameter data, reception dates and states on
    /// every task row of this marker.
    /// </summary>
    private bool _blnChangementType;
    /// <summary>
    /// Marker type read at load time, or Simple for a new marker. Enregistrer compares it with the
    /// current type to detect a switch from MultiEtat to MultiEtat_Attente_Reception.
    /// </summary>
    private short _shtTypeInitial;
    /// <summary>
    /// Only ever holds true values, for consecutive labelled states starting at 1, so a missing key
    /// means the state was blank at load or came after a blank one.
    /// </summary>
    private System.Collections.Generic.Dictionary<short, bool> _lstEtatInitiaux; // First is the num etat. Second is True if this etat was 'active' before being loaded.

    /// <summary>
    /// Set when Enregistrer had to deactivate markers on tasks, and by Supprimer; Valider clears
    /// it.
    /// </summary>
    private bool _blnActualisePlanning;
    private bool disposedValue;

    #region "Constructeurs - Destructeurs"

    /// <summary>
    /// Builds an instance without bag or planning; only the state dictionary is created here.
    /// </summary>
    public claAppgestionConfigMarqueur() : base()
    {
        _lstEtatInitiaux = new System.Collections.Generic.Dictionary<short, bool>();
    }

    /// <summary>
    /// The title is read as a localised text resource with a French fallback, and only when a bag
    /// is present.
    /// </summary>
    public claAppgestionConfigMarqueur(claBag p_oBag, ClaAppPlanning p_oPlanning) : base(p_oBag, p_oPlanning)
    {
        if (_oBag is not null)
        {
            _strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#0295", "Contrôle de gestion des configurations des marqueurs");
        }

        _lstEtatInitiaux = new System.Collections.Generic.Dictionary<short, bool>();
        _blnActualisePlanning = false;
    }

    #endregion

    #region "Accesseurs - mutateurs"

    /// <summary>
    /// Typed view of the base class's detail row. It is null until Charger or Ajouter succeeds, and
    /// the members below that read its columns then throw.
    /// </summary>
    public dsConfigMarqueur0.CONFIG_MARQUEURRow Enregistrement => (dsConfigMarqueur0.CONFIG_MARQUEURRow)_rowDetail;

    /// <summary>
    /// Returns a clone, so a caller can dispose its copy without affecting the field; this throws
    /// if no row has been loaded, because the field is then null.
    /// </summary>
    public Brush BrushInactif => (Brush)_brushInactif.Clone();

    public bool ChangementType
    {
        get => _blnChangementType;
        set => _blnChangementType = value;
    }

    /// <summary>
    /// Reads TYPE_PARAM of the zone with no null check, unlike get_Type_Zone_Parametrable, which
    /// falls back to Texte.
    /// </summary>
    public eNumTypeZone get_Type_Donnee_Param(short p_shtNum)
    {
        return (eNumTypeZone)(Enregistrement.get_TYPE_PARAM(p_shtNum));
    }

    public void set_Type_Donnee_Param(short p_shtNum, eNumTypeZone value)
    {
        Enregistrement.set_TYPE_PARAM(p_shtNum, (int)value);
    }

    public short Numero => Enregistrement.NUM_MARQUEUR;

    public string Libelle
    {
        get => Enregistrement.LABEL_MARQUEUR;
        set
        {
            // Writes only on a real change, treating null and empty as equal, so assigning the
            // same text, or null over empty, leaves the row untouched.
            if ((value ?? "") != (Enregistrement.LABEL_MARQUEUR ?? ""))
                Enregistrement.LABEL_MARQUEUR = value;
        }
    }

    public short Type
    {
        get => Enregistrement.TYPE_MARQUEUR;
        set
        {
        }
    }

    public string get_Libelle_Zone_Parametrable(short p_shtNumero)
    {
        return (Enregistrement.get_LABEL_PARAM(p_shtNumero));
    }

    public void set_Libelle_Zone_Parametrable(short p_shtNumero, string value)
    {
        if ((Enregistrement.get_LABEL_PARAM(p_shtNumero) ?? "") != (value ?? ""))
            Enregistrement.set_LABEL_PARAM(p_shtNumero, value);
    }

    /// <summary>
    /// The default value is produced by claDataZoneParametrable from the zone's type and an empty
    /// string.
    /// </summary>
    public object get_Donnee_Parametrable_Defaut(short p_shtNumero)
    {
        return claDataZoneParametrable.GetData(get_Type_Zone_Parametrable(p_shtNumero), "", true);
    }

    public eNumTypeZone get_Type_Zone_Parametrable(short p_shtNumero)
    {
        // The column name is built from the zone number, e.g. zone 3 checks TYPE_PARAM_3; a null
        // type counts as Texte.
        if (Enregistrement.IsNull("TYPE_PARAM_" + p_shtNumero))
            return eNumTypeZone.Texte;
        return (eNumTypeZone)(int)Enregistrement.get_TYPE_PARAM(p_shtNumero);
    }

    public void set_Type_Zone_Parametrable(short p_shtNumero, eNumTypeZone value)
    {
        // Writes when the column is null or holds a different type, so an unchanged value is not
        // rewritten.
        if (Enregistrement.IsNull("TYPE_PARAM_" + p_shtNumero) || Enregistrement.get_TYPE_PARAM(p_shtNumero) != (int)value)
            Enregistrement.set_TYPE_PARAM(p_shtNumero, (int)value);
    }

    public bool Actualise_Planning => _blnActualisePlanning;

    #endregion

    #region "Méthodes"

    /// <summary>
    /// The code must parse as an integer; a non-numeric code makes int.Parse throw, and the catch
    /// returns false. A number that is already used also returns false, with the loaded and edit
    /// flags cleared.
    /// </summary>
    public override bool Ajouter(string p_Code)
    {
        try
        {
            int shtNumero;

            shtNumero = int.Parse(p_Code);

            // si un marqueur avec ce n° est trouvé
            if (_oPlanning.dsConfigMarqueur.CONFIG_MARQUEUR.FindByNUM_MARQUEUR((short)shtNumero) is not null)
            {
                _blnCharger = false;
                _blnEdition = false;
                return false;
            }

            // Enregistrer adds this row to CONFIG_MARQUEUR, because _blnNouveau is set, only after
            // the edit has been committed.
            _rowDetail = (dsConfigMarqueur0.CONFIG_MARQUEURRow)_oPlanning.dsConfigMarqueur.CONFIG_MARQUEUR.InitNewRow(shtNumero);
            _shtTypeInitial = (short)eTypeMarqueur.Simple;
            _blnNouveau = true;
            _blnCharger = true;
            _blnEdition = true;
            f_Set_BrushInactif();

            // This edit is the one that Decharger cancels or Enregistrer ends.
            _rowDetail.BeginEdit();

            f_SauvegardeData();
            return true;
        }
        catch
        {
            return false;
        }
    }

    /// <summary>
    /// Loads an existing marker. Edit mode is granted only when the manager is not read-only and
    /// the row has no Proposed version; a row that is already in an edit is therefore opened
    /// read-only rather than receiving a second BeginEdit.
    /// </summary>
    public bool Charger(short p_shtNumMarqueur)
    {
        try
        {
            _rowDetail = _oPlanning.dsConfigMarqueur.CONFIG_MARQUEUR.FindByNUM_MARQUEUR(p_shtNumMarqueur);

            if (_rowDetail is null)
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0296", "Le marqueur %1 n'existe pas", p_shtNumMarqueur.ToString());
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                _blnCharger = false;
                _blnEdition = false;
                return false;
            }

            // Snapshot of the type, used by Enregistrer to detect a type switch.
            _shtTypeInitial = Enregistrement.TYPE_MARQUEUR;
            f_Set_BrushInactif();

            _blnCharger = true;
            if (_blnLectureSeule)
            {
                _blnEdition = false;
            }
            else
            {
                if (_rowDetail.HasVersion(DataRowVersion.Proposed))
                {
                    _blnEdition = false;
                }
                else
                {
                    _blnEdition = true;
                    _rowDetail.BeginEdit();
                }
            }
            // The labelled states are recorded before the data snapshot, so Enregistrer can later
            // spot states that were blanked during this edit.
            f_SauvegardeStatutEtats();
            f_SauvegardeData();
            return true;
        }
        catch
        {
            _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0297", "Erreur lors du chargement de la configuration du marqueur");
            f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
            _blnCharger = false;
            return false;
        }
    }

    /// <summary>
    /// The cast to short wraps large values, e.g. 70000 becomes 4464 and loads that marker instead.
    /// </summary>
    public bool Charger(int p_intNumMarqueur)
    {
        return Charger((short)p_intNumMarqueur);
    }

    /// <summary>
    /// Loading by an untyped code is not handled here; it returns false.
    /// </summary>
    public override bool Charger(Object p_Code)
    {
        return false;
    }

    public override bool Controle_Unicite(string p_Code, string p_Libelle)
    {
        return false;
    }

    /// <summary>
    /// With an open edit and modified data, asks the user whether to drop the changes; answering No
    /// keeps everything loaded and returns false. If messages are disabled, the changes are
    /// cancelled without asking. In every other case the edit is cancelled, the flags and type
    /// snapshot are reset, and the brush is released.
    /// </summary>
    public override bool Decharger()
    {
        if (Enregistrement is not null & _blnEdition)
        {
            if (f_ControleDataModifiees())
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0298", "La configuration du marqueur a été modifiée, désirez-vous annuler les modifications en cours ?");
                if (Active_Evenement_Message && f_Message_Court(MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.No)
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
        _rowDetail = null;
        _blnCharger = false;
        _blnValide = false;
        _blnEdition = false;
        _shtTypeInitial = 0;

        if (_brushInactif is not null)
        {
            _brushInactif.Dispose();
            _brushInactif = null;
        }

        return true;
    }

    public override bool Dupliquer(Object p_Code)
    {
        return false;
    }

    /// <summary>
    /// Requires a prior Valider; when nothing is being edited it returns true without writing. The
    /// task rows are updated first and the marker row is committed last, so an exception returns
    /// false before EndEdit.
    /// </summary>
    public override bool Enregistrer()
    {
        string strFiltre = String.Empty;
        var oGestionTache = new claAppGestionTache(_oBag, _oPlanning);

        // La validation a été ignoré, on quitte la méthode
        if (!_blnValide)
        {
            f_Message_Objet_Non_Valider();
            return false;
        }
        else if (!_blnEdition)
        {
            return true;
        }

        try
        {
            // For a type change, every task row of this marker loses its ten parameter values and
            // both reception dates, and any state above 0 returns to 1, inactive if the new type
            // is MultiEtat_Attente_Reception.
            if (_blnChangementType)
            {
                claAppGestionRoot.AddFiltreEgale(_oPlanning.dsTache.TACHE_MARQUEUR.NUM_MARQUEURColumn, ref strFiltre, Enregistrement.NUM_MARQUEUR, false);

                // On set les valeurs par défaut des taches dans le local (_oPlanning)
                foreach (dsTache1.TACHE_MARQUEURRow objRow in _oPlanning.dsTache.TACHE_MARQUEUR.Select(strFiltre, "", DataViewRowState.CurrentRows))
                {
                    for (short i = 1; i <= 10; i++)
                    {
                        objRow.set_DONNEE_PARAM(i, string.Empty);
                        objRow.SetDATE_RECEPTION_EFFECTIVENull();
                        objRow.SetDATE_RECEPTION_PREVUENull();

                        if (objRow.NUM_ETAT > 0)
                        {
                            objRow.NUM_ETAT = 1;
                            if (Enregistrement.TYPE_MARQUEUR == (int)eTypeMarqueur.MultiEtat_Attente_Reception)
                            {
                                objRow.FLAG_ACTIF = false;
                            }
                        }
                        objRow.EndEdit();
                    }
                }
            }
            else
            {
                // Without a type change, only data whose label is now blank is cleared: if label 4
                // was erased, parameter 4 of each task row of this marker is emptied.
                strFiltre = string.Empty;
                claAppGestionRoot.AddFiltreEgale(_oPlanning.dsTache.TACHE_MARQUEUR.NUM_MARQUEURColumn, ref strFiltre, Enregistrement.NUM_MARQUEUR, false);
                foreach (dsTache1.TACHE_MARQUEURRow objRow in _oPlanning.dsTache.TACHE_MARQUEUR.Select(strFiltre, "", DataViewRowState.CurrentRows))
                {
                    for (short i = 1; i <= 10; i++)
                    {
                        // Si le libelle du paramètre à été supprimé la donnée est supprimée aussi
                        if (Enregistrement.get_LABEL_PARAM(i).Trim().Length == 0)
                        {
                            objRow.set_DONNEE_PARAM(i, string.Empty);
                        }
                    }
                    objRow.EndEdit();
                }
            }

            // S'il y a un changement de type
            if (_shtTypeInitial != Enregistrement.TYPE_MARQUEUR)
            {
                // passage d'un type initial a type état
                if (_shtTypeInitial == (int)eTypeMarqueur.MultiEtat & Enregistrement.TYPE_MARQUEUR == (int)eTypeMarqueur.MultiEtat_Attente_Reception)
                {
                    claAppGestionRoot.AddFiltreEgale(_oPlanning.dsTache.TACHE_MARQUEUR.NUM_MARQUEURColumn, ref strFiltre, Enregistrement.NUM_MARQUEUR, false);
                    foreach (dsTache1.TACHE_MARQUEURRow objRow in _oPlanning.dsTache.TACHE_MARQUEUR.Select(strFiltre, "", DataViewRowState.CurrentRows))
                    {
                        short shtEtat = objRow.NUM_ETAT;
                        if (Enregistrement.get_RECEPTION_ELEMENT_ETAT(shtEtat) == (int)eEtatReceptionElement.Recu)
                        {
                            objRow.DATE_RECEPTION_EFFECTIVE = DateTime.Now;
                        }
                        objRow.EndEdit();
                    }
                }
            }

            // on met a jour les taches
            for (short i = 1; i <= 5; i++)
            {
                if (_lstEtatInitiaux.ContainsKey(i) && _lstEtatInitiaux[i] && string.IsNullOrWhiteSpace(GetTexteEtat(i)))
                {
                    strFiltre = string.Empty;
                    claAppGestionRoot.AddFiltreEgale(_oPlanning.dsTache.TACHE_MARQUEUR.NUM_MARQUEURColumn, ref strFiltre, Enregistrement.NUM_MARQUEUR, false);
                    claAppGestionRoot.AddFiltreEgale(_oPlanning.dsTache.TACHE_MARQUEUR.NUM_ETATColumn, ref strFiltre, (int)i, false);

                    // On set les valeurs par défaut des taches dans le local (_oPlanning)
                    foreach (dsTache1.TACHE_MARQUEURRow rowTM in _oPlanning.dsTache.TACHE_MARQUEUR.Select(strFiltre, "", DataViewRowState.CurrentRows))
                    {
                        claAppGestionTache oGestTask = null;
                        if (claAppGestionTache.Factory(_oPlanning, rowTM.ID_TACHE, out oGestTask, true))
                        {
                            oGestTask.ColGestionMarqueurs.Desactiver_Marqueur(Enregistrement.NUM_MARQUEUR);
                            oGestTask.Enregistrer();
                        }
                        _blnActualisePlanning = true;
                    }
                }
            }

            // The marker row is committed only after the tasks have been updated.
            Enregistrement.EndEdit();

            // Ajoute le marqueur a la collection
            if (_blnNouveau)
            {
                // A new marker enters the table once, and the flag is cleared so that a later save
                // edits the row instead of adding it again.
                _oPlanning.dsConfigMarqueur.CONFIG_MARQUEUR.AddCONFIG_MARQUEURRow(Enregistrement);
                _blnNouveau = false;
            }
        }
        catch
        {
            return false;
        }

        // The snapshots are retaken after saving, so the saved values become the new reference.
        f_SauvegardeData();
        f_SauvegardeStatutEtats();

        return true;
    }

    /// <summary>
    /// Acts only on a loaded row in edit mode. It deletes the marker's task rows, removes the
    /// marker from the loaded task managers, deletes the configuration row and flags the planning
    /// for refresh.
    /// </summary>
    public override bool Supprimer()
    {
        string strFiltre = string.Empty;

        if (_blnCharger && (Enregistrement is not null) && _blnEdition)
        {
            // Supprime les marqueurs enfants dans la collection
            claAppGestionRoot.AddFiltreEgale(_oPlanning.dsTache.TACHE_MARQUEUR.NUM_MARQUEURColumn, ref strFiltre, Enregistrement.NUM_MARQUEUR, false);
            foreach (var rowUpdate in _oPlanning.dsTache.TACHE_MARQUEUR.Select(strFiltre, "", DataViewRowState.CurrentRows))
            {
                ((dsTache1.TACHE_MARQUEURRow)rowUpdate).Delete();
            }

            // Supprime les marqueurs de tache enfants dans les taches (si locale)
            f_Actualise_Marqueurs_Taches();

            // Supprime le marqueur dans la collection
            Enregistrement.Delete();
            _blnActualisePlanning = true;

            return true;
        }

        return false;
    }

    /// <summary>
    /// Each task in Collection_Taches loses the marker, and the task is saved only if its own
    /// Valider accepts it.
    /// </summary>
    private void f_Actualise_Marqueurs_Taches()
    {
        foreach (claAppGestionTache oGestTask in _oPlanning.Collection_Taches.Values)
        {
            oGestTask.ColGestionMarqueurs.Remove_Marqueur(Enregistrement.NUM_MARQUEUR);
            int shtRetour = -1;
            if (oGestTask.Valider(ref shtRetour))
            {
                oGestTask.EnregistrerFull(false, false);
            }
        }
    }

    /// <summary>
    /// Accepts without checks and clears the refresh flag, so Actualise_Planning reports only what
    /// the next save or delete does.
    /// </summary>
    public override bool Valider(ref int p_intCodeRetour)
    {
        _blnValide = true;
        _blnActualisePlanning = false;
        return true;
    }

    /// <summary>
    /// The previous brush is released before a new one replaces it. FLAG_INACTIF_VISIBLE gives a
    /// solid brush from the ARGB value in COULEUR_INACTIF; otherwise the brush is a white and light
    /// gray checkerboard.
    /// </summary>
    private void f_Set_BrushInactif()
    {
        if (_brushInactif is not null)
        {
            _brushInactif.Dispose();
            _brushInactif = null;
        }

        if (Enregistrement.FLAG_INACTIF_VISIBLE)
        {
            _brushInactif = new SolidBrush(Color.FromArgb(Enregistrement.COULEUR_INACTIF));
        }
        else
        {
            _brushInactif = new HatchBrush(HatchStyle.LargeCheckerBoard, Color.White, Color.LightGray);
        }
    }

    /// <summary>
    /// Stops at the first blank state: with labels "A", "" and "C", only state 1 is recorded. For a
    /// Simple marker GetTexteEtat returns the marker label, so a labelled simple marker records all
    /// five states.
    /// </summary>
    protected void f_SauvegardeStatutEtats()
    {
        _lstEtatInitiaux.Clear();
        for (short shtEtat = 1; shtEtat <= 5; shtEtat++)
        {
            if (string.IsNullOrWhiteSpace(GetTexteEtat(shtEtat)))
            {
                break;
            }

            _lstEtatInitiaux.Add(shtEtat, true);
        }
    }

    #endregion

    #region "Méthodes de l'application"

    /// <summary>
    /// A marker counts as active when it is loaded and its label is not blank.
    /// </summary>
    public bool EstActif()
    {
        if (EstCharger && (_rowDetail is not null) && Enregistrement.LABEL_MARQUEUR.Trim().Length > 0)
        {
            return true;
        }
        return false;
    }

    /// <summary>
    /// A multi-state marker gives the colour of a labelled state, or light gray for state 0 or a
    /// blank state; a simple marker always gives COULEUR_SIMPLE, whatever the state.
    /// </summary>
    public Color GetCouleur(short p_shtEtat = 0)
    {
        if ((Enregistrement.TYPE_MARQUEUR == (int)eTypeMarqueur.MultiEtat | Enregistrement.TYPE_MARQUEUR == (int)eTypeMarqueur.MultiEtat_Attente_Reception))
        {
            if (p_shtEtat > 0 && Enregistrement.get_LABEL_ETAT(p_shtEtat).Trim().Length > 0)
            {
                return Color.FromArgb(Enregistrement.get_COULEUR_ETAT(p_shtEtat));
            }
            else
            {
                return Color.LightGray;
            }
        }
        else
        {
            return Color.FromArgb(Enregistrement.COULEUR_SIMPLE);
        }
    }

    /// <summary>
    /// For state 0 or an unlabelled state it returns the shared _brushInactif itself, not a clone,
    /// so disposing that result also disposes the field. Other cases return a brush built by
    /// claCouleur, whose GetBrush call is resolved at run time through dynamic.
    /// </summary>
    public Brush GetBrush(short p_shtEtat = 0)
    {
        Brush objBrush = _brushInactif;
        if ((Enregistrement.TYPE_MARQUEUR == (int)eTypeMarqueur.MultiEtat | Enregistrement.TYPE_MARQUEUR == (int)eTypeMarqueur.MultiEtat_Attente_Reception))
        {
            if (p_shtEtat > 0 && Enregistrement.get_LABEL_ETAT(p_shtEtat).Trim().Length > 0)
            {
                dynamic oCouleur = new claCouleur(Enregistrement.get_COULEUR_ETAT(p_shtEtat));
                objBrush = (Brush)oCouleur.GetBrush(Enregistrement.get_MOTIF_ETAT(p_shtEtat));
            }
        }
        else
        {
            dynamic oCouleur = new claCouleur(Enregistrement.COULEUR_SIMPLE);
            objBrush = (Brush)oCouleur.GetBrush(Enregistrement.MOTIF_SIMPLE);
        }
        return objBrush;
    }

    /// <summary>
    /// A multi-state marker returns the state's label, or empty for state 0 or a blank state; a
    /// simple marker returns its own label for any state.
    /// </summary>
    public string GetTexteEtat(short p_shtEtat = 0)
    {
        if ((Enregistrement.TYPE_MARQUEUR == (int)eTypeMarqueur.MultiEtat | Enregistrement.TYPE_MARQUEUR == (int)eTypeMarqueur.MultiEtat_Attente_Reception))
        {
            if (p_shtEtat > 0 && Enregistrement.get_LABEL_ETAT(p_shtEtat).Trim().Length > 0)
            {
                return Enregistrement.get_LABEL_ETAT(p_shtEtat);
            }
        }
        else
        {
            return Enregistrement.LABEL_MARQUEUR;
        }
        return string.Empty;
    }

    // Génère un dataset pour remplir le liste déroulante en toutes lettre des etats du marqueur
    public void Fill_Liste_CodeLibelle_Etat(ref DataSet ds, ref string p_Tri)
    {
        // The column names carry the marker number, e.g. marker 7 gives NUM_ETAT_MARQUEUR_7 and
        // LABEL_ETAT_7. A simple marker gets an empty table, and adding it throws if ds already
        // holds a table named CONFIG_MARQUEUR.
        DataTable tableSimpleEtat = new DataTable("CONFIG_MARQUEUR");
        DataRow objRow;
        var strIndexeCode = "NUM_ETAT_MARQUEUR_" + Enregistrement.NUM_MARQUEUR;
        var strIndexeLibelle = "LABEL_ETAT_" + Enregistrement.NUM_MARQUEUR;
        tableSimpleEtat.Columns.Add(strIndexeCode, System.Type.GetType("System.String"));
        tableSimpleEtat.Columns.Add(strIndexeLibelle, System.Type.GetType("System.String"));

        // On ajoute inactif dans la liste, pour les marqueurs état ou initial
        if ((Enregistrement.TYPE_MARQUEUR == (int)eTypeMarqueur.MultiEtat | Enregistrement.TYPE_MARQUEUR == (int)eTypeMarqueur.MultiEtat_Attente_Reception))
        {
            objRow = tableSimpleEtat.NewRow();
            objRow[strIndexeCode] = "0";
            objRow[strIndexeLibelle] = _oBag.Local.GetText(Asy.Id_Res, "_#0086", "Inactif");
            tableSimpleEtat.Rows.Add(objRow);

            for (short shtEtat = 1; shtEtat <= 5; shtEtat++)
            {
                if (Enregistrement.get_LABEL_ETAT(shtEtat).Trim().Length > 0)
                {
                    objRow = tableSimpleEtat.NewRow();
                    objRow[strIndexeCode] = shtEtat.ToString();
                    objRow[strIndexeLibelle] = Enregistrement.get_LABEL_ETAT(shtEtat);
                    tableSimpleEtat.Rows.Add(objRow);
                }
            }
        }

        // mettre ajouter le tri pour la liste déroulante
        ds.Tables.Add(tableSimpleEtat);
        // The codes are strings, so the sort is textual, which orders the single-digit codes 0 to
        // 5 correctly.
        p_Tri = "NUM_ETAT_MARQUEUR_" + Enregistrement.NUM_MARQUEUR;
    }

    /// <summary>
    /// Blanks the marker in the row: no state labels, colours and patterns set to -1, no parameter
    /// labels, an empty label, inactive, and type Simple. Nothing is saved here, and the call
    /// returns false when no row is loaded.
    /// </summary>
    public bool Desactive()
    {
        if (!_blnCharger)
        {
            return false;
        }

        for (short i = 1; i <= 5; i++)
        {
            Enregistrement.set_LABEL_ETAT(i, "");
            Enregistrement.set_COULEUR_ETAT(i, -1);
            Enregistrement.set_MOTIF_ETAT(i, -1);
            Enregistrement.set_RECEPTION_ELEMENT_ETAT(i, 0);
        }
        Enregistrement.LABEL_MARQUEUR = string.Empty;
        Enregistrement.FLAG_ACTIF = false;
        for (short i = 1; i <= 10; i++)
        {
            Enregistrement.set_LABEL_PARAM(i, string.Empty);
        }
        Enregistrement.TYPE_MARQUEUR = (int)eTypeMarqueur.Simple;
        return true;
    }

    #endregion

    #region "Gestion des marqueurs"

    #region " IDisposable "

    /// <summary>
    /// The brush is released on the first call with disposing true; any later call only sets the
    /// flag again.
    /// </summary>
    protected virtual void Dispose(bool disposing)
    {
        if (!disposedValue)
        {
            if (disposing)
            {
                if (_brushInactif is not null)
                {
                    _brushInactif.Dispose();
                    _brushInactif = null;
                }
            }
        }
        this.disposedValue = true;
    }

    public void Dispose()
    {
        Dispose(true);
        GC.SuppressFinalize(this);
    }

    #endregion

    #endregion

    #region " Méthode Statique"

    /// <summary>
    /// A marker exists only if its row is found and its label is not blank, so a marker cleared by
    /// Desactive counts as absent.
    /// </summary>
    public static bool Existe(ClaAppPlanning p_oPlanning, short p_shtNumMarqueur)
    {
        dsConfigMarqueur0.CONFIG_MARQUEURRow objConfigMarqueurRow = p_oPlanning.dsConfigMarqueur.CONFIG_MARQUEUR.FindByNUM_MARQUEUR(p_shtNumMarqueur);

        if (objConfigMarqueurRow is not null && objConfigMarqueurRow.LABEL_MARQUEUR.Trim().Length > 0)
        {
            return true;
        }
        else
        {
            return false;
        }
    }

    #endregion
}
