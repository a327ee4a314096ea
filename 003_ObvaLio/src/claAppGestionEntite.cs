/*
 * Wraps one entity record (a row of the ENTITE table in the planning's dsEntite, identified by
 * level number NUM_ENTITE and code COD_ENTITE) with load, create, duplicate, validate, save,
 * delete and purge operations built on the shared state of claAppGestionRoot. Instances are
 * normally obtained through Factory, which caches them in the planning's Collection_Entites under
 * the key "level/code". Each entity carries up to nine link slots (a linked entity code plus a
 * copied label) and ten configurable parameters whose types come from the entity configuration
 * held in _oclaConfigEntite. The expected order of calls is Charger or Ajouter, then edits through
 * the setters (which raise _blnModifier), then Valider (which sets _blnValide) and finally
 * Enregistrer, which refuses to save unless validation succeeded. When a saved existing entity has
 * changed links, Enregistrer pushes those links down to the dependent entities of later levels
 * that reference it.
 */
#pragma warning disable IDE1006 // Naming Styles
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;

using CalreVo.Kernel;

using ObvaLio.AppLayer;

using Drawing = System.Drawing;
using Windows = System.Windows.Forms;

#pragma warning restore IDE1006 // Naming Styles

namespace ObvaLio
{
    /// <summary>
    /// Relies on the base fields _rowDetail, _blnCharger, _blnEdition, _blnNouveau, _blnValide,
    /// _blnModifier and _strMessage, which every operation below reads or resets, so their values
    /// describe the currently loaded row.
    /// </summary>
    public class claAppGestionEntite : claAppGestionRoot
    {
        /// <summary>
        /// Level number of the loaded entity. It is -1 after the main constructor and after
        /// DechargerInt, and Controle_Unicite treats -1 as "nothing loaded".
        /// f_Positionne_Entite_Liees starts its scan of dependent levels just above this value.
        /// </summary>
        private int _intNumEntite;

        /// <summary>
        /// Configuration of the entity's level. It gives the parameter types and labels and the
        /// active link slots. The constructor creates a read-only instance, and Ajouter and Charger
        /// replace it through the out parameter of claAppGestionConfigEntite.Factory.
        /// </summary>
        private claAppGestionConfigEntite _oclaConfigEntite;

        /// <summary>
        /// One flag per link slot, indexed directly by slot number (1 to 9; index 0 is never set).
        /// set_Liaison raises a flag when it changes a slot, and f_Positionne_Entite_Liees reads
        /// the flags to know which slots to copy to dependent entities.
        /// </summary>
        private bool[] _tabblnModif_Liaison;
        /// <summary>
        /// Initializes none of the fields: _intNumEntite stays 0, the configuration stays null and
        /// the link flag array is not created.
        /// </summary>
        public claAppGestionEntite() { }

        /// <summary>
        /// Either argument may be null. Without a planning, _dtSource is left unset, and without a
        /// bag, the title is left unset. All other defaults are set regardless.
        /// </summary>
        public claAppGestionEntite(claBag p_oBag, ClaAppPlanning p_oPlanning) : base(p_oBag, p_oPlanning)
        {
            if (_oPlanning != null)
            {
                _dtSource = _oPlanning.dsEntite.ENTITE;
            }
            // COULEUR
            _strNomChampCouleur = "COULEUR";

            if (_oBag != null)
            {
                _strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#0308", "Contrôle de gestion des entités");
            }

            // Default sort is by entity code, matching the ordering used by GetListe.
            _strTriDefaut = "COD_ENTITE";
            // -1 marks "no entity loaded" until Charger or Ajouter stores the real level.
            _intNumEntite = -1;

            _oclaConfigEntite = new claAppGestionConfigEntite(p_oBag, p_oPlanning);
            // Kept read-only until Charger or Ajouter loads the configuration matching the
            // entity's level.
            _oclaConfigEntite.Lecture_Seule = true;

            _tabblnModif_Liaison = new bool[10];
            for (int i = 0; i <= 9; i++)
            {
                _tabblnModif_Liaison[i] = false;
            }
        }

        /// <summary>
        /// Returns the cached instance for the key "level/code" when present. For example, level 2
        /// and code "ABC" use the key "2/ABC". Otherwise it creates and loads a new one, caches it
        /// and, if p_blnEnregistre is true, validates and saves it. On a failed load, it returns
        /// false, but the out parameter still holds the new unloaded instance rather than null.
        /// </summary>
        static public bool Factory(ClaAppPlanning p_oPlanning, int p_intNumEntite, string p_strCode, out claAppGestionEntite p_claEntite, bool p_blnEnregistre = true)
        {
            p_claEntite = (claAppGestionEntite)p_oPlanning.Collection_Entites[p_intNumEntite + "/" + p_strCode];
            // When the lookup yields null, the entity is not cached yet and has to be loaded from
            // the dataset.
            if (p_claEntite == null)
            {
                claBag oBag = p_oPlanning.Bag;
                p_claEntite = new claAppGestionEntite(oBag, p_oPlanning);
                if (p_claEntite.Charger(p_intNumEntite, p_strCode))
                {
                    try
                    {
                        // A failing Add is swallowed, so the freshly loaded instance is still
                        // returned even if the key could not be cached.
                        p_oPlanning.Collection_Entites.Add(p_intNumEntite + "/" + p_strCode, p_claEntite);
                    }
                    catch { }
                    if (p_blnEnregistre)
                    {
                        int numCodeRetour = -1;
                        // The return code and result of Valider are not inspected here.
                        // Enregistrer itself refuses to save when _blnValide is false.
                        p_claEntite.Valider(ref numCodeRetour);
                        p_claEntite.Enregistrer();
                    }
                    return true;
                }
                else
                    return false;
            }
            else
            {
                // For an already cached, loaded instance, EndEdit commits whatever proposed values
                // its row holds before the instance is handed back to the caller.
                if (p_claEntite.EstCharger)
                    p_claEntite.Enregistrement.EndEdit();
                return true;
            }
        }

        public ClaAppPlanning Planning
        {
            get { return _oPlanning; }
        }

        /// <summary>
        /// Typed view of the base _rowDetail. It is null when nothing is loaded, and then every
        /// property that reads it throws.
        /// </summary>
        public dsEntite.ENTITERow Enregistrement
        {
            get { return (dsEntite.ENTITERow)_rowDetail; }
        }

