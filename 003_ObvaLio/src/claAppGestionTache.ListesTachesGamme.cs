/*
 * Answers questions about a task's real routing, held in GammeReel, which is loaded on first use
 * by Recherche_Gamme_Reelle. GammeReel is a list of sNoeudReel nodes, each carrying its task, its
 * Entrant and Sortant neighbour nodes, a Durees table keyed by neighbour identifier, and
 * Commencer/Verrouiller flags. Most public methods first find the current task's node by a linear
 * scan on Identifiant. They then walk Entrant links for predecessor questions or Sortant links for
 * successor questions: one level deep, recursively through the neighbours' own task objects, or as
 * a growing set of parallel paths. The common-task and locked-neighbour searches keep those paths
 * in the shared fields _lstChemin and _shtChemin, and each resets them on entry, so a call
 * overwrites any path state left by another. The first/last task searches follow loaded link
 * objects obtained through LiensEntrants/LiensSortants and Factory.
 */
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Data.SqlTypes;
using System.Linq;
using System.Data.OleDb;
using static ObvaLio.claAppGestionRoot;

namespace ObvaLio{
    public partial class claAppGestionTache : claAppGestionRoot, IDisposable {

        /// <summary>
        /// Tells whether some direct predecessor that is neither started nor locked still ends
        /// after the proposed date, returning true at the first such predecessor. The date defaults
        /// to Date_Debut_Tache. When a predecessor shares this task's resource code and
        /// p_DateMinimale is given, the comparison date becomes p_DateMinimale instead. If this
        /// task is not found in its own routing, the answer is true.
        /// </summary>
        public bool TestReportTachePrecedentes(DateTime? p_DateReport = null, DateTime? p_DateMinimale = null)
        {
            // Stays -1 unless the scan below finds this task's node in GammeReel.
            int intPosActuelle = -1;
            bool blnReportAutorise = false;

            DateTime dteReport;
            // A date with seconds is pushed up to the next whole minute: 10:15:30 becomes 10:15:00
            // and then 10:16:00. A date already on a whole minute is kept as is.
            if (p_DateReport != null) {
                dteReport = (DateTime)p_DateReport;
                if (dteReport.Second > 0) {
                    dteReport = dteReport.AddSeconds(-dteReport.Second);
                    dteReport = dteReport.AddMinutes(1);
                }
            } else
                dteReport = this.Date_Debut_Tache;

            // GammeReel is built lazily; every method that reads it performs this same check
            // first.
            if (this.GammeReel == null)
                this.Recherche_Gamme_Reelle();

            for (int intC = 0; intC <= this.GammeReel.Count - 1; intC += 1)
                if (GammeReel[intC].lngIdentifiant == this.Identifiant) {
                    intPosActuelle = intC;
                    break;
                }

            // A task missing from its routing has no predecessors to wait for, so the postponement
            // is allowed.
            if (intPosActuelle == -1)
                return true;

            // Only the direct predecessors are examined. The node for this task itself is skipped
            // if it appears among its own entrants.
            foreach (sNoeudReel noeudGammeReel in GammeReel[intPosActuelle].Entrant) {
                if (noeudGammeReel.lngIdentifiant != this.Identifiant) {
                    // The ?? "" makes a null resource code equal to an empty one, so two tasks
                    // with no resource count as sharing one. The date replacement made here is
                    // kept for the remaining predecessors in the loop, not only for this one.
                    if ((noeudGammeReel.Tache.Code_Ressource ?? "") == (this.Code_Ressource ?? "") & p_DateMinimale != null) {
                        dteReport = (DateTime)p_DateMinimale;
                        if (dteReport.Second > 0) {
                            dteReport = dteReport.AddSeconds(-dteReport.Second);
                            dteReport = dteReport.AddMinutes(1);
                        }

                        // Started or locked predecessors never allow the postponement, whatever
                        // their end date.
                        if (!noeudGammeReel.Commencer & !noeudGammeReel.Verrouiller) {
                            DateTime dteFinTacheGammeReel;
                            // Durees holds an offset keyed by successor identifier. A non-negative
                            // offset is added as plain minutes. A negative one goes through the
                            // predecessor's calendar via Calendrier_AddDuration. With no entry,
                            // the predecessor's own end date is used.
                            if (noeudGammeReel.Durees.ContainsKey(this.Identifiant)) {
                                if (noeudGammeReel.Durees[this.Identifiant] >= 0)
                                    dteFinTacheGammeReel = noeudGammeReel.Tache.Date_Fin_Tache.AddMinutes(noeudGammeReel.Durees[this.Identifiant]);
                                else
                                    dteFinTacheGammeReel = _oPlanning.Chrono.Calendrier_AddDuration(noeudGammeReel.Tache.Date_Fin_Tache, noeudGammeReel.Durees[this.Identifiant], noeudGammeReel.Tache.GetCodeCalendrier());
                            } else
                                dteFinTacheGammeReel = noeudGammeReel.Tache.Date_Fin_Tache;

                            // A strict comparison: a predecessor ending exactly at the comparison
                            // date does not allow the postponement.
                            if (dteFinTacheGammeReel > dteReport) {
                                blnReportAutorise = true;
                            }
                        }
                    } else if (!noeudGammeReel.Commencer & !noeudGammeReel.Verrouiller) {
                        DateTime dteFinTacheGammeReel;
                        if (noeudGammeReel.Durees.ContainsKey(this.Identifiant)) {
                            if (noeudGammeReel.Durees[this.Identifiant] >= 0)
                                dteFinTacheGammeReel = noeudGammeReel.Tache.Date_Fin_Tache.AddMinutes(noeudGammeReel.Durees[this.Identifiant]);
                            else
                                dteFinTacheGammeReel = _oPlanning.Chrono.Calendrier_AddDuration(noeudGammeReel.Tache.Date_Fin_Tache, noeudGammeReel.Durees[this.Identifiant], noeudGammeReel.Tache.GetCodeCalendrier());
                        } else
                            dteFinTacheGammeReel = noeudGammeReel.Tache.Date_Fin_Tache;

                        if (dteFinTacheGammeReel > dteReport) {
                            blnReportAutorise = true;
                        }
                    }

                    // The first qualifying predecessor is enough, so the scan stops there.
                    if (blnReportAutorise)
                        break;
                }
            }

            return blnReportAutorise;
        }

        /// <summary>
        /// Permet de recupérer la liste des identifiants depuis une marge standard (liste de tuple)
        /// </summary>
        /// <param name="p_lstTuples"></param>
        /// <returns></returns>
        public List<long> getListeIdentifiantsDepuisTuple(List<Tuple<long, bool>> p_lstTuples) {
            // Projects each tuple onto its identifier, keeping order and duplicates. A null list
            // makes the foreach throw.
            List<long> lst = new List<long>();

            foreach (Tuple<long,bool> tuple in p_lstTuples) {

                lst.Add(tuple.Item1);
            }

            return lst;
        }

