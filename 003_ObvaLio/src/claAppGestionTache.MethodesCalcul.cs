/*
 * Computes scheduling figures for one task and keeps its place in the real route and on its
 * resource up to date. The route helpers search and insert nodes in _oListeGammeReelle.
 * f_Determine_Position_Ressource stores neighbour ids that Position_Sur_Ressource reads later, so
 * it must run first. Planned setup and pass durations come from the activity-resource couple, its
 * lookup tables, the active calculation methods and the operative quantity and rate. They are
 * written into Enregistrement and then passed through the Calcul_Temps_*_Actualise chain to the
 * total. Quantity and progress helpers convert between DEGRE_AVANCEMENT and the realised
 * quantities kept on the same record.
 */
using System;
using System.Linq;
using System.Linq.Expressions;
using System.Collections.Generic;
using System.Windows.Forms;
using CalreVo.Controls;
using CalreVo.Data;
using ClosedXML.Excel;
using ObvaLio.AppLayer;
using static ObvaLio.AppLayer.ClaAppPlanning;

namespace ObvaLio
{
    public partial class claAppGestionTache : claAppGestionRoot, IDisposable
    {
        /// <summary>
        /// Scans _oListeGammeReelle in order, comparing lngIdentifiant, and returns the first
        /// match. It returns null when no node has that id and also when the list has not been
        /// created.
        /// </summary>
        private sNoeudReel f_getNoeudGammeReelle(long p_Id) 
        {
            if (_oListeGammeReelle != null)
            {
                foreach (sNoeudReel oNoeud in _oListeGammeReelle)
                {
                    if (oNoeud.lngIdentifiant == p_Id)
                        return oNoeud;
                }
            }
            return null;
        }

        /// <summary>
        /// Adds p_Noeud to _oListeGammeReelle at most once per identifier, next to a node it is
        /// linked to. The first list position i that holds one of its Entrant nodes gives index i,
        /// so the new node goes in front of that entry. A Sortant match at the same i overrides
        /// this with i + 1, which places it behind. Example with list A(10), B(20), C(30): Entrant
        /// {B} inserts at 1, giving A, N, B, C. Sortant {A} also gives 1. Sortant {C} gives 3,
        /// which equals Count, so N is appended. The list must already exist, because Find is
        /// called on it directly.
        /// </summary>
        private void f_addNoeudGammeRelle(sNoeudReel p_Noeud)
        {

            // -1 means append at the end; any other value is an insert position.
            int intIndexNoeud = -1;
            long lngIdNoeud = p_Noeud.lngIdentifiant;
            // A node whose identifier is already in the list is ignored, so adding the same id
            // twice leaves a single entry.
            if (_oListeGammeReelle.Find(x => x.lngIdentifiant == lngIdNoeud) == null)
            {
                for (int i = 0; i <= _oListeGammeReelle.Count - 1; i++)
                {
                    // Cherche un noeud entrant
                    foreach (sNoeudReel oNoeudEntrant in p_Noeud.Entrant)
                    {
                        if (_oListeGammeReelle[i].lngIdentifiant == oNoeudEntrant.lngIdentifiant)
                        {
                            intIndexNoeud = i;
                            // Only the first incoming match at this position counts, and the
                            // Sortant loop below still runs for the same i and can replace it.
                            break;
                        }
                    }

                    // Cherche le premier noeud sortant
                    foreach (sNoeudReel oNoeudSortant in p_Noeud.Sortant)
                    {
                        if (_oListeGammeReelle[i].lngIdentifiant == oNoeudSortant.lngIdentifiant)
                        {
                            // Insert right after the successor found at position i.
                            intIndexNoeud = (i + 1);
                            // Insérer à la fin de la liste
                            if (_oListeGammeReelle.Count == intIndexNoeud)
                            {
                                // Resetting to -1 also lets the outer loop continue, but i is
                                // already the last index, so the loop ends and the node is
                                // appended.
                                intIndexNoeud = -1;
                            }
                            break;
                        }
                    }

                    // Stop at the first position that produced an index; matches further down the
                    // list are never considered.
                    if (intIndexNoeud != -1)
                        break;
                }

                // When no linked node was found, or the list is empty, the node goes at the end.
                if (intIndexNoeud == -1)
                    _oListeGammeReelle.Add(p_Noeud);
                else
                    _oListeGammeReelle.Insert(intIndexNoeud, p_Noeud);
            }
        }
        
        /// <summary>
        /// Reports through two out flags what the real route contains. p_blnAPlanifier is set when
        /// at least one node's task has A_Planifier; p_blnPlanifier is set when at least one node's
        /// task does not. An empty route leaves both false. Example: tasks flagged true then false
        /// set both flags by the second node, and the scan stops there.
        /// </summary>
        public void Gamme_A_Planifier(out Boolean p_blnAPlanifier, out Boolean p_blnPlanifier)
        {
      //       ! ATTENTION:
			   //La tâche en cours (celle qui est en modification) n'est pas incluse dans cette liste (voir setBagSession
			   //qui retire la tâche de la liste puis la rajoute une fois la tâche modifiée)
            p_blnAPlanifier = false;
            p_blnPlanifier = false;



            // The route is loaded on first use; later calls reuse the cached GammeReel.
            if (this.GammeReel == null)
                this.Recherche_Gamme_Reelle();

            foreach (sNoeudReel oNoeud in GammeReel)
            {
                if (oNoeud.Tache.A_Planifier)
                    p_blnAPlanifier = true;
                else
                    p_blnPlanifier = true;

                // Once both flags are true nothing more can change, so the remaining nodes are
                // skipped.
                if (p_blnAPlanifier && p_blnPlanifier)
                    return;
            }
        }

        /// <summary>
        /// Stores the identifiers of the tasks before and after this one on the resource in
        /// _idTachePrecedente and _idTacheSuivante. A neighbour that is absent or not loaded
        /// (EstCharger false) is recorded as -1. Only the identifiers are kept, and both neighbour
        /// objects are unloaded at the end.
        /// </summary>
        private void f_Determine_Position_Ressource()
        {
            claAppGestionTache oclaTachePrecedente = this.GetTachePrecedente();
            claAppGestionTache oclaTacheSuivante = this.GetTacheSuivante();

            // Reset before the check so that a value from an earlier call does not survive when
            // there is no previous task now.
            _idTachePrecedente = -1;
            if (oclaTachePrecedente != null)
            {
                if (oclaTachePrecedente.EstCharger == true)
                {
                    _idTachePrecedente = oclaTachePrecedente.Identifiant;
                }
                else
                {
                    _idTachePrecedente = -1;
                }
            }

            _idTacheSuivante = -1;
            if (oclaTacheSuivante != null)
            {
                if (oclaTacheSuivante.EstCharger == true)
                {
                    _idTacheSuivante = oclaTacheSuivante.Identifiant;
                }
                else
                {
                    _idTacheSuivante = -1;
                }
            }

            // Unloading comes only after both ids have been copied, because nothing else is read
            // from the neighbours.
            if (oclaTachePrecedente != null)
                oclaTachePrecedente.Decharger();

            if (oclaTacheSuivante != null)
                oclaTacheSuivante.Decharger();
        }