        public claAppGestionConfigEntite getConfiguration()
        {
            return _oclaConfigEntite;
        }

        public string get_Code_Entite_Liee(int p_intNum_Liaison)
        {
            return Enregistrement.get_COD_ENTITE_LIEE(p_intNum_Liaison);
        }

        /// <summary>
        /// null and empty string are treated as equal, so clearing an already empty slot does not
        /// mark the entity modified. Unlike set_Liaison, this neither checks that the linked entity
        /// exists nor raises the slot's link flag, so the change is not propagated to dependent
        /// entities.
        /// </summary>
        public void set_Code_Entite_Liee(int p_intNum_Liaison, string value)
        {
            if ((Enregistrement.get_COD_ENTITE_LIEE(p_intNum_Liaison) ?? "") != (value ?? ""))
            {
                Enregistrement.set_COD_ENTITE_LIEE(p_intNum_Liaison, value);
                _blnModifier = true;
            }
        }

        /// <summary>
        /// Slots 1 to 9 map to the columns SUP_LIB_ENTITE_1 to SUP_LIB_ENTITE_9. Any other number
        /// yields an empty string.
        /// </summary>
        public string get_Sup_Lib_Entite_Liee(int p_intNum_Liaison)
        {

            switch (p_intNum_Liaison)
            {
                case 1:
                    {
                        return Enregistrement.SUP_LIB_ENTITE_1;
                    }

                case 2:
                    {
                        return Enregistrement.SUP_LIB_ENTITE_2;
                    }

                case 3:
                    {
                        return Enregistrement.SUP_LIB_ENTITE_3;
                    }

                case 4:
                    {
                        return Enregistrement.SUP_LIB_ENTITE_4;
                    }

                case 5:
                    {
                        return Enregistrement.SUP_LIB_ENTITE_5;
                    }

                case 6:
                    {
                        return Enregistrement.SUP_LIB_ENTITE_6;
                    }

                case 7:
                    {
                        return Enregistrement.SUP_LIB_ENTITE_7;
                    }

                case 8:
                    {
                        return Enregistrement.SUP_LIB_ENTITE_8;
                    }

                case 9:
                    {
                        return Enregistrement.SUP_LIB_ENTITE_9;
                    }

                default:
                    {
                        return string.Empty;
                    }
            }
        }

        /// <summary>
        /// Numbers outside 1 to 9 are ignored without error, and no slot assignment marks the
        /// entity modified.
        /// </summary>
        public void set_Sup_Lib_Entite_Liee(int p_intNum_Liaison, string value)
        {
            switch (p_intNum_Liaison)
            {
                case 1:
                    {
                        Enregistrement.SUP_LIB_ENTITE_1 = value;
                        break;
                    }

                case 2:
                    {
                        Enregistrement.SUP_LIB_ENTITE_2 = value;
                        break;
                    }

                case 3:
                    {
                        Enregistrement.SUP_LIB_ENTITE_3 = value;
                        break;
                    }

                case 4:
                    {
                        Enregistrement.SUP_LIB_ENTITE_4 = value;
                        break;
                    }

                case 5:
                    {
                        Enregistrement.SUP_LIB_ENTITE_5 = value;
                        break;
                    }

                case 6:
                    {
                        Enregistrement.SUP_LIB_ENTITE_6 = value;
                        break;
                    }

                case 7:
                    {
                        Enregistrement.SUP_LIB_ENTITE_7 = value;
                        break;
                    }

                case 8:
                    {
                        Enregistrement.SUP_LIB_ENTITE_8 = value;
                        break;
                    }

                case 9:
                    {
                        Enregistrement.SUP_LIB_ENTITE_9 = value;
                        break;
                    }
            }
        }

        /// <summary>
        /// The slot number doubles as the level of the linked entity, so slot 3 is looked up as an
        /// entity of level 3. Factory is called without saving. If the code is unknown, the result
        /// is an unloaded instance, which callers can detect through EstCharger.
        /// </summary>
        public claAppGestionEntite get_Entite_Liee(int p_intNum_Liaison)
        {
            claAppGestionEntite claGestionEntiteLiee = null;

            Factory(_oPlanning, p_intNum_Liaison, get_Code_Entite_Liee(p_intNum_Liaison), out claGestionEntiteLiee, false);
            return claGestionEntiteLiee;
        }

        /// <summary>
        /// Parameter numbers outside 1 to 10 give an empty string. The raw TYPE_PARAM value of the
        /// configuration decides how the value is produced: computed by a function, or converted
        /// from the stored string.
        /// </summary>
        public object get_Parametre(int p_intNumParam)
        {
            if (p_intNumParam < 1 || p_intNumParam > 10)
            {
                return string.Empty;
            }

            // claTypeParamComplexe splits the configured type into a function number and a zone
            // type, which the next test reads.
            var typeParam = new claTypeParamComplexe(ConfigEntite.Enregistrement.get_TYPE_PARAM(p_intNumParam));

            // A programmable zone with a function number is not read from the row. The planning's
            // Compilateur runs that function with this entity and a value built from an empty
            // string as arguments, and its result is returned.
            if (typeParam.NumFonction > 0 && typeParam.TypeZone == eNumTypeZone.Donnee_Programmable)
            {
                object[] tabParams = { this, claDataZoneParametrable.GetData((eNumTypeZone)ConfigEntite.Enregistrement.get_TYPE_PARAM(p_intNumParam), "", false) };
                return _oPlanning.Compilateur.ExecuteMethode(typeParam.NumFonction, tabParams);
            }
            else
            {
                Enregistrement.get_DONNEE_PARAM(p_intNumParam);

                // For every other type, the string stored in DONNEE_PARAM_n is converted through
                // claDataZoneParametrable according to the configured type.
                return claDataZoneParametrable.GetData((eNumTypeZone)ConfigEntite.Enregistrement.get_TYPE_PARAM(p_intNumParam), Enregistrement.get_DONNEE_PARAM(p_intNumParam), false);
            }
        }