        /// <summary>
        /// On recherche les dernières taches de la gamme depuis une tâche donnée
        /// </summary>
        /// <returns></returns>
        public List<Tuple<long,bool>> getListeDernieresTachesGamme() {
            // The list pairs each identifier with a flag. True marks an end task reached by
            // walking this task's outgoing links; false marks any other routing node with no
            // outgoing node.
            int intPosTacheActuelle = -1;
            List<Tuple<long, bool>> lstMarge = new List<Tuple<long, bool>>();

            if (this.GammeReel == null)
                this.Recherche_Gamme_Reelle();

            for (int intC = 0; intC <= this.GammeReel.Count - 1; intC += 1)
                if (this.GammeReel[intC].lngIdentifiant == this.Identifiant) {
                    intPosTacheActuelle = intC;
                    break;
                }

            // When this task is not in GammeReel, the walk is skipped and only the second pass
            // below fills the list.
            if (intPosTacheActuelle != -1) {
                // A task that is itself an end of the routing has no walk to do; it is still
                // excluded from the second pass below.
                if (GammeReel[intPosTacheActuelle].Sortant.Count > 0) {
                    Tuple<long, bool> tuple;
                    // Passed as null so that f_RechercheDernieresTache creates a fresh accumulator
                    // list.
                    List<claAppGestionTache> lstTacheComplement = null;
                    foreach (claAppGestionTache tache in f_RechercheDernieresTache(GammeReel[intPosTacheActuelle].Tache, lstTacheComplement)) {
                        tuple = new Tuple<long, bool>(tache.Identifiant, true);
                        lstMarge.Add(tuple);
                    }
                }
            }
            //on ajoute les taches sans sortant
            for (int intC = 0; intC <= GammeReel.Count - 1; intC+=1) {
                // Each end node is added once: it is skipped if the walk already returned it, and
                // skipped if it is this task.
                Boolean w_blnTacheEstDansLaListe = false;

                if(GammeReel[intC].Sortant.Count == 0) {

                   foreach(Tuple<long,bool> w_tuple in lstMarge) {
                            if (w_tuple.Item1 == GammeReel[intC].lngIdentifiant) {
                                w_blnTacheEstDansLaListe = true;
                                break;
                            }
                   }

                    if (w_blnTacheEstDansLaListe == false) {
                        if(Identifiant != GammeReel[intC].lngIdentifiant) {
                            lstMarge.Add(new Tuple<long, bool>(GammeReel[intC].lngIdentifiant, false));
                        }

                    }
                }
            }

            return lstMarge;

        }

        /// <summary>
        /// On recherche les premières taches de la gamme depuis une tâche donnée
        /// </summary>
        /// <returns></returns>
        public List<Tuple<long,bool>> getListePremieresTachesGamme() {
            // Mirror of getListeDernieresTachesGamme over incoming links. True marks start tasks
            // reached by walking back from this task; false marks the other routing nodes with no
            // incoming node.
            int intPosTacheActuelle = -1;
            List<Tuple<long, bool>> lstMarge = new List<Tuple<long, bool>>();

            if (this.GammeReel == null)
                this.Recherche_Gamme_Reelle();

            for (int intC = 0; intC <= this.GammeReel.Count - 1; intC += 1)
                if (this.GammeReel[intC].lngIdentifiant == this.Identifiant) {
                    intPosTacheActuelle = intC;
                    break;
                }

            if (intPosTacheActuelle != -1) {
                
                // A task with no incoming node is itself a start; the walk is skipped and the
                // second pass also excludes it.
                if (GammeReel[intPosTacheActuelle].Entrant.Count > 0) {

                    List<claAppGestionTache> lstTacheComplement = null;

                    Tuple<long, bool> tuple;
                    foreach (claAppGestionTache tache in f_RecherchePremieresTache(GammeReel[intPosTacheActuelle].Tache, lstTacheComplement)) {
                        tuple = new Tuple<long, bool>(tache.Identifiant, true);
                        lstMarge.Add(tuple);
                    }
                }
            }

            for (int intC = 0; intC <= GammeReel.Count - 1; intC += 1) {
                Boolean w_blnTacheEstDansLaListe = false;

                // Adds the remaining start nodes of the routing that the walk did not reach,
                // flagged false, never including this task.
                if (GammeReel[intC].Entrant.Count == 0) {

                    foreach(Tuple<long,bool> w_tuple in lstMarge) {
                            if (w_tuple.Item1 == GammeReel[intC].lngIdentifiant) {
                                w_blnTacheEstDansLaListe = true;
                                break;
                            }
                    }

                    if (w_blnTacheEstDansLaListe == false) {
                        if (Identifiant != GammeReel[intC].lngIdentifiant) {
                            lstMarge.Add(new Tuple<long, bool>(GammeReel[intC].lngIdentifiant, false));
                        }

                    }
                }
            }

            return lstMarge;

        }

        /// <summary>
        /// Méthode privée pour rechercher la dernière tache sortante du graph
        /// </summary>
        /// <param name="p_tache"></param>
        /// <param name="p_lstTaches"></param>
        /// <returns></returns>
        List<claAppGestionTache> f_RechercheDernieresTache(claAppGestionTache p_tache, [System.Runtime.InteropServices.Optional] List<claAppGestionTache> p_lstTaches) {
            // Depth-first walk over outgoing links. It collects tasks with no outgoing link into
            // p_lstTaches, which every recursive call shares and which is also the returned value.
            // Example: for A→B, A→C and C→D, starting at A the result is B then D.
            claAppGestionTache w_claTache = null;

            // Top-level callers pass null. Recursive calls pass the shared list so that results
            // accumulate in one place.
            if (p_lstTaches == null) {
                p_lstTaches = new List<claAppGestionTache>();
            }

            if (p_tache.LiensSortants(false).Count == 0) {
                // No visited set is kept, so an end task reachable along several paths is reached
                // several times; this check keeps it in the result only once.
                if (!p_lstTaches.Contains(p_tache)) {
                    p_lstTaches.Add(p_tache);
                }
                
            } else {
                foreach (claAppGestionLien w_claLien in p_tache.LiensSortants(false)) {
                    // A link is followed only if it is loaded and Factory can build the
                    // destination task. Links failing either test are ignored, so their branch
                    // contributes nothing.
                    if (w_claLien.EstCharger && claAppGestionTache.Factory(_oPlanning, w_claLien.Identifiant_Destination, out var tempForOut, false)) {
                        w_claTache = tempForOut;
                        f_RechercheDernieresTache(w_claTache, p_lstTaches);
                    }
                }
            }

            return p_lstTaches;
        }

