/*
 * Builds a claGammeStructure of phases for one gamme code and one source row, and resolves phase
 * settings that point at source values. f_GetGamme reads the gamme rows from the configured gamme
 * source table, sorted by phase number, and fills one claGammeElement per row with resource,
 * times, quantity and successor links. It then rewires links around inactive phases and drops
 * those phases. When the configured gamme source number yields no source, the compiled method in
 * MethodeGamme fills the structure instead. f_Activation_Phase_Gamme and
 * f_Activation_Phase_Gamme_Programmable decide per phase whether it stays active.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text.RegularExpressions;
using CalreVo.Kernel;
using AppConnect.Sources;

using ClosedXML.Excel;

using WelvoMex.Classes;

namespace AppConnect.Classes
{
    public partial class claTraitement
    {
        /// <summary>
        /// Always returns a non-null structure, and each element gets p_strIdERPRacine as ID_Gamme.
        /// Any exception is logged with its message, and the elements built up to that point are
        /// returned.
        /// </summary>
        private claGammeStructure f_GetGamme(claConfiguration p_config, DataRow p_RowSource, string p_strCodeGamme, string p_strIdERPRacine, object p_intQteLancee, bool p_blnActivationGamme, bool p_blnFormuleProgrammable, Dictionary<string, string> p_ListOptionMAJ = null)
        {
            claGammeStructure w_claGamme_Struct = new claGammeStructure();         // Structure contenant les éléments de Gamme pour un code gamme        
            // On initialise le range où se situe la gamme       
            DataTable w_aTempDataTable = null;
            string w_strTest = string.Empty;

            int w_intNum_Phase = 0;
            int w_IQte_Lancee = 0;
            decimal w_dcmGamme_GV;
            decimal w_dcmGamme_GF;
            decimal w_dcmNbPoses;

            int w_intTempo_Origine = 0;


            try
            {
                // Convert.ToInt32 throws on a value it cannot convert, and the catch then returns
                // an empty structure.
                w_IQte_Lancee = Convert.ToInt32(p_intQteLancee);

                claSource w_oSource = p_config.getEnvironnement().Sources(p_config.Gammes.Numero_Source_Gammme);

                if (w_oSource != null)
                {
                    if (p_config.getEnvironnement().Dataset.Tables.Contains(w_oSource.NomTableEnvironnement))
                    {
                        w_aTempDataTable = p_config.getEnvironnement().Dataset.Tables[w_oSource.NomTableEnvironnement];

                        DataRow[] rowsToCopy;
                        // Rows are filtered on the gamme code, quoted through
                        // SqlTools.PrepareString, and sorted by phase number. The order matters:
                        // Retroactif quantities chain from the previous element, and Phase_Existe
                        // only sees phases added earlier.
                        rowsToCopy = w_aTempDataTable.Select(claConstant.c_strID_GAMME + SqlTools.PrepareString(p_strCodeGamme, true), claConstant.c_strNUM_PHASE);

                        // Holds the element from the previous iteration for Retroactif quantities;
                        // null marks the first phase.
                        claGammeElement w_oGammeElementPrecedent = null;

                        foreach (DataRow w_DR in rowsToCopy)
                        {
                            claGammeElement w_oGammeElement = new claGammeElement();
                            w_intNum_Phase = 0;
                            w_oGammeElement.ID_Gamme = p_strIdERPRacine;
                            // Récupération des informations                    
                            // Get Ressource                    
                            w_oGammeElement.Ressource = w_DR[claConstant.c_strRESSOURCE].ToString();


                            // On teste en premier la case de l'activation de la gamme si il y en a une. Si on trouve une valeur dans les phases on a pas besoin de tester le code phase entièrement.
                            if (p_blnActivationGamme && !f_Activation_Phase_Gamme(p_RowSource, w_DR[claConstant.c_strACTIF].ToString()))
                            {
                                // A false activation cell disables the phase and skips the
                                // programmable test. Inactive elements are still built and added,
                                // so their links can be passed on before they are removed at the
                                // end.
                                w_oGammeElement.Active = false;
                            }
                            else if (p_blnFormuleProgrammable && !f_Activation_Phase_Gamme_Programmable(p_config, w_oSource, p_RowSource, w_claGamme_Struct, w_DR[claConstant.c_strCODE_PHASE].ToString()))
                            {
                                // The compiled method decides here, given the structure built so
                                // far and the phase code.
                                w_oGammeElement.Active = false;
                            }

                            // A resource starting with c_strEXTERIEUR is a reference resolved
                            // through f_GetValeurSource; a null result leaves the resource empty.
                            if (w_DR[claConstant.c_strRESSOURCE].ToString().StartsWith(claConstant.c_strEXTERIEUR))
                            {
                                object value = f_GetValeurSource(p_config, p_RowSource, w_DR[claConstant.c_strRESSOURCE].ToString());

                                if (value != null)
                                {
                                    w_oGammeElement.Ressource = value.ToString();
                                }
                                else
                                {
                                    w_oGammeElement.Ressource = string.Empty;
                                }
                            }


                            // Get Code_Phase                    
                            w_oGammeElement.Code_Phase = w_DR[claConstant.c_strCODE_PHASE].ToString();

                            // Get Opération                    
                            w_oGammeElement.Operation = w_DR[claConstant.c_strOPERATION].ToString();
                            // An operation starting with c_strEXTERIEUR is replaced by the source
                            // row's column named by the rest of the text, but only when that
                            // column exists; otherwise the raw text stays.
                            if (w_DR[claConstant.c_strOPERATION].ToString().StartsWith(claConstant.c_strEXTERIEUR) && p_RowSource.Table.Columns.Contains(w_oGammeElement.Operation.Replace(claConstant.c_strEXTERIEUR, "")))
                            {
                                w_oGammeElement.Operation = p_RowSource[w_DR[claConstant.c_strOPERATION].ToString().Replace(claConstant.c_strEXTERIEUR, "").Trim()].ToString();
                            }


                            // Get Num_Phase                    
                            int.TryParse(w_DR[claConstant.c_strNUM_PHASE].ToString(), out w_intNum_Phase);
                            w_oGammeElement.Num_Phase = w_intNum_Phase;

                            // Get Gamme_GV                    
                            if (decimal.TryParse(w_DR[claConstant.c_strTEMPS_UNITAIRE_OPERATION].ToString(), out w_dcmGamme_GV))
                            {
                                w_oGammeElement.GV = w_dcmGamme_GV;
                            }
                            else  // On récupère le GV dans la table des ressources
                            {
                                // When the unit time cell does not parse as decimal, GV comes from
                                // ColRessources keyed by the already resolved resource. An unknown
                                // resource is logged only for an active phase, and GV keeps its
                                // default.
                                if (!_oEnvironnement.PlanningLier.ColRessources.ContainsKey(w_oGammeElement.Ressource))
                                {
                                    if (w_oGammeElement.Active)
                                        p_config.getEnvironnement().Application.AjouterJournalApplication("La ressource " + w_oGammeElement.Ressource + " n'a pas été trouvée dans la source des ressources", true);
                                }
                                else
                                    w_oGammeElement.GV = _oEnvironnement.PlanningLier.ColRessources[w_oGammeElement.Ressource].GV;
                            }

                            // Get Gamme_GF
                            if (decimal.TryParse(w_DR[claConstant.c_strTEMPS_TRANSFERT_OPERATION].ToString(), out w_dcmGamme_GF))
                            {
                                w_oGammeElement.GF = w_dcmGamme_GF;
                            }
                            else
                            {
                                // -1 is stored when the transfer time cell does not parse as
                                // decimal.
                                w_oGammeElement.GF = -1;
                            }

                            // Get Number_Poses
                            if (w_DR[claConstant.c_strNB_POSES].ToString().StartsWith(claConstant.c_strEXTERIEUR))
                            {
                                // For a referenced pose count, a null value gives 1. A value that
                                // parses to 0 or fails to parse (TryParse leaves 0) is also forced
                                // to 1.
                                object value = f_GetValeurSource(p_config, p_RowSource, w_DR[claConstant.c_strNB_POSES].ToString());
                                if (value != null)
                                {
                                    decimal.TryParse(value.ToString(), out w_dcmNbPoses);
                                }
                                else
                                    w_dcmNbPoses = 1;
                                if (w_dcmNbPoses == 0)
                                    w_dcmNbPoses = 1;

                            }
                            else
                            {
                                // A literal pose count that does not parse gives 0, with no
                                // fallback to 1; the quantity rules below treat 0 like 1.
                                decimal.TryParse(w_DR[claConstant.c_strNB_POSES].ToString(), out w_dcmNbPoses);
                            }
                            w_oGammeElement.NbPoses = w_dcmNbPoses;

                            // First phase: the launched quantity is divided by the pose count and
                            // rounded up, so 100 launched with 4 poses gives ceil(100/4) = 25. A
                            // count of 1 or less keeps the quantity. Later phases apply the same
                            // rule to the previous element's getQuantite_Precedente(). Any method
                            // other than the two tested leaves Quantite at its default.
                            if ((int)p_config.Gammes.Methode_Calcul_Quantite_Gamme == (int)eMethode_Caclul_Quantite_Gamme.Retroactif)
                            {
                                if (w_oGammeElementPrecedent == null) // On arrive à la premiere phase
                                {
                                    if (w_oGammeElement.NbPoses <= 1)
                                    {
                                        w_oGammeElement.Quantite = w_IQte_Lancee;
                                    }
                                    else
                                    {
                                        w_oGammeElement.Quantite = (int)Math.Ceiling((decimal)w_IQte_Lancee / w_oGammeElement.NbPoses);
                                    }

                                }

                                else
                                {
                                    if (w_oGammeElement.NbPoses <= 1)
                                    {
                                        w_oGammeElement.Quantite = w_oGammeElementPrecedent.getQuantite_Precedente();
                                    }
                                    else w_oGammeElement.Quantite = (int)Math.Ceiling((decimal)w_oGammeElementPrecedent.getQuantite_Precedente() / w_oGammeElement.NbPoses);

                                }
                            }
                            else if (p_config.Gammes.Methode_Calcul_Quantite_Gamme == eMethode_Caclul_Quantite_Gamme.Par_proratisation)
                            {
                                // Here the pose count multiplies the launched quantity, rounded
                                // up: 100 with 0.25 gives 25, and 100 with 1.5 gives 150. A count
                                // of 0 keeps the launched quantity.
                                if (w_dcmNbPoses == 0)
                                    w_oGammeElement.Quantite = w_IQte_Lancee;
                                else
                                    w_oGammeElement.Quantite = (int)Math.Ceiling((decimal)w_IQte_Lancee * w_dcmNbPoses);
                            }



                            // Lst option Maj

                            foreach (DataColumn w_DC in w_aTempDataTable.Columns)
                            {
                                // Each column whose lower-cased name starts with c_strERP and a
                                // dot is copied into ListOptions_MAJ under its column name.
                                // ContainsKey keeps Add from throwing on a repeated key.
                                if (w_DC.ColumnName.ToLower().StartsWith(claConstant.c_strERP + "."))
                                {
                                    if (!w_oGammeElement.ListOptions_MAJ.ContainsKey(w_DC.ColumnName))
                                        if (w_DR[w_DC.ColumnName] != null)
                                            w_oGammeElement.ListOptions_MAJ.Add(w_DC.ColumnName, w_DR[w_DC.ColumnName].ToString());
                                }
                            }


                            string w_Ressource_Suivante = string.Empty;
                            string w_Tempo = string.Empty;
                            if (w_DR[claConstant.c_strRESSOURCE_SUIVANTE].ToString().StartsWith(claConstant.c_strEXTERIEUR))
                            {
                                object value = f_GetValeurSource(p_config, p_RowSource, w_DR[claConstant.c_strRESSOURCE_SUIVANTE].ToString());
                                if (value !=null)
                                {
                                    w_Ressource_Suivante = value.ToString();
                                }
                            }
                            else
                                w_Ressource_Suivante = w_DR[claConstant.c_strRESSOURCE_SUIVANTE].ToString();

                            if (w_DR[claConstant.c_strTEMPO].ToString().StartsWith(claConstant.c_strEXTERIEUR))
                            {
                                object value = f_GetValeurSource( p_config,p_RowSource,w_DR[claConstant.c_strTEMPO].ToString());
                                if (value != null)
                                {
                                    w_Tempo = value.ToString();
                                }
                            }
                            else
                                w_Tempo = w_DR[claConstant.c_strTEMPO].ToString();

                            // Get Nombre_valeur_Tempo_Ressource_Suivante 
                            w_intTempo_Origine = 0;
                            int w_intTempo = 0;
                            // The next-resource cell holds durations and the tempo cell holds
                            // destination phase codes, both split on ';' and paired by position.
                            // For example, "10;20" with "P2;P3" gives two pairs, while "10;20;30"
                            // with "P2;P3" logs L0000341 with the gamme code and keeps only the
                            // first two pairs.
                            string[] w_aTabTempo = w_Ressource_Suivante.Split(';');
                            string[] w_aTabTempo_Valeurs = w_Tempo.Split(';');

                            if (w_aTabTempo.Length != w_aTabTempo_Valeurs.Length)
                            {
                                w_intTempo_Origine = Math.Min(w_aTabTempo.Length, w_aTabTempo_Valeurs.Length);
                                p_config.getEnvironnement().Application.AjouterJournalApplication(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "L0000341", "Code gamme : {0}", new string[] { p_strCodeGamme }), false);
                            }
                            else
                            {
                                w_intTempo_Origine = w_aTabTempo.Length;
                            }

                            // The element is added before its links are read, so Phase_Existe sees
                            // this phase and the ones before it, never later rows.
                            w_claGamme_Struct.Add(w_oGammeElement);
                            // A single duration with a blank destination is a plain delay. If it
                            // parses, Suivie gets true and Durees gets the value, and nothing is
                            // added to Destinations.
                            if (w_intTempo_Origine == 1 && (string.IsNullOrWhiteSpace(w_aTabTempo_Valeurs[0])))
                            {
                                if (int.TryParse(w_aTabTempo[0], out w_intTempo))
                                {
                                    w_oGammeElement.Suivie.Add(true);
                                    w_oGammeElement.Durees.Add(w_intTempo);
                                }
                            }
                            else
                            {
                                for (int i = 0; i < w_intTempo_Origine; i++)
                                {
                                    bool blnSansReport = false;
                                    string w_Destination = w_aTabTempo_Valeurs[i];

                                    // A destination prefixed with c_strANTI_REPORT loses its first
                                    // character and is recorded with Suivie false; other
                                    // destinations get true.
                                    if (w_aTabTempo_Valeurs[i].StartsWith(claConstant.c_strANTI_REPORT))
                                    {
                                        blnSansReport = true;
                                        w_Destination = w_aTabTempo_Valeurs[i].Remove(0, 1);
                                    }

                                    // A pair whose destination Phase_Existe rejects is dropped
                                    // along with its duration. A kept destination is stored as
                                    // ID_Gamme, then c_strANTI_REPORT, then the phase code, and an
                                    // unparsable duration becomes 0.
                                    if (w_claGamme_Struct.Phase_Existe(w_Destination))
                                    {
                                        if (blnSansReport)
                                            w_oGammeElement.Suivie.Add(false);
                                        else
                                            w_oGammeElement.Suivie.Add(true);

                                        w_oGammeElement.Destinations.Add(w_oGammeElement.ID_Gamme + claConstant.c_strANTI_REPORT + w_Destination);
                                        int.TryParse(w_aTabTempo[i], out w_intTempo);
                                        w_oGammeElement.Durees.Add(w_intTempo);
                                    }
                                }
                            }

                            // Inactive elements also become the previous element, so the next
                            // phase's Retroactif quantity chains from them.
                            w_oGammeElementPrecedent = w_oGammeElement;
                        } // Fin ForEach row to copy
                    }

                    // parcours des ressources prévues pour vérification de leur disponibilité et suppression des résultats erronés
                    // gestion de la transition des destinations

                    for (int j = 0; j < w_claGamme_Struct.Count; j++)
                    {
                        claGammeElement current = w_claGamme_Struct[j];
                        if (current.Active == false)
                        {
                            // ressource non trouve 
                            // s'il existe une ressource suivante, elle prend sa place
                            for (int k = j + 1; k < w_claGamme_Struct.Count; k++)
                            {
                                claGammeElement next = w_claGamme_Struct[k];

                                for (int l = 0; l < next.Destinations.Count; l++)
                                {
                                    if (next.Destinations[l] == current.ID_ERP)
                                    {
                                        if (current.Destinations.Count == 0)
                                        {
                                            // pas de suite, on supprime
                                            next.Destinations.RemoveAt(l);
                                            next.Durees.RemoveAt(l);
                                            next.Suivie.RemoveAt(l);
                                            break;
                                        }
                                        else if (current.Destinations.Count == 1)
                                        {
                                            if (next.Suivie[l])
                                            {
                                                next.Destinations[l] = current.Destinations[0];
                                            }
                                            else
                                            {
                                                next.Destinations[l] = string.Empty;
                                            }
                                        }
                                        else
                                        {
                                            if (next.Suivie[l])
                                            {
                                                next.Destinations[l] = current.Destinations[0];
                                                for (int m = 1; m < current.Destinations.Count; m++)
                                                {
                                                    if (!next.Destinations.Contains(current.Destinations[m]))
                                                    {
                                                        next.Destinations.Add(current.Destinations[m]);
                                                        next.Durees.Add(0);
                                                        next.Suivie.Add(current.Suivie[m]);
                                                    }
                                                }
                                            }
                                            else // on supprime la destination
                                            {
                                                next.Destinations.RemoveAt(l);
                                                next.Durees.RemoveAt(l);
                                                next.Suivie.RemoveAt(l);
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }

                    // on reparcourt la structure pour éliminer les éléments désactivés
                    for (int i = w_claGamme_Struct.Count - 1; i >= 0; i--)
                    {
                        // Walking backwards keeps RemoveAt from shifting elements not yet checked.
                        // This pass runs after the rewiring, so links are passed on before
                        // inactive phases disappear.
                        if (!w_claGamme_Struct[i].Active)
                        {
                            w_claGamme_Struct.RemoveAt(i);
                        }
                    }
                }
                // GENERATION PAR METHODE PLUGIN
                else if (p_blnFormuleProgrammable && p_config.Gammes.Type_Generation_Gamme == eMethode_Gamme.Formule && p_config.MethodeGamme != null)
                {
                    // Reached when the configured gamme source number yields no source, and only
                    // for a programmable formula with Type_Generation_Gamme Formule and a
                    // MethodeGamme set. The compiled method receives the environment, the main
                    // linked source, the row, a fresh structure, an empty phase code, the option
                    // dictionary (created when null) and a flag.
                    bool blnValeurGeneree = false;

                    w_claGamme_Struct = new claGammeStructure();

                    if (p_ListOptionMAJ == null)
                    {
                        p_ListOptionMAJ = new Dictionary<string, string>();
                    }

                    object[] args = new object[] { p_config.getEnvironnement(), p_config.getEnvironnement().Sources(p_config.getSourceLieePrincipale().Numero), p_RowSource, w_claGamme_Struct, "", p_ListOptionMAJ, blnValeurGeneree };

                    // ExecuteMethode's result is cast to bool. False logs L0000322 with the
                    // compiler's last error message, and the structure is returned as the method
                    // left it.
                    if (!(bool)(object)p_config.getEnvironnement().Compilateur.ExecuteMethode(p_config.MethodeGamme.ID, ref args))
                    {
                        p_config.getEnvironnement().Application.AjouterJournalApplication(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "L0000322", "Erreur pendant l'exécution de la méthode de génération de gamme : {0}", new string[] { p_config.getEnvironnement().Compilateur.LastExecutionErrorMessage }), false);
                    }
                }
            }
            catch (Exception err)
            {
                p_config.getEnvironnement().Application.AjouterJournalApplication(err.Message, false);
                w_strTest = err.Message;
            }

            return w_claGamme_Struct;
        }
        /// <summary>
        /// Reads the value named by a reference text. The pattern takes one character of
        /// c_strEXTERIEUR, then an optional source number of one to five digits ended by '|', then
        /// the field. After the marker, "12|REF" gives source 12 and field REF, and with no number
        /// the source stays 0. Source 0 or the main linked source reads the field from p_RowSource
        /// when the column exists; another source goes through a relation. Without a match the
        /// result is empty.
        /// </summary>
        private string f_Recherche_Valeur_Colonne_source(claConfiguration p_config, DataRow p_RowSource, string p_strSource)
        {
            string w_strValeur = string.Empty;

            string w_strSource = string.Empty;
            short w_intNumSource = 0;

            string w_strChampSource = string.Empty;

            Match regexResult = null;
            Regex r = new Regex("(^[" + claConstant.c_strEXTERIEUR + "](\\d{1,5}\\|)?)(.*)");

            short w_intNumSourcePrincipale = p_config.getSourceLieePrincipale().Numero;

            regexResult = r.Match(p_strSource);

            try
            {
                if (regexResult.Success)
                {
                    if (regexResult.Groups.Count == 4)
                    {
                        w_strSource = regexResult.Groups[2].Value.TrimEnd('|');

                        if (!string.IsNullOrWhiteSpace(w_strSource))
                        {
                            // short.Parse throws above 32767 (for example 40000), and the catch
                            // logs L0000717 and returns an empty string.
                            w_intNumSource = short.Parse(w_strSource);
                        }


                        w_strChampSource = regexResult.Groups[3].Value;
                    }
                    else if (regexResult.Groups.Count == 1)
                        //Cas ou l'on demande à charger une variable du type :{champ}
                        w_strChampSource = regexResult.Groups[3].Value;
                    else
                    {
                        return string.Empty;
                    }

                    if (w_intNumSource != 0 && w_intNumSource != w_intNumSourcePrincipale)
                    {
                        // The field must exist in that source's table. Each relation from the main
                        // source to that source is followed with GetChildRows, and the first child
                        // row supplies the value, so when several relations match, the last one
                        // with child rows wins.
                        if (_oEnvironnement.Dataset.Tables[_oEnvironnement.Sources(w_intNumSource).NomTableEnvironnement].Columns.Contains(w_strChampSource))
                        {

                            // recherche de la bonne relation
                            foreach (claDataRelation w_oDataRelation in _oEnvironnement.Liste_Relations)
                            {
                                if (w_oDataRelation.Source_Origine == w_intNumSourcePrincipale && w_oDataRelation.Source_Destination == w_intNumSource)
                                {
                                    DataRow[] w_aRow = p_RowSource.GetChildRows(w_oDataRelation.Libelle);

                                    if (w_aRow != null)
                                        if (w_aRow.Length != 0)
                                            w_strValeur = w_aRow[0][w_strChampSource].ToString();
                                }
                            }
                        }
                    }
                    else
                    {
                        if (p_RowSource.Table.Columns.Contains(w_strChampSource))
                        {
                            w_strValeur = p_RowSource[w_strChampSource].ToString();
                        }
                    }
                }

            }
            catch (Exception err)
            {
                w_strValeur = string.Empty;
                p_config.getEnvironnement().Application.AjouterJournalApplication(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "L0000717", "Impossible de charger la variable {0} dans la gamme. message: {1}", new string[] { w_strChampSource, err.Message }), false);
            }

            return w_strValeur;
        }
        /// <summary>
        /// An empty cell keeps the phase active. A cell starting with c_strEXTERIEUR or
        /// c_strEXTERIEUR_ER, with every occurrence of the marker removed, names a source row
        /// column whose value is used. An unreadable column logs L0000650 and counts as c_strFALSE.
        /// A blank resolved value stays active; otherwise the phase is deactivated only if the
        /// upper-cased value equals c_strFALSE, c_strNON, c_strNO, c_strNEIN, c_strNEJ or
        /// c_strNON_S.
        /// </summary>
        private bool f_Activation_Phase_Gamme(DataRow p_RowSource, string p_strValeur)
        {
            string w_Valeur = string.Empty;
            if (!string.IsNullOrWhiteSpace(p_strValeur))
            {

                if (p_strValeur.StartsWith(claConstant.c_strEXTERIEUR))
                {
                    p_strValeur = p_strValeur.Replace(claConstant.c_strEXTERIEUR, "");
                    try
                    {
                        w_Valeur = p_RowSource[p_strValeur].ToString();
                    }
                    catch (Exception)
                    {
                        w_Valeur = claConstant.c_strFALSE;
                        claAppConnect.Instance().AjouterJournalApplication(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "L0000650", "Erreur de lecture de la variable source: [{0}]", new string[] { p_strValeur }), false);
                    }
                }
                else if (p_strValeur.StartsWith(claConstant.c_strEXTERIEUR_ER))
                {
                    p_strValeur = p_strValeur.Replace(claConstant.c_strEXTERIEUR_ER, "");
                    try
                    {
                        w_Valeur = p_RowSource[p_strValeur].ToString();
                    }
                    catch (Exception)
                    {
                        w_Valeur = claConstant.c_strFALSE;
                        claAppConnect.Instance().AjouterJournalApplication(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "L0000650", "Erreur de lecture de la variable source: [{0}]", new string[] { p_strValeur }), false);
                    }
                }
                else
                {
                    w_Valeur = p_strValeur;
                }

                try
                {
                    if (string.IsNullOrWhiteSpace(w_Valeur))
                        return true;
                    string w_strValCompare = w_Valeur.ToUpper();
                    if (w_strValCompare != claConstant.c_strFALSE &&
                        w_strValCompare != claConstant.c_strNON &&
                        w_strValCompare != claConstant.c_strNO &&
                        w_strValCompare != claConstant.c_strNEIN &&
                        w_strValCompare != claConstant.c_strNEJ &&
                        w_strValCompare != claConstant.c_strNON_S)
                    {
                        return true;
                    }
                    return false;
                }
                catch (Exception)
                {
                    return false;
                }
            }
            return true;

        }

        /// <summary>
        /// Runs the same compiled MethodeGamme as plugin generation, with the environment, the
        /// gamme source, the row, the structure built so far, the phase code and true, and casts
        /// the result to bool. MethodeGamme must be set when this is called, or reading its ID
        /// throws into f_GetGamme's catch.
        /// </summary>
        private bool f_Activation_Phase_Gamme_Programmable(claConfiguration p_config, claSource p_Source, DataRow p_RowSource, claGammeStructure w_claGamme, string p_strCodePhase)
        {
            object[] args = new object[] { p_config.getEnvironnement(), p_Source, p_RowSource, w_claGamme, p_strCodePhase, true };

            return (bool)(object)p_config.getEnvironnement().Compilateur.ExecuteMethode(p_config.MethodeGamme.ID, ref args);
        }
    }
}
