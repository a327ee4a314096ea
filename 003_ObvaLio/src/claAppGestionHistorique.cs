using System;
using System.Text;
using System.Text.RegularExpressions;
using ObvaLio.AppLayer;
using System.Collections.Generic;
using System.Runtime.InteropServices;
namespace ObvaLio
{
    /// <summary>
    /// Gestion de l'historique des modifications du planning.
    /// </summary>
    public class claAppGestionHistorique
    {
        #region Déclaration Variables

        #region Liaison Base De Donnée

        #endregion

        #region Autres Variables

        private claAppGroupeHistorique _oPremierGroupe;

        private claAppGroupeHistorique _oGroupeTemporaire;

        private claAppGroupeHistorique _oGroupeCourant;

        private ClaAppPlanning _oPlanning;

        private int _intCompteurGroupe;

        #endregion

        #endregion

        #region Constructeurs

        /// <summary>
        /// Constructeur par défaut
        /// </summary>
        public claAppGestionHistorique()
        {
            _oPremierGroupe = null;
            _oGroupeCourant = null;
            _oGroupeTemporaire = null;
            _oPlanning = null;
            _intCompteurGroupe = 1;
        }

        /// <summary>
        /// Surchage du constructeur par défaut
        /// </summary>
        /// <param name="p_oPlanning">Objet ClaAppPlanning</param>
        public claAppGestionHistorique(ClaAppPlanning p_oPlanning)
            : this()
        {
            _oPlanning = p_oPlanning;
        }

        #endregion

        #region Propriétés

        /// <summary>
        /// Renvoi le groupe courant de la gestion de l'historique
        /// </summary>
        public claAppGroupeHistorique Groupe_Courant
        {
            get
            {
                return _oGroupeCourant;
            }
        }

        /// <summary>
        /// Renvoi le premier groupe de la gestion de l'historique
        /// </summary>
        public claAppGroupeHistorique Premier_Groupe
        {
            get
            {
                return _oPremierGroupe;
            }
        }

        /// <summary>
        /// Retourne ture s'il est possible de défaire une transaction
        /// </summary>
        public bool Defaire_Possible
        {
            get
            {
                if (_oGroupeCourant == null) return false;
                // Undo is possible when the current group is applied (final position), or when it
                // is already undone (initial position) and a previous group remains to step back
                // to.
                return (_oGroupeCourant.Position_Finale || (_oGroupeCourant.Position_Initiale && (_oGroupeCourant.Groupe_Precedent != null)));
            }
        }

        /// <summary>
        /// Retourne ture s'il est possible de refaire une transaction
        /// </summary>
        public bool Refaire_Possible
        {
            get
            {
                if (_oGroupeCourant == null) return false;
                // Redo is possible when the current group is undone (initial position), or when it
                // is applied and a following group exists to step forward to.
                return (_oGroupeCourant.Position_Initiale || (_oGroupeCourant.Position_Finale && (_oGroupeCourant.Groupe_Suivant != null)));
            }
        }

        /// <summary>
        /// Retourne le nom de la désignation de la prochaine transation à défaire
        /// </summary>
        public string Designation_Defaire
        {
            get
            {
                // This getter goes through _oPlanning.Historique rather than this instance, so it
                // needs a planning; with the parameterless constructor _oPlanning is null and the
                // getter throws.
                if (_oPlanning.Historique.Groupe_Courant != null)
                {
                    // When the current group is already undone, the next undo targets the previous
                    // group, so its name is shown instead.
                    if (_oPlanning.Historique.Groupe_Courant.Position_Initiale && (_oPlanning.Historique.Groupe_Courant.Groupe_Precedent != null))
                    {
                        return _oPlanning.Historique.Groupe_Courant.Groupe_Precedent.Designation;
                    }
                    else
                    {
                        return _oPlanning.Historique.Groupe_Courant.Designation;
                    }
                }
                else
                {
                    return "";
                }
            }
        }