        /// <summary>
        /// Méthode privée pour rechercher la première tache entrante du graph
        /// </summary>
        /// <param name="p_tache"></param>
        /// <param name="p_lstTaches"></param>
        /// <returns></returns>
        List<claAppGestionTache> f_RecherchePremieresTache(claAppGestionTache p_tache, [System.Runtime.InteropServices.Optional] List<claAppGestionTache> p_lstTaches) {
            // Same depth-first walk as f_RechercheDernieresTache, but over incoming links. It
            // collects tasks with no incoming link, reading each link's source instead of its
            // destination.
            claAppGestionTache w_claTache = null;

            if (p_lstTaches == null) {
                p_lstTaches = new List<claAppGestionTache>();
            }

            if (p_tache.LiensEntrants(false).Count == 0) {
                if (!p_lstTaches.Contains(p_tache)) {
                    p_lstTaches.Add(p_tache);
                }

            } else {
                foreach (claAppGestionLien w_claLien in p_tache.LiensEntrants(false)) {
                    // Unloaded links and sources that Factory cannot build are skipped silently.
                    if (w_claLien.EstCharger && claAppGestionTache.Factory(_oPlanning, w_claLien.Identifiant_Source, out var tempForOut, false)) {
                        w_claTache = tempForOut;
                        f_RecherchePremieresTache(w_claTache, p_lstTaches);
                    }
                }
            }

            return p_lstTaches;
        }

        /// <summary>
        /// Renvoie la liste des taches directement précedente dans la gamme
        /// </summary>
        /// <returns></returns>
        public List<long> getListeTachePrecedentes() {
            // Returns the identifiers of the direct entrant nodes only. There is no duplicate
            // check, and the list is empty when this task is not in GammeReel.
            int intPosTacheActuelle = -1;
            List<long> lstRetour = new List<long>();

            if (this.GammeReel == null)
                this.Recherche_Gamme_Reelle();

            for (int intC = 0; intC <= this.GammeReel.Count - 1; intC += 1)
                if (this.GammeReel[intC].lngIdentifiant == this.Identifiant) {
                    intPosTacheActuelle = intC;
                    break;
                }

            if (intPosTacheActuelle != -1) {
                foreach (sNoeudReel noeudGammeReel in GammeReel[intPosTacheActuelle].Entrant) {
                    if (noeudGammeReel.lngIdentifiant != this.Identifiant)
                        lstRetour.Add(noeudGammeReel.lngIdentifiant);
                }
            }

            return lstRetour;

        }

        /// <summary>
        /// Renvoie la liste des taches de la gamme
        /// </summary>
        /// <returns></returns>
        public List<long> getListeTachesGamme() {

            // Lists each identifier present in GammeReel once, in order of first appearance.
            // Contains is a linear search, so the cost grows with the square of the routing size.
            List<long> lstRetour = new List<long>();

            if (this.GammeReel == null)
                this.Recherche_Gamme_Reelle();
            for (int intPosTacheActuelle = 0; intPosTacheActuelle <= GammeReel.Count - 1; intPosTacheActuelle += 1) {

                sNoeudReel noeudGammeReel = GammeReel[intPosTacheActuelle];
                        if (!lstRetour.Contains(noeudGammeReel.lngIdentifiant))
                            lstRetour.Add(noeudGammeReel.lngIdentifiant);
                    
                    

            }

            return lstRetour;

        }

        /// <summary>
        /// Renvoie la liste des taches sortant et entrant dans la gamme
        /// </summary>
        /// <param name="w_strSens"></param>
        /// <returns></returns>
        public List<long> getListeTachesDirecteGamme(string w_strSens) {
            // The direction code selects the neighbour list: "SUIV" reads the Entrant nodes and
            // "PREC" reads the Sortant nodes. Any other value, including null (mapped to ""),
            // returns an empty list. This task's own identifier and repeats are excluded.
            int intPosTacheActuelle = -1;
            List<long> lstRetour = new List<long>();

            if (this.GammeReel == null)
                this.Recherche_Gamme_Reelle();

            for (int intC = 0; intC <= this.GammeReel.Count - 1; intC += 1)
                if (this.GammeReel[intC].lngIdentifiant == this.Identifiant) {
                    intPosTacheActuelle = intC;
                    break;
                }

            if (intPosTacheActuelle != -1) {
                switch (w_strSens ?? "") {
                    case "SUIV":
                        foreach (sNoeudReel noeudGammeReel in GammeReel[intPosTacheActuelle].Entrant) {
                            if (noeudGammeReel.lngIdentifiant != this.Identifiant && !lstRetour.Contains(noeudGammeReel.lngIdentifiant))
                                lstRetour.Add(noeudGammeReel.lngIdentifiant);
                        }
                        break;
                    case "PREC":
                        foreach (sNoeudReel noeudGammeReel in GammeReel[intPosTacheActuelle].Sortant) {
                            if (noeudGammeReel.lngIdentifiant != this.Identifiant && !lstRetour.Contains(noeudGammeReel.lngIdentifiant))
                                lstRetour.Add(noeudGammeReel.lngIdentifiant);
                        }
                        break;
                }
            }

            return lstRetour;
        }

        /// <summary>
        /// Renvoie la liste des taches precedente dans la gamme. 
        /// </summary>
        /// <returns></returns>
        public List<long> getListeTachePrecedentesGamme() {
            // Collects all predecessors transitively. Each direct entrant is added, then its
            // task's own getListeTachePrecedentesGamme is called. That recursive call uses that
            // task's GammeReel, loading it if needed. Results are merged without duplicates,
            // direct predecessors before their ancestors.
            int intPosTacheActuelle = -1;
            List<long> lstRetour = new List<long>();

            if (this.GammeReel == null)
                this.Recherche_Gamme_Reelle();

            for (int intC = 0; intC <= this.GammeReel.Count - 1; intC += 1)
                if (this.GammeReel[intC].lngIdentifiant == this.Identifiant) {
                    intPosTacheActuelle = intC;
                    break;
                }

            if (intPosTacheActuelle != -1) {
                foreach (sNoeudReel noeudEntrantGammeReel in GammeReel[intPosTacheActuelle].Entrant) {
                    if (noeudEntrantGammeReel.lngIdentifiant != this.Identifiant) {
                        if (!lstRetour.Contains(noeudEntrantGammeReel.lngIdentifiant))
                            lstRetour.Add(noeudEntrantGammeReel.lngIdentifiant);
                        
                        // Recursion goes through the predecessor's task object rather than the
                        // node, so each level repeats the lookup and lazy load for that task.
                        foreach (long tachePrec in noeudEntrantGammeReel.Tache.getListeTachePrecedentesGamme() ) {
                            if (!lstRetour.Contains(tachePrec))
                                lstRetour.Add(tachePrec);
                        }

                    }
                }
            }

            return lstRetour;
        }

