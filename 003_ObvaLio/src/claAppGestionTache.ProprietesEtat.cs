#region USING
using System;
using System.Collections.Generic;
using System.Collections.Concurrent;
using System.Windows.Forms;
using System.Data;
using CalreVo.Kernel;
#endregion

namespace ObvaLio
{
    /// <summary>
    /// Cette classe gère une tâche. Elle effectue les traitements sur les enregistrements tâches.
    /// Elle instancie les gestions suivantes :
    /// claAppGestionActivite
    /// claAppGestionRessource
    /// claAppGestionEntite
    /// claAppGestionIntervalle
    /// claAppGestionElementTechnique
    /// claAppGestionTacheMethod  : Méthode faisant aussi parti de la gestion tâche (splittés en different fichiers)
    /// claAppGestionTacheDependance
    /// claAppGestionTacheMomentClef
    /// claAppGestionTacheSensibilisee
    /// </summary>
    public partial class claAppGestionTache : claAppGestionRoot, IDisposable
    {
        /// <summary>
        /// Défini l'élément technique en associant la Gestion élément technique et la gestion tâche et met à jours les mins et Max de l'entite.
        /// </summary>
        /// <param name="p_NumElement">Numero de l'element technique</param>
        /// <param name="value">Code de l'élément technique.</param>
        public void set_Code_Element_Technique(int p_NumElement, string value)
        {
            // A new tache element manager is built up front. It is used only when the element is
            // not yet in the dictionary, and is replaced by the existing one otherwise.
            claAppGestionTacheElementTechnique oclaGestionTacheElementTechnique = new claAppGestionTacheElementTechnique(_oBag, _oPlanning);
            claAppGestionElementTechnique oclaGestionElementTechnique;
            claAppHistorique oclaHistorique = new claAppHistorique();

            // Si l'élément n'existe pas on le crée.
            if (!_oclaGestionElementTechnique.ContainsKey(p_NumElement))
            {
                // Si l'élément n'existe pas en base, on l'ajoute dans la table des éléments technique.
                if (Enregistrement.TACHE_ELEMENT_TECHNIQUE(p_NumElement).RowState == DataRowState.Detached)
                {
                    // On procède à l'ajout de l'élément  dans la table.
                    if (!(oclaGestionTacheElementTechnique.Ajouter(Identifiant, p_NumElement)))
                    {
                        f_Message_Court(_oBag.Local.GetText(Asy.Id_Res, "_#1196", "Impossible d'ajouter l'élément technique à la tâche.%/(%1)", oclaGestionTacheElementTechnique.Dernier_Message), "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        // Returning here leaves the dictionary, the history and the code
                        // untouched.
                        return;
                    }
                    // Enregistrement de l'opération dans l'historique
                    oclaHistorique.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.ElementTechnique, oclaGestionTacheElementTechnique.Enregistrement);
                    // The element is registered only after Ajouter succeeds, so the dictionary
                    // holds only added or loaded elements.
                    _oclaGestionElementTechnique.Add(p_NumElement, oclaGestionTacheElementTechnique);

                    setModified = true;
                }
                else // Si l'élément existait en base, on le charge
                    if (oclaGestionTacheElementTechnique.Charger(Identifiant, p_NumElement))
                    {
                        _oclaGestionElementTechnique.Add(p_NumElement, oclaGestionTacheElementTechnique);

                        setModified = true;

                        // Enregistrement de l'opération dans l'historique
                        oclaHistorique.Initialiser(eTypeActionModification.Modification, eTypeElementModification.ElementTechnique, oclaGestionTacheElementTechnique.Enregistrement);
                    }
            }
            else // Charge la gestion en mémoire càd recherche l'enregistrement.
            {
                oclaGestionTacheElementTechnique = _oclaGestionElementTechnique[p_NumElement];
                if (!oclaGestionTacheElementTechnique.EstCharger)
                    oclaGestionTacheElementTechnique.Ajouter(Identifiant, p_NumElement);

                // Enregistrement de l'opération dans l'historique
                oclaHistorique.Initialiser(eTypeActionModification.Modification, eTypeElementModification.ElementTechnique, oclaGestionTacheElementTechnique.Enregistrement);
            }
            // The history refuses some entries. A refused entry is not kept there, so it is
            // disposed here.
            if (!_oPlanning.Historique.Ajouter_Element(oclaHistorique))
            {
                oclaHistorique.Dispose();
                oclaHistorique = null;
            }

            // Trailing spaces are dropped, and null and empty are treated as equal below. Padding
            // or null-versus-empty alone never counts as a change.
            if (value != null)
                value = value.TrimEnd();

            // S'il y'a effectivement changement d'élément technique, on le charge
            if ((oclaGestionTacheElementTechnique.Enregistrement.COD_ELEMENT_TECHNIQUE ?? "") != (value ?? ""))
            {
                oclaGestionElementTechnique = new claAppGestionElementTechnique(_oBag, _oPlanning);
                // An empty code skips the lookup, so ChangeElementTechnique receives it and clears
                // the element. A non-empty code must exist for this element number.
                if (!String.IsNullOrEmpty(value) && !oclaGestionElementTechnique.Charger(p_NumElement, value))
                {
                    // An unknown code is refused with a warning, and the element keeps its former
                    // code.
                    f_Message_Court(oclaGestionElementTechnique.Dernier_Message, "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    return;
                }
                ChangeElementTechnique( p_NumElement, value);
                setModified = true;
            }

        }

        /// <summary>
        /// Recherche le libelle de l'unité d'oeuvre d'association de l'activité OU de la ressource production de la tâche.
        /// </summary>
        /// <returns>Libelle Unité d'oeuvre.</returns>
        public string Libelle_Unite_Oeuvre
        {
            get
            {
                // The activity takes precedence. The production unit of the resource is used only
                // when no activity is loaded.
                if (_oclaGestionActivite.EstCharger)
                    return _oclaGestionActivite.Libelle_Unite_Oeuvre;
                else if (_oclaGestionRessource.EstCharger)
                    return _oclaGestionRessource.Libelle_Unite_Oeuvre_Production;
                else
                    return String.Empty;
            }
        }

        /// <summary>
        /// Retourne le libellé de l'unité d'oeuvre de la production.
        /// </summary>
        /// <returns>Le libellé de l'unité d'oeuvre de la production.</returns>
        public string Libelle_Unite_Oeuvre_Production
        {
            get
            {
                if (_oclaGestionRessource.EstCharger)
                    return _oclaGestionRessource.Libelle_Unite_Oeuvre_Production;
                else
                    return String.Empty;
            }
        }

        /// <summary>
        /// Retourne le libellé de l'unité d'oeuvre de la cadence.
        /// </summary>
        /// <returns>Le libellé de l'unité d'oeuvre de la cadence.</returns>
        public string Libelle_Unite_Oeuvre_Cadence
        {
            get
            {
                if (_oclaGestionRessource.EstCharger)
                    return _oclaGestionRessource.Libelle_Unite_Oeuvre_Cadence;
                else
                    return String.Empty;
            }
        }

        /// <summary>
        /// Retourne le libellé de l'unité d'oeuvre de l'opératoire.
        /// </summary>
        /// <returns>Le libellé de l'unité d'oeuvre opératoire.</returns>
        public string Libelle_Unite_Oeuvre_Operatoire
        {
            get
            {
                if (_oclaGestionRessource.EstCharger)
                    return _oclaGestionRessource.Libelle_Unite_Oeuvre_Operatoire;
                else
                    return String.Empty;
            }
        }

        /// <summary>
        /// Retourne Vrai si on utilise le calcul automatique.
        /// </summary>
        public bool Calcul_Automatique
        {
            get
            {
                // False whenever no resource is loaded, whatever the resource setting.
                return _oclaGestionRessource.EstCharger && _oclaGestionRessource.Calcul_Automatique;
            }
        }

        /// <summary>
        /// Recherche le Libellé de l'entité
        /// </summary>
        /// <param name="p_numEntite">Numero d'entité</param>
        /// <returns>Libellé de l'entité</returns>
        public string get_Libelle_Entite(int p_numEntite)
        {
            return f_getLibelleEntite(p_numEntite);
        }

        /// <summary>
        /// Recherche le libellé de l'élément technique correspondant à l'entité indiquée en paramètre.
        /// </summary>
        /// <param name="p_numEntite">Numero d'entité</param>
        /// <returns>Libellé de l'élément technique</returns>
        public string get_Libelle_Element_Technique(int p_numEntite)
        {
            return f_getLibelleElement_Technique(p_numEntite);
        }

        /// <summary>
        /// Libellé de la ressource
        /// </summary>
        public string Libelle_Ressource
        {
            get
            {
                if (_oclaGestionRessource != null && _oclaGestionRessource.EstCharger)
                    return _oclaGestionRessource.Enregistrement.LIB_RESSOURCE;
                else
                    return String.Empty;
            }
        }

        public string Libelle_Activite
        {
            get
            {
                if (_oclaGestionActivite != null && _oclaGestionActivite.EstCharger)
                    return _oclaGestionActivite.Enregistrement.LIB_ACTIVITE;
                else
                    return String.Empty;
            }
        }

        #region MARQUEMENT
        /// <summary>
        /// récupère l'etat du marqueur.
        /// </summary>
        /// <param name="p_NumMarqueur"></param>
        /// <returns></returns>
        public short get_Marqueur_Etat(int p_NumMarqueur)
        {
            // Returns 0 when the marker is inactive, absent, null, not loaded or flagged inactive.
            claAppGestionTacheMarqueur oclaGestionTacheMarqueur = null;

            // Vérifie si le marqueur est actif
            if (_oColGestionMarqueurs.MarqueurActif((short)p_NumMarqueur))
            {
                // Récupère le marqueur
                if (!(_oColGestionMarqueurs.DicGestionTacheMarqueur).TryGetValue((short)p_NumMarqueur, out oclaGestionTacheMarqueur))
					return 0;

				// Si le marquage est actif
				if (oclaGestionTacheMarqueur != null)
				{
					// Si le marqueur est chargé et actif
					if (oclaGestionTacheMarqueur.EstCharger && oclaGestionTacheMarqueur.Enregistrement.FLAG_ACTIF)
					{
						// Récupère l'état de l'élément marqué
						return oclaGestionTacheMarqueur.GetEtatMarqueur().Num_Etat;
					}
				}
            }

            return 0;
        }

        /// <summary>
        /// récupère la date de réception
        /// </summary>
        /// <param name="p_NumMarqueur"></param>
        /// <returns></returns>
        public DateTime get_Marqueur_Date_Reception_Effective(int p_NumMarqueur)
        {
            claAppGestionTacheMarqueur oclaGestionTacheMarqueur = null;
            // Stays at XGANTT_DATE_NULLE unless the marker is active, loaded, of type 3 and has a
            // received date.
            DateTime dteDate = claGlobalInfo.XGANTT_DATE_NULLE;

            // Vérifie si le marqueur est actif
            if (_oColGestionMarqueurs.MarqueurActif((short)p_NumMarqueur))
            {
                // Récupère le marqueur
                if ((_oColGestionMarqueurs.DicGestionTacheMarqueur).TryGetValue((short)p_NumMarqueur, out oclaGestionTacheMarqueur))
                {
                    // Si le marquage est actif
                    if (oclaGestionTacheMarqueur != null)
                    {
                        // Si le marqueur est chargé et actif
                        if (oclaGestionTacheMarqueur.EstCharger && oclaGestionTacheMarqueur.Enregistrement.FLAG_ACTIF)
                        {
                            // Si le type du marqueur est un attente
                            if (oclaGestionTacheMarqueur.ConfigMarqueur.Enregistrement.TYPE_MARQUEUR == 3)
                            {
                                // Si la date de réception a été saisi
                                if (!oclaGestionTacheMarqueur.Enregistrement.IsDATE_RECEPTION_EFFECTIVENull())
                                    dteDate = oclaGestionTacheMarqueur.Enregistrement.DATE_RECEPTION_EFFECTIVE;
                            }
                        }
                    }
                }
            }

            return dteDate;
        }

        /// <summary>
        /// récupère la date de réception attendue
        /// </summary>
        /// <param name="p_NumMarqueur"></param>
        /// <returns></returns>
        public DateTime get_Marqueur_Date_Reception_Prevue(int p_NumMarqueur)
        {
            claAppGestionTacheMarqueur oclaGestionTacheMarqueur = null;
            // Same rule as the effective date. Only an active, loaded type-3 marker with a planned
            // date returns a value.
            DateTime dteDate = claGlobalInfo.XGANTT_DATE_NULLE;

            // Vérifie si le marqueur est actif
            if (_oColGestionMarqueurs.MarqueurActif((short)p_NumMarqueur))
            {
                // Récupère le marqueur
                if ((_oColGestionMarqueurs.DicGestionTacheMarqueur).TryGetValue((short)p_NumMarqueur, out oclaGestionTacheMarqueur))
                {
                    // Si le marquage est actif
                    if (oclaGestionTacheMarqueur != null)
                    {
                        // Si le marqueur est chargé et actif
                        if (oclaGestionTacheMarqueur.EstCharger && oclaGestionTacheMarqueur.Enregistrement.FLAG_ACTIF)
                        {
                            // Si le type du marqueur est un attente
                            if (oclaGestionTacheMarqueur.ConfigMarqueur.Enregistrement.TYPE_MARQUEUR == 3)
                            {
                                // Si la date de réception a été saisi
                                if (!oclaGestionTacheMarqueur.Enregistrement.IsDATE_RECEPTION_PREVUENull())
                                    dteDate = oclaGestionTacheMarqueur.Enregistrement.DATE_RECEPTION_PREVUE;
                            }
                        }
                    }
                }
            }

            return dteDate;
        }

        /// <summary>
        /// récupère l'etat en attente du marqueur.
        /// </summary>
        /// <param name="p_NumMarqueur"></param>
        /// <returns></returns>
        public short get_Marqueur_Statut_Atente(int p_NumMarqueur)
        {
            claAppGestionTacheMarqueur oclaGestionTacheMarqueur = null;
            // 0 is unknown, 1 is expected and 2 is received. Only a type-3 marker yields 1 or 2.
            short shtEtat = 0; // Inconnu

            // Vérifie si le marqueur est actif
            if (_oColGestionMarqueurs.MarqueurActif((short)p_NumMarqueur))
            {
                // Récupère le marqueur
                if ((_oColGestionMarqueurs.DicGestionTacheMarqueur).TryGetValue((short)p_NumMarqueur, out oclaGestionTacheMarqueur))
                {
                    // Si le marquage est actif
                    if (oclaGestionTacheMarqueur != null)
                    {
                        // Si le marqueur est chargé et actif
                        if (oclaGestionTacheMarqueur.EstCharger &&
                            oclaGestionTacheMarqueur.Enregistrement.FLAG_ACTIF)
                        {
                            // Si le type du marqueur est un attente
                            if (oclaGestionTacheMarqueur.ConfigMarqueur.Enregistrement.TYPE_MARQUEUR == 3)
                            {
                                // Calcule  l'état de l'élément
                                if (oclaGestionTacheMarqueur.ElementEstRecu())
                                    shtEtat = 2; // Reçu
                                else
                                    shtEtat = 1; // Attendu
                            }
                        }
                    }
                }
            }

            return shtEtat;
        }

        /// <summary>
        /// récupère la valeur d'une zone configurable
        /// </summary>
        /// <param name="p_NumMarqueur"></param>
        /// <param name="p_NumZone"></param>
        /// <returns></returns>
        public string get_Marqueur_Zone_Configurable(int p_NumMarqueur, int p_NumZone)
        {
            claAppGestionTacheMarqueur oclaGestionTacheMarqueur = null;
            string strValeur = string.Empty;

            // Vérifie si le marqueur est actif
            if (_oColGestionMarqueurs.MarqueurActif((short)p_NumMarqueur))
            {
                // Récupère le marqueur
                if ((_oColGestionMarqueurs.DicGestionTacheMarqueur).TryGetValue((short)p_NumMarqueur, out oclaGestionTacheMarqueur))
                {
                    // Si le marquage est actif
                    if (oclaGestionTacheMarqueur != null)
                    {
                        // Si le marqueur est chargé et actif
                        if (oclaGestionTacheMarqueur.EstCharger && oclaGestionTacheMarqueur.Enregistrement.FLAG_ACTIF)
                        {
                            strValeur = oclaGestionTacheMarqueur.Enregistrement.get_DONNEE_PARAM(p_NumZone);
                        }
                    }
                }
            }

            return strValeur;
        }

        /// <summary>
        /// récupère le num d'alerte associé au marqueur.
        /// </summary>
        /// <param name="p_NumMarqueur"></param>
        /// <returns></returns>
        public Int16 get_Marqueur_Code_Alerte(int p_NumMarqueur)
        {
            claAppGestionTacheMarqueur oclaGestionTacheMarqueur = null;
            // 0 is returned whenever the marker is not active, loaded and flagged active.
            short shtNumAlerte = 0;

            // Vérifie si le marqueur est actif
            if (_oColGestionMarqueurs.MarqueurActif((short)p_NumMarqueur))
            {
                // Récupère le marqueur
                if ((_oColGestionMarqueurs.DicGestionTacheMarqueur).TryGetValue((short)p_NumMarqueur, out oclaGestionTacheMarqueur))
                {
                    // Si le marquage est actif
                    if (oclaGestionTacheMarqueur != null)
                    {
                        // Si le marqueur est chargé et actif
                        if (oclaGestionTacheMarqueur.EstCharger && oclaGestionTacheMarqueur.Enregistrement.FLAG_ACTIF)
                        {
                            shtNumAlerte = oclaGestionTacheMarqueur.Enregistrement.NUM_ALERTE_MARQUEUR;
                        }
                    }
                }
            }

            return shtNumAlerte;
        }
        #endregion MARQUEMENT

        #region VALEUR PARAMETRABLE
        /// <summary>
        /// Retourne la valeur de la zone paramétrable voulue suivant son numéro
        /// </summary>
        /// <param name="p_intNumParametre">Numéro du paramètre (1 à 10)</param>
        /// <returns>Valeur du paramètre voulue</returns>
        public string get_Valeur_Parametrable(Int32 p_intNumParametre)
        {
            if (!EstCharger)
                return String.Empty;

            // Numbers outside 1 to 10, and DBNull values, give an empty string. A task that is not
            // loaded also gives an empty string.
            if (p_intNumParametre > 0 && p_intNumParametre <= 10)
                if (Enregistrement.get_DONNEE_PARAM(p_intNumParametre) != DBNull.Value)
                    return Enregistrement.get_DONNEE_PARAM(p_intNumParametre).ToString();
            return String.Empty;
        }

        /// <summary>
        /// Défini la valeur de la zone paramétrable voulue suivant son numéro, fait les recalculs nécessaires
        /// </summary>
        /// <param name="p_intNumParametre">Numéro du paramètre (1 à 10)</param>
        /// <param name="value">Valeur du paramètre</param>
        public void set_Valeur_Parametrable(Int32 p_intNumParametre, string value)
        {
            if (!EstCharger)
                return;

            if (p_intNumParametre > 0 && p_intNumParametre <= 10)
            {
                //On controle la taille du champ
                if (value != null && value.Length > 200)
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1613", "La valeur de la zone configurable %1 excède la longeur maximale de %2 caractères.%/Elle sera tronquée.", p_intNumParametre.ToString(), ((short)200).ToString());
                    f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }

                // A stored DBNull always counts as a change, even for a null or empty value, so
                // recalculation then runs.
                if (Enregistrement.get_DONNEE_PARAM(p_intNumParametre) == DBNull.Value || Enregistrement.get_DONNEE_PARAM(p_intNumParametre).ToString() != value)
                {
                    Enregistrement.set_DONNEE_PARAM(p_intNumParametre, value);
                    setModified = true;

                    // The source names a task parameter zone only by its number. NumSource 0 and
                    // an empty Nom_Zone carry no other element.
                    sElementSource oSource = new sElementSource();
                    oSource.eTypeSource = eTypeElementSource.Tache;
                    oSource.Nom_Zone = String.Empty;
                    oSource.NumSource = 0;
                    oSource.Num_Zone_ZP = p_intNumParametre;

                    // Recalcul des méthodes associées à la Zone paramétrable de la tache
                    Lance_Recalcul_Methodes(oSource);

                    f_Actualise_Affichage(eTypeActualisation.Entites);
                }
            }
        }
        #endregion VALEUR PARAMETRABLE