        /// <summary>
        /// Encodes where the task sits among its neighbours, using the ids stored by
        /// f_Determine_Position_Ressource: -1 means alone, 0 means first (no previous), 1 means
        /// last (no next) and 2 means between two tasks. Example: previous -1 and next 57 gives 0;
        /// previous 12 and next 57 gives 2.
        /// </summary>
        public int Position_Sur_Ressource()
        {
            if (_idTachePrecedente == -1 && _idTacheSuivante == -1)
                return -1;

            if (_idTachePrecedente == -1)
                return 0;

            if (_idTacheSuivante == -1)
                return 1;

            return 2;
        }

        /// <summary>
        /// Returns the zero-based index of this task in _oListeGamme, matching lngIdentifiant
        /// against Identifiant. It returns -1 when the list is null or does not contain the task.
        /// The third node of the route yields 2.
        /// </summary>
        public int Position_Sur_Gamme()
        {
            // Il a stocké dans le bag
            if (_oListeGamme != null)
            {
                for (int i = 0; i <= _oListeGamme.Count - 1; i++)
                {
                    if (_oListeGamme[i].lngIdentifiant == this.Identifiant)
                        return i;
                }
            }
            return -1;
        }



  #region " Free "
        /// <summary>
        /// Body of the dispose pattern. The disposedValue guard makes repeated calls do nothing.
        /// With disposing true, the task is unloaded along with its activity, resource, resource
        /// group, marker collection and every technical-element entry, and then the references are
        /// dropped. _oclaGestionElementTechnique is enumerated without a null check, so it must
        /// exist when this runs with disposing true. disposedValue is set even when disposing is
        /// false.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (!disposedValue)
            {
                if (disposing)
                {
                    this.Decharger();

                    // Each related object is unloaded only when its reference is set.
                    if (_oclaGestionActivite != null) _oclaGestionActivite.Decharger();
                    if (_oclaGestionRessource != null) _oclaGestionRessource.Decharger();
                    if (_oclaGestionGroupeRessource != null) _oclaGestionGroupeRessource.Decharger();
                    if (_oColGestionMarqueurs != null) _oColGestionMarqueurs.Decharger();

                    foreach (claAppGestionTacheElementTechnique oTachElement in _oclaGestionElementTechnique.Values)
                    {
                        oTachElement.Decharger();
                    }

                    _oclaGestionActivite = null;
                    _oclaGestionRessource = null;
                    _oclaGestionGroupeRessource = null;
                    _oColGestionMarqueurs = null;
                    // The dictionary is emptied before the field is cleared, so any other holder
                    // of the same dictionary instance also sees it empty.
                    _oclaGestionElementTechnique.Clear();
                    _oclaGestionElementTechnique = null;
                }
            }
            disposedValue = true;
        }

        // Ce code a été ajouté par Visual Basic pour correctement implémenter le modèle pouvant être supprimé.
        public void Dispose()
        {
            // Ne modifiez pas ce code. Placez le code de nettoyage dans Dispose(ByVal disposing As Boolean).
            Dispose(true);
            // No finalizer run is needed once cleanup has been done explicitly.
            GC.SuppressFinalize(this);
        }

  #endregion
        #region " Paramétrage des activités "

        /// <summary>
        /// Resolves the value behind a configured source. getTypeSource turns the code and number
        /// into a source kind plus NumSource and NumZoneParam. The switch then reads from the
        /// matching place: the technical element, a process information's parameter zone, the
        /// resource's parameter zone, the task's own parameter or an entity's configurable zone.
        /// Unknown kinds return an empty string.
        /// </summary>
        public string getCodeByTypeSourceActiviteRessource(string p_CodeSource, int p_Num)
        {
            tSourceActiviteRessource tSource = claAppGestionActiviteRessource.getTypeSource(p_CodeSource, p_Num);
            switch (tSource.eTypeSource)
            {
                case eTypeSourceActiviteRessource.Element_Technique:
                    return get_Code_Element_Technique(tSource.NumSource);
                case eTypeSourceActiviteRessource.Information_Process:
                    // A missing process information falls through to the empty-string return after
                    // the switch.
                    claAppGestionTacheInformationProcess c = InformationsProcess.get_Information(tSource.NumSource);
                    if (c != null)
                    {
                        // The (string) cast needs the stored zone value to be a string or null;
                        // any other type raises InvalidCastException.
                        return (string)c.get_Donnee_Param(tSource.NumZoneParam);
                    }
                    break;
                case eTypeSourceActiviteRessource.Ressource:
                    return (string)Ressource.get_Donnee_Param(tSource.NumZoneParam);
                case eTypeSourceActiviteRessource.Tache:
                    return (string)get_Parametre(tSource.NumZoneParam, false);
                case eTypeSourceActiviteRessource.Entite:
                    return f_getZoneConfigurableEntite(tSource.NumZoneParam, tSource.NumSource);
                default:
                    return string.Empty;
            }

            return string.Empty;
        }


        #region " Méthodes de calcul "
        /// <summary>
        /// Rebuilds the task's calculation map and then resets the needs. The clear must come
        /// first, because f_InitHandlersMethodesCalcul appends method ids to existing lists and
        /// would otherwise add every id a second time.
        /// </summary>
        public void Actualise_Formule_Calcul()
        {
            this._lstProprietesCalcul.Clear();
            this.f_InitHandlersMethodesCalcul();
            this.Besoins.Reinitialise();
        }

        /// <summary>
        /// Fills _lstProprietesCalcul with the identifiers of the planning's active, loaded
        /// methods, keyed by the ToString of each source element they use. Setup and rate methods
        /// are kept only when the task's activity/resource affectation is among their Affectations.
        /// Transposition and need-quantity methods are kept only when the resource code is among
        /// them. Other method types are not filtered. Example: method 12 uses E1 and E2 and method
        /// 15 uses E1, giving {E1: [12, 15], E2: [12]}.
        /// </summary>
        private void f_InitHandlersMethodesCalcul()
        {
            try
            {
                foreach (claAppGestionMethodeCalcul oMethode in _oPlanning.MethodesCalculPlanning.Liste_MethodesActives)
                {
                    if (oMethode != null && oMethode.EstCharger)
                    {
                        switch (oMethode.Type)
                        {
                            case ObvaLio.AppLayer.eTypeMethodeCalcul.CalculReglageExpert:
                            case ObvaLio.AppLayer.eTypeMethodeCalcul.CalculCadenceExpert:
                            case ObvaLio.AppLayer.eTypeMethodeCalcul.CalculReglageAutomatique:
                            case ObvaLio.AppLayer.eTypeMethodeCalcul.CalculCadenceAutomatique:
                                // The filter applies only when both the activity and the resource
                                // are loaded; if either is not loaded, the method is kept. The &
                                // operator evaluates both operands.
                                if (this.Activite.EstCharger & this.Ressource.EstCharger)
                                {
                                    if (!oMethode.Affectations.Contains(ObvaLio.claAppGestionMethodeCalcul.getAffectationFromActiviteRessource(this.Activite.Code_Activite, this.Ressource.Code_Ressource)))
                                    {
                                        // A continue inside the switch moves on to the next
                                        // method, so this method adds no keys. A break only leaves
                                        // the switch and goes on to register the elements.
                                        continue;
                                    }
                                }

                                break;
                            case ObvaLio.AppLayer.eTypeMethodeCalcul.CalculTranspositionUniteOeuvre:
                                if (this.Ressource.EstCharger)
                                {
                                    // On ajoute la méthode dans le dictionnaire si la ressource de la tâche est dans la liste des
                                    // affectations de la méthode
                                    if (!oMethode.Affectations.Contains(this.Ressource.Code_Ressource))
                                    {
                                        continue;
                                    }
                                }
                                break;

                            case ObvaLio.AppLayer.eTypeMethodeCalcul.QuantiteBesoin:
                                if (this.Ressource.EstCharger)
                                {
                                    // On ajoute la méthode dans le dictionnaire si la ressource de la tâche est dans la liste des
                                    // affectations de la méthode
                                    if (!oMethode.Affectations.Contains(this.Ressource.Code_Ressource))
                                    {
                                        continue;
                                    }
                                }
                                break;
                        }


                        foreach (sElementSource oElement in oMethode.Liste_Elements_Utilises)
                        {
                            // The first method that uses an element creates its list and later
                            // ones append to it, so a method that lists an element twice adds its
                            // id twice.
                            if (!_lstProprietesCalcul.ContainsKey(oElement.ToString()))
                            {
                                _lstProprietesCalcul.Add(oElement.ToString(), new List<int>());
                            }
                            _lstProprietesCalcul[oElement.ToString()].Add(oMethode.Identifiant);
                        }
                    }
                }
            }
            catch
            {
                // Any exception ends the build silently, and the keys added before it stay in the
                // map.
                return;
            }
        }