        /// <summary>
        /// Test si la tache est precedente dans la gamme
        /// </summary>
        /// <param name="p_lngTachePrec"></param>
        /// <returns></returns>
        public int EstTachePrecedente(long p_lngTachePrec) {
            // Returns -1 when p_lngTachePrec is not found upstream of this task or this task is
            // not in GammeReel. Otherwise it returns the accumulated duration computed by
            // f_TacheEstdansGammePrecedente along the first entrant branch that finds it.
            int intPosTacheActuelle = -1;
            int intRetour = -1;

            if (this.GammeReel == null)
                this.Recherche_Gamme_Reelle();

            for (int intC = 0; intC <= this.GammeReel.Count - 1; intC += 1)
                if (this.GammeReel[intC].lngIdentifiant == this.Identifiant) {
                    intPosTacheActuelle = intC;
                    break;
                }

            if (intPosTacheActuelle != -1) {
                foreach (sNoeudReel noeudGammeReel in GammeReel[intPosTacheActuelle].Entrant) {
                    // Once a branch returns a non-negative value, the intRetour < 0 test prevents
                    // any further branch from being searched.
                    if (intRetour < 0 && noeudGammeReel.lngIdentifiant != this.Identifiant)
                        intRetour = f_TacheEstdansGammePrecedente(noeudGammeReel, this.Identifiant, p_lngTachePrec);
                }
            }

            return intRetour;
        }


        /// <summary>
        /// Récupère la tache precedente commune à une autre tache
        /// </summary>
        /// <param name="p_claAutre"></param>
        /// <returns></returns>
        public long GetTachePrecedenteCommune(claAppGestionTache p_claAutre) {

            // Finds an ancestor shared by this task and p_claAutre. Each upstream path is a
            // numbered entry in _lstChemin, keyed 1 to _shtChemin - 1. Every pass compares every
            // pair of path heads with f_getTachePrecedenteCommune, which also moves heads upward
            // and opens new entries for extra branches.
            int intPosTacheActuelle = -1;
            int intPosTacheActuelleAutre = -1;
            long lngRetour = -1;

            // The shared path state is reset here, so any paths left by a previous search are
            // discarded. Keys start at 1, and _shtChemin is always the next free key.
            _lstChemin = new Dictionary<ushort, sNoeudReel>();
            _shtChemin = 1;

            if (this.GammeReel == null)
                this.Recherche_Gamme_Reelle();

            for (int intC = 0; intC <= this.GammeReel.Count - 1; intC += 1)
                if (this.GammeReel[intC].lngIdentifiant == this.Identifiant) {
                    intPosTacheActuelle = intC;
                    break;
                }

            for (int intC = 0; intC <= this.GammeReel.Count - 1; intC += 1)
                if (this.GammeReel[intC].lngIdentifiant == p_claAutre.Identifiant) {
                    intPosTacheActuelleAutre = intC;
                    break;
                }

            // If the other task is not in this routing there can be no shared ancestor, and -1 is
            // returned at once.
            if (intPosTacheActuelleAutre == -1)
                return -1;

            // Seeds one path per direct entrant of this task, then one per direct entrant of the
            // other task. The two groups share the same key range.
            foreach (sNoeudReel noeudEntrantGammeReel in GammeReel[intPosTacheActuelle].Entrant) {
                _lstChemin.Add(_shtChemin, noeudEntrantGammeReel);
                _shtChemin += 1;
            }

            foreach (sNoeudReel noeudEntrantGammeReel in GammeReel[intPosTacheActuelleAutre].Entrant) {
                _lstChemin.Add(_shtChemin, noeudEntrantGammeReel);
                _shtChemin += 1;
            }

            do {
                //première condition
                //Espérance: On test si dans le chemin il y a des taches entrantes commune et si oui on retourne l'identifiant 
                for (ushort shtChemin = 1; shtChemin <= (ushort)(_shtChemin - 1); shtChemin += 1) {
                    for (ushort shtChemin2 = (ushort)(shtChemin + 1); shtChemin2 <= (ushort)(_shtChemin - 1); shtChemin2 += 1) {
                        // Math.Max keeps the largest result so far. Once any pair returns 0,
                        // lngRetour stays at or above 0 and the do-while repeats. If every pair
                        // returns -1, or fewer than two paths exist, it stays -1 and the loop ends
                        // after this pass.
                        lngRetour = Math.Max(lngRetour, f_getTachePrecedenteCommune(shtChemin, shtChemin2));
                        if (lngRetour > 0)
                            return lngRetour;
                    }
                }

                //deuxième condition
                //Espérance: On test si dans le chemin il y a de nouvelles taches entrantes et s'il n'y en pas on donne la première valeur du tableau => Pas de précédente trouvée dans le chemin
                bool blnExisteTacheEntrantChemin = false;
                // When no path head has an entrant left, no further climbing is possible.
                for (ushort shtChemin = 1; shtChemin <= (ushort)(_shtChemin - 1); shtChemin += 1) {
                    if (_lstChemin[shtChemin].Entrant.Count > 0)
                        blnExisteTacheEntrantChemin = true;
                }

                if (!blnExisteTacheEntrantChemin) {
                    // No common ancestor was found; the method then returns 1.
                    lngRetour = 1;
                    break;
                }
            } while (lngRetour != -1);

            return lngRetour;
        }

        //==Fonction Privée==