        /// <summary>
        /// Numbers outside 1 to 10 are ignored. The value is first turned into its stored string
        /// form according to the configured type. The row is written, and the entity marked
        /// modified, only when that string differs from the stored one, with null counted as empty.
        /// </summary>
        public void set_Parametre(int p_intNumParam, object value)
        {
            if (p_intNumParam < 1 || p_intNumParam > 10)
            {
                return;
            }

            var stringValue = claDataZoneParametrable.SetData((eNumTypeZone)ConfigEntite.Enregistrement.get_TYPE_PARAM(p_intNumParam), value);
            Enregistrement.get_DONNEE_PARAM(p_intNumParam);
            if ((Enregistrement.get_DONNEE_PARAM(p_intNumParam) ?? "") != (stringValue ?? ""))
            {
                if (value != null)
                {
                    // The 200-character test is made on value.ToString(), not on the converted
                    // string, and only shows a warning before the converted string is stored.
                    if (value.ToString().Length > 200)
                    {
                        f_Message_Court(_oBag.Local.GetText(Asy.Id_Res, "_#1613", "La valeur de la zone configurable %1 excède la longeur maximale de %2 caractères.%/Elle sera tronquée.", p_intNumParam.ToString(), 200.ToString()), _oBag.Local.GetText(Asy.Id_Res, "_#1345", "Attention"), Windows.MessageBoxButtons.OK, Windows.MessageBoxIcon.Warning);
                    }
                }
                Enregistrement.set_DONNEE_PARAM(p_intNumParam, stringValue);
                _blnModifier = true;
            }
        }

        /// <summary>
        /// Falls back to Texte while no entity is loaded or no configuration is present, so callers
        /// always get a usable type.
        /// </summary>
        public eNumTypeZone get_Type_Parametre(int p_intNumParam)
        {
            if (EstCharger && _oclaConfigEntite is object)
            {
                return _oclaConfigEntite.get_Type_Parametre(p_intNumParam);
            }
            else
            {
                return eNumTypeZone.Texte;
            }
        }

        /// <summary>
        /// Empty label while nothing is loaded or no configuration is present.
        /// </summary>
        public string get_Libelle_Parametre(int p_intNumParam)
        {
            if (EstCharger && _oclaConfigEntite is object)
            {
                return _oclaConfigEntite.get_Libelle_Parametre(p_intNumParam);
            }
            else
            {
                return string.Empty;
            }
        }


        /// <summary>
        ///  Libellé de l'entité
        /// </summary>
        public string Libelle
        {
            // Reads the label straight from the row, so it throws if no entity is loaded.
            get
            {
                return Enregistrement.LIB_ENTITE;
            }

            // Null and empty count as equal, and only a real change sets _blnModifier.
            set
            {
                if ((Enregistrement.LIB_ENTITE ?? "") != (value ?? ""))
                {
                    Enregistrement.LIB_ENTITE = value;
                    _blnModifier = true;
                }
            }
        }


        /// <summary>
        ///  Code de l'entité
        /// </summary>
        public string Code
        {
            // Ajouter stores the code upper-cased, and Valider may rewrite it through
            // claAppDonnee.Controler_Code, so the value read here can differ from the one
            // originally supplied.
            get
            {
                return Enregistrement.COD_ENTITE;
            }

            set
            {
                if ((Enregistrement.COD_ENTITE ?? "") != (value ?? ""))
                {
                    Enregistrement.COD_ENTITE = value;
                    _blnModifier = true;
                }
            }
        }


        /// <summary>
        ///  Numéro de l'entité
        /// </summary>
        public short Numero
        {
            get
            {
                return Enregistrement.NUM_ENTITE;
            }

            // Changing the level number does not update _intNumEntite or the Collection_Entites
            // key.
            set
            {
                if (Enregistrement.NUM_ENTITE != value)
                {
                    Enregistrement.NUM_ENTITE = value;
                    _blnModifier = true;
                }
            }
        }


        /// <summary>
        ///  Retourne la configuration liées à l'entité courante
        /// </summary>
        public claAppGestionConfigEntite ConfigEntite
        {
            get
            {
                return _oclaConfigEntite;
            }
        }

        /// <summary>
        /// Changes one link slot, expected in the range 1 to 9 because of the flag array and the
        /// SUP_LIB columns. It returns false when the slot is inactive in the configuration or the
        /// code is not a known entity of that level. It returns true when the slot is unchanged,
        /// set or cleared.
        /// </summary>
        public bool set_Liaison(int p_intNum_Zone, string p_strCode)
        {
            bool blnSetLiaison = false;
            claAppGestionEntite claGestionEntiteLiee = null;

            if (_oclaConfigEntite.get_Liaison_Active(p_intNum_Zone))
            {
                // Comparing with null as empty means an unchanged code is reported as success
                // without touching the row or the flags.
                if ((Enregistrement.get_COD_ENTITE_LIEE(p_intNum_Zone) ?? "") != (p_strCode ?? ""))
                {
                    if (p_strCode.Trim().Length > 0)
                    {
                        // The new code must resolve to an entity of level p_intNum_Zone. For
                        // example, zone 3 with code "X" looks up the cache key "3/X" and loads it
                        // if needed, without saving it.
                        if (Factory(_oPlanning, p_intNum_Zone, p_strCode, out claGestionEntiteLiee, false))
                        {
                            Enregistrement.set_COD_ENTITE_LIEE(p_intNum_Zone, p_strCode);
                            // The label of the linked entity is copied into the matching
                            // SUP_LIB_ENTITE_n column through the row indexer, keeping the code
                            // and the displayed label in step.
                            Enregistrement["SUP_LIB_ENTITE_" + p_intNum_Zone] = claGestionEntiteLiee.Libelle;
                            // Raising the flag is what makes Enregistrer push this slot down to
                            // dependent entities.
                            _tabblnModif_Liaison[p_intNum_Zone] = true;
                            blnSetLiaison = true;
                        }
                    }
                    else
                    {
                        // A blank or whitespace code clears both the code and the label and still
                        // counts as a change to propagate.
                        Enregistrement.set_COD_ENTITE_LIEE(p_intNum_Zone, string.Empty);
                        Enregistrement["SUP_LIB_ENTITE_" + p_intNum_Zone] = string.Empty;
                        _tabblnModif_Liaison[p_intNum_Zone] = true;
                        blnSetLiaison = true;
                    }
                }
                else
                {
                    // Pas de changements
                    blnSetLiaison = true;
                }
            }
            return blnSetLiaison;
        }
        /// <summary>
        /// Restricts the default filter to the given level before delegating to the inherited
        /// overload. The filter remains set afterwards.
        /// </summary>
        public bool Action_Gestion_Couleur(int p_intNumEntite, eTypeActionCouleur p_Action)
        {
            this._strFiltreDefaut = "NUM_ENTITE = " + p_intNumEntite;
            return this.Action_Gestion_Couleur(p_Action);
        }