        /// <summary>
        /// Retourne le nom de la désignation de la prochaine transation à refaire
        /// </summary>
        public string Designation_Refaire
        {
            get
            {
                if (_oPlanning.Historique.Groupe_Courant != null)
                {
                    // When the current group is applied, the next redo targets the following
                    // group, so its name is shown instead.
                    if (_oPlanning.Historique.Groupe_Courant.Position_Finale && (_oPlanning.Historique.Groupe_Courant.Groupe_Suivant != null))
                    {
                        return _oPlanning.Historique.Groupe_Courant.Groupe_Suivant.Designation;
                    }
                    else
                    {
                        return _oPlanning.Historique.Groupe_Courant.Designation;
                    }
                }
                else
                {
                    return "";
                }
            }
        }

        /// <summary>
        /// Renvoie la date de début Gauche du groupe courant
        /// </summary>
        public DateTime DateDebutGauche
        {
            get
            {
                if (_oGroupeCourant != null)
                {
                    // An applied group shows the view date saved at validation; an undone group
                    // shows the date saved when it was started.
                    if (_oGroupeCourant.Position_Finale)
                    {
                        return _oGroupeCourant.DateFinGauche;
                    }
                    else
                    {
                        return _oGroupeCourant.DateDebutGauche;
                    }
                }
                else
                {
                    return DateTime.MinValue;
                }
            }
        }

        /// <summary>
        ///  Renvoie la liste des taches selectionnées du groupe courant
        /// </summary>
        public List<long> TacheSelectionnee
        {
            get
            {
                if (_oGroupeCourant != null)
                {
                    if (_oGroupeCourant.Position_Finale)
                    {
                        return _oGroupeCourant.ListeFinaleTacheSelectionnee;
                    }
                    else
                    {
                        return _oGroupeCourant.ListeInitialeTacheSelectionnee ;
                    }
                }
                else
                {
                    // With no current group a fresh empty list is returned, never null.
                    return new List<long>();
                }
            }
        }

        /// <summary>
        /// Retourne vrai si un groupe est en cours de traitement
        /// </summary>
        public bool Groupe_En_Cours
        {
            get
            {
                return (_oGroupeTemporaire != null)? true : false;
            }
        }

        /// <summary>
        /// Retourne l'objet Planning lié
        /// </summary>
        public ClaAppPlanning Planning
        {
            get
            {
                return _oPlanning;
            }
        }

        #endregion

        #region Méthodes

        /// <summary>
        /// Méthode permettant de sauvegarder les informations contenu dans la gestion d'historique dans un document XML.
        /// </summary>
        /// <returns>Une chaine de caractère au format XML</returns>
        public string To_XML()
        {
            StringBuilder objStringBuilder = new StringBuilder();
            claAppGroupeHistorique oGroupeCourant = null;

            // The first, current and temporary groups are written in their own elements and again
            // inside Groupes. From_XML looks them up by Numero so that they point to the linked
            // instances from Groupes.
            objStringBuilder.Append("<?xml version = \"1.0\" encoding=\"UTF-8\" standalone=\"yes\" ?>");

            objStringBuilder.Append("<claAppGestionHistorique>");

            //Enregistrement du premier groupe
            objStringBuilder.Append("<PremierGroupe>");
            if (_oPremierGroupe != null)
            {
                objStringBuilder.Append(_oPremierGroupe.To_XML());
            }
            objStringBuilder.Append("</PremierGroupe>");

            //Enregistrement du groupe courant
            objStringBuilder.Append("<GroupeCourant>");
            if (_oGroupeCourant != null)
            {
                objStringBuilder.Append(_oGroupeCourant.To_XML());
            }
            objStringBuilder.Append("</GroupeCourant>");

            //Enregistrement du groupe temporaire
            objStringBuilder.Append("<GroupeTemporaire>");
            if (_oGroupeTemporaire  != null)
            {
                objStringBuilder.Append(_oGroupeTemporaire.To_XML());
            }
            objStringBuilder.Append("</GroupeTemporaire>");

            objStringBuilder.Append("<Groupes>");

            oGroupeCourant = _oPremierGroupe;
            // Only groups reachable from the first group through Groupe_Suivant are saved. The
            // temporary group is not part of this chain.
            while (oGroupeCourant != null)
            {
                objStringBuilder.Append(oGroupeCourant.To_XML());
                oGroupeCourant = oGroupeCourant.Groupe_Suivant;
            }


            objStringBuilder.Append("</Groupes>");

            objStringBuilder.Append("</claAppGestionHistorique>");

            return objStringBuilder.ToString();
        }