        /// <summary>
        /// Test si les taches ont des entrantes communes et sinon ajoute les taches supérieurs au dictionnaire 
        /// </summary>
        /// <param name="p_shtCheminSource"></param>
        /// <param name="p_shtCheminDestination"></param>
        /// <returns></returns>
        long f_getTachePrecedenteCommune(ushort p_shtCheminSource, ushort p_shtCheminDestination) {
            // Compares two path heads and returns a shared task identifier, -1 when both heads are
            // starts with different identifiers, or 0 to ask for another pass. Unless it returns
            // early, it moves each head one level up and opens new paths for extra entrants.
            // Example: heads A (entrants [C]) and B (entrants [C]) return C's identifier at once.
            long lngRetour = 0;
            sNoeudReel w_shtCheminSource = _lstChemin[p_shtCheminSource];
            sNoeudReel w_shtCheminDestination = _lstChemin[p_shtCheminDestination];

            // A head with no entrant cannot move further, so the only match left is the other head
            // being that start or having it as a direct entrant.
            if (w_shtCheminSource.Entrant.Count == 0) {
                if (w_shtCheminDestination.Entrant.Count == 0) {
                    if (w_shtCheminSource.lngIdentifiant == w_shtCheminDestination.lngIdentifiant) {
                        return w_shtCheminDestination.lngIdentifiant;
                    }
                    return -1;
                }
                foreach (sNoeudReel noeud in w_shtCheminDestination.Entrant) {
                    if (noeud.lngIdentifiant == w_shtCheminSource.lngIdentifiant) {
                        return noeud.lngIdentifiant;
                    }
                }
            } else if (w_shtCheminDestination.Entrant.Count == 0) {
                foreach (sNoeudReel noeud in w_shtCheminSource.Entrant) {
                    if(noeud.lngIdentifiant == w_shtCheminDestination.lngIdentifiant) {
                        return noeud.lngIdentifiant;
                    }
                }
            }


            // Only the first entrant of each head is compared here; other entrants get their own
            // paths below.
            if(w_shtCheminSource.Entrant.Count > 0 && w_shtCheminDestination.Entrant.Count > 0) { 
            if(w_shtCheminSource.Entrant[0].lngIdentifiant == w_shtCheminDestination.Entrant[0].lngIdentifiant) {
                return w_shtCheminSource.Entrant[0].lngIdentifiant;
            }
            }

            // Entrants after the first become new paths at the end of the dictionary. The first
            // entrant is kept for advancing the current path.
            for (int shtChemin = 1; shtChemin <= w_shtCheminSource.Entrant.Count - 1; shtChemin += 1) {
                _lstChemin.Add(_shtChemin, w_shtCheminSource.Entrant[shtChemin]);
                _shtChemin += 1;
            }
            for (int shtChemin2 = 1; shtChemin2 <= w_shtCheminDestination.Entrant.Count - 1; shtChemin2 += 1) {
                _lstChemin.Add(_shtChemin, w_shtCheminDestination.Entrant[shtChemin2]);
                _shtChemin += 1;
            }
            // When one head's first entrant is the other head, that head is the common task.
            // Example: A with entrants [B] and B with entrants [D] advances A's path to B and
            // returns B's identifier.
            if (w_shtCheminSource.Entrant.Count > 0 && w_shtCheminSource.Entrant[0].lngIdentifiant == w_shtCheminDestination.lngIdentifiant) {
                _lstChemin[p_shtCheminSource] = w_shtCheminSource.Entrant[0];
                return w_shtCheminDestination.lngIdentifiant;
            }
            if (w_shtCheminDestination.Entrant.Count > 0 && w_shtCheminDestination.Entrant[0].lngIdentifiant == w_shtCheminSource.lngIdentifiant) {
                _lstChemin[p_shtCheminDestination] = w_shtCheminDestination.Entrant[0];
                return w_shtCheminSource.lngIdentifiant;
            }
            // The heads are replaced in place. A path compared with several others in one pass can
            // therefore move up once per comparison.
            if (w_shtCheminSource.Entrant.Count > 0) {
                _lstChemin[p_shtCheminSource] = w_shtCheminSource.Entrant[0];
            }
            if (w_shtCheminDestination.Entrant.Count > 0) {
                _lstChemin[p_shtCheminDestination] = w_shtCheminDestination.Entrant[0];
            }
            return lngRetour;
        }

        /// <summary>
        /// Fonction privé recherchant si la tache est dans la gamme précédente de la tache entrante
        /// </summary>
        /// <param name="p_noeud"></param>
        /// <param name="p_lngTachePrec"></param>
        /// <param name="p_lngIdNoeudPrec"></param>
        /// <returns></returns>
        private int f_TacheEstdansGammePrecedente(sNoeudReel p_noeud, long p_lngTachePrec, long p_lngIdNoeudPrec) {
            // p_lngTachePrec is the identifier of the node just downstream of p_noeud, used as the
            // key into p_noeud.Durees, and p_lngIdNoeudPrec is the task searched for. The result
            // is -1 when the task is not found upstream, otherwise the sum over the path of each
            // node's Durees entry plus its Duree_Total_Planifie.
            int intRetour = -1;

            // The searched task was passed directly. Only its offset toward its successor is
            // returned, or -1 when Durees has no such entry.
            if (p_noeud.lngIdentifiant == p_lngIdNoeudPrec) {
                if (p_noeud.Durees.ContainsKey(p_lngTachePrec))
                    intRetour = p_noeud.Durees[p_lngTachePrec];
                return intRetour;
            } else {
                foreach (sNoeudReel noeudGammeReel in p_noeud.Entrant) {
                    // Example: searching B above A where A.Durees[T] is 0 and
                    // A.Duree_Total_Planifie is 120 gives 120. A missing Durees entry ends the
                    // search on this node with -1, even if other entrants remain.
                    if (noeudGammeReel.lngIdentifiant == p_lngIdNoeudPrec) {
                        if (!(p_noeud.Durees.ContainsKey(p_lngTachePrec)))
                            break;
                        intRetour = p_noeud.Durees[p_lngTachePrec] + p_noeud.Tache.Duree_Total_Planifie;
                        break;
                    } else {
                        // Recurses one level up, now keyed by this node's identifier. A found
                        // result is extended by this node's offset and planned duration.
                        int w_intRetour = f_TacheEstdansGammePrecedente(noeudGammeReel, p_noeud.lngIdentifiant, p_lngIdNoeudPrec);

                        if (w_intRetour >= 0) {
                            if (!p_noeud.Durees.ContainsKey(p_lngTachePrec))
                                break;
                            intRetour = p_noeud.Durees[p_lngTachePrec] + p_noeud.Tache.Duree_Total_Planifie + w_intRetour;
                            break;
                        }
                    }
                }
            }

            return intRetour;
        }