        /// <summary>
        /// Pushes changed link slots to every entity of a later level that references this one. For
        /// example, with this entity at level 2, levels 3 to 9 are scanned. Each dependent entity
        /// is loaded through Factory, receives every flagged slot through set_Liaison, and is
        /// validated and, if valid, saved. Because that save runs this same method on the dependent
        /// entity, the change cascades further down.
        /// </summary>
        private bool f_Positionne_Entite_Liees()
        {
            claAppGestionEntite claGestionEntiteFille = null;
            bool blnModifEntiteLiee = false;

            // Nothing is propagated unless at least one slot was changed through set_Liaison.
            foreach (bool blnModifLiaison in _tabblnModif_Liaison)
            {
                if (blnModifLiaison)
                {
                    blnModifEntiteLiee = true;
                    break;
                }
            }
            if (blnModifEntiteLiee)
            {
                for (int intNumEntite = _intNumEntite + 1, loopTo = 9; intNumEntite <= loopTo; intNumEntite++)
                {
                    foreach (DataRow dr in f_GetEntites_Filles(intNumEntite))
                    {
                        if (dr is object)
                        {
                            // Factory is asked not to save, so the dependent entity is written
                            // only after all flagged slots have been copied and it passes Valider.
                            if (Factory(_oPlanning, intNumEntite, dr["COD_ENTITE"].ToString(), out claGestionEntiteFille, false))
                            {
                                for (int intIdxLiaison = 1, loopTo1 = 9; intIdxLiaison <= loopTo1; intIdxLiaison++)
                                {
                                    if (_tabblnModif_Liaison[intIdxLiaison])
                                    {
                                        // A dependent entity that refuses a slot, for example
                                        // because that slot is inactive in its own configuration,
                                        // stops the whole propagation with false. Dependent
                                        // entities processed earlier remain saved, and Enregistrer
                                        // does not inspect this result.
                                        if (!claGestionEntiteFille.set_Liaison(intIdxLiaison, get_Code_Entite_Liee(intIdxLiaison)))
                                        {
                                            claGestionEntiteFille.Decharger();
                                            return false;
                                        }
                                    }
                                }
                                int intCodeRetour = -1;
                                // A dependent entity that fails validation is left unsaved, but
                                // the loop continues with the next one.
                                if (claGestionEntiteFille.Valider(ref intCodeRetour))
                                {
                                    claGestionEntiteFille.Enregistrer();
                                }
                                // Decharger as overridden in this class only returns true, so the
                                // dependent instance stays loaded and in the cache.
                                claGestionEntiteFille.Decharger();
                            }
                        }
                    }
                }
            }
            return true;
        }

        /// <summary>
        /// Selects the rows of level p_NumEntite whose link column, derived from COD_ENTITE_LIEE_1
        /// with Replace_Format_LastInt and this entity's own level, holds this entity's code. The
        /// code is quoted through SqlTools.PrepareString before being placed in the filter.
        /// </summary>
        private DataRow[] f_GetEntites_Filles(int p_NumEntite)
        {
            string strNomChampEntiteLiee;

            strNomChampEntiteLiee = _oPlanning.dsEntite.ENTITE.COD_ENTITE_LIEE_1Column.ColumnName.Replace_Format_LastInt(_intNumEntite.ToString());
            return _oPlanning.dsEntite.ENTITE.Select(_oPlanning.dsEntite.ENTITE.NUM_ENTITEColumn.ColumnName + " = " + p_NumEntite + " AND " + strNomChampEntiteLiee + " = " + SqlTools.PrepareString(Code));
        }

        /// <summary>
        ///  Ajoute une nouvelle entité
        /// </summary>
        /// <param name="p_intNumEntite">Numéro de l'entité</param>
        /// <param name="p_strCodeEntite">Code de l'entité</param>
        public bool Ajouter(int p_intNumEntite, string p_strCodeEntite)
        {
            try
            {
                // Chargement de la config
                if (!claAppGestionConfigEntite.Factory(_oPlanning, p_intNumEntite, out _oclaConfigEntite, false))
                {
                    throw new Exception("Internal Error : Unable to load the configuration for Entity " + p_intNumEntite);
                }
                // Restricts the default filter to this level, as Charger does.
                _strFiltreDefaut = _oPlanning.dsEntite.ENTITE.NUM_ENTITEColumn.ColumnName + " = " + p_intNumEntite;
                _rowDetail = _oPlanning.dsEntite.ENTITE.InitNewRow(p_intNumEntite, p_strCodeEntite);
                _blnEdition = true;
                Enregistrement.COD_ENTITE = p_strCodeEntite.ToUpper();

                // on attribue une couleur si nécessaire
                bool[] tabbAttributionAutoCouleur = (bool[])_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Attribution_Couleur, eCleSysRegistre_AttibutionCouleur.Couleur_Auto_Entite);
                // The registry array holds one automatic-colour flag per level starting at index
                // 0, so level 3 reads element 2. A level beyond the array, or a false flag, gets
                // white.
                if (tabbAttributionAutoCouleur.Length >= p_intNumEntite)
                {
                    if (tabbAttributionAutoCouleur[p_intNumEntite - 1] == true)
                    {
                        Enregistrement.COULEUR = Get_Prochaine_Couleur();
                    }
                    else
                    {
                        Enregistrement.COULEUR = Drawing.Color.White.ToArgb();
                    }
                }
                else
                {
                    Enregistrement.COULEUR = Drawing.Color.White.ToArgb();
                }




                // Valeurs par défaut
                for (int i = 1; i <= 10; i++)
                {
                    // Each of the ten parameters receives the default for its configured type
                    // through set_Parametre. This requires _oclaConfigEntite and the new row to be
                    // in place already.
                    set_Parametre(i, claDataZoneParametrable.GetDataDefaut(this._oclaConfigEntite.get_Type_Parametre(i), "", false));
                }
                // The level is stored only now. The steps above rely on the configuration rather
                // than this field.
                _intNumEntite = p_intNumEntite;
                _blnValide = false;
                _blnCharger = true;
                _blnNouveau = true;

                f_SauvegardeData();
            }
            catch (Exception e)
            {
                f_Message_Objet_Non_Creer();
                _strMessage = e.Message;
                return false;
            }
            return true;
        }

