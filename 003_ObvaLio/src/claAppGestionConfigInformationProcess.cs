/*
 * Manages one row of the CONFIG_INFO_PROCESS table held in the planning's dataset as an edit
 * session: a row is loaded, created or duplicated, its number, label and numbered parameter slots
 * are changed, then it is validated and saved or deleted. Loading or creating opens BeginEdit on
 * the row and records the starting number in _Num_Info_Process_Origine. Valider must run before
 * Enregistrer, because Enregistrer refuses to save unless _blnValide is set. Enregistrer commits
 * the row, keeps the planning's Collection_Config_IP keyed by the current number, and reopens the
 * edit. When Supprimer has flagged the object, Enregistrer instead removes linked resource and
 * task data, refreshes tasks and deletes the row.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;
using ObvaLio.AppLayer;
using CalreVo.Kernel;

namespace ObvaLio
{
    /// <summary>
    /// Uses edit-state fields it does not declare (_rowDetail, _blnCharger, _blnEdition,
    /// _blnValide, _blnNouveau, _blnModifier, _strMessage, _oPlanning, _oBag), so they come from
    /// claAppGestionRoot and are shared with its helpers.
    /// </summary>
    public class claAppGestionConfigInformationProcess : claAppGestionRoot
    {
        /// <summary>
        /// Set only by Supprimer. Read by Enregistrer, IsNotDeleted and
        /// f_Controle_Existe_Aucune_Info_Ressource. It is cleared by the constructor,
        /// Ajouter(string), Charger and DechargerInt, but not by the parameterless Ajouter.
        /// </summary>
        private bool _blnSupprimer;
        /// <summary>
        /// Holds the number the row had when loaded or last saved, and -1 for a row created by
        /// Ajouter. Enregistrer compares it with Numero to re-key the collection. For example, a
        /// row loaded as 12 and renumbered to 15 loses key 12 and gains key 15, and then this field
        /// becomes 15.
        /// </summary>
        private int _Num_Info_Process_Origine;
        /// <summary>
        /// Set only when Supprime_Configuration reports a change during a delete. It is exposed by
        /// Actualise_Planning and is not reset anywhere in this class.
        /// </summary>
        private bool _blnActualisePlanning;
        /// <summary>
        /// Casts the base row. It yields null while _rowDetail is null, so members that dereference
        /// it need a loaded row.
        /// </summary>
        public dsConfigInfoProcess.CONFIG_INFO_PROCESSRow Enregistrement => (dsConfigInfoProcess.CONFIG_INFO_PROCESSRow)_rowDetail;
        public int Numero
        {
            get
            {
                return Enregistrement.NUM_INFO_PROCESS;
            }
            set
            {
                // Marks the object modified only on a real change. A renumbering also makes
                // Enregistrer re-key the collection.
                if (Enregistrement.NUM_INFO_PROCESS != value)
                {
                    Enregistrement.NUM_INFO_PROCESS = value;
                    _blnModifier = true;
                }
            }
        }
        public string Libelle
        {
            get
            {
                return Enregistrement.LABEL_INFO_PROCESS;
            }
            set
            {
                // Coalescing both sides makes null and empty labels compare equal, so swapping one
                // for the other does not set _blnModifier.
                if ((Enregistrement.LABEL_INFO_PROCESS ?? "") != (value ?? ""))
                {
                    Enregistrement.LABEL_INFO_PROCESS = value;
                    _blnModifier = true;
                }
            }
        }
        public object get_Donnee_Parametrable_Defaut(int p_shtNumero)
        {
            // Goes through get_Type_Parametre, so an unloaded object gets the default for the
            // Texte type.
            return claDataZoneParametrable.GetData(get_Type_Parametre(p_shtNumero), "", true);
        }
        public string get_Libelle_Param(int p_intNum)
        {
            // The column name is built from the slot number, so slot 3 reads LABEL_PARAM_3. A
            // number with no matching column makes the DataRow indexer throw. A DBNull value comes
            // back as an empty string.
            return Enregistrement[$"LABEL_PARAM_{p_intNum}"].ToString();
        }
        public void set_Libelle_Param(int p_intNum, string value)
        {
            // Compares string forms, so setting an empty value on a DBNull label counts as no
            // change.
            if (Enregistrement[$"LABEL_PARAM_{p_intNum}"].ToString() != value)
            {
                Enregistrement[$"LABEL_PARAM_{p_intNum}"] = value;
                _blnModifier = true;
            }
        }
        public eNumTypeZone get_Type_Parametre(int p_intNum)
        {
            // Without a loaded row, every slot reports Texte.
            if (!EstCharger)
            {
                return eNumTypeZone.Texte;
            }
            // Runs at most two passes. An exception on the first pass retries the same read, and a
            // second failure returns Texte. The value is unboxed as long before the enum cast, so
            // a column holding any other boxed type throws and ends in Texte.
            for (int intPassage = 0; intPassage <= 1; intPassage++)
            {
                try
                {
                    if (!Enregistrement.IsNull($"TYPE_PARAM_{p_intNum}"))
                    {
                        return (eNumTypeZone)(long)Enregistrement[$"TYPE_PARAM_{p_intNum}"];
                    }

                    return eNumTypeZone.Texte;
                }
                catch
                {
                    if (intPassage == 1)
                    {
                        return eNumTypeZone.Texte;
                    }
                }
            }

            return eNumTypeZone.Texte;
        }
        public void set_Type_Parametre(int p_intNum, eNumTypeZone value)
        {
            try
            {
                // The stored value is unboxed directly to the enum. If that throws, for example on
                // DBNull, the catch writes the value and marks the object modified without
                // comparing.
                if ((eNumTypeZone)Enregistrement[$"TYPE_PARAM_{p_intNum}"] != value)
                {
                    // Stored as long, which matches the long unboxing done in get_Type_Parametre.
                    Enregistrement[$"TYPE_PARAM_{p_intNum}"] = (long)value;
                    _blnModifier = true;
                }
            }
            catch
            {
                Enregistrement[$"TYPE_PARAM_{p_intNum}"] = (long)value;
                _blnModifier = true;
            }
        }
        public bool get_Param_Actif(int p_intNum_Param)
        {
            try
            {
                // A slot is active only when its label is non-null and non-empty. A
                // whitespace-only label still counts as active, and an unknown slot number ends in
                // the catch as inactive.
                if (!Enregistrement.IsNull($"LABEL_PARAM_{p_intNum_Param}"))
                {
                    if (string.IsNullOrEmpty(Enregistrement[$"LABEL_PARAM_{p_intNum_Param}"].ToString()))
                    {
                        return false;
                    }

                    return true;
                }

                return false;
            }
            catch
            {
                return false;
            }
        }
        public bool Actualise_Planning => _blnActualisePlanning;
        /// <summary>
        /// With a null planning, _dtSource stays unassigned. With a null bag, the title stays
        /// unset.
        /// </summary>
        public claAppGestionConfigInformationProcess(claBag p_oBag, ClaAppPlanning p_oPlanning) : base(p_oBag, p_oPlanning)
        {
            if (_oPlanning != null)
            {
                _dtSource = _oPlanning.dsConfigInfoProcess.CONFIG_INFO_PROCESS;
            }
            if (_oBag != null)
            {
                _strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#1376", "Contrôle de gestion des configurations d'informations process");
            }
            _blnSupprimer = false;
        }
        /// <summary>
        /// Returns the cached instance for p_intNumIP when the collection yields one. Otherwise it
        /// builds and loads a new instance and caches it. When p_blnEnregistre is true it runs
        /// Valider and then Enregistrer. Valider's result is not checked here, but Enregistrer
        /// itself declines to save while _blnValide is false. The method returns false only when
        /// loading fails.
        /// </summary>
        public static bool Factory(ClaAppPlanning p_oPlanning, int p_intNumIP, out claAppGestionConfigInformationProcess p_claConfigIp, bool p_blnEnregistre = true)
        {
            p_claConfigIp = (claAppGestionConfigInformationProcess)p_oPlanning.Collection_Config_IP[p_intNumIP];
            if (p_claConfigIp == null)
            {
                p_claConfigIp = new claAppGestionConfigInformationProcess(p_oPlanning.Bag, p_oPlanning);
                if (p_claConfigIp.Charger((object)p_intNumIP))
                {
                    try
                    {
                        // Any exception from Add is swallowed, so a loaded instance is still
                        // returned with true.
                        p_oPlanning.Collection_Config_IP.Add(p_intNumIP, p_claConfigIp);
                    }
                    catch
                    {
                        // Nothing to do
                    }
                    if (p_blnEnregistre)
                    {
                        int w_intRetour = -1;
                        p_claConfigIp.Valider(ref w_intRetour);
                        p_claConfigIp.Enregistrer();
                    }
                    return true;
                }

                return false;
            }
            // For a cached instance, EndEdit commits any proposed values on its row. _blnEdition
            // is left unchanged.
            if (p_claConfigIp.EstCharger)
            {
                p_claConfigIp.Enregistrement.EndEdit();
            }

            return true;
        }
        /// <summary>
        /// The code must parse as an int, and the method refuses while a row is already loaded. A
        /// number already present in the table shows a message and resets the load flags. The new
        /// row from InitNewRow is not placed in the table or the collection until Enregistrer runs
        /// with _blnNouveau set.
        /// </summary>
        public override bool Ajouter(string p_Code)
        {
            int intCode = 0;
            if (!int.TryParse(p_Code, out intCode))
            {
                return false;
            }
            if (Enregistrement != null && _blnCharger)
            {
                return false;
            }
            try
            {
                if (_oPlanning.dsConfigInfoProcess.CONFIG_INFO_PROCESS.FindByNUM_INFO_PROCESS((short)intCode) != null)
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1824", "L'information process <%1> existe déjà.", intCode.ToString());
                    f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    _rowDetail = null;
                    _blnCharger = false;
                    _blnEdition = false;
                    return false;
                }
                _rowDetail = _oPlanning.dsConfigInfoProcess.CONFIG_INFO_PROCESS.InitNewRow(intCode);
                // -1 marks the row as never saved. HasExistingResource then skips its lookup, and
                // Enregistrer takes the new-row branch through _blnNouveau.
                _Num_Info_Process_Origine = -1;
                _blnEdition = true;
                // BeginEdit opens the edit that Enregistrer later closes with EndEdit.
                _rowDetail.BeginEdit();
                _blnCharger = true;
                f_SauvegardeData();
            }
            catch
            {
                base.f_Message_Objet_Non_Creer();
            }
            _blnNouveau = true;
            _blnSupprimer = false;

            return true;
        }
        /// <summary>
        /// Same sequence as Ajouter(string), except the number is left to InitNewRow and no
        /// duplicate check runs. Dupliquer uses this overload. It does not reset _blnSupprimer.
        /// </summary>
        public bool Ajouter()
        {
            if (Enregistrement != null && _blnCharger)
            {
                return false;
            }
            try
            {
                _rowDetail = this._oPlanning.dsConfigInfoProcess.CONFIG_INFO_PROCESS.InitNewRow();
                _Num_Info_Process_Origine = -1;
                _blnEdition = true;
                _rowDetail.BeginEdit();
                _blnCharger = true;
                f_SauvegardeData();
            }
            catch
            {
                f_Message_Objet_Non_Creer();
            }
            _blnNouveau = true;
            return true;
        }
        public override bool Charger(object p_Code)
        {
            short wshtCode = 0;
            // Parses the string form as a short, so text such as "abc" or a value over 32767
            // returns false without a message.
            if (!short.TryParse(p_Code.ToString(), out wshtCode))
            {
                return false;
            }

            return Charger(wshtCode);
        }
        /// <summary>
        /// Looks the row up by key. On success it records the origin number and clears _blnValide,
        /// so Valider has to run again before Enregistrer.
        /// </summary>
        public bool Charger(short p_intNumero)
        {
            try
            {
                _rowDetail = _oPlanning.dsConfigInfoProcess.CONFIG_INFO_PROCESS.FindByNUM_INFO_PROCESS(p_intNumero);
                if (Enregistrement == null)
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1377", "La configuration de l'information process n'existe pas");
                    _blnCharger = false;
                    return false;
                }
                _blnCharger = true;
                _Num_Info_Process_Origine = p_intNumero;
                _blnValide = false;
                // A Proposed version means the row is already inside BeginEdit, for example
                // through another instance. In that case, or in read-only mode, no edit is opened
                // and _blnEdition stays false, so Enregistrer later returns true without saving.
                if (!_blnLectureSeule && !_rowDetail.HasVersion(DataRowVersion.Proposed))
                {
                    Enregistrement.BeginEdit();
                    _blnEdition = true;
                    f_SauvegardeData();
                }
                else
                {
                    _blnEdition = false;
                }
                _blnSupprimer = false;
            }
            catch
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1378", "Erreur lors du chargement de la configuration de l'information process.");
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
                _blnCharger = false;
                return false;
            }

            return true;
        }
        /// <summary>
        /// Creates a new row through Ajouter(), copies every column value from the source row, then
        /// puts back the number the new row was given. For example, a source numbered 3 copied into
        /// new row 7 first gets NUM 3 from ItemArray, then 7 again.
        /// </summary>
        public override bool Dupliquer(object p_Code)
        {
            short wshtCode = 0;
            if (!short.TryParse(p_Code.ToString(), out wshtCode))
            {
                return false;
            }
            try
            {
                dsConfigInfoProcess.CONFIG_INFO_PROCESSRow row;
                row = _oPlanning.dsConfigInfoProcess.CONFIG_INFO_PROCESS.FindByNUM_INFO_PROCESS(wshtCode);
                if (row == null)
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1377", "La configuration de l'information process n'existe pas");
                    _blnCharger = false;
                    return false;
                }
                if (!Ajouter())
                {
                    return false;
                }
                int intNumPluvigne = Enregistrement.NUM_INFO_PROCESS;
                // The label is copied too. IsProcessNameValid compares against all rows for a new
                // record, because the origin is -1, so Valider rejects the copy until its label
                // differs from the source's.
                Enregistrement.ItemArray = row.ItemArray;
                Enregistrement.NUM_INFO_PROCESS = (short)intNumPluvigne;
            }
            catch
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1825", "Erreur lors de la duplication de la configuration de l'information process.");
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
                _blnCharger = false;
                return false;
            }
            return true;
        }
        public override bool Controle_Unicite(string p_Code, string p_Libelle)
        {
            // The string overload always reports a conflict. Validation calls the int overload.
            return false;
        }
        /// <summary>
        /// Returns true when no current row matches the filter built from AddFiltreDifferent on the
        /// number and AddFiltreEgale on the label. DataViewRowState.CurrentRows leaves deleted rows
        /// out of the search.
        /// </summary>
        public bool Controle_Unicite(int p_Numero, string p_Libelle)
        {
            string strFilter = string.Empty;
            AddFiltreDifferent(_oPlanning.dsConfigInfoProcess.CONFIG_INFO_PROCESS.NUM_INFO_PROCESSColumn, ref strFilter, p_Numero, false);
            AddFiltreEgale(_oPlanning.dsConfigInfoProcess.CONFIG_INFO_PROCESS.LABEL_INFO_PROCESSColumn, ref strFilter, p_Libelle, false);
            var arrData = (dsConfigInfoProcess.CONFIG_INFO_PROCESSRow[])_oPlanning.dsConfigInfoProcess.CONFIG_INFO_PROCESS.Select(strFilter, "", DataViewRowState.CurrentRows);
            if (arrData.Length > 0)
            {
                return false;
            }

            return true;
        }
        /// <summary>
        /// Performs no release. DechargerInt is the method that cancels the edit and clears the
        /// state.
        /// </summary>
        public override bool Decharger()
        {
            return true;
        }
        /// <summary>
        /// When an edit is open with changes, the method asks whether to discard them. Answering No
        /// returns false and leaves everything loaded. Answering Yes, or having no changes, cancels
        /// the row edit. In every other case the state flags are then cleared and the row reference
        /// dropped.
        /// </summary>
        public bool DechargerInt()
        {
            if (Enregistrement != null && _blnEdition)
            {
                if (f_ControleDataModifiees())
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1379", "La configuration de l'information process a été modifiée, désirez-vous annuler les modifications en cours ?");
                    if (f_Message_Court(MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                    {
                        Enregistrement.CancelEdit();
                    }
                    else
                    {
                        return false;
                    }
                }
                else if (_blnEdition)
                {
                    _rowDetail.CancelEdit();
                }
            }

            _rowDetail = null;
            _blnCharger = false;
            _blnValide = false;
            _blnEdition = false;
            _blnSupprimer = false;

            return true;
        }
        public override bool Enregistrer()
        {
            // Valider must have succeeded first. Without that, a message is shown and nothing is
            // written.
            if (!_blnValide)
            {
                f_Message_Objet_Non_Valider();
                return false;
            }
            // With no open edit, for example a row loaded read-only, the method reports success
            // without writing anything.
            if (!_blnEdition)
            {
                return true;
            }
            try
            {
                // A pending delete takes over the save entirely. Valider has already confirmed the
                // number is unchanged and, through HasExistingResource, that no resource rows use
                // it.
                if (_blnSupprimer)
                {
                    return f_SupprimerEnregistrement();
                }
                // EndEdit commits the proposed values, and the branches below read the committed
                // Numero.
                Enregistrement.EndEdit();
                if (_blnNouveau)
                {
                    // The row is added to the table before the collection. If the collection Add
                    // throws, the catch reports failure while the table already holds the row.
                    _oPlanning.dsConfigInfoProcess.CONFIG_INFO_PROCESS.AddCONFIG_INFO_PROCESSRow(Enregistrement);
                    _oPlanning.Collection_Config_IP.Add(Numero, this);
                    _blnNouveau = false;
                }
                else if (_Num_Info_Process_Origine != Numero)
                {
                    if (_oPlanning.Collection_Config_IP.ContainsKey(_Num_Info_Process_Origine))
                    {
                        _oPlanning.Collection_Config_IP.Remove(_Num_Info_Process_Origine);
                    }
                    _oPlanning.Collection_Config_IP.Add(Numero, this);
                }
                // Reopens the edit so the object stays editable after saving. The origin number is
                // then moved to the saved number, so later saves do not re-key the row again.
                Enregistrement.BeginEdit();
                _Num_Info_Process_Origine = Enregistrement.NUM_INFO_PROCESS;
            }
            catch
            {
                f_Message_Objet_Non_Enregistrer("");
                return false;
            }
            f_SauvegardeData();

            return true;
        }
        public override bool Supprimer()
        {
            // Only flags the object. The delete happens in the next Enregistrer, which needs
            // Valider to pass first.
            _blnSupprimer = true;
            return true;
        }
        public override bool Valider(ref int p_intCodeRetour)
        {
            // Reads the row before InputsValidation checks EstCharger, so a row must be loaded.
            return InputsValidation(Enregistrement.NUM_INFO_PROCESS, Enregistrement.LABEL_INFO_PROCESS, ref p_intCodeRetour);
        }

        public bool InputsValidation(int processId, string processName, ref int w_intRetour)
        {
            // The checks short-circuit in order, and the first failure stops the rest. The number
            // checks set code 1 and the label checks set code 2. HasExistingResource leaves the
            // code untouched, so a caller's -1 remains. The outcome is stored in _blnValide for
            // Enregistrer.
            return _blnValide = EstCharger
                                && IsNotDeleted(processId, ref w_intRetour)
                                && IsProcessIdValid(processId, ref w_intRetour)
                                && HasExistingResource(_Num_Info_Process_Origine)
                                && IsProcessNameValid(processName, ref w_intRetour);
        }

        private bool IsNotDeleted(int processId, ref int w_intRetour)
        {
            // A row flagged for deletion passes only if its number is still the loaded one. For
            // example, loaded as 4, edited to 6, then deleted gives false and code 1.
            bool isNotDeleted = !_blnSupprimer || processId == _Num_Info_Process_Origine;
            if (!isNotDeleted)
            {
                w_intRetour = 1;
            }

            return isNotDeleted;
        }

        private bool IsProcessIdValid(int processId, ref int w_intRetour)
        {
            // Number checks run for new records and for a number that differs from the one
            // originally loaded. The valid range is 1 to 999, so 0 and 1000 both fail with code 1. Uniqueness is
            // not checked when the number is the one originally loaded.
            if (_blnNouveau || _Num_Info_Process_Origine != processId)
            {
                if (processId <= 0 || processId > 999)
                {
                    w_intRetour = 1;
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1382", "Le numéro d'information process '%1' n'est pas valide", processId.ToString());
                    f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    return false;
                }

                if (_Num_Info_Process_Origine != processId && !f_Controle_Unicite_Numero_Donnee(processId))
                {
                    w_intRetour = 1;
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1383", "Le numéro d'information process '%1' existe déjà", processId.ToString());
                    f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    return false;
                }
            }

            return true;
        }

        private bool HasExistingResource(int originalProcessId)
        {
            // A new row (origin -1) passes directly. Otherwise the resource check runs, and it
            // only blocks while _blnSupprimer is set, so this refuses a delete while resource rows
            // reference the original number.
            return originalProcessId == -1 || f_Controle_Existe_Aucune_Info_Ressource(originalProcessId);
        }

        private bool IsProcessNameValid(string processName, ref int w_intRetour)
        {
            // Label checks apply only to new rows. Changing the label of an existing row passes
            // unchecked here.
            if (_blnNouveau)
            {
                if (string.IsNullOrWhiteSpace(processName))
                {
                    w_intRetour = 2;
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1368", "Le libellé doit être renseigné");
                    f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    return false;
                }

                // The limit is 100 characters, so a 100-character label passes and a 101-character
                // label fails.
                if (processName.Length > 100)
                {
                    w_intRetour = 2;
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1369", "Le libellé ne doit pas dépasser %1 caractères", ((short)100).ToString());
                    f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    return false;
                }

                // For a new row the origin is -1, so the uniqueness search compares the label
                // against every current row.
                if (!Controle_Unicite(_Num_Info_Process_Origine, processName))
                {
                    w_intRetour = 2;
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1384", "Le libellé '%1' existe déjà pour une autre information process", processName);
                    f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    return false;
                }
            }

            return true;
        }

        public override List<sElementSource> getListeReference()
        {
            List<sElementSource> l_listeSource = new List<sElementSource>();

            // Scans slots 1 to 10 and keeps only active slots whose type maps to
            // Donnees_Reference. The list comes back empty when none qualify.
            for (int i = 1; i <= 10; i++)
            {
                if (get_Param_Actif(i) && claDataZoneParametrable.GetTypeZone((int)get_Type_Parametre(i)) == eNumTypeZone.Donnees_Reference)
                {
                    sElementSource l_source = new sElementSource();
                    l_source.eTypeSource = eTypeElementSource.Information_Process;
                    l_source.Num_Zone_ZP = i;
                    l_source.NumSource = Numero;
                    l_source.Nom_Zone = get_Libelle_Param(i);
                    l_source.Num_Donnee = claDataZoneParametrable.GetNumDonnee((int)get_Type_Parametre(i));

                    l_listeSource.Add(l_source);
                }
            }
            return l_listeSource; 
        }

        public int getNumDonneeReference(int p_IntNumZP)
        {
            // Uses the same type-to-data-number mapping as getListeReference, so an unloaded
            // object maps from Texte.
            return claDataZoneParametrable.GetNumDonnee((int)get_Type_Parametre(p_IntNumZP));
        }

        public bool EstNumeroModifiable()
        {
            // The resource check only blocks while _blnSupprimer is set, and it shows a message
            // box when it does. Linked task rows always block and show nothing.
            if (!f_Controle_Existe_Aucune_Info_Ressource(Enregistrement.NUM_INFO_PROCESS))
            {
                return false;
            }
            if (!f_Controle_Existe_Aucune_Info_Tache(Enregistrement.NUM_INFO_PROCESS))
            {
                return false;
            }
            return true;
        }
        public static List<claAppGestionConfigInformationProcess> ListeInformationsProcess(claBag p_oBag, ClaAppPlanning p_oPlanning)
        {
            List<claAppGestionConfigInformationProcess> m_Liste = new List<claAppGestionConfigInformationProcess>();
            // Visits every current row. Factory is called with saving off, so nothing is written.
            // Rows already cached are reused, with their pending edits committed by Factory's
            // EndEdit.
            foreach (dsConfigInfoProcess.CONFIG_INFO_PROCESSRow l_row in (dsConfigInfoProcess.CONFIG_INFO_PROCESSRow[])p_oPlanning.dsConfigInfoProcess.CONFIG_INFO_PROCESS.Select("", "", DataViewRowState.CurrentRows))
            {
                claAppGestionConfigInformationProcess l_claConfigIp = null;
                if (Factory(p_oPlanning, l_row.NUM_INFO_PROCESS, out l_claConfigIp, false))
                {
                    m_Liste.Add(l_claConfigIp);
                }
            }
            return m_Liste;
        }

        public void RAZ_ZoneParametrable_Donnees(int p_NumZone)
        {
            dsTache1.TACHE_INFO_PROCESSRow[] tacheInfoProces;
            // The filter is built as text, for example "NUM_INFO_PROCESS = 5", and matches every
            // task link to this number.
            tacheInfoProces = (dsTache1.TACHE_INFO_PROCESSRow[])_oPlanning.dsTache.TACHE_INFO_PROCESS.Select(_oPlanning.dsTache.TACHE_INFO_PROCESS.NUM_INFO_PROCESSColumn.ColumnName + " = " + Enregistrement.NUM_INFO_PROCESS.ToString(), "", DataViewRowState.CurrentRows);
            for (int i = 0; i < tacheInfoProces.Length; i++)
            {
                dsTache1.TACHE_INFO_PROCESSRow l_row = tacheInfoProces[i];
                if (l_row != null && l_row.RowState != DataRowState.Deleted && l_row.RowState != DataRowState.Detached)
                {
                    // on appelle l'enregistrement uniquement pour mettre à jour la colonne avec le nouveau type
                    l_row.set_DONNEE_PARAM(p_NumZone, string.Empty);
                }
            }
        }


        public List<string> getlisteRessourcesActives()
        {
            // recherche des ressources pour les sauvegarder
            List<string> l_liste = new List<string>();
            string l_strFiltre = string.Empty;
            AddFiltreEgale(_oPlanning.dsRessource.RESSOURCE_INFO_PROCESS.NUM_INFO_PROCESSColumn, ref l_strFiltre, Numero, false);

            // Every resource link to this number is fetched, visible or not. Codes are then kept
            // once each, in first-seen order.
            var arrRi = (dsRessource0.RESSOURCE_INFO_PROCESSRow[])_oPlanning.dsRessource.RESSOURCE_INFO_PROCESS.Select(l_strFiltre, "", DataViewRowState.CurrentRows);
            foreach (dsRessource0.RESSOURCE_INFO_PROCESSRow l_row in arrRi)
            {
                if (!l_liste.Contains(l_row.COD_RESSOURCE))
                {
                    l_liste.Add(l_row.COD_RESSOURCE);
                }
            }
            return l_liste;
        }

        /// <summary>
        /// Collects every usage of this number into one newline-separated message and does not
        /// block anything itself. It returns an empty string when nothing is loaded or nothing uses
        /// the number. It checks visible resource links, then setup-time rules, then cadence rules.
        /// </summary>
        public string Controle_Suppression_Non_bloquant()
        {

            string strMsgErreur = ""; // message regroupant toutes les erreurs
            string strFiltreRessource = string.Empty;
            string strZP = "ZCP";

            string strCode = "", strNum = "", strStatut = "";
            string strZoneParam;

            // The zone key is the prefix plus the number, so number 5 gives "ZCP5". This key is
            // compared with the data-type columns of the activity-resource rows. The row is read
            // before the load check below, so a row must be present.
            strZoneParam = strZP + Enregistrement.NUM_INFO_PROCESS.ToString();
            // Activity code, then resource code, used as the sort order of the selects.
            strStatut = _oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.COD_ACTIVITEColumn.ColumnName + "," + _oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.COD_RESSOURCEColumn.ColumnName;


            dsActiviteRessource0.ACTIVITE_RESSOURCERow[] tabTmp;
            dsRessource0.RESSOURCE_INFO_PROCESSRow[] tabInfoProcessRessource;

            if (!_blnCharger)
            {
                return string.Empty;
            }

            AddFiltreEgale(_oPlanning.dsRessource.RESSOURCE_INFO_PROCESS.NUM_INFO_PROCESSColumn, ref strFiltreRessource, Enregistrement.NUM_INFO_PROCESS, false);
            AddFiltreEgale(_oPlanning.dsRessource.RESSOURCE_INFO_PROCESS.FLAG_INFO_PROCESS_VISIBLEColumn, ref strFiltreRessource, bool.TrueString, false);
            tabInfoProcessRessource = (dsRessource0.RESSOURCE_INFO_PROCESSRow[])_oPlanning.dsRessource.RESSOURCE_INFO_PROCESS.Select(strFiltreRessource, "", DataViewRowState.CurrentRows);
            foreach (dsRessource0.RESSOURCE_INFO_PROCESSRow row1 in tabInfoProcessRessource)
            {
                strCode = _oPlanning.dsRessource.RESSOURCE.GetLibelle(row1.COD_RESSOURCE);
                StringTools.ConcatNewLine(ref strMsgErreur, _oBag.Local.GetText(Asy.Id_Res, "_#1545", "L'information process est utilisée sur la machine '%1'", strCode));
            }

            // Messages si l'information de process est utilisée pour décrire les commandes sur machine à impact sur ce temps'
            strFiltreRessource = string.Empty;

            // Setup rules with imposition type "2" are matched on the first data column only.
            AddFiltreEgale(_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.TYPE_DATA_REGLAGE_1Column, ref strFiltreRessource, strZoneParam, false);
            AddFiltreEgale(_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.TYPE_IMPOSITION_DUREE_REGLAGEColumn, ref strFiltreRessource, "2", false);

            tabTmp = (dsActiviteRessource0.ACTIVITE_RESSOURCERow[])_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.Select(strFiltreRessource, strStatut, DataViewRowState.CurrentRows);
            foreach (dsActiviteRessource0.ACTIVITE_RESSOURCERow row1 in tabTmp)
            {
                strCode = _oPlanning.dsRessource.RESSOURCE.GetLibelle(row1.COD_RESSOURCE);
                strNum = _oPlanning.dsActivite.ACTIVITE.GetLibActivite(row1.COD_ACTIVITE);
                StringTools.ConcatNewLine(ref strMsgErreur, _oBag.Local.GetText(Asy.Id_Res, "_#1546", "L'information process est utilisée pour le calcul du temps de réglage : opération '%1' sur machine '%2'", strNum, strCode));
            }

            strFiltreRessource = string.Empty;
            AddFiltreEgale(_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.TYPE_DATA_REGLAGE_1Column, ref strFiltreRessource, strZoneParam, false);
            AddFiltreEgale(_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.TYPE_DATA_REGLAGE_2Column, ref strFiltreRessource, strZoneParam, true);
            // The two data-column clauses are parenthesised before the imposition clause is
            // appended, so they form one term.
            strFiltreRessource = "(" + strFiltreRessource + ")";
            AddFiltreEgale(_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.TYPE_IMPOSITION_DUREE_REGLAGEColumn, ref strFiltreRessource, "3", false);

            tabTmp = (dsActiviteRessource0.ACTIVITE_RESSOURCERow[])_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.Select(strFiltreRessource, strStatut, DataViewRowState.CurrentRows);
            foreach (dsActiviteRessource0.ACTIVITE_RESSOURCERow row1 in tabTmp)
            {
                strCode = _oPlanning.dsRessource.RESSOURCE.GetLibelle(row1.COD_RESSOURCE);
                strNum = _oPlanning.dsActivite.ACTIVITE.GetLibActivite(row1.COD_ACTIVITE);
                StringTools.ConcatNewLine(ref strMsgErreur, _oBag.Local.GetText(Asy.Id_Res, "_#1546", "L'information process est utilisée pour le calcul du temps de réglage : opération '%1' sur machine '%2'", strNum, strCode));
            }

            strFiltreRessource = string.Empty;
            // Cadence rules use the passage columns with the same "2" and "3" split as the setup
            // rules.
            AddFiltreEgale(_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.TYPE_DATA_PASSAGE_1Column, ref strFiltreRessource, strZoneParam, false);
            AddFiltreEgale(_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.TYPE_IMPOSITION_CADENCEColumn, ref strFiltreRessource, "2", false);

            tabTmp = (dsActiviteRessource0.ACTIVITE_RESSOURCERow[])_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.Select(strFiltreRessource, strStatut, DataViewRowState.CurrentRows);
            foreach (dsActiviteRessource0.ACTIVITE_RESSOURCERow row1 in tabTmp)
            {
                strCode = _oPlanning.dsRessource.RESSOURCE.GetLibelle(row1.COD_RESSOURCE);
                strNum = _oPlanning.dsActivite.ACTIVITE.GetLibActivite(row1.COD_ACTIVITE);
                StringTools.ConcatNewLine(ref strMsgErreur, _oBag.Local.GetText(Asy.Id_Res, "_#1547", "L'information process est utilisée pour le calcul de cadence : opération '%1' sur machine '%2'", strNum, strCode));
            }

            strFiltreRessource = string.Empty;
            AddFiltreEgale(_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.TYPE_DATA_PASSAGE_1Column, ref strFiltreRessource, strZoneParam, false);
            AddFiltreEgale(_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.TYPE_DATA_PASSAGE_2Column, ref strFiltreRessource, strZoneParam, true);
            strFiltreRessource = "(" + strFiltreRessource + ")";
            AddFiltreEgale(_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.TYPE_IMPOSITION_CADENCEColumn, ref strFiltreRessource, "3", false);

            // This select passes no sort order, unlike the three before it.
            tabTmp = (dsActiviteRessource0.ACTIVITE_RESSOURCERow[])_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.Select(strFiltreRessource, "", DataViewRowState.CurrentRows);
            foreach (dsActiviteRessource0.ACTIVITE_RESSOURCERow row1 in tabTmp)
            {
                strCode = _oPlanning.dsRessource.RESSOURCE.GetLibelle(row1.COD_RESSOURCE);
                strNum = _oPlanning.dsActivite.ACTIVITE.GetLibActivite(row1.COD_ACTIVITE);
                StringTools.ConcatNewLine(ref strMsgErreur, _oBag.Local.GetText(Asy.Id_Res, "_#1547", "L'information process est utilisée pour le calcul de cadence : opération '%1' sur machine '%2'", strNum, strCode));
            }

            return strMsgErreur;
        }

        private bool f_Controle_Existe_Aucune_Info_Ressource(int p_Numero_Donnee)
        {
            string strFiltre = string.Empty;
            // Searches only while a delete is pending, and otherwise passes. The message names
            // resources in service mode and machines otherwise.
            if (_blnSupprimer)
            {
                AddFiltreEgale(_oPlanning.dsRessource.RESSOURCE_INFO_PROCESS.NUM_INFO_PROCESSColumn, ref strFiltre, p_Numero_Donnee, false);
                if (((dsRessource0.RESSOURCE_INFO_PROCESSRow[])_oPlanning.dsRessource.RESSOURCE_INFO_PROCESS.Select(strFiltre, "", DataViewRowState.CurrentRows)).Length != 0)
                {
                    if (_oPlanning.Mode_Service)
                    {
                        _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1385", "Le numéro d'information process '%1' est utilisé dans la configuration des ressources", Enregistrement.NUM_INFO_PROCESS.ToString());
                    }
                    else
                    {
                        _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1386", "Le numéro d'information process '%1' est utilisé dans la configuration des machines", Enregistrement.NUM_INFO_PROCESS.ToString());
                    }
                    f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    return false;
                }
            }

            return true;
        }

        /// <summary>
        /// Unlike the check above, it always runs and counts only visible resource links.
        /// </summary>
        private bool f_Controle_Existe_Aucune_Info_Ressource_Active(int p_Numero_Donnee)
        {
            string strFiltre = string.Empty;
            AddFiltreEgale(_oPlanning.dsRessource.RESSOURCE_INFO_PROCESS.NUM_INFO_PROCESSColumn, ref strFiltre, p_Numero_Donnee, false);
            AddFiltreEgale(_oPlanning.dsRessource.RESSOURCE_INFO_PROCESS.FLAG_INFO_PROCESS_VISIBLEColumn, ref strFiltre, bool.TrueString, false);
            if (((dsRessource0.RESSOURCE_INFO_PROCESSRow[])_oPlanning.dsRessource.RESSOURCE_INFO_PROCESS.Select(strFiltre, "", DataViewRowState.CurrentRows)).Length != 0)
            {
                if (_oPlanning.Mode_Service)
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1385", "Le numéro d'information process '%1' est utilisé dans la configuration des ressources", Enregistrement.NUM_INFO_PROCESS.ToString());
                }
                else
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1386", "Le numéro d'information process '%1' est utilisé dans la configuration des machines", Enregistrement.NUM_INFO_PROCESS.ToString());
                }
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
                return false;
            }

            return true;
        }

        private bool f_Controle_Existe_Aucune_Info_Tache(int p_Numero_Donnee)
        {
            // Any task link to the number fails the check, and no message is shown.
            string strFiltre = string.Empty;
            AddFiltreEgale(_oPlanning.dsTache.TACHE_INFO_PROCESS.NUM_INFO_PROCESSColumn, ref strFiltre, p_Numero_Donnee, false);
            if (((dsTache1.TACHE_INFO_PROCESSRow[])_oPlanning.dsTache.TACHE_INFO_PROCESS.Select(strFiltre, "", DataViewRowState.CurrentRows)).Length != 0)
            {
                return false;
            }

            return true;
        }

        private bool f_Controle_Unicite_Numero_Donnee(int p_NumDonnee)
        {
            string strFilter = string.Empty;

            AddFiltreEgale(_oPlanning.dsConfigInfoProcess.CONFIG_INFO_PROCESS.NUM_INFO_PROCESSColumn, ref strFilter, p_NumDonnee, false);
            // True when no current row has the number. A saved row finds itself, which is why
            // IsProcessIdValid skips this search for the origin number.
            return ((dsConfigInfoProcess.CONFIG_INFO_PROCESSRow[])_oPlanning.dsConfigInfoProcess.CONFIG_INFO_PROCESS.Select(strFilter, "", DataViewRowState.CurrentRows)).Length == 0;
        }
        private bool f_SupprimerEnregistrement()
        {
            // Linked resource rows and task information are removed first, while Enregistrement
            // still gives the number.
            f_Supprimer_Ressource_Info_Process();
            f_Supprimer_Tache_Info_Process();
            // Activity-resource configuration tied to this number is removed. A true result asks
            // for a planning refresh through Actualise_Planning.
            if (claAppGestionActiviteRessource.Supprime_Configuration(_oBag, _oPlanning, eTypeSourceActiviteRessource.Information_Process, Enregistrement.NUM_INFO_PROCESS))
            {
                _blnActualisePlanning = true;
            }

            // Every task is then reloaded and saved so it reflects the removed links.
            f_Actualise_Taches();
            _blnCharger = false;
            _blnNouveau = false;
            _blnModifier = false;
            _blnEdition = false;
            // Numero reads the row, so the key removal must come before _rowDetail is cleared.
            _oPlanning.Collection_Config_IP.Remove(Numero);
            _rowDetail.Delete();
            _rowDetail = null;

            return true;
        }
        private void f_Supprimer_Ressource_Info_Process()
        {
            dsRessource0.RESSOURCE_INFO_PROCESSRow[] tab;

            // Selects every resource link row for this number through a text filter and deletes
            // each one.
            tab = (dsRessource0.RESSOURCE_INFO_PROCESSRow[])_oPlanning.dsRessource.RESSOURCE_INFO_PROCESS.Select(_oPlanning.dsRessource.RESSOURCE_INFO_PROCESS.NUM_INFO_PROCESSColumn.ColumnName + " = " + Enregistrement.NUM_INFO_PROCESS.ToString(), "", DataViewRowState.CurrentRows);
            for (int i = 0; i < tab.Length; i++)
            {
                tab[i].Delete();
            }
        }
        private void f_Supprimer_Tache_Info_Process()
        {
            foreach (claAppGestionTache l_claTache in _oPlanning.Collection_Taches.Values)
            {
                // Only tasks holding information for this number are touched. The information is
                // deleted, the formula and passage time are recomputed, and the setup time is
                // recalculated with 0. Each task is saved only if its own Valider passes.
                claAppGestionTacheInformationProcess l_claInformationTache = l_claTache.InformationsProcess.get_Information(Enregistrement.NUM_INFO_PROCESS);
                if (l_claInformationTache != null)
                {
                    l_claInformationTache.Supprimer();
                    //actualise temps passage/réglage automatique = 0
                    l_claTache.Actualise_Formule_Calcul();
                    l_claTache.Calcul_Temps_Passage_Automatique();
                    l_claTache.Calcul_Temps_Reglage_Automatique(0L);
                    int l_intCodeRetour = -1;
                    if (l_claTache.Valider(ref l_intCodeRetour))
                    {
                        l_claTache.EnregistrerFull(true, true);
                    }
                }
            }
        }
        private void f_Actualise_Taches()
        {
            // Reloads resources for every task in the collection, not only the affected ones. A
            // task is saved only when it validates.
            foreach (claAppGestionTache l_claTache in _oPlanning.Collection_Taches.Values)
            {
                l_claTache.Recharger_Ressource(false);
                int l_intCodeRetour = -1;
                if (l_claTache.Valider(ref l_intCodeRetour))
                {
                    l_claTache.EnregistrerFull(true, true);
                }
            }
        }
        /// <summary>
        /// retourne true si le type de param existe pour les infos process
        /// </summary>
        public static bool Existe_ZP(ClaAppPlanning p_oPlanning, int p_intType_Param)
        {
            // Adds one clause per TYPE_PARAM_1 to TYPE_PARAM_10 column with the same type value.
            // It returns true when any current row matches the combined filter.
            string l_strFiltre = string.Empty;
            AddFiltreEgale(p_oPlanning.dsConfigInfoProcess.CONFIG_INFO_PROCESS.TYPE_PARAM_1Column, ref l_strFiltre, p_intType_Param, true);
            AddFiltreEgale(p_oPlanning.dsConfigInfoProcess.CONFIG_INFO_PROCESS.TYPE_PARAM_2Column, ref l_strFiltre, p_intType_Param, true);
            AddFiltreEgale(p_oPlanning.dsConfigInfoProcess.CONFIG_INFO_PROCESS.TYPE_PARAM_3Column, ref l_strFiltre, p_intType_Param, true);
            AddFiltreEgale(p_oPlanning.dsConfigInfoProcess.CONFIG_INFO_PROCESS.TYPE_PARAM_4Column, ref l_strFiltre, p_intType_Param, true);
            AddFiltreEgale(p_oPlanning.dsConfigInfoProcess.CONFIG_INFO_PROCESS.TYPE_PARAM_5Column, ref l_strFiltre, p_intType_Param, true);
            AddFiltreEgale(p_oPlanning.dsConfigInfoProcess.CONFIG_INFO_PROCESS.TYPE_PARAM_6Column, ref l_strFiltre, p_intType_Param, true);
            AddFiltreEgale(p_oPlanning.dsConfigInfoProcess.CONFIG_INFO_PROCESS.TYPE_PARAM_7Column, ref l_strFiltre, p_intType_Param, true);
            AddFiltreEgale(p_oPlanning.dsConfigInfoProcess.CONFIG_INFO_PROCESS.TYPE_PARAM_8Column, ref l_strFiltre, p_intType_Param, true);
            AddFiltreEgale(p_oPlanning.dsConfigInfoProcess.CONFIG_INFO_PROCESS.TYPE_PARAM_9Column, ref l_strFiltre, p_intType_Param, true);
            AddFiltreEgale(p_oPlanning.dsConfigInfoProcess.CONFIG_INFO_PROCESS.TYPE_PARAM_10Column, ref l_strFiltre, p_intType_Param, true);
            return ((dsConfigInfoProcess.CONFIG_INFO_PROCESSRow[])p_oPlanning.dsConfigInfoProcess.CONFIG_INFO_PROCESS.Select(l_strFiltre, "", DataViewRowState.CurrentRows)).Length > 0;
        }

        /// <summary>
        /// retourne true si le type de param existe pour les infos process
        /// </summary>
        public static bool Existe_ZP_Donnee_Reference(ClaAppPlanning p_oPlanning, int p_Num_Info_Process)
        {
            // Offsets the number by 100 before the search, so process 7 looks for type value 107
            // in the parameter columns.
            return Existe_ZP(p_oPlanning, 100 + p_Num_Info_Process);
        }
    }
}