        /// <summary>
        /// Renvoie l'identifiant de la tache avec la date max lorsqu'une tache liée de manière précédente en ZMAX est verrouillée
        /// Retourne la date et l'Id de la tache précédente qui est en ZMAX
        /// </summary>
        /// <param name="p_lngIdentifiant"></param>
        /// <param name="p_dteLimite"></param>
        /// <returns></returns>
        public bool GetTachePrecedenteCommencerVerrouillee(long p_lngIdentifiant, DateTime p_dteLimite) {
            // Follows every upstream path from this task until each path hits a started or locked
            // node or runs out of entrants. Meanwhile it accumulates minutes from Durees entries
            // and Duree_Tache values. The method returns true only when there are at least two
            // paths and a locked one ends, after its accumulated minutes, later than p_dteLimite.
            int intPosTacheActuelle = -1;
            Boolean blnVerif = false;
            Dictionary<ushort, long> lstTemps = new Dictionary<ushort, long>();
            Dictionary<ushort, long> lstParent = new Dictionary<ushort, long>();
            // The three dictionaries share the _lstChemin keys. lstTemps holds minutes accumulated
            // per path, lstParent the node each path last came from, and lstVerouille whether the
            // path stopped on a started or locked node.
            Dictionary<ushort, bool> lstVerouille = new Dictionary<ushort, bool>();
			long lngTemp = 0;
			bool retour = false;

            _lstChemin = new Dictionary<ushort, sNoeudReel>();
            _shtChemin = 1;
            // Without the planning aid mode the search is not performed and the result is false.
            if (!_oPlanning.SysRegistre.Mode_Aide_Planification) {
                p_dteLimite = DateTime.MinValue;
                return false;
            }

            if (this.GammeReel == null)
                this.Recherche_Gamme_Reelle();
            DateTime w_dteLimite;

            for (int intC = 0; intC <= this.GammeReel.Count - 1; intC += 1)
                if (this.GammeReel[intC].lngIdentifiant == this.Identifiant) {
                    intPosTacheActuelle = intC;
                    break;
                }

            if (intPosTacheActuelle == -1) {
                return false;
            }

            foreach (sNoeudReel noeudEntrantGammeReel in GammeReel[intPosTacheActuelle].Entrant) {
                _lstChemin.Add(_shtChemin, noeudEntrantGammeReel);
                lstParent.Add(_shtChemin, this.Identifiant);
                lstTemps.Add(_shtChemin, 0);
                lstVerouille.Add(_shtChemin, false);
                
                // A path's time starts at the entrant's Durees offset toward this task, or 0 when
                // there is none.
                if (noeudEntrantGammeReel.Durees.ContainsKey(this.Identifiant)) { 
                    lstTemps[_shtChemin] = noeudEntrantGammeReel.Durees[this.Identifiant];
                } else {
                    lstTemps[_shtChemin] = 0;
                }
                _shtChemin += 1;
            }

            do {
                
                for (ushort shtChemin = 1; shtChemin <= (ushort)(_shtChemin - 1); shtChemin += 1) {
                    sNoeudReel noeud = _lstChemin[shtChemin];
                    if (!lstVerouille[shtChemin]) { 
                        // A started or locked head ends its path. Its own duration is not added,
                        // so the path's time stops at the edge leading into it.
                        if (noeud.Commencer || noeud.Verrouiller) {
                            lstVerouille[shtChemin] = true;
                        } else {
                            // An unlocked head with no entrant is left in place. The check after
                            // this pass decides whether it ends up marked.
                            int w_intEmplacement = _lstChemin[shtChemin].Entrant.Count;
                            if (w_intEmplacement == 0) {
                            } else if (w_intEmplacement == 1) {
                                if (noeud.Durees.ContainsKey(noeud.Entrant[0].lngIdentifiant))
                                {
                                    // Moving up adds the head's offset toward its entrant plus its
                                    // Duree_Tache. Example: a start of 10, an offset of 5 and a
                                    // duration of 60 give 75 minutes.
                                    lngTemp = noeud.Durees[noeud.Entrant[0].lngIdentifiant] + noeud.Tache.Duree_Tache;
                                        lstTemps[shtChemin] += lngTemp;

                                }
                                _lstChemin[shtChemin] = noeud.Entrant[0];
                                lstParent[shtChemin] = noeud.lngIdentifiant;
                            } else {
                                // Each extra entrant opens a new path that inherits this path's
                                // minutes plus that edge's cost. When Durees lacks the entry, the
                                // new path starts from 0 instead.
                                for (int shtPlus = 1; shtPlus <= noeud.Entrant.Count - 1; shtPlus += 1) {
                                    _lstChemin.Add(_shtChemin, noeud.Entrant[shtPlus]);
                                    lstParent.Add(_shtChemin, noeud.lngIdentifiant);
                                    lstTemps.Add(_shtChemin, 0);
                                    lstVerouille.Add(_shtChemin, false);
                                    if (noeud.Durees.ContainsKey(noeud.Entrant[shtPlus].lngIdentifiant))
                                    {
                                        lngTemp = noeud.Durees[noeud.Entrant[shtPlus].lngIdentifiant] + noeud.Tache.Duree_Tache;
                                            lstTemps[_shtChemin] = lstTemps[shtChemin] + lngTemp;
                                    }
                                    _shtChemin += 1;
                                }
                                if (noeud.Durees.ContainsKey(noeud.Entrant[0].lngIdentifiant))
                                {
                                    lngTemp = noeud.Durees[noeud.Entrant[0].lngIdentifiant] + noeud.Tache.Duree_Tache;
                                        lstTemps[shtChemin] += lngTemp;
                                }
                                _lstChemin[shtChemin] = noeud.Entrant[0];
                                lstParent[shtChemin] = noeud.lngIdentifiant;
                            }
                        }
                    }
                }
                // The loop repeats while any unlocked path can still climb. Unlocked start nodes
                // that are started or locked are marked here so that they count in the final
                // selection.
                blnVerif = false;
                for (ushort shtChemin = 1; shtChemin <= (ushort)(_shtChemin - 1); shtChemin += 1) {
                    if (!lstVerouille[shtChemin]) { 
                    sNoeudReel noeud = _lstChemin[shtChemin];
                        if (noeud.Entrant.Count > 0) {
                            blnVerif = true;
                        } else {
                            //C'est un vrimanche car commencer ou verouiller ne sont pas en ZMAX directe
                            if (noeud.Commencer || noeud.Verrouiller) {
                                lstVerouille[shtChemin] = true;
                            }
                        }
                    }
                }
            } while (blnVerif);


            lngTemp = long.MaxValue;
            p_lngIdentifiant = 0;
            w_dteLimite = DateTime.MinValue;
            for (ushort shtChemin = 1; shtChemin <= (ushort)(_shtChemin - 1); shtChemin += 1) {
                // With a single path, dates are computed but retour is never set, so the method
                // returns false.
                if (lstVerouille.Count > 1) { 
                if (lstVerouille[shtChemin]) {
                        long w_lngtemps = lstTemps[shtChemin];
                        // A locked path's limit is its head's end date plus the path's minutes.
                        // Only a limit later than the running p_dteLimite replaces it and sets the
                        // result to true.
                        w_dteLimite = _lstChemin[shtChemin].Tache.Date_Fin_Tache.AddMinutes(w_lngtemps);
                        if (p_dteLimite < w_dteLimite) {
                            p_lngIdentifiant = _lstChemin[shtChemin].lngIdentifiant;
                            p_dteLimite = w_dteLimite;
							retour = true;

                        }
                    }
                } else {
                        var w_lngtemps = lstTemps[shtChemin];
                        w_dteLimite = _lstChemin[shtChemin].Tache.Date_Fin_Tache.AddMinutes(w_lngtemps);
                    if (p_dteLimite < w_dteLimite) {
                            p_lngIdentifiant = _lstChemin[shtChemin].lngIdentifiant;
                            p_dteLimite = DateTime.MinValue;
                    }
                }
            }

			
            return retour;
        }