        /// <summary>
        /// récupère la durée d'occupation effective de la tâche (temps passé moins temps d'arrets)
        /// </summary>
        public long Duree_Passage_Effectif
        {
            get
            {
                // Time spent minus stops. Example: passage 120 with stops 30 gives 90.
                return Enregistrement.DUREE_PASSAGE_REALISEE - Enregistrement.DUREE_ARRETS_REALISEE;
            }
        }

        /// <summary>
        /// 100% si l'affaire est en mode terminé
        /// 0% si l'affaire est en mode non commencé
        /// Si le flag tâche commencé est activé getAvancement sinon se positionne à 0
        /// </summary>
        /// <value>état d'avancement</value>
        public short Etat_Avancement
        {
            get
            {
                // Terminer takes precedence: a finished task reports 100 and an unstarted one
                // reports 0, whatever DEGRE_AVANCEMENT holds.
                if (Terminer)
                    return (short)100;
                if (!Commencer)
                    return (short)0;

                else
                    return (short)Enregistrement.DEGRE_AVANCEMENT;
            }

            set
            {
                // Out-of-range input is clamped rather than refused. For example, 150 becomes 100
                // and -5 becomes 0.
                if (value < 0)
                    value = 0;
                if (value > 100)
                    value = 100;

                if (Enregistrement.DEGRE_AVANCEMENT != value)
                {
                    // Starting the task through Commencer resets DEGRE_AVANCEMENT to 0, so it must
                    // run before the new value is stored below, or the value would be wiped.
                    if (Enregistrement.DEGRE_AVANCEMENT == 0 && !Commencer)
                        Commencer = true;

                    Enregistrement.DEGRE_AVANCEMENT = value;

                    // Any positive progress marks the task started. Setting 0 does not un-start
                    // it.
                    if (value > 0)
                        Enregistrement.FLAG_TACHE_COMMENCEE = true;

                    setModified = true;

                    Calcul_Qte_Realisee();

                    Calcul_Temps_Passage_Actualise();
                    f_Actualise_Affichage(eTypeActualisation.Ordo_General | eTypeActualisation.Saisie_Avancement);
                }
            }
        }