        /// <summary>
        /// Méthode permettant d'initialiser les informations de la gestion de l'historique à partir d'un élément XML.
        /// </summary>
        /// <param name="p_strXml">
        /// Chaîne XML contenant l'élément claAppGestionHistorique.
        /// </param>
        /// <returns>Toujours vrai</returns>
        public bool From_XML(string p_strXml)
        {
            MatchCollection objMatchCollection;
            Dictionary<int, claAppGroupeHistorique> objDictionary = new Dictionary<int, claAppGroupeHistorique>();

            // Without the root tag nothing changes and true is still returned. A null string
            // throws here.
            if (p_strXml.Contains("<claAppGestionHistorique>"))
            {
                // Without RegexOptions.Singleline the dot does not match a line break, so each
                // element must be on one line. The lazy match stops at the first closing tag, so
                // elements of the same name must not be nested.
                Regex objRegex = new Regex("<Groupes>(.+?)</Groupes>");

                objMatchCollection = objRegex.Matches(p_strXml);
                if (objMatchCollection.Count > 0)
                {
                    claAppGroupeHistorique objGroupe;

                    Regex objRegexGroupes = new Regex("<claAppGroupeHistorique>(.+?)</claAppGroupeHistorique>");
                    objMatchCollection = objRegexGroupes.Matches(objMatchCollection[0].Groups[1].Value);
                    if (objMatchCollection.Count > 0)
                    {
                        foreach (Match objMatch in objMatchCollection)
                        {
                            claAppGestionHistorique oGestion = this;
                            // Each group is built with this instance as its owner before it reads
                            // its own XML.
                            objGroupe = new claAppGroupeHistorique(ref oGestion);
                            objGroupe.From_XML(objMatch.Groups[1].Value);

                            // Add throws ArgumentException when two saved groups have the same
                            // Numero.
                            objDictionary.Add(objGroupe.Numero , objGroupe);
                        }
                    }
                }

                // The keys are copied first because the loop below writes to the dictionary.
                // Setting a value while enumerating Keys would throw InvalidOperationException.
                List<int> oList = new List<int>();
                foreach (int intNum in objDictionary.Keys)
                {
                    oList.Add(intNum);
                }

                foreach (int intNum in oList)
                {
                    claAppGroupeHistorique objGroupeCourant = objDictionary[intNum];

                    // liaisons par numéro via le dictionnaire
                    if (objDictionary.ContainsKey(objGroupeCourant.Numero_Groupe_Precedent))
                    {
                        claAppGroupeHistorique objGroupePrecedent = objDictionary[objGroupeCourant.Numero_Groupe_Precedent];
                        objGroupeCourant.Lie_Groupe_Precedent(ref objGroupePrecedent);
                        // The group was passed by ref. Writing it back keeps the dictionary on
                        // whatever instance Lie_Groupe_Precedent left in the variable.
                        objDictionary[objGroupeCourant.Numero_Groupe_Precedent] = objGroupePrecedent;
                    }
                    if (objDictionary.ContainsKey(objGroupeCourant.Numero_Groupe_Suivant))
                    {
                        claAppGroupeHistorique objGroupeSuivant = objDictionary[objGroupeCourant.Numero_Groupe_Suivant];
                        objGroupeCourant.Lie_Groupe_Suivant(ref objGroupeSuivant);
                        objDictionary[objGroupeCourant.Numero_Groupe_Suivant] = objGroupeSuivant;
                    }
                }

                // An empty element does not match, because .+? needs at least one character. The
                // field then keeps the value it had before the call.
                Regex objPremierGroupeRegex = new Regex("<PremierGroupe>(.+?)</PremierGroupe>");
                objMatchCollection = objPremierGroupeRegex.Matches(p_strXml);
                if (objMatchCollection.Count > 0)
                {
                    claAppGestionHistorique oGestionPremier = this;
                    _oPremierGroupe = new claAppGroupeHistorique(ref oGestionPremier);
                    // The copy is parsed only to read its Numero. It is then swapped for the
                    // linked instance from Groupes. If the number is absent, the standalone
                    // unlinked copy stays.
                    _oPremierGroupe.From_XML(objMatchCollection[0].Groups[1].Value);
                    if (objDictionary.ContainsKey(_oPremierGroupe.Numero))
                    {
                        _oPremierGroupe = objDictionary[_oPremierGroupe.Numero];
                    }
                }

                Regex objGroupeCourantRegex = new Regex("<GroupeCourant>(.+?)</GroupeCourant>");
                objMatchCollection = objGroupeCourantRegex.Matches(p_strXml);
                if (objMatchCollection.Count > 0)
                {
                    claAppGestionHistorique oGestionCourant = this;
                    _oGroupeCourant = new claAppGroupeHistorique(ref oGestionCourant);
                    _oGroupeCourant.From_XML(objMatchCollection[0].Groups[1].Value);
                    if (objDictionary.ContainsKey(_oGroupeCourant.Numero))
                    {
                        _oGroupeCourant = objDictionary[_oGroupeCourant.Numero];
                    }
                }

                Regex objGroupeTemporaireRegex = new Regex("<GroupeTemporaire>(.+?)</GroupeTemporaire>");
                objMatchCollection = objGroupeTemporaireRegex.Matches(p_strXml);
                if (objMatchCollection.Count > 0)
                {
                    claAppGestionHistorique oGestionTemporaire = this;
                    // The temporary group is not looked up in the dictionary because it was never
                    // linked into the chain.
                    _oGroupeTemporaire  = new claAppGroupeHistorique(ref oGestionTemporaire);
                    _oGroupeTemporaire.From_XML(objMatchCollection[0].Groups[1].Value);
                }
            }

            return true;
        }