        /// <summary>
        /// Renvoie l'identifiant de la tache avec la date min  lorsqu'une tache liée de manière suivante avec un ZMIN est verrouillée
        /// </summary>
        /// <param name="p_lngIdentifiant"></param>
        /// <param name="p_dteLimite"></param>
        /// <returns></returns>
        public bool GetTacheSuivanteCommencerVerrouillee(long p_lngIdentifiant, DateTime p_dteLimite) {
            // Successor counterpart of GetTachePrecedenteCommencerVerrouillee, following Sortant
            // nodes. Its limit is the locked head's start date minus the accumulated minutes,
            // snapped back into working time. It returns true when any locked path gives a limit
            // earlier than p_dteLimite. Minutes are int here, not long.
            int intPosTacheActuelle = -1;
            Boolean blnVerif = false;
            Dictionary<ushort, int> lstTemps = new Dictionary<ushort, int>();
            Dictionary<ushort, long> lstParent = new Dictionary<ushort, long>();
            Dictionary<ushort, bool> lstVerouille = new Dictionary<ushort, bool>();
            int lngTemp = 0;
			bool retour = false;


            _lstChemin = new Dictionary<ushort, sNoeudReel>();
            _shtChemin = 1;

            if (this.GammeReel == null)
                this.Recherche_Gamme_Reelle();

            for (int intC = 0; intC <= this.GammeReel.Count - 1; intC += 1)
                if (this.GammeReel[intC].lngIdentifiant == this.Identifiant) {
                    intPosTacheActuelle = intC;
                    break;
                }
            DateTime w_dteLimite;


            if (intPosTacheActuelle == -1)
                return false;

            // Seeds one path per direct successor. The successor's offset toward this task, or 0,
            // is the starting time.
            foreach (sNoeudReel noeudEntrantGammeReel in GammeReel[intPosTacheActuelle].Sortant) {
                _lstChemin.Add(_shtChemin, noeudEntrantGammeReel);
                lstParent.Add(_shtChemin, this.Identifiant);
                lstTemps.Add(_shtChemin, 0);
                lstVerouille.Add(_shtChemin, false);

                if (noeudEntrantGammeReel.Durees.ContainsKey(this.Identifiant)) { 
                    lstTemps[_shtChemin] = noeudEntrantGammeReel.Durees[this.Identifiant];
                } else {
                    lstTemps[_shtChemin] = 0;
                }
                _shtChemin += 1;
            }

            do {
                for (ushort shtChemin = 1; shtChemin <= (ushort)(_shtChemin - 1); shtChemin += 1) {
                    sNoeudReel noeud = _lstChemin[shtChemin];
                    if (!lstVerouille[shtChemin]) {
                        if (noeud.Commencer || noeud.Verrouiller) {
                            lstVerouille[shtChemin] = true;
                        } else {
                            int w_intEmplacement = _lstChemin[shtChemin].Sortant.Count;
                            switch (w_intEmplacement) {
                                // An unlocked end node resets its path time to 0 and stays in
                                // place.
                                case 0:
                                    if (lstTemps.ContainsKey(shtChemin)) { 
                                        lstTemps[shtChemin] = 0;
                                    }
                                    break;
                                case 1: 
                                    if (noeud.Durees.ContainsKey(noeud.Sortant[0].lngIdentifiant))
                                    {
                                        // Each step adds the head's offset toward its next node
                                        // plus its Duree_Tache, then moves the head down one
                                        // level.
                                        lngTemp = noeud.Durees[noeud.Sortant[0].lngIdentifiant] + noeud.Tache.Duree_Tache;
                                            lstTemps[shtChemin] += lngTemp;
                                    }
                                    _lstChemin[shtChemin] = noeud.Sortant[0];
                                    lstParent[shtChemin] = noeud.lngIdentifiant;
                                    break;
                                default:
                                    // Extra successors open new paths inheriting the current
                                    // minutes plus that edge's cost. They start at 0 when Durees
                                    // has no entry.
                                    for (int shtPlus = 1; shtPlus <= noeud.Sortant.Count - 1; shtPlus += 1) {
                                        _lstChemin.Add(_shtChemin, noeud.Sortant[shtPlus]);
                                        lstParent.Add(_shtChemin, noeud.lngIdentifiant);
                                        lstTemps.Add(_shtChemin, 0);
                                        lstVerouille.Add(_shtChemin, false);
                                        if (noeud.Durees.ContainsKey(noeud.Sortant[shtPlus].lngIdentifiant))
                                        {
                                            lngTemp = noeud.Durees[noeud.Sortant[shtPlus].lngIdentifiant] + noeud.Tache.Duree_Tache;
                                                lstTemps[_shtChemin] = lstTemps[shtChemin] + lngTemp;
                                        }
                                        _shtChemin += 1;
                                    }
                                    if (noeud.Durees.ContainsKey(noeud.Sortant[0].lngIdentifiant))
                                    {
                                        lngTemp = noeud.Durees[noeud.Sortant[0].lngIdentifiant] + noeud.Tache.Duree_Tache;
                                            lstTemps[shtChemin] = lstTemps[shtChemin] + lngTemp;
                                    }
                                    _lstChemin[shtChemin] = noeud.Sortant[0];
                                    lstParent[shtChemin] = noeud.lngIdentifiant;
                                    break;
                            }
                        }
                    }
                }

                blnVerif = false;
                for (ushort shtChemin = 1; shtChemin <= (ushort)(_shtChemin - 1); shtChemin += 1) {
                    if (!lstVerouille[shtChemin]) { 
                    sNoeudReel noeud = _lstChemin[shtChemin];
                        if (noeud.Sortant.Count > 0) {
                            blnVerif = true;
                        } else {
                            //C'est un vrimanche car commencer ou verouiller ne sont pas en ZMIN directe
                            if (noeud.Commencer || noeud.Verrouiller) {
                                lstVerouille[shtChemin] = true;
                            }
                        }
                    }
                }
            } while (blnVerif);


            lngTemp = int.MaxValue;
            p_lngIdentifiant = 0;
            w_dteLimite = DateTime.MaxValue;
            for (ushort shtChemin = 1; shtChemin <= (ushort)(_shtChemin - 1); shtChemin += 1) {
                if (lstVerouille[shtChemin]) {
                        int w_lngTemps = lstTemps[shtChemin];
                    
                        // Example: a head starting at 14:00 with 90 accumulated minutes gives
                        // 12:30. If 12:30 falls outside this task's working calendar, it moves to
                        // the previous interval border.
                        w_dteLimite = _lstChemin[shtChemin].Tache.Date_Debut_Tache.AddMinutes(-w_lngTemps);
                        if (!_oPlanning.Chrono.Calendrier_IsWorktime(w_dteLimite,GetCodeCalendrier())) {
                            w_dteLimite = _oPlanning.Chrono.Calendrier_GetPreviousIntervalBorder(w_dteLimite, GetCodeCalendrier());
                        }
                        // Unlike the predecessor search, any number of paths is considered. The
                        // earliest limit below p_dteLimite wins, and each improvement sets the
                        // result to true.
                        if (p_dteLimite > w_dteLimite) {
                            p_lngIdentifiant = _lstChemin[shtChemin].lngIdentifiant;
                            p_dteLimite = w_dteLimite;
							retour = true;

                        }
                    }
                }

			
            return retour;
        }