        /// <summary>
        /// Finds the setup duration for the activity-resource couple from its setup table. Up to
        /// two lookup codes are read from the sources named by TYPE_DATA_REGLAGE_1/2 and
        /// NUM_ELEMENT_TECHNIQUE_REGLAGE_1/2: technical element, entity parameter, process
        /// information, resource zone or task parameter. p_intReglage is returned only when the
        /// first source is Inconnue or its entity or process information cannot be obtained. Past
        /// that point the default is the couple's DUREE_REGLAGE, which matching rows of
        /// ActiviteReglage replace.
        /// </summary>
        private int f_getValeurReglageAutomatique(claAppGestionActiviteRessource p_oclaActiviteRessource, int p_intReglage)
        {
            int intReturn = p_intReglage;

            string COD_TYPE_DATA_REGLAGE_1 = p_oclaActiviteRessource.Enregistrement.TYPE_DATA_REGLAGE_1;
            string COD_TYPE_DATA_REGLAGE_2 = p_oclaActiviteRessource.Enregistrement.TYPE_DATA_REGLAGE_2;
            int NUM_ELEMENT_TECHNIQUE_REGLAGE_1 = p_oclaActiviteRessource.Enregistrement.NUM_ELEMENT_TECHNIQUE_REGLAGE_1;
            int NUM_ELEMENT_TECHNIQUE_REGLAGE_2 = p_oclaActiviteRessource.Enregistrement.NUM_ELEMENT_TECHNIQUE_REGLAGE_2;

            tSourceActiviteRessource tSource_1 = claAppGestionActiviteRessource.getTypeSource(COD_TYPE_DATA_REGLAGE_1, NUM_ELEMENT_TECHNIQUE_REGLAGE_1);
            tSourceActiviteRessource tSource_2 = claAppGestionActiviteRessource.getTypeSource(COD_TYPE_DATA_REGLAGE_2, NUM_ELEMENT_TECHNIQUE_REGLAGE_2);


            String strCode_ElementTechnique_1 = string.Empty;
            String strCode_ElementTechnique_2 = string.Empty;
            bool blnElementTechnique2 = false;

            switch (tSource_1.eTypeSource)
            {
                case eTypeSourceActiviteRessource.Inconnue:
                    // Without a first source there is nothing to look up, so the caller's current
                    // value is kept.
                    return intReturn;
                case eTypeSourceActiviteRessource.Element_Technique:
                    strCode_ElementTechnique_1 = f_GetCodeElementTechnique(tSource_1.NumSource);
                    break;
                case eTypeSourceActiviteRessource.Entite:
                    claAppGestionEntite oclaEntiteInformationOutillage1 = null;
                    // Factory reports through its return value whether the entity could be built;
                    // on failure the caller's value is kept.
                    if (claAppGestionEntite.Factory(_oPlanning, tSource_1.NumSource, this.get_Code_Entite(tSource_1.NumSource), out oclaEntiteInformationOutillage1, false))
                    {
                        strCode_ElementTechnique_1 = oclaEntiteInformationOutillage1.get_Parametre(tSource_1.NumZoneParam).ToString();
                    }
                    else
                    {
                        return intReturn;
                    }
                    break;
                case eTypeSourceActiviteRessource.Information_Process:
                    claAppGestionTacheInformationProcess oclaInformationProcess1 = this.InformationsProcess.get_Information(tSource_1.NumSource);
                    // A process information that is missing or not loaded also ends the lookup
                    // with the caller's value.
                    if (oclaInformationProcess1 != null && oclaInformationProcess1.EstCharger == true)
                    {
                        strCode_ElementTechnique_1 = (string)oclaInformationProcess1.get_Donnee_Param(tSource_1.NumZoneParam);
                    }
                    else
                    {
                        return intReturn;
                    }
                    break;
                case eTypeSourceActiviteRessource.Ressource:
                    strCode_ElementTechnique_1 = (string)this.Ressource.get_Donnee_Param(tSource_1.NumZoneParam);
                    break;
                case eTypeSourceActiviteRessource.Tache:
                    strCode_ElementTechnique_1 = this.get_Valeur_Parametrable(tSource_1.NumZoneParam);
                    break;
            }

            // The second source is optional. When it is Inconnue or cannot be resolved,
            // blnElementTechnique2 stays false and rows are matched on the first code alone.
            switch (tSource_2.eTypeSource)
            {
                case eTypeSourceActiviteRessource.Inconnue:
                    blnElementTechnique2 = false;
                    break;
                case eTypeSourceActiviteRessource.Element_Technique:
                    strCode_ElementTechnique_2 = f_GetCodeElementTechnique(tSource_2.NumSource);
                    blnElementTechnique2 = true;
                    break;
                case eTypeSourceActiviteRessource.Entite:
                    claAppGestionEntite oclaEntiteInformationOutillage2 = null;
                    if (claAppGestionEntite.Factory(_oPlanning, tSource_2.NumSource, this.get_Code_Entite(tSource_2.NumSource), out oclaEntiteInformationOutillage2, false))
                    {
                        strCode_ElementTechnique_2 = oclaEntiteInformationOutillage2.get_Parametre(tSource_2.NumZoneParam).ToString();
                        blnElementTechnique2 = true;
                    }
                    else
                    {
                        blnElementTechnique2 = false;
                    }
                    break;
                case eTypeSourceActiviteRessource.Information_Process:
                    claAppGestionTacheInformationProcess oclaInformationProcess = this.InformationsProcess.get_Information(tSource_2.NumSource);
                    if (oclaInformationProcess != null && oclaInformationProcess.EstCharger == true)
                    {
                        strCode_ElementTechnique_2 = (string)oclaInformationProcess.get_Donnee_Param(tSource_2.NumZoneParam);
                        blnElementTechnique2 = true;
                    }
                    else
                    {
                        blnElementTechnique2 = false;
                    }

                    break;
                case eTypeSourceActiviteRessource.Ressource:
                    strCode_ElementTechnique_2 = (string)this.Ressource.get_Donnee_Param(tSource_2.NumZoneParam);
                    blnElementTechnique2 = true;
                    break;
                case eTypeSourceActiviteRessource.Tache:
                    strCode_ElementTechnique_2 = this.get_Valeur_Parametrable(tSource_2.NumZoneParam);
                    blnElementTechnique2 = true;
                    break;
            }
            // From here on the fallback is the couple's own duration, no longer p_intReglage.
            intReturn = p_oclaActiviteRessource.Enregistrement.DUREE_REGLAGE;

            if (blnElementTechnique2)
            {
                // Si on doit prendre en compte les éléments techniques 1 et 2
                if (strCode_ElementTechnique_1.Trim().Length > 0 && strCode_ElementTechnique_2.Trim().Length > 0)
                {
                    // Every row is checked and each match overwrites intReturn, so the last
                    // matching row wins. Example: with rows (A, X, 30) and (A, Y, 45), codes A and
                    // Y give 45 and codes A and X give 30.
                    foreach (dsActiviteRessourceReglage0.ACTIVITE_RESSOURCE_REGLAGERow oRow in p_oclaActiviteRessource.ActiviteReglage.Enregistrements)
                    {
                        // The ?? operator maps a null column or a null code to the empty string,
                        // so null and empty compare equal.
                        if ((oRow.COD_ELEMENT_TECHNIQUE_1 ?? "") == (strCode_ElementTechnique_1 ?? ""))
                        {
                            if ((oRow.COD_ELEMENT_TECHNIQUE_2 ?? "") == (strCode_ElementTechnique_2 ?? ""))
                                intReturn = oRow.DUREE_REGLAGE;
                        }
                    }
                }
            }
            else
            {
                // Si on prend seulement l'élément technique 1
                if (strCode_ElementTechnique_1.Trim().Length > 0)
                {
                    // Only COD_ELEMENT_TECHNIQUE_1 is compared. With rows (A, X, 30) and (A, Y,
                    // 45) and code A, both rows match and the last one gives 45.
                    foreach (dsActiviteRessourceReglage0.ACTIVITE_RESSOURCE_REGLAGERow oRow in p_oclaActiviteRessource.ActiviteReglage.Enregistrements)
                    {
                        if ((oRow.COD_ELEMENT_TECHNIQUE_1 ?? "") == (strCode_ElementTechnique_1 ?? ""))
                            intReturn = oRow.DUREE_REGLAGE;
                    }
                }
            }

            return intReturn;
        }