        /// <summary>
        /// Creation needs a level number, so this overload always refuses. Callers must use the
        /// two-argument form.
        /// </summary>
        public override bool Ajouter(string p_strCodeEntite)
        {
            return false;
        }

        /// <summary>
        ///  Charge une entité à partir de son code
        /// </summary>
        public bool Charger(int p_intNumEntite, string p_strCodeEntite)
        {
            try
            {
                // Chargement de la config
                if (!claAppGestionConfigEntite.Factory(_oPlanning, p_intNumEntite, out _oclaConfigEntite, false))
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0283", "L'entité %1 n'est pas configurée", p_strCodeEntite);
                    _blnCharger = false;
                    return false;
                }
                _strFiltreDefaut = "NUM_ENTITE = " + p_intNumEntite;
                // The level is cast to short to match the type of the NUM_ENTITE key column.
                _rowDetail = _oPlanning.dsEntite.ENTITE.FindByNUM_ENTITECOD_ENTITE((short)p_intNumEntite, p_strCodeEntite);
                if (Enregistrement == null)
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0309", "L'entité %1 n'existe pas", p_strCodeEntite);
                    f_Message_Court(Windows.MessageBoxButtons.OK, Windows.MessageBoxIcon.Error);
                    _blnCharger = false;
                    return false;
                }
                _blnCharger = true;
                _blnValide = false;
                _intNumEntite = p_intNumEntite;
                // A row that already has a proposed version is already in edit mode, so this
                // instance opens no second edit and treats itself as not editing, which makes
                // Enregistrer a no-op for it.
                if (!_blnLectureSeule && !_rowDetail.HasVersion(DataRowVersion.Proposed))
                {
                    _rowDetail.BeginEdit();
                    _blnEdition = true;
                }
                else
                {
                    _blnEdition = false;
                }
                _blnNouveau = false;
                _blnModifier = false;
                f_SauvegardeData();
            }
            catch
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0310", "Erreur lors du chargement de l'entité %1.", p_strCodeEntite);
                f_Message_Court(Windows.MessageBoxButtons.OK, Windows.MessageBoxIcon.Error);
                _blnCharger = false;
                return false;
            }

            return true;
        }

        /// <summary>
        /// Loading needs a level number as well as a code, so this overload always refuses.
        /// </summary>
        public override bool Charger(object p_strCodeEntite)
        {
            return false;
        }

        /// <summary>
        /// The code is only checked for a new entity, and existing ones always pass. With no level
        /// loaded the check fails outright. A row found with the same level and code counts as a
        /// duplicate unless it is this entity's own row. Only the first match is compared.
        /// </summary>
        public override bool Controle_Unicite(string p_Code, string p_Libelle)
        {
            string strFiltreUnicite;
            claAppGestionConfigEntite claConfigEntite = null;

            strFiltreUnicite = string.Empty;
            if (_intNumEntite == -1)
            {
                return false;
            }

            // Vérification que le code est bien unique si on est en création
            if (_blnNouveau)
            {
                if (claAppGestionConfigEntite.Factory(_oPlanning, _intNumEntite, out claConfigEntite, false))
                {
                    AddFiltreEgale(_oPlanning.dsEntite.ENTITE.COD_ENTITEColumn, ref strFiltreUnicite, p_Code);
                    AddFiltreEgale(_oPlanning.dsEntite.ENTITE.NUM_ENTITEColumn, ref strFiltreUnicite, _intNumEntite);
                    var drsUnicite = _oPlanning.dsEntite.ENTITE.Select(strFiltreUnicite);
                    // The comparison against Enregistrement matters when the new row has already
                    // been added to the table, where it would otherwise match itself.
                    if (drsUnicite.Length != 0 && drsUnicite[0] != Enregistrement)
                    {
                        _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0311", "Le code de l'entité '%1' n'est pas unique.", claConfigEntite.Enregistrement.LABEL_ENTITE + " - " + p_Code);
                        f_Message_Court(Windows.MessageBoxButtons.OK, Windows.MessageBoxIcon.Error);
                        return false;
                    }
                }
                else
                {
                    _strMessage = "Internal error : Unable to load the configuration of entity " + _intNumEntite;
                    f_Message_Court(Windows.MessageBoxButtons.OK, Windows.MessageBoxIcon.Error);
                    return false;
                }
                claConfigEntite.Decharger();
            }
            return true;
        }

        /// <summary>
        /// Both Decharger overrides only return true and leave the loaded state untouched.
        /// DechargerInt is the method that actually releases the row.
        /// </summary>
        public override bool Decharger(bool p_blnForce)
        {
            return true;
        }

        public override bool Decharger()
        {
            return true;
        }

        /// <summary>
        /// If the row is in edit mode with changes, the user is asked whether to discard them.
        /// Answering No returns false and keeps everything loaded. Otherwise the edit is cancelled
        /// and all the loading flags are reset, with _intNumEntite back to -1.
        /// </summary>
        public bool DechargerInt()
        {
            if (Enregistrement is object && _blnEdition)
            {
                if (f_ControleDataModifiees())
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0312", "L'entité a été modifiée, désirez-vous annuler les modifications en cours ?");
                    if (f_Message_Court(Windows.MessageBoxButtons.YesNo, Windows.MessageBoxIcon.Question) == Windows.DialogResult.Yes)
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
                    // Even with no detected changes, the open edit is cancelled so the row is not
                    // left in edit mode.
                    Enregistrement.CancelEdit();
                }
            }
            _intNumEntite = -1;
            _rowDetail = null;
            _blnCharger = false;
            _blnValide = false;
            _blnEdition = false;
            _blnModifier = false;

            return true;
        }

        /// <summary>
        ///  Duplique l'entité courante, la nouvelle entité est chargée à la suite de l'opération
        /// </summary>
        public bool Dupliquer(int p_intNumEntite, string p_strCodeEntite)
        {
            string strCode;
            string strLibelle;

            // The level is stored before the lookup so it is already set even if the method
            // returns early.
            _intNumEntite = p_intNumEntite;
            dsEntite.ENTITERow rowEntiteDupliquee = _oPlanning.dsEntite.ENTITE.FindByNUM_ENTITECOD_ENTITE((short)p_intNumEntite, p_strCodeEntite);
            if (rowEntiteDupliquee == null)
            {
                return false;
            }
            // récupération des valeurs initiales
            strCode = rowEntiteDupliquee.COD_ENTITE;
            strLibelle = rowEntiteDupliquee.LIB_ENTITE;
            // Dupliquer_Code works on the code and label by reference, and the values it leaves
            // are the ones used for the new entity.
            if (!Dupliquer_Code(ref strCode, ref strLibelle))
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0306", "Erreur lors de la duplication");
                f_Message_Court(Windows.MessageBoxButtons.OK, Windows.MessageBoxIcon.Error);
                return false;
            }

            // Création
            if (!Ajouter(p_intNumEntite, strCode))
            {
                return false;
            }

            // récupération des valeurs 
            _strCodeDupliquer = rowEntiteDupliquee.COD_ENTITE;
            // The copied values below are written straight into the row, bypassing set_Parametre
            // and the other setters, so they neither raise _blnModifier nor show the length
            // warning.
            Enregistrement.LIB_ENTITE = strLibelle;

            // Liaison
            for (int i = 1; i <= 9; i++)
            {
                Enregistrement.set_COD_ENTITE_LIEE(i, rowEntiteDupliquee.get_COD_ENTITE_LIEE(i));
            }

            // Paramètres
            for (int intIndex = 1; intIndex <= 10; intIndex++)
            {
                Enregistrement.set_DONNEE_PARAM(intIndex, rowEntiteDupliquee.get_DONNEE_PARAM(intIndex));
            }

            if (!rowEntiteDupliquee.IsMEMO_ENTITENull())
            {
                Enregistrement.MEMO_ENTITE = rowEntiteDupliquee.MEMO_ENTITE;
            }
            Enregistrement.SUP_LIB_ENTITE_1 = rowEntiteDupliquee.SUP_LIB_ENTITE_1;
            Enregistrement.SUP_LIB_ENTITE_2 = rowEntiteDupliquee.SUP_LIB_ENTITE_2;
            Enregistrement.SUP_LIB_ENTITE_3 = rowEntiteDupliquee.SUP_LIB_ENTITE_3;
            Enregistrement.SUP_LIB_ENTITE_4 = rowEntiteDupliquee.SUP_LIB_ENTITE_4;
            Enregistrement.SUP_LIB_ENTITE_5 = rowEntiteDupliquee.SUP_LIB_ENTITE_5;
            Enregistrement.SUP_LIB_ENTITE_6 = rowEntiteDupliquee.SUP_LIB_ENTITE_6;
            Enregistrement.SUP_LIB_ENTITE_7 = rowEntiteDupliquee.SUP_LIB_ENTITE_7;
            Enregistrement.SUP_LIB_ENTITE_8 = rowEntiteDupliquee.SUP_LIB_ENTITE_8;
            Enregistrement.SUP_LIB_ENTITE_9 = rowEntiteDupliquee.SUP_LIB_ENTITE_9;

            // Overwrites the colour chosen by Ajouter, so the copy keeps the source's colour.
            Enregistrement.COULEUR = rowEntiteDupliquee.COULEUR;

            f_SauvegardeData();

            return true;
        }

        public override bool Dupliquer(object p_Code)
        {
            return true;
        }

        /// <summary>
        /// Requires a prior successful Valider. An instance that is not editing, such as a
        /// read-only one, returns true without writing anything. A new row is added to the table
        /// and cached under "level/code". An existing one instead propagates its changed links. The
        /// edit is then reopened so the instance stays editable.
        /// </summary>
        public override bool Enregistrer()
        {
            if (!_blnValide)
            {
                f_Message_Objet_Non_Valider();
                return false;
            }

            if (!_blnEdition)
            {
                return true;
            }

            try
            {
                // EndEdit commits the proposed values before the row is added or links are
                // propagated.
                Enregistrement.EndEdit();
                if (_blnNouveau)
                {
                    // The row may already be in the table, for example after an earlier failed
                    // attempt. It is only added while it is still detached.
                    if (Enregistrement.RowState == DataRowState.Detached)
                    {
                        _oPlanning.dsEntite.ENTITE.AddENTITERow(Enregistrement);
                    }
                    // Adding to the cache can throw if the key is already present. The catch below
                    // then reports a save failure after EndEdit has already run.
                    _oPlanning.Collection_Entites.Add(Numero + "/" + Code, this);
                    _blnNouveau = false;
                }
                else
                {
                    // Positionne les entités liées
                    f_Positionne_Entite_Liees();
                }
                // Reopening the edit keeps the row editable for later changes.
                Enregistrement.BeginEdit();
                _blnModifier = false;
            }
            catch
            {
                f_Message_Objet_Non_Enregistrer("");
                return false;
            }
            f_SauvegardeData();
            return true;
        }

        /// <summary>
        /// Refuses when not in edit mode, when any task's COD_ENTITE_n column (n being this
        /// entity's level) holds this code, or when any entity references it in link slot n. It
        /// then asks for confirmation before removing it from the cache and deleting the row.
        /// </summary>
        public override bool Supprimer()
        {
            string strFiltre;

            if (!_blnEdition)
            {
                return false;
            }

            // Teste si on peut supprimer l'entité, c'est à dire qu'elle n'est pas utilisée par ailleurs
            strFiltre = string.Empty;
            AddFiltreEgale(_oPlanning.dsTache.TACHE.Columns["COD_ENTITE_" + Enregistrement.NUM_ENTITE], ref strFiltre, Enregistrement.COD_ENTITE);
            if (_oPlanning.dsTache.TACHE.Select(strFiltre).Length != 0)
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0021", "Impossible de supprimer l'entité '%1', car elle est associée à une ou plusieurs tâches.", Enregistrement.COD_ENTITE);
                return false;
            }

            // Link columns exist only for slots 1 to 9, so entities of level 10 or more skip the
            // dependent-entity check.
            if (Enregistrement.NUM_ENTITE < 10)
            {
                strFiltre = string.Empty;
                AddFiltreEgale(_oPlanning.dsEntite.ENTITE.Columns["COD_ENTITE_LIEE_" + Enregistrement.NUM_ENTITE], ref strFiltre, Enregistrement.COD_ENTITE);
                if (_oPlanning.dsEntite.ENTITE.Select(strFiltre).Length != 0)
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0313", "Impossible de supprimer l'entité '%1', car elle est associée à une ou plusieurs entités dépendantes.", Enregistrement.COD_ENTITE);
                    return false;
                }
            }

            // Demande de confirmation
            _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0314", "Etes-vous sûr de vouloir supprimer l'entité '%1' ?", Enregistrement.COD_ENTITE + " - " + Enregistrement.LIB_ENTITE);
            if (f_Message_Court(Windows.MessageBoxButtons.YesNo, Windows.MessageBoxIcon.Question) == Windows.DialogResult.No)
            {
                // Refusing the confirmation clears the message so callers do not show it as an
                // error.
                _strMessage = string.Empty;
                return false;
            }

            _oPlanning.Collection_Entites.Remove(Numero + "/" + Code);
            Enregistrement.Delete();
            // Decharger as overridden in this class only returns true.
            Decharger();

            return true;
        }

        /// <summary>
        /// Checks, in this order: the entity is loaded, the code is not empty, the code is accepted
        /// (and possibly reformatted) by claAppDonnee.Controler_Code, the label is not empty, the
        /// code is unique for a new entity, and every filled active link slot below this entity's
        /// level names an existing entity. Only full success sets _blnValide.
        /// </summary>
        public override bool Valider(ref int p_intCodeRetour)
        {

            // local clas pour formattage
            bool localControler_Code()
            {
                // The code is passed by reference so Controler_Code can reformat it, and the
                // formatted value is written back to the row. Validation can therefore change the
                // stored code.
                string formattedValue = Enregistrement.COD_ENTITE;
                var returnValue = claAppDonnee.Controler_Code(ref formattedValue);
                Enregistrement.COD_ENTITE = formattedValue;
                return returnValue;
            }

            if (!_blnCharger || Enregistrement is null)
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1647", "La classe n'est pas chargée");
                _blnValide = false;
                return false;
            }

            // Pas de code
            if (Enregistrement.COD_ENTITE.Trim().Length == 0)
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0315", "Le %1 doit être renseigné.", _oclaConfigEntite.Enregistrement.LABEL_COD_ENTITE);
                return false;
            }

            // Code
            if (!localControler_Code())
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0219", "Le code n'est pas conforme.");
                return false;
            }

            // Libelle
            if (Enregistrement.LIB_ENTITE.Trim().Length == 0)
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0315", "Le %1 doit être renseigné.", _oclaConfigEntite.Enregistrement.LABEL_LIB_ENTITE);
                return false;
            }

            // Unicité code + Contrôle en création
            if (!Controle_Unicite(Enregistrement.COD_ENTITE, Enregistrement.LIB_ENTITE))
            {
                _blnValide = false;
                return false;
            }

            // Existance liaisons
            for (int i = 1; i <= Enregistrement.NUM_ENTITE - 1; i++)
            {
                // Only slots numbered below this entity's own level are checked, each against an
                // entity of the level equal to the slot number. For example, a level 4 entity
                // checks slots 1 to 3.
                if (_oclaConfigEntite.get_Liaison_Active(i))
                {
                    if (Enregistrement.get_COD_ENTITE_LIEE(i).Trim().Length > 0)
                    {
                        // Teste logique
                        if (_oPlanning.dsEntite.ENTITE.FindByNUM_ENTITECOD_ENTITE((short)i, Enregistrement.get_COD_ENTITE_LIEE(i)) is null)
                        {
                            _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0316", "Le code de l'entité liée %1 n'est pas connu.", i.ToString());
                            return false;
                        }
                    }
                }
            }

            _blnValide = true;
            return true;
        }

        /// <summary>
        /// Does not delete the entity. It clears its code from link slot n (n being its level) on
        /// every entity referencing it, after the same usage checks as Supprimer. It returns a list
        /// mapping the level to a purge count. The list is empty when not editing, when a task
        /// still uses the code, or when no filter could be built.
        /// </summary>
        public SortedList<int, int> Purger()
        {
            claAppGestionEntite claEntite = new claAppGestionEntite(_oBag, _oPlanning);
            string strFiltre;

            SortedList<int, int> tabParametres = new SortedList<int, int>();
            var tabPills = new SortedList<int, int>();

            if (!_blnEdition)
            {
                return tabParametres;
            }

            // Teste si on peut supprimer l'entité, c'est à dire qu'elle n'est pas utilisée par ailleurs
            strFiltre = string.Empty;
            AddFiltreEgale(_oPlanning.dsTache.TACHE.Columns["COD_ENTITE_" + Enregistrement.NUM_ENTITE], ref strFiltre, Enregistrement.COD_ENTITE);
            if (_oPlanning.dsTache.TACHE.Select(strFiltre).Length != 0)
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0317", "Impossible de purger l'Entité '%1', car elle est associée à une ou plusieurs tâches.", Enregistrement.COD_ENTITE);
                return tabParametres;
            }
            strFiltre = string.Empty;
            AddFiltreEgale(_oPlanning.dsEntite.ENTITE.Columns["COD_ENTITE_LIEE_" + Enregistrement.NUM_ENTITE], ref strFiltre, Enregistrement.COD_ENTITE);

            if (strFiltre.Trim().Length == 0)
            {
                return tabParametres;
            }

            // The dependent rows are edited directly, without going through their cached
            // instances.
            foreach (dsEntite.ENTITERow drEntiteLiee in _oPlanning.dsEntite.ENTITE.Select(strFiltre))
            {
                // Rows already deleted or detached are skipped, since editing them would fail.
                if (drEntiteLiee.RowState != DataRowState.Deleted && drEntiteLiee.RowState != DataRowState.Detached)
                {
                    drEntiteLiee.BeginEdit();
                    drEntiteLiee.set_COD_ENTITE_LIEE(Enregistrement.NUM_ENTITE, string.Empty);
                    drEntiteLiee.EndEdit();
                }
            }

            // Comptage Liaisons
            // Si déjà connu selon ce paramètre, on incrémente le nombre de purgées
            if (tabParametres.ContainsKey(Enregistrement.NUM_ENTITE))
            {
                // The list is created empty on each call, so this branch is never taken and the
                // result always holds the single entry (level, 1).
                tabParametres[Enregistrement.NUM_ENTITE] += 1;
            }
            else
            {
                // Sinon, on ajoute le compte premier
                tabParametres.Add(Enregistrement.NUM_ENTITE, 1);
            }

            return tabParametres;
        }

        /// <summary>
        /// Uses "code - label" for a loaded entity and a fixed text otherwise, so it is safe to
        /// call before loading.
        /// </summary>
        public override string ToString()
        {

            if (EstCharger)
            {
                return Code + " - " + Libelle;
            }
            else
            {
                return "Entité non chargée";
            }
        }

        /// <summary>
        /// Builds read-only, freshly loaded instances, not the cached ones, for one level. It
        /// returns either every entity of that level sorted by code, or, with
        /// p_blnUniqementSurTache, only the codes used in the level's task column, optionally
        /// restricted by the given start and end dates. An instance is added even when its Charger
        /// fails.
        /// </summary>
        static public List<claAppGestionEntite> GetListe(claBag p_obag, ref ClaAppPlanning p_oPlanning, int p_intNumEntite, bool p_blnUniqementSurTache, DateTime? p_dteDebut = null, DateTime? p_dteFin = null)
        {
            List<claAppGestionEntite> listEntite = new List<claAppGestionEntite>();
            string strFiltreTache = string.Empty;
            string strFiltre = string.Empty;
            string strCodeEntite = string.Empty;

            if (p_blnUniqementSurTache)
            {
                // Task column for this level, derived from COD_ENTITE_1 with
                // Replace_Format_LastInt.
                strCodeEntite = p_oPlanning.dsTache.TACHE.COD_ENTITE_1Column.ColumnName.Replace_Format_LastInt(p_intNumEntite.ToString());
                // On ne renvoi que les entités associées à des tâches 
                strFiltreTache = strCodeEntite + " <> ''";
                // The start date bounds the task end date and the end date bounds the task start
                // date, each through the inherited filter helpers.
                if (p_dteDebut != null)
                {
                    AddFiltreInferieur(p_oPlanning.dsTache.TACHE.DATE_FIN_TACHEColumn, ref strFiltreTache, p_dteDebut);
                }

                if (p_dteFin != null)
                {
                    AddFiltreSuperieur(p_oPlanning.dsTache.TACHE.DATE_DEBUT_TACHEColumn, ref strFiltreTache, p_dteFin);
                }

                // On tri pour ajouter l'entité une seul fois
                foreach (dsTache.TACHERow drTache in p_oPlanning.dsTache.TACHE.Select(strFiltreTache, strCodeEntite))
                {
                    // Tasks are sorted by the code column, so equal codes are adjacent. strFiltre
                    // holds the last code added, and for example the task codes A, A, B yield the
                    // entities A and B only once each. Empty codes are excluded by the filter, so
                    // the first task always differs from the initial empty value.
                    string strCodeEntiteTache = drTache[strCodeEntite].ToString();
                    if (strFiltre != strCodeEntiteTache)
                    {
                        claAppGestionEntite claEntite = new claAppGestionEntite(p_obag, p_oPlanning);
                        claEntite.Lecture_Seule = true;
                        claEntite.Charger(p_intNumEntite, strCodeEntiteTache);
                        listEntite.Add(claEntite);
                        strFiltre = strCodeEntiteTache;
                    }
                }
            }
            else
            {
                // strFiltreTache is reused here as the entity filter for the level.
                AddFiltreEgale(p_oPlanning.dsEntite.ENTITE.NUM_ENTITEColumn, ref strFiltreTache, p_intNumEntite);
                foreach (dsEntite.ENTITERow drEntite in p_oPlanning.dsEntite.ENTITE.Select(strFiltreTache, p_oPlanning.dsEntite.ENTITE.COD_ENTITEColumn.ColumnName))
                {
                    claAppGestionEntite claEntite = new claAppGestionEntite(p_obag, p_oPlanning);
                    claEntite.Lecture_Seule = true;
                    claEntite.Charger(p_intNumEntite, drEntite.COD_ENTITE);
                    listEntite.Add(claEntite);
                }
            }

            return listEntite;
        }

        /// <summary>
        /// For parameter column n, finds every level whose configuration gives TYPE_PARAM_n the
        /// requested type. It then checks whether any entity of such a level stores the given code
        /// in DONNEE_PARAM_n, stopping at the first hit.
        /// </summary>
        static public bool Existe_Donnee_ZP_1_Colonne(ClaAppPlanning p_oPlanning, int p_intNumColonne, int p_intType_Param, string p_strCode_Param)
        {
            string strNomChampTypeParam = p_oPlanning.dsConfigEntite.CONFIG_ENTITE.TYPE_PARAM_1Column.ColumnName.Replace_Format_LastInt(p_intNumColonne.ToString());
            string strNomChampDonneeParam = p_oPlanning.dsEntite.ENTITE.DONNEE_PARAM_1Column.ColumnName.Replace_Format_LastInt(p_intNumColonne.ToString());

            // Sélection des configurations qui utilisent le type de paramètre
            foreach (dsConfigEntite.CONFIG_ENTITERow drConf in p_oPlanning.dsConfigEntite.CONFIG_ENTITE.Select(strNomChampTypeParam + " = " + p_intType_Param))
            {
                // Pour toutes les entités utilisant la config trouvée, on teste si les zones paramétrables ont été valorisé avec le code passé en paramètre de la fonction
                if (p_oPlanning.dsEntite.ENTITE.Select(p_oPlanning.dsEntite.ENTITE.NUM_ENTITEColumn.ColumnName + " = " + drConf.NUM_ENTITE + " AND " + strNomChampDonneeParam + " = " + SqlTools.PrepareString(p_strCode_Param)).Length != 0)
                {
                    return true;
                }
            }

            return false;
        }

        /// <summary>
        /// Tries parameter columns 1 to 10 in turn and stops at the first column that uses the
        /// code.
        /// </summary>
        static public bool Existe_Donnee_ZP(ClaAppPlanning p_oPlanning, int p_intType_Param, string p_strCode_Param)
        {
            for (int i = 1, loopTo = 10; i <= loopTo; i++)
            {
                if (Existe_Donnee_ZP_1_Colonne(p_oPlanning, i, p_intType_Param, p_strCode_Param))
                {
                    return true;
                }
            }
            return false;
        }


        /// <summary>
        /// Teste si un des types de données (zones paramétrables) a été attribué à une entité 
        /// </summary>
        static public bool Existe_Donnee_ZP_Donnee_Reference(ClaAppPlanning p_oPlanning, int p_Num_Donnee_Ref, string p_strCode_Param)
        {
            // Reference data types are numbered by adding 100 to the reference number, so
            // reference 3 is searched as parameter type 103.
            int p_type_param = 100 + p_Num_Donnee_Ref;
            return Existe_Donnee_ZP(p_oPlanning, p_type_param, p_strCode_Param);
        }
    }
}