        /// <summary>
        /// Renvoie la liste des taches ou la tache donnée est directement suivante dans la gamme
        /// </summary>
        /// <returns></returns>
        public List<long> getListeTacheSuivantes() {
            // Returns the identifiers of the direct Sortant nodes, excluding this task. There is
            // no duplicate check, and the list is empty when the task is not in GammeReel.
            int intPosTacheActuelle = -1;
            List<long> lstRetour = new List<long>();

            if (this.GammeReel == null)
                this.Recherche_Gamme_Reelle();

            for (int intC = 0; intC <= this.GammeReel.Count - 1; intC += 1)
                if (this.GammeReel[intC].lngIdentifiant == this.Identifiant) {
                    intPosTacheActuelle = intC;
                    break;
                }

            if (intPosTacheActuelle != -1) {
                foreach (sNoeudReel noeudGammeReel in GammeReel[intPosTacheActuelle].Sortant) {
                    if (noeudGammeReel.lngIdentifiant != this.Identifiant)
                        lstRetour.Add(noeudGammeReel.lngIdentifiant);
                }
            }

            return lstRetour;
        }

        /// <summary>
        /// Renvoi la liste des taches de la gamme ou la tache donnée est suivante dans la gamme
        /// </summary>
        /// <returns></returns>
        public List<long> getListeTacheSuivantesGamme() {
            // Collects all successors transitively through each successor task's own
            // getListeTacheSuivantesGamme. Results are merged without duplicates, direct
            // successors first.
            int intPosTacheActuelle = -1;
            List<long> lstRetour = new List<long>();

            if (this.GammeReel == null)
                this.Recherche_Gamme_Reelle();

            for (int intC = 0; intC <= this.GammeReel.Count - 1; intC += 1)
                if (this.GammeReel[intC].lngIdentifiant == this.Identifiant) {
                    intPosTacheActuelle = intC;
                    break;
                }

            if (intPosTacheActuelle != -1) {
                foreach (sNoeudReel noeudSortantGammeReel in GammeReel[intPosTacheActuelle].Sortant) {
                    if (noeudSortantGammeReel.lngIdentifiant != this.Identifiant) {
                        if (!lstRetour.Contains(noeudSortantGammeReel.lngIdentifiant))
                            lstRetour.Add(noeudSortantGammeReel.lngIdentifiant);

                        foreach (long tachePrec in noeudSortantGammeReel.Tache.getListeTacheSuivantesGamme()) {
                            if (!lstRetour.Contains(tachePrec))
                                lstRetour.Add(tachePrec);
                        }

                    }
                }
            }

            return lstRetour;
        }

        /// <summary>
        /// Test si la tache est sortante dans la gamme
        /// </summary>
        /// <param name="p_lngTacheSuiv"></param>
        /// <returns></returns>
        public int EstTacheSortante(long p_lngTacheSuiv) {
            // Returns -1 unless f_TacheEstdansGammeSuivante gives a non-negative value for some
            // direct successor. After the first such value, the remaining successors are not
            // searched.
            int intPosTacheActuelle = -1;
            int intRetour = -1;

            if (this.GammeReel == null)
                this.Recherche_Gamme_Reelle();

            for (int intC = 0; intC <= this.GammeReel.Count - 1; intC += 1)
                if (this.GammeReel[intC].lngIdentifiant == this.Identifiant) {
                    intPosTacheActuelle = intC;
                    break;
                }

            if (intPosTacheActuelle != -1) {
                foreach (sNoeudReel noeudGammeReel in GammeReel[intPosTacheActuelle].Sortant) {
                    if (intRetour < 0 && noeudGammeReel.lngIdentifiant != this.Identifiant)
                        intRetour = f_TacheEstdansGammeSuivante(noeudGammeReel, this.Identifiant, p_lngTacheSuiv);
                }
            }

            return intRetour;
        }

        /// <summary>
        /// Récupère la tache suivante commune à une autre tache
        /// </summary>
        /// <param name="p_claAutre"></param>
        /// <returns></returns>
        public long GetTacheSuivanteCommune(claAppGestionTache p_claAutre) {

            // Successor counterpart of GetTachePrecedenteCommune. It seeds paths from the Sortant
            // nodes of both tasks and compares every pair of heads through
            // f_getTacheSuivanteCommune, returning the first result above 0.
            int intPosTacheActuelle = -1;
            int intPosTacheActuelleAutre = -1;
            long lngRetour = -1;

            _lstChemin = new Dictionary<ushort, sNoeudReel>();
            _shtChemin = 1;

            if (this.GammeReel == null)
                this.Recherche_Gamme_Reelle();

            for (int intC = 0; intC <= this.GammeReel.Count - 1; intC += 1)
                if (this.GammeReel[intC].lngIdentifiant == this.Identifiant) {
                    intPosTacheActuelle = intC;
                    break;
                }

            for (int intC = 0; intC <= this.GammeReel.Count - 1; intC += 1)
                if (this.GammeReel[intC].lngIdentifiant == p_claAutre.Identifiant) {
                    intPosTacheActuelleAutre = intC;
                    break;
                }

            // Returns -1 at once when the other task is not in this routing.
            if (intPosTacheActuelleAutre == -1)
                return -1;

            foreach (sNoeudReel noeudEntrantGammeReel in GammeReel[intPosTacheActuelle].Sortant) {
                _lstChemin.Add(_shtChemin, noeudEntrantGammeReel);
                _shtChemin += 1;
            }

            foreach (sNoeudReel noeudEntrantGammeReel in GammeReel[intPosTacheActuelleAutre].Sortant) {
                _lstChemin.Add(_shtChemin, noeudEntrantGammeReel);
                _shtChemin += 1;
            }

            do {
                //première condition
                //Espérance: On test si dans le chemin il y a des taches entrantes commune et si oui on retourne l'identifiant 
                for (ushort shtChemin = 1; shtChemin <= (ushort)(_shtChemin - 1); shtChemin += 1) {
                    for (ushort shtChemin2 = (ushort)(shtChemin + 1); shtChemin2 <= (ushort)(_shtChemin - 1); shtChemin2 += 1) {
                        // lngRetour holds only the latest pair's result. The do-while therefore
                        // repeats only when the last comparison of the pass did not return -1.
                        lngRetour = f_getTacheSuivanteCommune(shtChemin, shtChemin2);
                        if (lngRetour > 0)
                            return lngRetour;
                    }
                }
                //deuxième condition
                //Espérance: On test si dans le chemin il y a de nouvelles taches entrantes et s'il n'y en pas on donne la première valeur du tableau => Pas de précédente trouvée dans le chemin
                bool blnExisteTacheEntrantChemin = false;
                // When no head has a Sortant node left, the search ends and the method returns 1.
                for (ushort shtChemin = 1; shtChemin <= (ushort)(_shtChemin - 1); shtChemin += 1) {
                    if (_lstChemin[shtChemin].Sortant.Count > 0)
                        blnExisteTacheEntrantChemin = true;
                }

                if (!blnExisteTacheEntrantChemin) {
                    lngRetour = 1;
                    break;
                }
            } while (lngRetour != -1);

            return lngRetour;
        }

    }
}