        /// <summary>
        /// Resolves the sources in the same way as f_getValeurReglageAutomatique, but from the
        /// PASSAGE settings, and returns a rate coefficient from ActiviteCadence. Every early exit
        /// and the default return 1, the neutral factor. Unlike the setup lookup, the scan stops at
        /// the first matching row. A matching row whose COEFF_CADENCE is 0 still stops the scan and
        /// leaves the result at 1.
        /// </summary>
        private double f_getValeurCadenceAutomatique(claAppGestionActiviteRessource p_oclaActiviteRessource)
        {
            double dblReturn;

            string COD_TYPE_DATA_PASSAGE_1 = p_oclaActiviteRessource.Enregistrement.TYPE_DATA_PASSAGE_1;
            string COD_TYPE_DATA_PASSAGE_2 = p_oclaActiviteRessource.Enregistrement.TYPE_DATA_PASSAGE_2;
            int NUM_ELEMENT_TECHNIQUE_PASSAGE_1 = p_oclaActiviteRessource.Enregistrement.NUM_ELEMENT_TECHNIQUE_PASSAGE_1;
            int NUM_ELEMENT_TECHNIQUE_PASSAGE_2 = p_oclaActiviteRessource.Enregistrement.NUM_ELEMENT_TECHNIQUE_PASSAGE_2;

            tSourceActiviteRessource tSource_1 = claAppGestionActiviteRessource.getTypeSource(COD_TYPE_DATA_PASSAGE_1, NUM_ELEMENT_TECHNIQUE_PASSAGE_1);
            tSourceActiviteRessource tSource_2 = claAppGestionActiviteRessource.getTypeSource(COD_TYPE_DATA_PASSAGE_2, NUM_ELEMENT_TECHNIQUE_PASSAGE_2);


            String strCode_ElementTechnique_1 = string.Empty;
            String strCode_ElementTechnique_2 = string.Empty;
            bool blnElementTechnique2 = false;

            switch (tSource_1.eTypeSource)
            {
                case eTypeSourceActiviteRessource.Inconnue:
                    return 1d;
                case eTypeSourceActiviteRessource.Element_Technique:
                    strCode_ElementTechnique_1 = f_GetCodeElementTechnique(tSource_1.NumSource);
                    break;
                case eTypeSourceActiviteRessource.Entite:
                    claAppGestionEntite oclaEntiteInformationOutillage1 = null;
                    if (claAppGestionEntite.Factory(_oPlanning, tSource_1.NumSource, this.get_Code_Entite(tSource_1.NumSource), out oclaEntiteInformationOutillage1, false))
                    {
                        strCode_ElementTechnique_1 = oclaEntiteInformationOutillage1.get_Parametre(tSource_1.NumZoneParam).ToString();
                    }
                    else
                    {
                        return 1d;
                    }
                    break;
                case eTypeSourceActiviteRessource.Information_Process:
                    claAppGestionTacheInformationProcess oclaInformationProcess1 = this.InformationsProcess.get_Information(tSource_1.NumSource);
                    if (oclaInformationProcess1 != null && oclaInformationProcess1.EstCharger == true)
                    {
                        strCode_ElementTechnique_1 = (string)oclaInformationProcess1.get_Donnee_Param(tSource_1.NumZoneParam);
                    }
                    else
                    {
                        return 1d;
                    }
                    break;
                case eTypeSourceActiviteRessource.Ressource:
                    strCode_ElementTechnique_1 = (string)this.Ressource.get_Donnee_Param(tSource_1.NumZoneParam);
                    break;
                case eTypeSourceActiviteRessource.Tache:
                    strCode_ElementTechnique_1 = this.get_Valeur_Parametrable(tSource_1.NumZoneParam);
                    break;
            }

            switch (tSource_2.eTypeSource)
            {
                case eTypeSourceActiviteRessource.Inconnue:
                    blnElementTechnique2 = false;
                    break;
                case eTypeSourceActiviteRessource.Element_Technique:
                    strCode_ElementTechnique_2 = f_GetCodeElementTechnique(tSource_2.NumSource);
                    blnElementTechnique2 = true;
                    break;
                case eTypeSourceActiviteRessource.Entite:
                    claAppGestionEntite oclaEntiteInformationOutillage2 = null;
                    if (claAppGestionEntite.Factory(_oPlanning, tSource_2.NumSource, this.get_Code_Entite(tSource_2.NumSource), out oclaEntiteInformationOutillage2, false))
                    {
                        strCode_ElementTechnique_2 = oclaEntiteInformationOutillage2.get_Parametre(tSource_2.NumZoneParam).ToString();
                        blnElementTechnique2 = true;
                    }
                    else
                    {
                        blnElementTechnique2 = false;
                    }
                    break;
                case eTypeSourceActiviteRessource.Information_Process:
                    claAppGestionTacheInformationProcess oclaInformationProcess = this.InformationsProcess.get_Information(tSource_2.NumSource);
                    if (oclaInformationProcess != null && oclaInformationProcess.EstCharger == true)
                    {
                        strCode_ElementTechnique_2 = (string)oclaInformationProcess.get_Donnee_Param(tSource_2.NumZoneParam);
                        blnElementTechnique2 = true;
                    }
                    else
                    {
                        blnElementTechnique2 = false;
                    }
                    break;
                case eTypeSourceActiviteRessource.Ressource:
                    strCode_ElementTechnique_2 = (string)this.Ressource.get_Donnee_Param(tSource_2.NumZoneParam);
                    blnElementTechnique2 = true;
                    break;
                case eTypeSourceActiviteRessource.Tache:
                    strCode_ElementTechnique_2 = this.get_Valeur_Parametrable(tSource_2.NumZoneParam);
                    blnElementTechnique2 = true;
                    break;
            }

            // Neutral coefficient, used when no row matches or the codes are blank.
            dblReturn = 1;
            if (blnElementTechnique2)
            {
                // Si on doit prendre en compte les éléments techniques 1 et 2
                if (string.IsNullOrEmpty(strCode_ElementTechnique_1) == false && strCode_ElementTechnique_1.Trim().Length > 0
                    && strCode_ElementTechnique_2.Trim().Length > 0)
                {
                    foreach (dsActiviteRessourceCadence0.ACTIVITE_RESSOURCE_CADENCERow oRow in p_oclaActiviteRessource.ActiviteCadence.Enregistrements)
                    {
                        if ((oRow.COD_ELEMENT_TECHNIQUE_1 ?? "") == (strCode_ElementTechnique_1 ?? ""))
                        {
                            if ((oRow.COD_ELEMENT_TECHNIQUE_2 ?? "") == (strCode_ElementTechnique_2 ?? ""))
                            {
                                if (oRow.COEFF_CADENCE != 0)
                                    dblReturn = (double)oRow.COEFF_CADENCE;
                                // Example: rows (A, X, 0) then (A, X, 1.5) with codes A and X stop
                                // on the first row and return 1; the second row is never read.
                                break;
                            }
                        }
                    }
                }

            }
            else
            {
                // Si on prend seulement l'élément technique 1
                if (string.IsNullOrEmpty(strCode_ElementTechnique_1) == false && strCode_ElementTechnique_1.Trim().Length > 0)
                {
                    // Matches on the first code alone; the first row with that
                    // COD_ELEMENT_TECHNIQUE_1 decides the result.
                    foreach (dsActiviteRessourceCadence0.ACTIVITE_RESSOURCE_CADENCERow oRow in p_oclaActiviteRessource.ActiviteCadence.Enregistrements)
                    {
                        if ((oRow.COD_ELEMENT_TECHNIQUE_1 ?? "") == (strCode_ElementTechnique_1 ?? ""))
                        {
                            if (oRow.COEFF_CADENCE != 0)
                                dblReturn = (double)oRow.COEFF_CADENCE;
                            break;
                        }
                    }
                }
            }

            return dblReturn;
        }
        #endregion
        #endregion
        /// <summary>
        /// Remaining pass time is planned minus realised while the task is below 100 % and the
        /// difference is positive, and 0 otherwise. Example: planned 120, realised 45 and progress
        /// 60 give 75; progress 100, or realised 130, gives 0.
        /// </summary>
        public int Calcul_Temps_Restant()
        {
            if (this.Etat_Avancement < 100 && (this.Enregistrement.DUREE_PASSAGE_PLANIFIEE - this.Enregistrement.DUREE_PASSAGE_REALISEE) > 0)
                return this.Enregistrement.DUREE_PASSAGE_PLANIFIEE - this.Enregistrement.DUREE_PASSAGE_REALISEE;
            else
                return 0;
        }
        /// <summary>
        /// Derives the realised quantity from progress, stores it in QTE_REALISEE and then returns
        /// it. Math.Round rounds half to even: 250 planned at 37 % gives 92.5, which rounds to 92,
        /// and adding 3 non-conforming gives 95.
        /// </summary>
        public int Calcul_Qte_Realisee()
        {
            long qteprevu = this.Enregistrement.QTE_PREVUE;
            this.Enregistrement.QTE_REALISEE = (int)Math.Round(Math.Round(qteprevu * this.Enregistrement.DEGRE_AVANCEMENT / 100d, 0) + this.Enregistrement.QTE_NON_CONFORME);
            return this.Enregistrement.QTE_REALISEE;
        }