        /// <summary>
        /// Retourne si une tâche a été planifiée.
        /// </summary>
        public bool Est_Planifier
        {
            // Always the negation of A_Planifier.
            get { return !Enregistrement.FLAG_TACHE_A_PLANIFIER; }
        }

        /// <summary>
        /// Retourne si une tâche est à planifier.
        /// </summary>
        public bool A_Planifier
        {
            get { return Enregistrement.FLAG_TACHE_A_PLANIFIER; }
        }


        /// <summary>
        /// récupère ou affecte la valeur determinant si l'action est verrouillee
        /// </summary>
        /// <value>valeur déterminant s'il on a verrouillé la tâche</value>
        public bool Verrouiller
        {
            get { return Enregistrement.FLAG_TACHE_VERROUILLEE; }
            set
            {
                if (Enregistrement.FLAG_TACHE_VERROUILLEE != value)
                {
                    // Si l'utilisateur désire verrouiller la tâche dont l'état d'avancement a déjà été modifié
                    // On affiche le message suivant
                    if (value == true && Commencer == true)
                    {
                        _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1220", "Il n'est pas possible de verrouiller cette tâche, car elle est commencée.");
                        f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        f_Actualise_Affichage(eTypeActualisation.General);
                    }
                    // L'utilisateur désire verrouiller la tâche
                    else if (value == true && f_Controle_Tache_Verrouillees())
                    {
                        // Controle les tâches déjà verrouillées

                        f_Actualise_Affichage(eTypeActualisation.General);
                    }
                    else
                    {
                        Enregistrement.FLAG_TACHE_VERROUILLEE = value;

                        // Lƒutilisateur a déverrouiller la tâche, cela entraine la date de début devient la date plus tot
                        if (value == false)
                        {
                            // Unlocking recomputes the real earliest start. Only when that start
                            // is later than the current start are this task and its routing tasks
                            // moved. The list is replaced only then, so Liste_Taches_Modifiees
                            // otherwise keeps its previous content.
                            f_Calcul_Date_Plus_Tot_Reelle();
                            if (_dteDebutplusTotReelle.Value > this.Date_Debut_Tache)
                            {
                                _lstListeTacheModifiees = new List<DataRow>();
                                Replace_Tache_Gamme_Date_Debut_PlusTot(_lstListeTacheModifiees, true);
                            }
                        }

                        setModified = true;
                        f_Actualise_Affichage(eTypeActualisation.General);
                    }
                }
            }
        }