        /// <summary>
        /// Méthode permettant de lancer une nouvelle transaction pour la gestion de l'historique
        /// </summary>
        /// <param name="p_strDesignation">Désignation de la transation</param>
        /// <param name="p_eTypeGroupe">Type de transaction</param>
        /// <returns>Vrai si aucune erreur</returns>
        public bool Ajouter_Groupe(string p_strDesignation, [Optional, DefaultParameterValue(eTypeGroupeHistorique.Standard)]eTypeGroupeHistorique p_eTypeGroupe, [Optional, DefaultParameterValue(eTypeActionGroupeHistorique.Aucune)]eTypeActionGroupeHistorique p_eTypeAction, [Optional] object p_DateGauche, List<long> p_List = null)
        {
            //creation du nouveau groupe
            claAppGestionHistorique oGestion = this;
            // A group already in progress is replaced here without Efface being called on it.
            // Annuler_Groupe is the path that erases it.
            _oGroupeTemporaire = new claAppGroupeHistorique(ref oGestion, p_strDesignation, p_eTypeGroupe, p_eTypeAction);

            //gestion du type de groupe
            switch (p_eTypeGroupe)
            {
                // Only Action and Ordonnancement groups save the planning state before changes.
                // Other types save nothing at this point.
                case eTypeGroupeHistorique.Action:
                    {
                        //sauvegarde de l'état du planning pour positionner le dataset sans date et les tables modifiées dans la transaction
                        _oGroupeTemporaire.Sauvergarde_Etat_Action_Initiale(_oPlanning);
                        break;
                    }
                case eTypeGroupeHistorique.Ordonnancement:
                    {
                        //sauvegarde de l'état du dataset
                        _oGroupeTemporaire.Sauvegarde_Etat_Dataset_Initial(_oPlanning);
                        break;
                    }
            }


            // affectation de la date gauche dans le group temporaire
            if (p_DateGauche!= null && p_DateGauche.GetType() == typeof(DateTime))
            {
                _oGroupeTemporaire.DateDebutGauche = (DateTime)p_DateGauche;
            }
            else
            {
                _oGroupeTemporaire.DateDebutGauche = DateTime.MinValue;
            }

            //affectation des informations tache selectionnée
            _oGroupeTemporaire.ListeInitialeTacheSelectionnee = p_List;

            // The number is taken when the group starts, so a cancelled or dropped group still
            // uses one up. Numbers start at 1 and only grow. Effacer_Tout does not reset the
            // counter.
            _oGroupeTemporaire.Numero = _intCompteurGroupe;
            _intCompteurGroupe++;

            return true;
        }