        /// <summary>
        /// Inverse of Calcul_Qte_Realisee: sets DEGRE_AVANCEMENT from the conforming quantity over
        /// QTE_PREVUE, rounded and capped at 100. Example: 45 of 120 is 37.5, which rounds to 38
        /// (half to even). A conforming quantity above the planned one gives 100.
        /// </summary>
        public void Calcul_Avancement_Quantite()
        {
            // With no planned quantity there is nothing to divide by, so progress becomes 100 if
            // anything was realised and 0 otherwise.
            if (Enregistrement.QTE_PREVUE == 0)
            {
                if (Enregistrement.QTE_REALISEE > 0)
                    Enregistrement.DEGRE_AVANCEMENT = 100;
                else
                    Enregistrement.DEGRE_AVANCEMENT = 0;
                return;
            }
            if (Quantite_Conforme <= Enregistrement.QTE_PREVUE)
                Enregistrement.DEGRE_AVANCEMENT = (short)Math.Round(Math.Min(1, ((double)Quantite_Conforme / (double)Enregistrement.QTE_PREVUE)) * 100);
            else
                Enregistrement.DEGRE_AVANCEMENT = 100;
        }
        #region " Méthodes Calcul durées "
        /// <summary>
        /// Recomputes the planned setup duration and writes it to DUREE_REGLAGE_PREVUE when it
        /// changed or p_Force is set and the task is not finished. It then refreshes the planned
        /// setup and the total. Nothing is done when p_idTachePrecedente is this task or when the
        /// resource is loaded without automatic calculation. Unless forced, nothing is done either
        /// when the duration is imposed or the operation is incompatible. A p_ReglageMethode other
        /// than -1 is a value supplied by a method and is used as it is.
        /// </summary>
        public void Calcul_Temps_Reglage_Prevu(bool p_Force, int p_ReglageMethode = -1, long p_idTachePrecedente = 0)
        {
            int intReglagePrevu;
            int intReglage = 0;

            // Le temps de réglage prevu est forcé à zero si par ex on doit copier le temps de reglage de la tache precedente (methode calcul reglage)
            if (p_idTachePrecedente == this.Identifiant)
                return;

            if (p_Force == false)
            {
                if (Enregistrement.FLAG_DUREE_REGLAGE_PREVUE_IMPOSEE || Operation_Compatible == false)
                    return;
            }

            // The previous value serves both to detect a change and as the fallback if anything
            // below throws.
            intReglagePrevu = Enregistrement.DUREE_REGLAGE_PREVUE;
            // Si la ressource est chargée sans calcul automatique, il n'y a rien à faire
            if (_oclaGestionRessource.EstCharger && !_oclaGestionRessource.Calcul_Automatique)
                return;

            try
            {
                if (Operation_Compatible)
                {
                    // On ne calcul pas par méthode
                    if (p_ReglageMethode == -1)
                    {
                        intReglage = 0;
                        // The couple object is created on first use and loaded through Factory
                        // when it is not yet loaded. The loaded instance stays cached in
                        // _oclaActiviteRessource for later calls.
                        if (_oclaActiviteRessource == null)
                            _oclaActiviteRessource = new claAppGestionActiviteRessource(_oBag, _oPlanning);

                        if (!_oclaActiviteRessource.EstCharger)
                            claAppGestionActiviteRessource.Factory(_oPlanning, Enregistrement.COD_ACTIVITE, Enregistrement.COD_RESSOURCE, out _oclaActiviteRessource, true);

                        if (_oclaActiviteRessource.EstCharger)
                        {
                            // Temps de reglage dans le couple activité / ressource
                            intReglage = _oclaActiviteRessource.Enregistrement.DUREE_REGLAGE;
                            _oclaActiviteRessource.Charger_RessourceReglage();

                            // Temps de reglage calculé en fonction des valeurs configurées / la liste de "calcul du reglage"
                            // Dans cette liste il y a 2 valeurs sur lesquelles il faut stocker les informations en cours de chargement :
                            //   - COD_ELEMENT_TECHNIQUE_1
                            //   -  COD_ELEMENT_TECHNIQUE_2
                            switch (_oclaActiviteRessource.Enregistrement.TYPE_IMPOSITION_DUREE_REGLAGE)
                            {
                                // TYPE_IMPOSITION_DUREE_REGLAGE picks the source: 0 is the
                                // resource's Reglage_Defaut, 1 is the couple's DUREE_REGLAGE, and
                                // 2 or 3 is the table lookup. Any other value keeps the couple's
                                // DUREE_REGLAGE already set above.
                                case 0:
                                    intReglage = _oclaGestionRessource.Reglage_Defaut;
                                    break;
                                case 1:
                                    intReglage = _oclaActiviteRessource.Enregistrement.DUREE_REGLAGE;
                                    break;
                                case 2:
                                case 3:
                                    intReglage = f_getValeurReglageAutomatique(_oclaActiviteRessource, Enregistrement.DUREE_REGLAGE_PREVUE);
                                    break;
                            }

                            // The previous-task id is stored on the instance before the expert
                            // setup methods run, and it remains set afterwards.
                            _lngIdTachePrededenteCalcul = p_idTachePrecedente;
                            if (!_blnBloqueCalculAutomatiques)
                            {
                                // A null result means no expert method produced a value, so the
                                // computed duration stays. A returned value replaces it, clamped
                                // at 0, so -5 becomes 0.
                                int? iReturn = (int?)Lance_Recalcul_MethodesByType(eTypeMethodeCalcul.CalculReglageExpert, intReglage);
                                if (iReturn != null)
                                    intReglage = Math.Max((int)iReturn, 0);
                            }
                        }
                        else if (this.Mode == (int)eTypeTache.Processus_Ressource && Enregistrement.COD_ACTIVITE.Trim().Length == 0 && _oclaGestionRessource.EstCharger)
                        {
                            // Temps de reglage dans la ressource
                            intReglage = _oclaGestionRessource.Enregistrement.DUREE_REGLAGE;
                        }
                    }

                    // On prend le temps de réglage retournée depuis une méthode
                    else
                        intReglage = p_ReglageMethode;
                }
                else
                {
                    // With p_Force false, an incompatible operation has already returned at the
                    // top, so this branch runs on forced calls. With no activity code and a loaded
                    // resource, the resource's DUREE_REGLAGE is taken. With no activity and an
                    // unloaded resource, the result stays 0.
                    if (Enregistrement.COD_ACTIVITE.Trim().Length == 0)
                    {
                        if (_oclaGestionRessource.EstCharger)
                        {
                            // Si mode Uniquement processus pas de durée de réglage (sauf si p_Force = true car peut être une méthode de calcul)
                            if ((this.Mode == (int)eTypeTache.Processus_Ressource & this.Enregistrement.DUREE_REGLAGE_PREVUE == 0) | p_Force)
                            {
                                intReglage = _oclaGestionRessource.Enregistrement.DUREE_REGLAGE;
                            }
                            else
                            {
                                intReglage = Enregistrement.DUREE_REGLAGE_PREVUE;
                            }
                        }
                    }
                    else
                    {
                        intReglage = Enregistrement.DUREE_REGLAGE_PREVUE;
                    }
                }
            }
            catch
            {
                // On any exception the previous duration is restored, so the change test below
                // sees no change unless the call is forced.
                intReglage = intReglagePrevu;
            }
            // On a un nouvelle valeur
            if (intReglagePrevu != intReglage | p_Force)
            {
                // A finished task keeps its stored setup duration, but the refresh calls below
                // still run.
                if (!Terminer)
                {
                    Enregistrement.DUREE_REGLAGE_PREVUE = intReglage;

                    // Keeps the setup and pass durations from both being zero by setting the pass
                    // duration to 1.
                    if (this.Duree_Passage_Prevue == 0 && this.Duree_Reglage_Prevue == 0)
                        Enregistrement.DUREE_PASSAGE_PREVUE = 1;

                    setModified = true;
                }
            }

            // The planned setup and the total are refreshed on every call that gets this far,
            // whether or not the value changed.
            Calcul_Temps_Reglage_Actualise(true);
            Calcul_Temps_Total_Prevu();
        }