        /// <summary>
        /// Retourne la ou les tâches associé ‡ la tâche courante qui ont été affectées par la modification de la date de d''début (p_DtDateDebut)
        /// </summary>
        public List<DataRow> Liste_Taches_Modifiees
        {
            get { return _lstListeTacheModifiees; }
        }

        /// <summary>
        /// Retourne ou affecte la quantité supplémentaire ‡ contrôler
        /// </summary>
        public float Sup_A_Controler
        {
            set
            {
                // Unlike the other setters, this one neither flags the task as modified nor
                // recalculates or refreshes.
                if (Enregistrement.SUP_A_CONTROLER != value)
                {
                    Enregistrement.SUP_A_CONTROLER = value;
                }
            }
            get
            {
                return Enregistrement.SUP_A_CONTROLER;
            }
        }

        /// <summary>
        /// récupère ou affecte si l'action est terminée, les attributs d'avancement sont affectées aussi en conséquence
        /// </summary>
        /// <value>
        /// partie d'avancements est affectée par l'action terminée
        /// 
        /// Si l'action est terminée 
        ///     L'état d'avancement est de 100% et la date un avancement calculée est égale à la date de fin de l'action
        /// sinon
        ///     L'état d'avancement et à 0% et la date de calcul d'avancement est à NOTHING
        /// </value>
        /// <remarks>
        /// Cette méthode utilise la propriété de niveau inférieur Calcul_Avancement_Quantite
        /// </remarks>
        public bool Terminer
        {
            get
            {
                return this.Enregistrement.FLAG_TACHE_TERMINEE;
            }

            set
            {
                if (this.Enregistrement.FLAG_TACHE_TERMINEE != value)
                {
                    // Terminer car Déjà commencée et la méthode d'enregistrement des temps est attendu ou durée totale
                    if (value == true && this.Methode_Saisie_Temps != 0 && this.Duree_Passage_Realise == 0 && this.Duree_Passage_Planifie != 0)
                    {
                        if (!this.Enregistrement.FLAG_TACHE_COMMENCEE) // Si tache pas commencé, on la commence
                            Commencer = true;

                        // Si la tâche est en mode temps attendu ou temps opératoire
                        // Le temps réalisé est égale au temps attendu
                        if (this.Methode_Saisie_Temps == 0 || this.Methode_Saisie_Temps == 1)
                            this.Calcul_Date_Fin_Tache_Declaree();

                        // If the declared span is shorter than the realised setup, the passage
                        // would come out negative. Finishing is refused and the flag is left
                        // unchanged.
                        if (Calcul_Duree_Reelle(Enregistrement.DATE_DEBUT_TACHE_DECLAREE, Date_Fin_Declaree) < Duree_Reglage_Realise)
                        {
                            f_Message_Court(_oBag.Local.GetText(Asy.Id_Res, "_#1315", "La date de fin de travail déclarée induit une durée de passage négative.%/Veuillez vérifier votre saisie"), _oBag.Local.GetText(Asy.Id_Res, "_#1345", "Attention"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                            f_Actualise_Affichage(eTypeActualisation.Ordo_General | eTypeActualisation.Saisie_Avancement);
                            return;
                        }
                        // On demande confirmation
                        this._strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1221", "Vous allez terminer une tâche avec une durée réalisée à 0.%/Etes-vous sûr de vouloir effectuer cette action ?");
                        // Answering No leaves the task unfinished. The refresh puts the UI control
                        // back to the stored state.
                        if (this.f_Message(MessageBoxButtons.YesNo, 0, MessageBoxDefaultButton.Button1, MessageBoxIcon.Question) == DialogResult.No)
                        {
                            f_Actualise_Affichage(eTypeActualisation.Ordo_General | eTypeActualisation.Saisie_Avancement);
                            return;
                        }
                    }
                    // Reprendre une tâche en méthode attendu
                    else if (value == false && this.Methode_Saisie_Temps == 0)
                    {
                        this.Duree_Arrets_Realise = 0;
                        this.Duree_Passage_Realise = 0;
                        this.Reglage_Realiser_Terminer = false;
                        this.Duree_Arrets_Reglage_Realise = 0;
                        this.Duree_Reglage_Realise = 0;
                    }

                    // valeur déterminant si l'action est terminée
                    Enregistrement.FLAG_TACHE_TERMINEE = value;
                    if (value == true)
                    {
                        // Starting here also clears the planned durations and sets the declared
                        // start and end to the task start. The method-0 computation below works
                        // from those reset values.
                        if (!Enregistrement.FLAG_TACHE_COMMENCEE) // Si tache pas commencé, on la commence
                            Commencer = true;

                        // Si la tâche est en mode temps attendu
                        // Le temps réalisé est égale au temps attendu
                        if (this.Methode_Saisie_Temps == 0)
                        {
                            // The declared end is the calendar end reached from the declared start
                            // plus the planned duration, using this task's calendar.
                            Enregistrement.DATE_FIN_TACHE_DECLAREE = _oPlanning.Chrono.Calendrier_CalculerDateFin(Enregistrement.DATE_DEBUT_TACHE_DECLAREE, Enregistrement.DUREE_TACHE_PLANIFIEE, GetCodeCalendrier());

                            // Si le réglage n'a pas déjà été effectué
                            if (Enregistrement.DUREE_REGLAGE_REALISEE == 0 & !Enregistrement.FLAG_REGLAGE_REALISE_TERMINE)
                            {
                                // Calcul de la durée du réglage.
                                Enregistrement.FLAG_REGLAGE_REALISE_TERMINE = true;
                                Enregistrement.DUREE_REGLAGE_REALISEE = Enregistrement.DUREE_REGLAGE_PREVUE;
                                if (Enregistrement.DUREE_TACHE_REALISEE == 0)
                                    Enregistrement.DUREE_TACHE_REALISEE = Enregistrement.DUREE_REGLAGE_REALISEE;

                                // Calcul de la durée de passage
                                Enregistrement.DUREE_PASSAGE_REALISEE = Enregistrement.DUREE_TACHE_REALISEE - Enregistrement.DUREE_REGLAGE_REALISEE;
                                if (this.Methode_Saisie_Temps == 0)
                                {
                                    Enregistrement.DUREE_PASSAGE_REALISEE = Enregistrement.DUREE_PASSAGE_PREVUE;
                                    Enregistrement.DUREE_TACHE_REALISEE = Enregistrement.DUREE_PASSAGE_REALISEE + Enregistrement.DUREE_REGLAGE_REALISEE;
                                }
                            }
                            else
                                Enregistrement.FLAG_REGLAGE_REALISE_TERMINE = true;
                        }
                        // Si la tâche est en mode temps opératoire, le réglage est considéré terminé dès qu'un temps a été réalisé
                        else if (this.Methode_Saisie_Temps == 1)
                        {
                            // In operating-time mode, any realised time marks the setup as done.
                            // For example, passage 0 plus setup 15 is enough.
                            if (Enregistrement.DUREE_PASSAGE_REALISEE + Enregistrement.DUREE_REGLAGE_REALISEE > 0)
                                Enregistrement.FLAG_REGLAGE_REALISE_TERMINE = true;
                        }
                        else if (this.Methode_Saisie_Temps == 2) // Methode durée totale,  si temps déclarée fin saisie alors terminé
                        {
                            // In total-duration mode, the setup counts as done only once a
                            // declared end exists.
                            if (!Enregistrement.IsDATE_FIN_TACHE_DECLAREENull())
                                Enregistrement.FLAG_REGLAGE_REALISE_TERMINE = true; // Le temps est considérée comme sur le passage
                        }

                        // Si la quantité réalisée est nulle on considère la tache comme ayant réalisé toutes les opérations.
                        if (Enregistrement.QTE_REALISEE == 0)
                        {
                            Enregistrement.QTE_REALISEE = Enregistrement.QTE_PREVUE;
                            Enregistrement.QTE_NON_CONFORME = 0;
                        }
                    }
                    else
                    {
                        // Reopening removes the alert about the declared end, since the end no
                        // longer applies.
                        Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.NCT_Erreur_Task_End_Declare, 0);
                    }

                    Calcul_Temps_Reglage_Actualise();
                    Calcul_Temps_Passage_Actualise();
                    // Quantity-based progress is recomputed only on reopening. On finishing,
                    // Etat_Avancement already reports 100.
                    if (!value)
                        Calcul_Avancement_Quantite();
                    setModified = true;
                    f_Actualise_Affichage(eTypeActualisation.Ordo_General | eTypeActualisation.Saisie_Avancement);
                }
            }
        }

        /// <summary>
        /// récupère ou affecte si l'action est commencée
        /// ainsi que les attributs de saisie des temps
        /// </summary>
        /// <value>le statut lancée de l'action</value>
        /// <remarks>
        /// Si l'action commence
        ///     Le temps déclaré de début de travail est fixé au début au plus tôt
        ///     Le temps déclaré de fin de travail est fixé ‡ la date de début au plus tôt
        /// </remarks>
        public bool Commencer
        {
            get
            {
                return this.Enregistrement.FLAG_TACHE_COMMENCEE;
            }

            set
            {
                if (this.Enregistrement.FLAG_TACHE_COMMENCEE != value)
                {
                    DateTime dteDateActuelle;

                    // Only methods 1 and 2 ask for confirmation before losing entered times. The
                    // setup-done flag counts only in Industrie planning. Method 0 is reset without
                    // a prompt.
                    if (!value) // L'utilisateur place la tâche en état non commencé
                    {
                        // Message avertissant l'utilisateur des modifications qu'il va apporter
                        bool blnMessage = false;
                        switch (Enregistrement.METHODE_SAISIE_TEMPS)
                        {
                            case 1: // Temps opératoire
                            case 2: // Durée totale
                                if (Enregistrement.DUREE_PASSAGE_REALISEE > 0 || Enregistrement.DUREE_REGLAGE_REALISEE > 0
                                    || ((_oPlanning.Type_Planning == eTypePlanning.Industrie) && Enregistrement.FLAG_REGLAGE_REALISE_TERMINE)
                                    || Enregistrement.DUREE_ARRETS_REALISEE > 0 || Enregistrement.DUREE_ARRETS_REGLAGE_REALISEE > 0)
                                {
                                    blnMessage = true;
                                }
                                break;
                        }

                        if (blnMessage == true)
                        {
                            _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1222", "Une saisie des temps a déjà été effectuée sur cette tâche.%/Etes-vous sur de vouloir placer cette tâche en état non commencé ?");
                            if (f_Message_Court(MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.No)
                            {
                                f_Actualise_Affichage(eTypeActualisation.Ordo_General | eTypeActualisation.Saisie_Avancement);
                                return;
                            }
                        }
                        // Un-starting also clears the finished flag, all realised and planned
                        // durations and quantities, and sets the time method back to 0.
                        Enregistrement.FLAG_TACHE_COMMENCEE = value;
                        Enregistrement.FLAG_TACHE_TERMINEE = false;
                        Date_Debut_Declaree = claGlobalInfo.XGANTT_DATE_NULLE;
                        Date_Fin_Declaree = claGlobalInfo.XGANTT_DATE_NULLE;
                        Enregistrement.SetDATE_DEBUT_TACHE_INITIALENull();
                        Enregistrement.SetDATE_FIN_TACHE_INITIALENull();
                        Enregistrement.DUREE_ARRETS_REALISEE = 0;
                        Enregistrement.DUREE_PASSAGE_REALISEE = 0;
                        Enregistrement.DUREE_REGLAGE_REALISEE = 0;
                        Enregistrement.DUREE_ARRETS_REGLAGE_REALISEE = 0;
                        Enregistrement.DUREE_TACHE_REALISEE = 0;
                        Enregistrement.FLAG_REGLAGE_REALISE_TERMINE = false;
                        Enregistrement.METHODE_SAISIE_TEMPS = 0;
                        Enregistrement.QTE_NON_CONFORME = 0;
                        Enregistrement.QTE_REALISEE = 0;
                        Enregistrement.DUREE_REGLAGE_PLANIFIEE = 0;
                        Enregistrement.DUREE_PASSAGE_PLANIFIEE = 0;
                        Enregistrement.DUREE_TACHE_PLANIFIEE = 0;

                        Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.NCT_Erreur_Task_Start_Declare, 0);
                        Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.NCT_Erreur_Task_End_Declare, 0);
                    }
                    else // L'utilisateur place la tâche en état commencé
                    {
                        Enregistrement.FLAG_TACHE_COMMENCEE = value;
                        // The declared start and end both take the planned start, so the declared
                        // span is zero until times are entered. The initial dates keep the planned
                        // window.
                        dteDateActuelle = Enregistrement.DATE_DEBUT_TACHE;

                        Enregistrement.DATE_DEBUT_TACHE_DECLAREE = Enregistrement.DATE_DEBUT_TACHE;
                        Enregistrement.DATE_DEBUT_TACHE_INITIALE = Enregistrement.DATE_DEBUT_TACHE;
                        Enregistrement.DATE_FIN_TACHE_INITIALE = Enregistrement.DATE_FIN_TACHE;
                        Enregistrement.DATE_FIN_TACHE_DECLAREE = Enregistrement.DATE_DEBUT_TACHE;
                        Enregistrement.DUREE_REGLAGE_PLANIFIEE = 0;
                        Enregistrement.DUREE_PASSAGE_PLANIFIEE = 0;
                        Enregistrement.DUREE_TACHE_PLANIFIEE = 0;
                        // A started task is always unlocked, which matches Verrouiller refusing to
                        // lock a started task.
                        Enregistrement.FLAG_TACHE_VERROUILLEE = false;

                        f_Controle_Tache_Verrouillees_Gamme_Commencee(null, dteDateActuelle);

                        // Methode d'enregistrement des temps par défaut
                        if ((bool)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General,
                                                                                eSousChapitreSysRegistre_General.Taches,
                                                                                    eCleSysRegistre_Taches.Activer_Methode_Saisie_Temps_Defaut))
                        {
                            // The unboxing cast requires the registry to hold a boxed int here. A
                            // boxed value of another type throws InvalidCastException. A value of
                            // -1 keeps the current method.
                            int intMethodeSaisieTemps = (int)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General,
                                                                                                        eSousChapitreSysRegistre_General.Taches,
                                                                                                            eCleSysRegistre_Taches.Methode_Saisie_Temps_Defaut);
                            if (intMethodeSaisieTemps != -1)
                                Methode_Saisie_Temps = (short)intMethodeSaisieTemps;
                        }

                        // This cast likewise needs a boxed short. The remaining-time method is
                        // forced to 2 (by duration) only when realised-quantity entry is shown and
                        // the setting is not -1.
                        if (!(bool)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General,
                                                            eSousChapitreSysRegistre_General.Taches,
                                                                eCleSysRegistre_Taches.Masquer_Saisie_Qte_Realisee)
                            && ((short)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General,
                                                              eSousChapitreSysRegistre_General.Taches,
                                                                  eCleSysRegistre_Taches.Methode_Calcul_Temps_Restant) != -1))
                        {
                            this.Methode_Calcul_Duree_Restante = (short)2; // Par Duree
                        }
                    }