        /// <summary>
        /// Méthode permettant de valider un groupe d'action pour la gestion de l'historique
        /// </summary>
        /// <param name="p_DateGauche">Date gauche du groupe</param>
        /// <returns>Vrai si aucune erreur</returns>
        public bool Valider_Groupe([Optional] object p_DateGauche, [Optional] List<long> p_List)
        {
            if (_oGroupeTemporaire == null)
            {
                return false;
            }

            // Valider runs first so that EstVide sees the group as it stands after validation.
            _oGroupeTemporaire.Valider(_oPlanning);

            // Empty groups are dropped, except Action groups, which carry the assist-mode change
            // that Defaire and Refaire restore. On this path the temporary group is kept, so
            // Groupe_En_Cours stays true.
            if (_oGroupeTemporaire.EstVide() && _oGroupeTemporaire.Type_Groupe != eTypeGroupeHistorique.Action)
            {
                return false;
            }

            //liaison du groupe de transaction à la liste
            _oGroupeTemporaire.ListeFinaleTacheSelectionnee = p_List;
            // This must run before _oGroupeCourant is replaced, because Lie_Groupe reads the
            // current group to decide where to attach. The field is passed by ref, so a
            // reassignment inside the linking reaches _oGroupeTemporaire.
            Lie_Groupe(ref _oGroupeTemporaire);
            
            //incremente le groupe courant			
            _oGroupeCourant = _oGroupeTemporaire;

            // The first validated group becomes the head of the list.
            if (_oPremierGroupe == null)
            {
                _oPremierGroupe = _oGroupeCourant;
            }

            // affectation de la date gauche dans le group temporaire
            if (p_DateGauche!= null && p_DateGauche.GetType() == typeof(DateTime))
            {
                // The date is written through _oGroupeTemporaire, which still refers to the new
                // current group. It must happen before the field is cleared below.
                _oGroupeTemporaire.DateFinGauche = (DateTime)p_DateGauche;
            }
            else
            {
                _oGroupeTemporaire.DateFinGauche = DateTime.MinValue;
            }

            _oGroupeTemporaire = null;

            return true;
        }

        /// <summary>
        /// Méthode permettant d'annuler la création d'un groupe de transaction pour la gestion de l'historique
        /// </summary>
        /// <returns>Vrai si aucune erreur</returns>
        public bool Annuler_Groupe()
        {
            if (_oGroupeTemporaire != null)
            {
                _oGroupeTemporaire.Efface();
            }

            _oGroupeTemporaire = null;

            return true;
        }