        /// <summary>
        /// Runs the need calculation for formula p_idFormule on each of the resource's needs whose
        /// formula is active, passing the need's id and its default quantity.
        /// </summary>
        public void Calcul_Valeur_Besoins(int p_idFormule)
        {
            foreach (claAppGestionRessourceBesoin oclaRessourceBesoin in Ressource.Ressource_Besoin.Values)
            {
                if (oclaRessourceBesoin.Formule_Active)
                {
                    Besoins.Lance_Calcul_Besoin(p_idFormule, oclaRessourceBesoin.Identifiant_Besoin, oclaRessourceBesoin.Quantite_Par_Defaut);
                }
            }
        }


        /// <summary>
        /// Counterpart of Calcul_Temps_Reglage_Prevu that returns the duration instead of storing
        /// it in DUREE_REGLAGE_PREVUE. It still loads and caches _oclaActiviteRessource, sets
        /// _lngIdTachePrededenteCalcul and runs the expert methods. When this task is the previous
        /// task, or the duration is imposed, it returns the stored value. There is no early exit on
        /// Operation_Compatible or on the resource's Calcul_Automatique, and exceptions are not
        /// caught.
        /// </summary>
        public int get_Temps_Reglage_Prevu(int p_ReglageMethode = -1, long p_idTachePrecedente = 0)
        {
            int intReglage = 0;

            // Le temps de réglage prevu est forcé à zero si par ex on doit copier le temps de reglage de la tache precedente (methode calcul reglage)
            if (p_idTachePrecedente == this.Identifiant)
                return Enregistrement.DUREE_REGLAGE_PREVUE;

            if (Enregistrement.FLAG_DUREE_REGLAGE_PREVUE_IMPOSEE)
                return Enregistrement.DUREE_REGLAGE_PREVUE;


            // The compatible path mirrors Calcul_Temps_Reglage_Prevu, including the 0, 1 and 2-3
            // choice on TYPE_IMPOSITION_DUREE_REGLAGE and the clamp of the expert result at 0.
            if (Operation_Compatible)
            {
                // On ne calcul pas par méthode
                if (p_ReglageMethode == -1)
                {
                    intReglage = 0;
                    if (_oclaActiviteRessource == null)
                        _oclaActiviteRessource = new claAppGestionActiviteRessource(_oBag, _oPlanning);

                    if (!_oclaActiviteRessource.EstCharger)
                        claAppGestionActiviteRessource.Factory(_oPlanning, Enregistrement.COD_ACTIVITE, Enregistrement.COD_RESSOURCE, out _oclaActiviteRessource, true);

                    if (_oclaActiviteRessource.EstCharger)
                    {
                        // Temps de reglage dans le couple activité / ressource
                        intReglage = _oclaActiviteRessource.Enregistrement.DUREE_REGLAGE;
                        _oclaActiviteRessource.Charger_RessourceReglage();

                        // Temps de reglage calculé en fonction des valeurs configurées / la liste de "calcul du reglage"
                        // Dans cette liste il y a 2 valeurs sur lesquelles il faut stocker les informations en cours de chargement :
                        //   - COD_ELEMENT_TECHNIQUE_1
                        //   -  COD_ELEMENT_TECHNIQUE_2
                        switch (_oclaActiviteRessource.Enregistrement.TYPE_IMPOSITION_DUREE_REGLAGE)
                        {
                            case 0:
                                intReglage = _oclaGestionRessource.Reglage_Defaut;
                                break;
                            case 1:
                                intReglage = _oclaActiviteRessource.Enregistrement.DUREE_REGLAGE;
                                break;
                            case 2:
                            case 3:
                                intReglage = f_getValeurReglageAutomatique(_oclaActiviteRessource, Enregistrement.DUREE_REGLAGE_PREVUE);
                                break;
                        }
                        _lngIdTachePrededenteCalcul = p_idTachePrecedente;
                        if (!_blnBloqueCalculAutomatiques)
                        {
                            int? iReturn = (int?)Lance_Recalcul_MethodesByType(eTypeMethodeCalcul.CalculReglageExpert, intReglage);
                            if (iReturn != null)
                                intReglage = Math.Max((int)iReturn, 0);
                        }
                    }
                    else if (this.Mode == (int)eTypeTache.Processus_Ressource && Enregistrement.COD_ACTIVITE.Trim().Length == 0 && _oclaGestionRessource.EstCharger)
                    {
                        // Temps de reglage dans la ressource
                        intReglage = _oclaGestionRessource.Enregistrement.DUREE_REGLAGE;
                    }
                }
                else
                    // On prend le temps de réglage retournée depuis une méthode
                    intReglage = p_ReglageMethode;
            }

            else
            {
                // For an incompatible operation, a value is derived only when there is no activity
                // code and the resource is loaded with automatic calculation. Processus_Ressource
                // with a stored 0 takes the resource's DUREE_REGLAGE, and any other case keeps the
                // stored duration. Every other incompatible case returns 0.
                if (Enregistrement.COD_ACTIVITE.Trim().Length == 0 && _oclaGestionRessource.EstCharger & _oclaGestionRessource.Calcul_Automatique)
                {
                    // Si mode Uniquement processus pas de durée de réglage
                    if (this.Mode == (int)eTypeTache.Processus_Ressource & Enregistrement.DUREE_REGLAGE_PREVUE == 0)
                    {
                        intReglage = _oclaGestionRessource.Enregistrement.DUREE_REGLAGE;
                    }
                    else
                    {
                        intReglage = Enregistrement.DUREE_REGLAGE_PREVUE;
                    }
                }
            }
            return intReglage;
        }