                    // Réinitialiser le degré d'avancement
                    Enregistrement.DEGRE_AVANCEMENT = 0;

                    Calcul_Temps_Reglage_Actualise();
                    Calcul_Temps_Passage_Actualise();
                    Calcul_Temps_Total_Realise();
                    setModified = true;
                    f_Actualise_Affichage(eTypeActualisation.Ordo_General | eTypeActualisation.Saisie_Avancement);
                }
            }
        }

		/// <summary>
		/// Récupère l'etat de compatibilité de l'ua avec l'ue.
		/// </summary>
		public bool Operation_Compatible
		{
			get
			{
				// Computed on first read and cached in a nullable.
				// f_Determine_Operation_Compatible must leave it non-null, or the cast throws
				// InvalidOperationException.
				if (_blnOperationCompatible == null)
					f_Determine_Operation_Compatible();

				return (bool)_blnOperationCompatible;
			}
		}

        /// <summary>
        /// Retourne ou affecte la durée de réglage prévue
        /// </summary>
        /// <returns>Durée de réglage prévue.</returns>
        public int Duree_Reglage_Prevue
        {
            get
            {
                return Enregistrement.DUREE_REGLAGE_PREVUE;
            }
            set
            {
                if (Enregistrement.DUREE_REGLAGE_PREVUE != value)
                {
                    // A negative duration is refused without changing the record. The refresh puts
                    // the edited field back.
                    if (value < 0)
                    {
                        _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1811", "Impossible d'affectée une durée négative à la durée de réglage");
                        f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Information);
                        f_Actualise_Affichage(eTypeActualisation.Arrets_Forcage_Dates);
                        return;
                    }

                    Enregistrement.DUREE_REGLAGE_PREVUE = value;

                    // Only in planning or preparation modes, and only with automatic calculation,
                    // does a value that differs from the automatic setup time mark the duration as
                    // imposed. The flag is not cleared here when the value matches again.
                    if (Mode == (short)eModeGestionTache.Planification || Mode == (short)eModeGestionTache.Preparation)
                    {
                        if (Calcul_Automatique && value != Calcul_Temps_Reglage_Automatique(0))
                            Enregistrement.FLAG_DUREE_REGLAGE_PREVUE_IMPOSEE = true;
                    }
                    setModified = true;

                    Calcul_Temps_Reglage_Actualise();
                    Calcul_Temps_Total_Prevu();
                    Calcul_Alertes();

                    _blnDureeModifiee = true;

                    f_Actualise_Affichage(eTypeActualisation.Fin_Tache_Ordo);
                }
            }
        }

        /// <summary>
        /// Retourne ou affecte la durée de passage prévue.
        /// </summary>
        /// <returns>Durée de passage prévue.</returns>
        public int Duree_Passage_Prevue
        {
            get
            {
                return Enregistrement.DUREE_PASSAGE_PREVUE;
            }
            set
            {
                if (Enregistrement.DUREE_PASSAGE_PREVUE != value)
                {
                    if (value < 0)
                    {
                        _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1812", "Impossible d'affectée une durée négative à la durée de passage");
                        f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Information);
                        f_Actualise_Affichage(eTypeActualisation.Arrets_Forcage_Dates);
                        return;
                    }

                    Enregistrement.DUREE_PASSAGE_PREVUE = value;

                    if (Mode == (short)eModeGestionTache.Planification || Mode == (short)eModeGestionTache.Preparation)
                    {
                        // Same rule for passage. A value that differs from the automatic passage
                        // time marks it as imposed.
                        if (Calcul_Automatique && value != Calcul_Temps_Passage_Automatique())
                            Enregistrement.FLAG_IMPOSE_DUREE_PASSAGE_PREVUE = true;
                    }

                    setModified = true;

                    Calcul_Temps_Passage_Actualise();
                    Calcul_Temps_Total_Prevu();
                    // Passage changes also recompute the planned cadence and the task end, which
                    // the setup setter does not.
                    _intCadencePrevue = Calcul_Cadence_Prevue(false);
                    Calcul_Date_Fin_Tache();
                    Calcul_Alertes();

                    _blnDureeModifiee = true;

                    f_Actualise_Affichage(eTypeActualisation.Fin_Tache_Ordo);
                }
            }
        }

        /// <summary>
        /// Retourne la durée de passage prévue en fonction de l'etat d'avancement.
        /// </summary>
        public int Duree_Passage_Prevue_Pour_Etat_Avancement
        {
            get
            {
                // 100d forces floating division, and Math.Round uses banker's rounding. Examples:
                // passage 90 at 40% gives 36, and passage 5 at 50% gives 2.5, rounded to 2.
                return (int)Math.Round(Duree_Passage_Prevue * Etat_Avancement / 100d);
            }
        }

        public int Duree_Reglage_Realise
        {
            get
            {
                return Enregistrement.DUREE_REGLAGE_REALISEE;
            }
            set
            {
                if (Enregistrement.DUREE_REGLAGE_REALISEE != value)
                {
                    if (value < 0)
                    {
                        _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1813", "Impossible d'affectée une durée négative à la durée de réglage réalisée");
                        f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Information);
                        f_Actualise_Affichage(eTypeActualisation.Arrets_Forcage_Dates);
                        return;
                    }

                    // Only the three time-entry constants are handled. Any other method value
                    // stores nothing.
                    switch (Methode_Saisie_Temps)
                    {
                        case claAppGestionTacheStatus.TYPE_SAISIE_TEMPS_TEMPS_ATTENDU:
                        case claAppGestionTacheStatus.TYPE_SAISIE_TEMPS_TEMPS_OPERATOIRE:
                            // For methods 0 and 1, realised setup may not fall below the setup
                            // stops already recorded. The stored value is unchanged in that case.
                            if (value < this.DUREE_ARRETS_REGLAGE_REALISEE)
                            {
                                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1223", "Le temps d'arrêts saisi ne peut pas être supérieur au temps déjà réalisé.");
                                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Information);
                                f_Actualise_Affichage(eTypeActualisation.Arrets_Forcage_Dates);
                                return;
                            }

                            Enregistrement.DUREE_REGLAGE_REALISEE = value;
                            Calcul_Temps_Reglage_Actualise();
                            Calcul_Temps_Total_Realise();
                            Calcul_Date_Fin_Tache();
                            // Only the operating-time method derives the declared end from the
                            // realised times.
                            if (Methode_Saisie_Temps == 1)
                                Calcul_Date_Fin_Tache_Declaree();
                            setModified = true;
                            break;

                        // In total-duration mode the total is fixed, and setup and passage share
                        // it. With no passage, setup equals the total. Otherwise a setup below the
                        // total moves the remainder to passage. Example: total 120 and setup 30
                        // give passage 90.
                        case claAppGestionTacheStatus.TYPE_SAISIE_TEMPS_DUREE_TOTALE:
                            // Si la durée de passage réalisée à 0 alors la durée totale est égale à la durée du réglage
                            if (Enregistrement.DUREE_PASSAGE_REALISEE == 0)
                            {
                                Enregistrement.DUREE_REGLAGE_REALISEE = value;
                                Enregistrement.DUREE_TACHE_REALISEE = value;
                                Calcul_Temps_Reglage_Actualise();
                                Calcul_Date_Fin_Tache_Declaree();
                                setModified = true;
                            }
                            // Si la durée réalisée est inférieure à la durée du réglage modifiée, on changer la durée de réglage et on en déduit la durée passage pour arriver à la durée totale
                            else if (value < Enregistrement.DUREE_TACHE_REALISEE)
                            {
                                Enregistrement.DUREE_REGLAGE_REALISEE = value;
                                Enregistrement.DUREE_PASSAGE_REALISEE = Enregistrement.DUREE_TACHE_REALISEE - value;
                                Calcul_Temps_Reglage_Actualise();
                                Calcul_Temps_Passage_Actualise();
                                setModified = true;
                            }
                            break;
                    }

                    // The refresh runs whatever branch was taken, including when nothing was
                    // stored, so the UI reflects the record.
                    f_Actualise_Affichage(eTypeActualisation.Arrets_Forcage_Dates);
                }
            }
        }
    }
}