        /// <summary>
        /// Méthode permettant de rattacher une nouvelle transaction au groupe pour la gestion de l'historique
        /// </summary>
        /// <param name="p_Modification">Classe appHistorique décrivant la modification apportée au planning</param>
        /// <returns>Vrai si aucune erreur</returns>
        public bool Ajouter_Element(claAppHistorique p_Modification)
        {
            if (_oGroupeTemporaire != null && p_Modification != null)
            {
                _oGroupeTemporaire.Ajoute_Modification(ref p_Modification);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Méthode permettant de refaire une modification de la gestion de l'historique
        /// </summary>
        /// <returns>Vrai si aucune erreur ou false si la liste ne contient rien</returns>
        public bool Refaire(claBag p_oBag)
        {
            if (_oGroupeCourant == null) return false;

            // An applied group cannot be redone again, so redo moves to the following group. An
            // undone group is redone in place. The current pointer always rests on the last group
            // touched.
            if (_oGroupeCourant.Position_Finale)
            {
                if (_oGroupeCourant.Groupe_Suivant == null)
                {
                    return false;
                }
                else
                {
                    _oGroupeCourant = _oGroupeCourant.Groupe_Suivant;
                    _oGroupeCourant.Refaire(p_oBag,_oPlanning);
                }
            }
            else
            {
                _oGroupeCourant.Refaire(p_oBag,_oPlanning);
            }

            // After a redo, the assist modes come from Action_Finale. Aucune or any unlisted value
            // leaves the settings as they are.
            if (_oGroupeCourant.Type_Groupe == eTypeGroupeHistorique.Action)
            {
                switch (_oGroupeCourant.Action_Finale)
                {
                    // Only the assist flag is cleared here. Both alignment flags keep their
                    // previous values.
                    case eTypeActionGroupeHistorique.Sans_Aide_Planification:
                        {
                            _oPlanning.SysRegistre.Mode_Aide_Planification = false;
                            break;
                        }
                    case eTypeActionGroupeHistorique.Aide_Plannification_Sans_Calage:
                        {
                            _oPlanning.SysRegistre.Mode_Aide_Planification = true;
                            _oPlanning.SysRegistre.Mode_Calage_Gauche = false;
                            _oPlanning.SysRegistre.Mode_Calage_Droite = false;
                            break;
                        }
                    case eTypeActionGroupeHistorique.Aide_Planification_Calage_Gauche:
                        {
                            _oPlanning.SysRegistre.Mode_Aide_Planification = true;
                            _oPlanning.SysRegistre.Mode_Calage_Gauche = true;
                            _oPlanning.SysRegistre.Mode_Calage_Droite = false;
                            break;
                        }
                    case eTypeActionGroupeHistorique.Aide_Planification_Calage_Droite:
                        {
                            _oPlanning.SysRegistre.Mode_Aide_Planification = true;
                            _oPlanning.SysRegistre.Mode_Calage_Gauche = false;
                            _oPlanning.SysRegistre.Mode_Calage_Droite = true;
                            break;
                        }
                }
            }
            return true;
        }

        /// <summary>
        /// Méthode permettant de défaire une modification de la gestion de l'historique
        /// </summary>
        /// <returns>Vrai si aucune erreur ou false si la liste ne contient rien</returns>
        public bool Defaire(claBag p_oBag)
        {
            if (_oGroupeCourant == null) return false;

            // An undone group cannot be undone again, so undo moves to the previous group. An
            // applied group is undone in place.
            if (_oGroupeCourant.Position_Initiale)
            {
                if (_oGroupeCourant.Groupe_Precedent == null)
                {
                    return false;
                }
                else
                {
                    _oGroupeCourant = _oGroupeCourant.Groupe_Precedent;
                    _oGroupeCourant.Defaire(p_oBag,_oPlanning);
                }
            }
            else
            {
                _oGroupeCourant.Defaire(p_oBag,_oPlanning);
            }

            // After an undo, the assist modes come from Action_Initiale, mirroring Refaire.
            if (_oGroupeCourant.Type_Groupe == eTypeGroupeHistorique.Action)
            {
                switch (_oGroupeCourant.Action_Initiale)
                {
                    case eTypeActionGroupeHistorique.Sans_Aide_Planification:
                        {
                            _oPlanning.SysRegistre.Mode_Aide_Planification = false;
                            break;
                        }
                    case eTypeActionGroupeHistorique.Aide_Plannification_Sans_Calage:
                        {
                            _oPlanning.SysRegistre.Mode_Aide_Planification = true;
                            _oPlanning.SysRegistre.Mode_Calage_Gauche  = false;
                            _oPlanning.SysRegistre.Mode_Calage_Droite = false;
                            break;
                        }
                    case eTypeActionGroupeHistorique.Aide_Planification_Calage_Gauche:
                        {
                            _oPlanning.SysRegistre.Mode_Aide_Planification = true;
                            _oPlanning.SysRegistre.Mode_Calage_Gauche = true;
                            _oPlanning.SysRegistre.Mode_Calage_Droite = false;
                            break;
                        }
                    case eTypeActionGroupeHistorique.Aide_Planification_Calage_Droite:
                        {
                            _oPlanning.SysRegistre.Mode_Aide_Planification = true;
                            _oPlanning.SysRegistre.Mode_Calage_Gauche = false;
                            _oPlanning.SysRegistre.Mode_Calage_Droite = true;
                            break;
                        }
                }
            }

            return true;
        }

        /// <summary>
        /// Méthode permettant de supprimer la dernière transaction de la liste
        /// </summary>
        public void Effacer_Groupe_Courant()
        {
            if (_oGroupeCourant == null) return;

            //remise en place des liaisons entre les différentes transactions
            claAppGroupeHistorique oGroupePrec = _oGroupeCourant.Groupe_Precedent;

            _oGroupeCourant.Efface();
            _oGroupeCourant = oGroupePrec;

            // The current group becomes null only when the erased group had no previous one, that
            // is, when it was the only group in the list.
            if (_oGroupeCourant == null)
            {
                //si c'était le seul dans la liste alors suppression de la variable _oPremierGroupe
                _oPremierGroupe = null;
            }

            //remise à zero du groupe temporaire
            if (_oGroupeTemporaire != null)
            {
                _oGroupeTemporaire.Efface();
            }
            _oGroupeTemporaire = null;
        }

        /// <summary>
        /// Méthode permettant de supprimer toutes les transactions de la liste
        /// </summary>
        public void Effacer_Tout()
        {
            if (_oPremierGroupe != null)
            {
                // Erasing starts from the head. The group counter is kept, so later numbers
                // continue from where they were.
                _oPremierGroupe.Efface();
            }

            _oPremierGroupe = null;
            _oGroupeCourant = null;
            _oGroupeTemporaire = null;
        }

        /// <summary>
        /// Méthode interne pour la liaison de deux groupe de modification.
        /// En cas d'annuler, tout ce qui était de la nouvelle action est
        /// effacé et les groupes défaits deviennent les derniers.
        /// </summary>
        /// <param name="p_Groupe_A_Lier">Groupe qui sera lié à la suite de la liste</param>
        /// <returns>Vrai si aucune erreur</returns>
        private bool Lie_Groupe(ref claAppGroupeHistorique p_Groupe_A_Lier)
        {
            if (p_Groupe_A_Lier == null) return false;

            // With no current group the new group stands alone. Valider_Groupe then makes it the
            // first group.
            if (Groupe_Courant == null)
            {
                return true;
            }

            // Si on est pas à la fin de la liste, toute les transactions 
            // après la transaction courante sont supprimées (effet d'annuler).

            if (_oGroupeCourant.Position_Initiale)
            {
                if (_oGroupeCourant.Groupe_Precedent == null)
                {
                    _oPremierGroupe = p_Groupe_A_Lier;

                    // The undone head is erased, and the new group replaces it as first.
                    _oGroupeCourant.Efface();
                    return true;
                }
                else
                {
                    // This moves the current pointer back. Valider_Groupe then sets it to the new
                    // group right after.
                    _oGroupeCourant = _oGroupeCourant.Groupe_Precedent;
                }
            }

            // When the current group is applied, the new group is attached directly after it.
            _oGroupeCourant.Lie_Groupe_Suivant(ref p_Groupe_A_Lier );

            return true;
        }

        #endregion

    }
}