        /// <summary>
        /// Recomputes the planned pass duration from the operative quantity and a rate, and keeps
        /// the rate in _intCadencePrevue. It returns at once when Calcul_Automatique is false, even
        /// if forced. Unless forced, it also returns when the duration is imposed or the operation
        /// is incompatible. The pass duration is the ceiling of quantity / rate ×
        /// POURCENTAGE_CADENCE_SEUIL_ASSEZ_MAUVAIS. The quantity is first multiplied by
        /// Nombre_UO_Cadence_UO_Operatoire when the resource's rate unit differs from its operative
        /// unit.
        /// </summary>
        public void Calcul_Temps_Passage_Prevue(bool p_Force, decimal p_CadenceMethode = -1)
        {
            int intPassagePrevu;
            int intPassage;

            if (!p_Force)
            {
                if (Enregistrement.FLAG_IMPOSE_DUREE_PASSAGE_PREVUE || Operation_Compatible == false)
                    return;
            }
            if (!Calcul_Automatique)
                return;

            // The value on entry is compared at the end to decide whether the record was modified.
            intPassagePrevu = Enregistrement.DUREE_PASSAGE_PREVUE;
            // Reset so that a rate from an earlier call is not reused. It stays 0 when no rate is
            // found, and the back-derivation at the end relies on that.
            _intCadencePrevue = 0;

            if (Operation_Compatible && Quantite_Operatoire_GVC > 0)
            {
                // -1 means no method supplied a rate, so Calcul_Cadence_Prevue computes one.
                if (p_CadenceMethode == -1)
                {
                    _intCadencePrevue = this.Calcul_Cadence_Prevue(false);
                }
                else
                {
                    // On prend la cadence retournée depuis une méthode
                    _intCadencePrevue = p_CadenceMethode;
                }

                if (_intCadencePrevue > 0)
                {
                    if (Ressource != null && Ressource.EstCharger &&
                            (Ressource.Code_Unite_Oeuvre_Cadence ?? "") != (Ressource.Code_Unite_Oeuvre_Operatoire ?? ""))
                    {
                        // Example with a factor of 1: quantity 500, conversion 2 and rate 240 give
                        // 1000 / 240 = 4.17, whose ceiling is 5.
                        intPassage = (int)Math.Round(Math.Ceiling((decimal)Quantite_Operatoire_GVC * Nombre_UO_Cadence_UO_Operatoire  / _intCadencePrevue * (decimal)POURCENTAGE_CADENCE_SEUIL_ASSEZ_MAUVAIS));
                    }
                    else
                    {
                        // Example: quantity 500, rate 100 and a factor of 1.1 give 5 × 1.1 = 5.5,
                        // whose ceiling is 6.
                        intPassage = (int)Math.Round(Math.Ceiling((decimal)Quantite_Operatoire_GVC / _intCadencePrevue * (decimal)POURCENTAGE_CADENCE_SEUIL_ASSEZ_MAUVAIS));
                    }
                    if (Enregistrement.DUREE_PASSAGE_PREVUE != intPassage)
                        Enregistrement.DUREE_PASSAGE_PREVUE = intPassage;
                }
                else
                {
                    // The && operator binds tighter than |. A Processus_Ressource task therefore
                    // has its duration set to 0 whenever no positive rate was found, while a
                    // Processus_Ressource_Declarative task is reset only if its duration is not
                    // already 0.
                    if (this.Mode == (int)eTypeTache.Processus_Ressource | this.Mode == (int)eTypeTache.Processus_Ressource_Declarative && (Enregistrement.DUREE_PASSAGE_PREVUE != 0))
                    {
                        Enregistrement.DUREE_PASSAGE_PREVUE = 0;
                    }
                }
            }

            else
            {
                // Reached when the operation is incompatible (a forced call) or the quantity is
                // not positive. Nothing is recalculated unless the resource is loaded.
                if (_oclaGestionRessource.EstCharger)
                {
                    if (Operation_Compatible)
                    {
                        if (p_CadenceMethode == -1)
                        {
                            _intCadencePrevue = this.Calcul_Cadence_Prevue(false);
                        }
                        else
                        {
                            // On prend la cadence retournée depuis une méthode
                            _intCadencePrevue = p_CadenceMethode;
                        }
                    }
                    else
                    {
                        // Pas d'activité non compatible avec les unites
                        _intCadencePrevue = (decimal)_oclaGestionRessource.Enregistrement.CADENCE_MOYENNE;
                    }

                    // Here only the two process modes turn the rate into a duration, without the
                    // unit conversion; other modes keep their stored duration.
                    if (this.Mode == (int)eTypeTache.Processus_Ressource | this.Mode == (int)eTypeTache.Processus_Ressource_Declarative)
                    {
                        if (_intCadencePrevue > 0 && Quantite_Operatoire_GVC > 0)
                        {
                            intPassage = (int)Math.Round(Math.Ceiling((decimal)Quantite_Operatoire_GVC / _intCadencePrevue * (decimal)POURCENTAGE_CADENCE_SEUIL_ASSEZ_MAUVAIS));
                            if (Enregistrement.DUREE_PASSAGE_PREVUE != intPassage)
                                Enregistrement.DUREE_PASSAGE_PREVUE = intPassage;
                        }
                        else if (this.Mode == (int)eTypeTache.Processus_Ressource | this.Mode == (int)eTypeTache.Processus_Ressource_Declarative && ((Quantite_Operatoire_GVC == 0) && (Enregistrement.DUREE_PASSAGE_PREVUE != 0) && (this.ModeCalculAutomatique is true)))
                        {
                            // Because of operator precedence, this reset applies to any
                            // Processus_Ressource task that reaches the branch. A
                            // Processus_Ressource_Declarative task is reset only with zero
                            // quantity, a nonzero stored duration and ModeCalculAutomatique true.
                            Enregistrement.DUREE_PASSAGE_PREVUE = 0;
                        }
                    }
                }
            }
            // > 0 car il peut y avoir des 1 dans des activités (voir Calcul_Valeur_Parametrable)
            if (this.Duree_Passage_Prevue == 0 && this.Duree_Reglage_Prevue == 0)
            {
                Enregistrement.DUREE_PASSAGE_PREVUE = 1;
                setModified = true;
            }

            if (Enregistrement.DUREE_PASSAGE_PREVUE != intPassagePrevu)
            {
                // When the duration changed but no rate was found, the rate is derived back from
                // the duration: quantity 300 over 90 gives 300 / (90 / 60) = 200.
                if (_intCadencePrevue == 0 & Enregistrement.DUREE_PASSAGE_PREVUE > 0)
                    _intCadencePrevue = (decimal)(Quantite_Operatoire_GVC / (Enregistrement.DUREE_PASSAGE_PREVUE / 60d));
                // The record is flagged as modified only when the stored pass duration differs
                // from its value on entry.
                setModified = true;
            }

            // As with setup, the refreshes run on every call that passed the early returns.
            Calcul_Temps_Passage_Actualise(true);
            Calcul_Temps_Total_Prevu();
        }

