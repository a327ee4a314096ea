/*
 * Builds task gammes from the rows of a source DataTable, links the tasks inside each gamme,
 * merges gammes that are tied to one another across OF codes, and hands the resulting links to the
 * link-history handlers. f_Traiter_Liens fills a claGammes collection in one of two ways: by
 * chaining consecutive rows that share an OF code (linear mode), or by reading successor lists
 * from a destination column or from a configured external method. Ties between gammes are
 * collected in dicGammesFusionnes, grouped in dicRelationGammes, and then copied into one
 * principal gamme per group. Each active gamme whose tasks pass the closure check then goes to
 * f_Traiter_Ligne_Lien and f_Traiter_Ligne_Lien_Supprimer, and f_Traiter_Ajout_Historique runs
 * once at the end.
 */
using AppConnect.Historiques;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using CalreVo.Kernel;

namespace AppConnect.Classes
{
    public partial class claTraitement
    {
        /// <summary>
        /// p_strColonneERPSRC names the task-code column, p_strColonneLien_DestinationSRC the
        /// successor list and p_strColonneLien_DureeSRC the durations. p_Histo_Env_Tache is used
        /// for the closure check, and the two link histories are forwarded to the link handlers.
        /// Returns false only when the external link method threw for at least one row; other
        /// outcomes, including that method returning false, still return true.
        /// </summary>
        private bool f_Traiter_Liens(claConfiguration p_Config, DataTable p_dtSrc, Sources.claSource p_srcPrinc, string p_strColonneERPSRC, string p_strColonneLien_DureeSRC, string p_strColonneLien_DestinationSRC, List<claHistoriqueElement_Lien> p_ColHist_Lien, claHisto_Liens p_Histo_Env_Liens, claHisto_Tache p_Histo_Env_Tache)
        {
            string strCodeGammePrecedent = string.Empty; // Permet de savoir si lors de la boucle on arrive sur le meme projet.

            // Carried across rows in linear mode: gamme_prec is the gamme of the current OF block,
            // strCodeSource the task of the previous row in that block, and iDuree the duration
            // read from that previous row.
            WelvoMex.Classes.claListeGamme gamme_prec = null;
            WelvoMex.Classes.claListeGamme gamme_courante = null;
            string strCodeSource = null;
            int iDuree = 0;
            // Gammes keyed by OF code; Ajouter creates them and the indexer fetches them in every
            // phase below.
            WelvoMex.Classes.claGammes gammes = new WelvoMex.Classes.claGammes();

            bool bIsError = false;
            bool bGammeAnnulee = false;
            // Task code -> gamme that first claimed it. Only the first row or successor naming a
            // task registers it, and later rows find the task's gamme through this map.
            Dictionary<string, WelvoMex.Classes.claListeGamme> dicTacheGamme = new Dictionary<string, WelvoMex.Classes.claListeGamme>();
            // Filled during the second pass, then cleared and rebuilt after the loops as principal
            // gamme code -> codes of the gammes to absorb into it.
            Dictionary<string, List<string>> dicRelationGammes = new Dictionary<string, List<string>>();
            // Groups of gamme codes that must end up together, keyed by the code that opened the
            // group. The searches below look only in the lists, then fall back to an entry keyed
            // by the current code.
            Dictionary<string, List<string>> dicGammesFusionnes = new Dictionary<string, List<string>>();
            string strColonne_Duree = p_Config.Liens.Nom_Colonne_Durees;

            string strColonne_Destination = p_Config.Liens.Nom_Colonne_Destinations;
            string strColonneGamme = string.Empty;

            // With gammes active, durations come from the column passed by the caller, and in
            // linear mode the gamme column also sets CodeGamme on each new gamme.
            if (p_Config.Gammes.Actif)
            {
                // SI Liens par colonne alors la durée et la destination sont les mêmes que les récupérations des gammes
                strColonne_Duree = p_strColonneLien_DureeSRC;

                strColonneGamme = p_Config.Gammes.Nom_Colonne_Gamme;
            }

            // Linear mode relies on row order: the tasks of one OF must be contiguous so that each
            // row is linked to the row before it.
            if (p_Config.Liens.Type_Generation_Lien == eMethode_Lien.Lineaire)
            {
                // Pre traitement dans le cas d'une récupération des liens par ligne.
                foreach (DataRow row in p_dtSrc.Rows)
                {
                    // On passe sur les tâches à ignoré s'il y en a.
                    if (p_srcPrinc.Colonne_A_Ignorer != null &&
                        !string.IsNullOrWhiteSpace(p_srcPrinc.Colonne_A_Ignorer.Libelle) &&
                        row[p_srcPrinc.Colonne_A_Ignorer.Libelle] != DBNull.Value &&
                        row[p_srcPrinc.Colonne_A_Ignorer.Libelle].ToString() == "X")
                    {
                        continue;
                    }

                    // si pas d'OF alors va dans le if et choisi l'OF associé a la tâche
                    // si il y a un OF alors on ne rentre pas dans le if et on garde le meme OF, et dans les deux cas on a recupéré l'OF de la ligne
                    if (strCodeGammePrecedent != row[p_Config.Liens.Nom_Colonne_OF].ToString())
                    {
                        strCodeGammePrecedent = row[p_Config.Liens.Nom_Colonne_OF].ToString();

                        // When Ajouter returns true, CodeGamme is taken from the gamme column if
                        // one is configured; in both branches the gamme is then fetched by its OF
                        // code.
                        if (gammes.Ajouter(strCodeGammePrecedent))
                        {
                            gamme_prec = gammes[strCodeGammePrecedent];
                            if(!string.IsNullOrEmpty(strColonneGamme))
                            {
                                gamme_prec.CodeGamme = row[strColonneGamme].ToString();
                            }
                        }
                        else
                        {
                            gamme_prec = gammes[strCodeGammePrecedent];
                        }

                        // Reset so that the first task of a block gets no predecessor. An OF that
                        // reappears after other OFs starts a new chain and is not linked to the
                        // last task of its earlier block.
                        strCodeSource = null;
                        iDuree = 0;
                    }

                    // si la gamme est nulle on skip la ligne car l'OF n'est surement plus valide
                    if (gamme_prec != null)
                    {
                        // on passe les tâches à ignoré s'il y en a
                        if (p_srcPrinc.Colonne_A_Ignorer != null &&
                            !string.IsNullOrWhiteSpace(p_srcPrinc.Colonne_A_Ignorer.Libelle) &&
                            row[p_srcPrinc.Colonne_A_Ignorer.Libelle] != DBNull.Value &&
                            row[p_srcPrinc.Colonne_A_Ignorer.Libelle].ToString() == "X")
                        {
                            continue;
                        }

                        // si on a déjà Insérer la tache courante OU si on veut inserer la même tâche On ne la ré-insére pas
                        gamme_prec.Ajouter(row[p_strColonneERPSRC].ToString());

                        // les les taches sont différentes on les lie.
                        if (!string.IsNullOrWhiteSpace(strCodeSource))
                        {
                            gamme_prec.Lier(strCodeSource, row[p_strColonneERPSRC].ToString(), iDuree);
                        }

                        // la tache courante est sauvegardé pour définir le lien au prochain tour de boucle
                        strCodeSource = row[p_strColonneERPSRC].ToString();

                        // On recupere la duree dans les cas ou elle est dans la meme colonne que les gammes.
                        if(!string.IsNullOrWhiteSpace(strColonne_Duree))
                        {
                            int.TryParse(row[strColonne_Duree].ToString(), out iDuree);
                        }
                        else
                        {
                            iDuree = 0;
                        }
                       
                    }
                }
            }
            else
            {
                // First pass for enumeration or external-method mode: register each task under the
                // gamme of its row's OF, so that the second pass can resolve successors in any row
                // order.
                foreach (DataRow row in p_dtSrc.Rows)
                {
                    // On passe sur les tâches à ignoré s'il y en a.
                    if (p_srcPrinc.Colonne_A_Ignorer != null &&
                        !string.IsNullOrWhiteSpace(p_srcPrinc.Colonne_A_Ignorer.Libelle) &&
                        row[p_srcPrinc.Colonne_A_Ignorer.Libelle] != DBNull.Value &&
                        row[p_srcPrinc.Colonne_A_Ignorer.Libelle].ToString() == "X")
                    {
                        continue;
                    }

                    // Only the first occurrence of a task code is registered. A later row with the
                    // same code under another OF keeps the first gamme, and the merge check
                    // further down handles that case.
                    if (!dicTacheGamme.TryGetValue(row[p_strColonneERPSRC].ToString(), out gamme_courante))
                    {
                        // Unlike linear mode, CodeGamme here is always the OF code itself.
                        if (gammes.Ajouter(row[p_Config.Liens.Nom_Colonne_OF].ToString()))
                        {
                            gamme_courante = gammes[row[p_Config.Liens.Nom_Colonne_OF].ToString()];
                            gamme_courante.CodeGamme = row[p_Config.Liens.Nom_Colonne_OF].ToString();
                            gamme_courante.Ajouter(row[p_strColonneERPSRC].ToString());
                        }
                        else
                        {
                            gamme_courante = gammes[row[p_Config.Liens.Nom_Colonne_OF].ToString()];
                            gamme_courante.Ajouter(row[p_strColonneERPSRC].ToString());
                        }
                        dicTacheGamme.Add(row[p_strColonneERPSRC].ToString(), gamme_courante);
                    }
                }

                // Second pass: successors and links. Rows skipped in the first pass are normally
                // absent from dicTacheGamme and so are skipped here as well.
                foreach (DataRow row in p_dtSrc.Rows)
                {
                    if (dicTacheGamme.TryGetValue(row[p_strColonneERPSRC].ToString(), out gamme_courante))
                    {
                        // Successors are separated by ';' and may carry a leading '>'. Example:
                        // ">T5;T6" yields T5 and T6.
                        string[] strTachesSucc = row[p_strColonneLien_DestinationSRC].ToString().Split(';');
                        string strVa = string.Empty;
                        // On crée le dictionnaire en fonction du numéro de séquence pour la relation entre les OF
                        foreach (string t in strTachesSucc)
                        {
                            strVa = t;

                            if (strVa.StartsWith(">"))
                            {
                                strVa = strVa.Remove(0, 1);
                            }

                            // Only successors that are already known and belong to another gamme
                            // create a tie between two gammes.
                            if (dicTacheGamme.TryGetValue(strVa, out WelvoMex.Classes.claListeGamme gamme_succ))
                            {
                                if (gamme_succ.CodeGamme != gamme_courante.CodeGamme)
                                {
                                    bool bFind = false;

                                    if (!dicRelationGammes.ContainsKey(gamme_succ.CodeGamme))
                                    {
                                        dicRelationGammes.Add(gamme_succ.CodeGamme, new List<string>());
                                    }
                                    dicRelationGammes[gamme_succ.CodeGamme].Add(gamme_courante.CodeGamme);

                                    // The first group whose list holds either code receives the
                                    // other one. Example: with A:[B], the tie B-C adds C to A's
                                    // list, giving A:[B,C].
                                    foreach (string cle in dicGammesFusionnes.Keys)
                                    {
                                        List<string> lstCodesGamme = dicGammesFusionnes[cle];
                                        if (lstCodesGamme.Contains(gamme_courante.CodeGamme))
                                        {
                                            bFind = true;
                                            if (!dicGammesFusionnes[cle].Contains(gamme_succ.CodeGamme))
                                            {
                                                dicGammesFusionnes[cle].Add(gamme_succ.CodeGamme);
                                            }
                                            break;
                                        }
                                        if (lstCodesGamme.Contains(gamme_succ.CodeGamme))
                                        {
                                            bFind = true;
                                            if (!dicGammesFusionnes[cle].Contains(gamme_courante.CodeGamme))
                                            {
                                                dicGammesFusionnes[cle].Add(gamme_courante.CodeGamme);
                                            }
                                            break;
                                        }
                                    }

                                    // No list held either code, so the tie goes into an entry
                                    // keyed by the current gamme, which is created if needed; a
                                    // code held only as a key is found here rather than by the
                                    // search above.
                                    if (!bFind)
                                    {
                                        if (!dicGammesFusionnes.ContainsKey(gamme_courante.CodeGamme))
                                        {
                                            dicGammesFusionnes.Add(gamme_courante.CodeGamme, new List<string>());
                                            dicGammesFusionnes[gamme_courante.CodeGamme].Add(gamme_succ.CodeGamme);
                                        }
                                        else
                                        {
                                            if (!dicGammesFusionnes[gamme_courante.CodeGamme].Contains(gamme_succ.CodeGamme))
                                            {
                                                dicGammesFusionnes[gamme_courante.CodeGamme].Add(gamme_succ.CodeGamme);
                                            }
                                        }
                                    }
                                }
                            }
                        }
                        // Ceci doit être lancé dans l'état d'un maitre détail OU pour géré les lien des tâches d'un OF.
                        if (gamme_courante != null)
                        {
                            // Enumeration mode pairs successor i with duration i, up to the
                            // shorter list. Example: "T2;T3" with "4;x" gives size 2; T2 is linked
                            // with 4, and T3 is skipped because "x" does not parse.
                            if (p_Config.Liens.Type_Generation_Lien == eMethode_Lien.Enumeration)
                            {
                                string[] strTaches = row[p_strColonneLien_DestinationSRC].ToString().Split(Convert.ToChar(";"));
                                string[] sDuree = row[p_strColonneLien_DureeSRC].ToString().Split(Convert.ToChar(";"));

                                int iGlobalTaille = Math.Min(strTaches.Length, sDuree.Length);
                                int iDureeLiens = 0;

                                string strTache = string.Empty;

                                if (iGlobalTaille > 1)
                                {
                                    for (int i = 0; i < iGlobalTaille; ++i)
                                    {
                                        strTache = strTaches[i];

                                        if (Int32.TryParse(sDuree[i], out iDureeLiens))
                                        {
                                            if (p_srcPrinc.Colonne_A_Ignorer != null &&
                                                !string.IsNullOrWhiteSpace(p_srcPrinc.Colonne_A_Ignorer.Libelle))
                                            {
                                                // Quotes in the task code are doubled for the
                                                // DataTable filter expression. The target is skipped
                                                // only when exactly one row has that code and it is
                                                // marked "X"; here continue moves on to the next
                                                // pair.
                                                DataRow[] rowA_Ignorer = p_dtSrc.Select($"{p_strColonneERPSRC} = '{strTache.Replace("'", "''")}'", "");
                                                if (rowA_Ignorer.Length == 1 && rowA_Ignorer[0][p_srcPrinc.Colonne_A_Ignorer.Libelle] != DBNull.Value && rowA_Ignorer[0][p_srcPrinc.Colonne_A_Ignorer.Libelle].ToString() == "X")
                                                {
                                                    continue;
                                                }
                                            }

                                            // The successor joins the current gamme and is
                                            // registered only when it has no gamme yet, so a task
                                            // already owned by another gamme keeps that mapping.
                                            gamme_courante.Ajouter(strTache);

                                            if (!dicTacheGamme.ContainsKey(strTache))
                                            {
                                                dicTacheGamme.Add(strTache, gamme_courante);
                                            }

                                            // The link goes from this row's task to the successor,
                                            // with the parsed duration.
                                            gamme_courante.Lier(row[p_strColonneERPSRC].ToString(), strTache, iDureeLiens);
                                        }
                                    }
                                }
                                else
                                {
                                    // Split always returns at least one element, so index 0
                                    // exists. A duration that fails to parse leaves 0 and the link
                                    // is still made; a blank destination creates no link.
                                    strTache = strTaches[0];

                                    Int32.TryParse(sDuree[0], out iDureeLiens);
                                    if (!string.IsNullOrWhiteSpace(strTache))
                                    {
                                        if (p_srcPrinc.Colonne_A_Ignorer != null &&
                                            !string.IsNullOrWhiteSpace(p_srcPrinc.Colonne_A_Ignorer.Libelle))
                                        {
                                            DataRow[] rowA_Ignorer = p_dtSrc.Select($"{p_strColonneERPSRC} = '{strTache.Replace("'", "''")}'", "");
                                            if (rowA_Ignorer.Length == 1 && rowA_Ignorer[0][p_srcPrinc.Colonne_A_Ignorer.Libelle] != DBNull.Value && rowA_Ignorer[0][p_srcPrinc.Colonne_A_Ignorer.Libelle].ToString() == "X")
                                            {
                                                // In this single-successor branch, continue moves on
                                                // to the next row, so the merge check below is not
                                                // run for that row.
                                                continue;
                                            }
                                        }

                                        gamme_courante.Ajouter(strTache);

                                        if (!dicTacheGamme.ContainsKey(strTache))
                                        {
                                            dicTacheGamme.Add(strTache, gamme_courante);
                                        }

                                        gamme_courante.Lier(row[p_strColonneERPSRC].ToString(), strTache, iDureeLiens);
                                    }
                                }
                            }
                            else // Si generation de lien purement methode client alors on utilisera la methode client en fonction du Nom dans la methode
                            {
                                // The external method receives the environment, the source, the
                                // current gamme, the row and its task code, fills both lists, and
                                // gets true as its last argument.
                                List<string> lstTachesSource = new List<string>();
                                List<int> lstDuree = new List<int>();

                                // -- Appel de la methode personnalisé si elle est attribué.
                                object[] parametres = new object[] { p_Config.getEnvironnement(), p_srcPrinc, gamme_courante, row, row[p_strColonneERPSRC].ToString(), lstTachesSource, lstDuree, true };

                                try
                                {
                                    // Execution methode exterieur
                                    if (((bool)p_Config.getEnvironnement().Compilateur.ExecuteMethode(p_Config.MethodeLiens.ID, ref parametres)))
                                    {
                                        // Pairs are read up to the shorter list, following the
                                        // same rules as enumeration mode: blank targets are
                                        // skipped, and ignored targets are dropped with continue
                                        // moving on to the next pair.
                                        int iGlobalTailleLst = Math.Min(lstTachesSource.Count, lstDuree.Count);
                                        int iDureeLiens = 0;

                                        string strTache = string.Empty;
                                        if (iGlobalTailleLst > 1)
                                        {
                                            for (int i = 0; i < iGlobalTailleLst; ++i)
                                            {
                                                strTache = lstTachesSource[i];
                                                iDureeLiens = lstDuree[i];
                                                if (!string.IsNullOrWhiteSpace(strTache))
                                                {
                                                    if (p_srcPrinc.Colonne_A_Ignorer != null &&
                                                        !string.IsNullOrWhiteSpace(p_srcPrinc.Colonne_A_Ignorer.Libelle))
                                                    {
                                                        DataRow[] rowA_Ignorer = p_dtSrc.Select($"{p_strColonneERPSRC} = '{strTache.Replace("'", "''")}'", "");
                                                        if (rowA_Ignorer.Length == 1 && rowA_Ignorer[0][p_srcPrinc.Colonne_A_Ignorer.Libelle] != DBNull.Value && rowA_Ignorer[0][p_srcPrinc.Colonne_A_Ignorer.Libelle].ToString() == "X")
                                                        {
                                                            continue;
                                                        }
                                                    }

                                                    gamme_courante.Ajouter(strTache);

                                                    if (!dicTacheGamme.ContainsKey(strTache))
                                                    {
                                                        dicTacheGamme.Add(strTache, gamme_courante);
                                                    }

                                                    gamme_courante.Lier(row[p_strColonneERPSRC].ToString(), strTache, iDureeLiens);
                                                }
                                            }
                                        }
                                        else if (lstTachesSource.Count == 1)
                                        {
                                            strTache = lstTachesSource[0];
                                            iDureeLiens = lstDuree[0];

                                            if (!string.IsNullOrWhiteSpace(strTache))
                                            {
                                                if (p_srcPrinc.Colonne_A_Ignorer != null &&
                                                    !string.IsNullOrWhiteSpace(p_srcPrinc.Colonne_A_Ignorer.Libelle))
                                                {
                                                    DataRow[] rowA_Ignorer = p_dtSrc.Select($"{p_strColonneERPSRC} = '{strTache.Replace("'", "''")}'", "");
                                                    if (rowA_Ignorer.Length == 1 && rowA_Ignorer[0][p_srcPrinc.Colonne_A_Ignorer.Libelle] != DBNull.Value && rowA_Ignorer[0][p_srcPrinc.Colonne_A_Ignorer.Libelle].ToString() == "X")
                                                    {
                                                        continue;
                                                    }
                                                }

                                                gamme_courante.Ajouter(strTache);

                                                if (!dicTacheGamme.ContainsKey(strTache))
                                                {
                                                    dicTacheGamme.Add(strTache, gamme_courante);
                                                }

                                                gamme_courante.Lier(row[p_strColonneERPSRC].ToString(), strTache, iDureeLiens);
                                            }
                                        }
                                    }
                                }

                                catch (Exception e)
                                {
                                    _oEnvironnement.Application.AjouterJournalApplication(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "eResMsgBox", "1667", new string[] { p_Config.MethodeLiens.ID.ToString() }), false);
                                    _oEnvironnement.Application.AjouterJournalApplication(e.Message, false);
                                    bIsError = true;
                                }
                            }

                            // On regarde s'il faut fusionner les hisogrammes
                            if (gamme_courante.CodeGamme != row[p_Config.Liens.Nom_Colonne_OF].ToString())
                            {
                                bool bFind = false;

                                // Same grouping as above, except that nothing is added when the
                                // other code is already the group's key or already in its list.
                                foreach (string cle in dicGammesFusionnes.Keys)
                                {
                                    List<string> lstCodesGamme = dicGammesFusionnes[cle];
                                    if (lstCodesGamme.Contains(gamme_courante.CodeGamme))
                                    {
                                        bFind = true;
                                        if (cle == row[p_Config.Liens.Nom_Colonne_OF].ToString() || dicGammesFusionnes[cle].Contains(row[p_Config.Liens.Nom_Colonne_OF].ToString()))
                                        {
                                            break;
                                        }
                                        dicGammesFusionnes[cle].Add(row[p_Config.Liens.Nom_Colonne_OF].ToString());
                                        break;
                                    }
                                    if (lstCodesGamme.Contains(row[p_Config.Liens.Nom_Colonne_OF].ToString()))
                                    {
                                        bFind = true;
                                        if (cle == gamme_courante.CodeGamme || dicGammesFusionnes[cle].Contains(gamme_courante.CodeGamme))
                                        {
                                            break;
                                        }
                                        dicGammesFusionnes[cle].Add(gamme_courante.CodeGamme);
                                        break;
                                    }
                                }

                                // When neither code sits in any list, the tie is stored under the
                                // row's OF code, and duplicates within that entry are avoided.
                                if (!bFind)
                                {
                                    if (!dicGammesFusionnes.ContainsKey(row[p_Config.Liens.Nom_Colonne_OF].ToString()))
                                    {
                                        dicGammesFusionnes.Add(row[p_Config.Liens.Nom_Colonne_OF].ToString(), new List<string>());
                                        dicGammesFusionnes[row[p_Config.Liens.Nom_Colonne_OF].ToString()].Add(gamme_courante.CodeGamme);
                                    }
                                    else
                                    {
                                        if (!dicGammesFusionnes[row[p_Config.Liens.Nom_Colonne_OF].ToString()].Contains(gamme_courante.CodeGamme))
                                        {
                                            dicGammesFusionnes[row[p_Config.Liens.Nom_Colonne_OF].ToString()].Add(gamme_courante.CodeGamme);
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
            }//foreach

            // On regarde s'il faut fusionner les hisogrammes
            // Si une gamme cités plusieurs fois comme successeurs alors cela signifie qu'il faut fusionner les 2 gammes précédentes en une seule !
            // Il est possible qu'une gamme soit succeseur d'une tâche dont on veut un lien
            dicRelationGammes.Clear();
            // Keys that are already principal codes are skipped. Otherwise, any entry listing this
            // key absorbs its successors; if no entry lists it, the key becomes a new principal
            // with its own list.
            foreach (string gammePrec in dicGammesFusionnes.Keys)
            {
                List<string> gammesSucc = dicGammesFusionnes[gammePrec];
                if (!dicRelationGammes.ContainsKey(gammePrec))
                {
                    bool bFind = false;
                    //Pour chaque gamme succ ont regarde avec si il doit fusionné avec une seule gamme precedente 
                    foreach (string cle_gammesTmp in dicRelationGammes.Keys)
                    {
                        if (cle_gammesTmp != gammePrec)
                        {
                            if (dicRelationGammes[cle_gammesTmp].Contains(gammePrec))
                            {
                                bFind = true;
                                foreach (string gammeSucc in gammesSucc)
                                {
                                    if (!dicRelationGammes[cle_gammesTmp].Contains(gammeSucc))
                                    {
                                        dicRelationGammes[cle_gammesTmp].Add(gammeSucc);
                                    }
                                }
                            }
                        }
                        else
                        {
                            foreach (string gammeSucc in gammesSucc)
                            {
                                if (!dicRelationGammes[cle_gammesTmp].Contains(gammeSucc))
                                {
                                    dicRelationGammes[cle_gammesTmp].Add(gammeSucc);
                                }
                            }
                            bFind = true;
                        }
                    }

                    if (!bFind)
                    {
                        dicRelationGammes.Add(gammePrec, new List<string>());
                        dicRelationGammes[gammePrec].AddRange(gammesSucc);
                    }

                }
            }

            // Walking backwards, each entry is folded into every earlier entry that shares a
            // successor, adding its successors and its own key. Example: A:[B,C] and D:[C,E]
            // become A:[B,C,E,D], and D is removed.
            for (int i = dicRelationGammes.Count - 1; i >= 0; i--)
            {
                bool b = false;

                string gammePrincipal = dicRelationGammes.ElementAt(i).Key;
                List<string> gammeSucc = dicRelationGammes.ElementAt(i).Value;

                for (int j = 0; j < i; ++j)
                {
                    b = false;
                    if (dicRelationGammes.ElementAt(j).Key != gammePrincipal)
                    {
                        foreach (string s in dicRelationGammes.ElementAt(j).Value)
                        {
                            if (gammeSucc.Contains(s))
                            {
                                b = true;
                                break;
                            }
                        }
                        if (b)
                        {
                            foreach (string s in gammeSucc)
                            {
                                if (!dicRelationGammes.ElementAt(j).Value.Contains(s))
                                {
                                    dicRelationGammes.ElementAt(j).Value.Add(s);
                                }
                            }
                            if (!dicRelationGammes.ElementAt(j).Value.Contains(gammePrincipal))
                            {
                                dicRelationGammes.ElementAt(j).Value.Add(gammePrincipal);
                            }
                            // Removing entry i leaves every earlier index j < i pointing at the
                            // same entry, so the inner loop can go on.
                            dicRelationGammes.Remove(gammePrincipal);
                        }
                    }
                }
            }

            // Copy phase: the tasks and links of each listed gamme are added to the principal
            // gamme, and the absorbed gammes are deactivated.
            foreach (string cleGammePrincipal in dicRelationGammes.Keys)
            {
                List<string> listGammesSucc = dicRelationGammes[cleGammePrincipal];
                WelvoMex.Classes.claListeGamme gammePrincipal = gammes[cleGammePrincipal];

                // An inactive principal is replaced by the first active gamme whose list names it;
                // that gamme's list also takes the inactive principal's successors and becomes the
                // list to copy.
                if (gammePrincipal != null && gammePrincipal.Active == false)
                {
                    foreach (string cleGammeDesactive in dicRelationGammes.Keys)
                    {
                        List<string> listGammesPrec = dicRelationGammes[cleGammeDesactive];
                        if (listGammesPrec.Contains(cleGammePrincipal))
                        {
                            WelvoMex.Classes.claListeGamme gammeDesactive = gammes[cleGammeDesactive];
                            if (gammeDesactive.Active == true)
                            {
                                foreach (string s in listGammesSucc)
                                {
                                    if (!listGammesPrec.Contains(s))
                                    {
                                        listGammesPrec.Add(s);
                                    }
                                }
                                listGammesSucc = listGammesPrec;
                                gammePrincipal = gammeDesactive;
                                break;
                            }
                        }
                    }
                }

                foreach (string cleGammeRecu in listGammesSucc)
                {
                     WelvoMex.Classes.claListeGamme gammeRecu = gammes[cleGammeRecu];

                    if (gammeRecu != null && gammePrincipal != null)
                    {
                        foreach (string t in gammeRecu.Taches)
                        {
                            gammePrincipal.Ajouter(t);
                        }
                        foreach (WelvoMex.Classes.claLienElement l in gammeRecu.Liens.Items)
                        {
                            gammePrincipal.Liens.Ajouter(l);
                        }

                        // The principal's own code is never deactivated, even if it appears in its
                        // own list.
                        if (cleGammeRecu != cleGammePrincipal)
                        {
                            gammeRecu.Active = false;
                        }
                    }
                }
            }

            // Only active gammes are processed. Absorbed gammes were deactivated above, so their
            // links reach the history only through their principal.
            foreach (WelvoMex.Classes.claListeGamme gamme in gammes.Values)
            {
                bGammeAnnulee = false;
                if (gamme.Active == true)
                {
                    // Si une tache de la gamme est Annulé ou Clôturé alors on ignore la codification();
                    foreach (string t in gamme.Taches)
                    {
                        claHistoriqueElement_Tache trav = null;
                        // A task found in this run's task history without the Cloture flag is then
                        // checked in p_Histo_Env_Tache, and a Cloture flag there cancels the
                        // gamme. A task found here with the flag cancels it directly. Tasks absent
                        // from this history never cancel it.
                        trav = (claHistoriqueElement_Tache)_colHistoTraitement[eTypeHistorique.Tache].Rechercher(t);
                        if (trav != null && ((trav.Derniere_Action & eTypeDerniereAction.Cloture) != eTypeDerniereAction.Cloture))
                        {
                            trav = (claHistoriqueElement_Tache)p_Histo_Env_Tache.Rechercher(t);
                            if (trav != null && (trav.Derniere_Action & eTypeDerniereAction.Cloture) == eTypeDerniereAction.Cloture)
                            {
                                bGammeAnnulee = true;
                                break;
                            }
                        }
                        else if (trav != null)
                        {
                            bGammeAnnulee = true;
                            break;
                        }
                    }

                    // Every link of the gamme is processed first, and then the deletion handler
                    // runs once with the whole gamme.
                    if (bGammeAnnulee == false)
                    {
                        foreach (WelvoMex.Classes.claLienElement p_lien in gamme.Liens.Items)
                        {
                            f_Traiter_Ligne_Lien(p_ColHist_Lien, p_Histo_Env_Liens, p_lien);
                        }
                        f_Traiter_Ligne_Lien_Supprimer(p_ColHist_Lien, p_Histo_Env_Tache, p_Histo_Env_Liens, gamme);
                    }
                }
            }

            // Called once after all gammes, with only the environment link history supplied.
            f_Traiter_Ajout_Historique(null, null, null, null, p_Histo_Env_Liens, null);

            return !bIsError;
        }
    }
}