        /// <summary>
        /// Estimates remaining time as the unfinished share of the planned pass duration: progress
        /// 40 with 150 planned gives 60 × 1.5 = 90.
        /// </summary>
        private void Calcul_Temps_Restant_Evaluer()
        {
            _intTempsRestantEvaluer = (int)Math.Round(((100 - this.Etat_Avancement) * (Enregistrement.DUREE_PASSAGE_PREVUE / 100d)));
        }

        /// <summary>
        /// Sets DUREE_REGLAGE_PLANIFIEE and then refreshes the total, passing p_DateFin on. In
        /// real-time entry mode with no workshop result yet, the planned setup equals the predicted
        /// one. Otherwise, a setup flagged finished uses the realised duration, and an unfinished
        /// one uses the larger of predicted and realised. Example: predicted 30 and realised 45
        /// give 45; finished with realised 20 gives 20.
        /// </summary>
        private void Calcul_Temps_Reglage_Actualise(bool p_DateFin = true)
        {

            // Si on planifie par réel, qu'on a pas encore de résultat d'atelier OU
            // Que l'on plannifie en prévisionnel alors on a pas encore de quantité reçu OU
            // En sortie atelier, on a pas encore de résultat d'atelier (sauf, ce n'a pas encore démarré)
            if (this.Methode_Saisie_Temps == (int)eValeurMethodePlanification.Temps_Reel    // 3
            && ((_oPlanning.Type_Planning == eTypePlanning.Industrie && this.Quantite_Conforme == 0) | (_oPlanning.Type_Planning != eTypePlanning.Industrie && Etat_Avancement == 0)))
            {
                // alors on a pas de durée réalisée mais celle que l'on doit avoir au final (rajout du réglage planifié)
                Enregistrement.DUREE_REGLAGE_PLANIFIEE = Enregistrement.DUREE_REGLAGE_PREVUE;
            }
            else
            {
                // The real-time branch above writes the record directly, so in that case
                // _intDureeReglagePlanifie keeps whatever value it had before.
                if (Enregistrement.FLAG_REGLAGE_REALISE_TERMINE)
                {
                    _intDureeReglagePlanifie = Enregistrement.DUREE_REGLAGE_REALISEE;
                }
                else
                {
                    _intDureeReglagePlanifie = Math.Max(Enregistrement.DUREE_REGLAGE_PREVUE, Enregistrement.DUREE_REGLAGE_REALISEE);
                }
                // The record is written only when the computed value differs from the stored one.
                if (Enregistrement.DUREE_REGLAGE_PLANIFIEE != _intDureeReglagePlanifie)
                {
                    Enregistrement.DUREE_REGLAGE_PLANIFIEE = _intDureeReglagePlanifie;
                }

            }
            // The total is refreshed whichever branch set the planned setup.
            this.Calcul_Temps_Total_Actualise(p_DateFin);
        }

        /// <summary>
        /// Refreshes the pass duration and then the setup duration, each of which recomputes the
        /// total, and finally the task end date.
        /// </summary>
        public void Calcul_Temps_Actualise()
        {
            this.Calcul_Temps_Passage_Actualise(true);
            this.Calcul_Temps_Reglage_Actualise(true);
            this.Calcul_Date_Fin_Tache();
        }
        #endregion

    }
}
