/*
 * Builds and holds a data dictionary: a tree of Groupe_Donnees groups, each holding
 * Donnees_Dictionnaire fields that describe where an imported value goes (task, entity, reference
 * data, process, calendar, marker). Charger_Dictionnaire picks a layout from a major.minor version
 * and fills the groups from the planning configuration through f_genere_V3_4, using the bag for
 * localized labels. Every group is kept in two collections that Add fills together: a dictionary
 * keyed by a short group number, used for lookups, and a list, which is what XML serialization
 * reads and writes. After the list is replaced by deserialization, Activer must run to rebuild the
 * keyed dictionary before Find or any key lookup can see the groups.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Xml.Serialization;

using ObvaLio;

namespace AppConnect.Classes
{
    ///<summary> Definition et classe du dictionnaire de donnees  
    
    public class claDictionnaireDonneesDP
    {
        /// <summary>
        /// Source of localized labels: Local.GetText takes a resource key and a default text,
        /// sometimes with format arguments.
        /// </summary>
        private claBag        _oBag;
        /// <summary>
        /// Groups keyed by group number; the generator reads its own earlier groups back from here
        /// (keys 1, 2, 3, 4, 7, 8 to 13), and Find searches only this collection.
        /// </summary>
        private Dictionary<Int16, Groupe_Donnees> _colGroupes;
        /// <summary>
        /// Same groups as the dictionary, in insertion order; this is the collection exposed to
        /// XmlSerializer through Groupes.
        /// </summary>
        private List<Groupe_Donnees> _lstGroupes;
        /// <summary>
        /// Planning configuration read by the generator: entities, reference data, process
        /// information, task configuration, technical elements and markers.
        /// </summary>
        private claPlanningLier _oPlanninglier;
        /// <summary>
        /// Set to 4 by Charger_Dictionnaire for every recognized version; left unchanged for any
        /// other version.
        /// </summary>
        private int _intVersionImport;
        /// <summary>
        /// Only stored and returned by Version_Courante; nothing in this class reads it.
        /// </summary>
        private Version _verVersionCourante;

        /// <summary>
        /// Import layout number chosen by the last successful Charger_Dictionnaire for a known
        /// version.
        /// </summary>
        public int            Version_Import
        {
            get
            {
                return _intVersionImport;
            }

            set
            {
                _intVersionImport = value;
            }
        }

        public Version        Version_Courante
        {
            get
            {
                return _verVersionCourante;
            }

            set
            {
                _verVersionCourante = value;
            }
        }

        /// <summary>
        /// Serialized as an element named Groupes with one Groupes_Donnees element per group;
        /// assigning a new list does not touch the keyed dictionary until Activer runs.
        /// </summary>
        [XmlArray("Groupes"), XmlArrayItem("Groupes_Donnees")]
        public List<Groupe_Donnees> Groupes
        {
            get
            {
                return _lstGroupes;
            }

            set
            {
                _lstGroupes = value;
            }
        }

        /// <summary>
        /// XmlSerializer needs a public parameterless constructor; an instance built this way has
        /// no bag or planning, so Charger_Dictionnaire on a recognized version hits a null
        /// reference and returns false, and groups can only come through Groupes followed by
        /// Activer.
        /// </summary>
        public claDictionnaireDonneesDP()
        {
            this._oBag = null;
            this._oPlanninglier = null;
            
            this._colGroupes = new Dictionary<Int16, Groupe_Donnees>();
            this._lstGroupes = new List<Groupe_Donnees>();
            this._intVersionImport = 0;
        }

        /// <summary>
        /// Stores the bag and planning but builds no groups; Charger_Dictionnaire must be called
        /// before the dictionary holds anything.
        /// </summary>
        public claDictionnaireDonneesDP(claBag p_oBag, claPlanningLier p_oPlanninglier) : this()
        {
            this._oBag = p_oBag;
            this._oPlanninglier = p_oPlanninglier;
            this._colGroupes = new Dictionary<Int16, Groupe_Donnees>();
        }
         
        /// <summary>
        /// Builds the dictionary at once for the given version; the true/false result of
        /// Charger_Dictionnaire is not passed back to the caller.
        /// </summary>
        public claDictionnaireDonneesDP(claBag p_oBag, claPlanningLier p_oPlanninglier,System.Version p_version) : this(p_oBag, p_oPlanninglier)
        {
            Charger_Dictionnaire(p_version);
        }

        /// <summary>
        /// Runs when the garbage collector finalizes the instance and only empties both
        /// collections.
        /// </summary>
        ~claDictionnaireDonneesDP()
        {
            _colGroupes.Clear();
            _lstGroupes.Clear();
        }

        /// <summary>
        /// Rebuilds the groups for a version and returns false if generation throws, true
        /// otherwise, including for a version that matches no case.
        /// </summary>
        public bool Charger_Dictionnaire(System.Version p_version)
        {
            // Both collections are emptied here so that regeneration does not hit duplicate keys
            // in Add.
            if (_colGroupes.Count > 0)
            {
                _colGroupes.Clear();
                _lstGroupes.Clear();
            }

            try
            {
                // Only major and minor take part: for example Version(3, 2, 1, 0).ToString(2)
                // gives "3.2", so every build number of 3.2 falls in the same case.
                switch (p_version.ToString(2))
                {
                    // Versions 3.0 to 3.3 and 4.0 all produce the same layout and import number 4;
                    // a version such as 2.5 or 4.1 matches no case, builds nothing and still
                    // returns true.
                    case "3.0":
                    case "3.1":
                        f_genere_V3_4(_oPlanninglier.Type_Planning);
                        _intVersionImport = 4;
                        break;
                    case "3.2":
                    case "3.3":
                        f_genere_V3_4(_oPlanninglier.Type_Planning);
                        _intVersionImport = 4;
                        break;
                    case "4.0":
                        f_genere_V3_4(_oPlanninglier.Type_Planning);
                        _intVersionImport = 4;
                        break;
                }
            }
            catch (System.Exception e)
            {
                // A null version, a null planning or any failure inside the generator ends here;
                // groups already added before the throw stay in both collections.
                return false;
            }

            return true;
        }
        
        /// <summary>
        /// Rebuilds the keyed dictionary from the list, which is needed after XML deserialization
        /// has filled Groupes.
        /// </summary>
        public void Activer()
        {
            _colGroupes.Clear();

            for (Int16 i = 0; i < _lstGroupes.Count; i++)
            {
                Groupe_Donnees oGrp = _lstGroupes[i];

                try
                {
                    // A top-level group is keyed by its own Ordre; if two top-level groups share
                    // an Ordre, Dictionary.Add throws, the empty catch swallows it and the second
                    // group is left out of the dictionary but stays in the list.
                    if (oGrp.Groupe_Parent == null)
                    {
                        _colGroupes.Add(oGrp.Ordre, oGrp);
                    }
                    else
                    {
                        // A group with a parent takes the first free key at or above its list
                        // index; with a list in the order the generator built it, the first child
                        // sits at index 6, keys 6 and 7 are taken, so it gets 8, and the next
                        // child at index 7 finds 7 and 8 taken and gets 9, matching the numbers
                        // f_genere_V3_4 used.
                        Int16 j = i;
                        for (; _colGroupes.ContainsKey(j); j++) ;
                        _colGroupes.Add(j, oGrp);
                    }
                }
                catch (System.Exception e)
                {
                }
            }
        }

        /// <summary>
        /// Keeps the two collections in step: Dictionary.Add throws on a duplicate key before the
        /// list is touched, so a rejected group is in neither collection.
        /// </summary>
        protected Groupe_Donnees Add(Int16 p_shtOrdre, Groupe_Donnees p_Grp)
        {
            _colGroupes.Add(p_shtOrdre, p_Grp);
            _lstGroupes.Add(p_Grp);
            return p_Grp;
        }

        /// <summary>
        /// Builds the whole layout in a fixed order: top-level groups, sub-groups of the task
        /// group, one group per entity, reference datum and process, then the fields of the
        /// calendar, task and sub-groups, and finally one group per marker.
        /// </summary>
        private void f_genere_V3_4(eTypePlanning p_TypePlanning)
        {
            Groupe_Donnees      oGrp = null;
            Int16          shtCpt = 0;

            // Top-level groups are keyed 1, 2, 3, 4, 6 and 7 with an Ordre equal to their key; key
            // 5 is never used, and the flags combine display options for each group.
            Add(1, new Groupe_Donnees(1, null, _oBag.Local.GetText(Asy.IdRes, ".GetText_MENU_INSERER_TACHE", "Tâche"),
                                                                                                                            eOptionAffichage.Creation_tache |
                                                                                                                            eOptionAffichage.Actualisation_taches));
            Add(2, new Groupe_Donnees(2, null, _oBag.Local.GetText(Asy.IdRes, ".GetText_ENTITE", "Entité"),
                                                                                                                            eOptionAffichage.Creation_tache |
                                                                                                                            eOptionAffichage.Actualisation_taches |
                                                                                                                            eOptionAffichage.Entites));
            Add(3, new Groupe_Donnees(3, null, _oBag.Local.GetText(Asy.IdRes, ".GetText_PROCESS", "Process"),
                                                                                                                            eOptionAffichage.Creation_tache |
                                                                                                                            eOptionAffichage.Actualisation_taches |
                                                                                                                            eOptionAffichage.Information_Process));
            Add(4, new Groupe_Donnees(4, null, _oBag.Local.GetText(Asy.IdRes, ".GetText2_DONNEE_REFERENCES", "Autres données de rattachement"),
                                                                                                                            eOptionAffichage.Creation_tache |
                                                                                                                            eOptionAffichage.Actualisation_taches |
                                                                                                                            eOptionAffichage.Information_Process |
                                                                                                                            eOptionAffichage.Donnee_Reference |
                                                                                                                            eOptionAffichage.Entites));
            // Group 6 is created without any display option flags.
            Add(6, new Groupe_Donnees(6, null, _oBag.Local.GetText(Asy.IdRes, ".GetText_CRITERES_DE_TACHES", "Critères des tâches")));
            Add(7, new Groupe_Donnees(7, null, _oBag.Local.GetText(Asy.IdRes, ".GetText_CALENDRIER", "Calendrier"), eOptionAffichage.Calendriers));

            // Sub-groups of group 1 get Ordre 1 to 6 but dictionary keys 8 to 13; later sections
            // fetch them by those keys (8, 9, 10, 11, 13), so renumbering here breaks those
            // lookups.
            oGrp = _colGroupes[1];
            Add(8, new Groupe_Donnees(1, oGrp, _oBag.Local.GetText(Asy.IdRes, ".GetText_TACHE_ID", "ID")));
            Add(9, new Groupe_Donnees(2, oGrp, _oBag.Local.GetText(Asy.IdRes, ".GetText_TACHES_EVT_ID", "Événement")));
            Add(10, new Groupe_Donnees(3, oGrp, _oBag.Local.GetText(Asy.IdRes, ".GetText_DATES", "Dates")));
            Add(11, new Groupe_Donnees(4, oGrp, _oBag.Local.GetText(Asy.IdRes, ".GetText_ENTITE", "Entité")));
            Add(12, new Groupe_Donnees(5, oGrp, _oBag.Local.GetText(Asy.IdRes, ".GetText_DM_HEURE", "Heure")));
            Add(13, new Groupe_Donnees(6, oGrp, _oBag.Local.GetText(Asy.IdRes, ".GetText_CRITERES_DE_TACHES", "Critères")));
 
            oGrp = _colGroupes[2];
            // shtCpt is the running group key shared by the entity, reference and process loops
            // and the marker loop, so those groups get consecutive keys from 14 in that order.
            shtCpt = 14;
            foreach (int i in _oPlanninglier.ColEntites.Keys)
            {
                // The planning collections are read with short keys, hence the cast back from the
                // int loop variable.
                sctEntite oEnt = _oPlanninglier.ColEntites[(short)i];
                Groupe_Donnees oEntite = new Groupe_Donnees(oEnt.Numero, oGrp, oEnt.Libelle);
                oEntite.Groupe_Parent = oGrp;
                Add(shtCpt, oEntite);
                // Every entity group starts with the same two fields, the column identifier at key
                // 1 and the label at key 2.
                Donnees_Dictionnaire oData = new Donnees_Dictionnaire(1, "Identifiant dans la colonne", typeof(string));
                oData.Destination = eDestination.Entite;
               
                oData.Numero_Element = oEnt.Numero;
                oData.Libelle_Champs = "ID_Colonne";

                oEntite.Add(1, oData);

                oData = new Donnees_Dictionnaire(1, "Libellé", typeof(string));
                oData.Destination = eDestination.Entite;
                oData.Numero_Element = oEnt.Numero;
                oData.Libelle_Champs = "Libellé";

                oEntite.Add(2, oData);

                Int16 shtOrdreColonne = 3;

                // Dynamic item n of an entity goes to key 6 + (n - 1) * 3, so items 1, 2 and 10
                // land on 6, 9 and 33; a reference datum linked to item n takes the next key, 7,
                // 10 and so on up to 34.
                for (int n = 1; n <= 10; n++)
                {
                    if (oEnt.Items[n] != null)
                    {
                        oData = new Donnees_Dictionnaire(1, oEnt.Items[n].Libelle, typeof(string));
                        oData.Destination = eDestination.Entite;
                        oData.Numero_Element = oEnt.Numero;
                        oData.Libelle_Champs = "Dynamique " + n.ToString();
                        oEntite.Add((Int16)(6 + (n - 1) * 3), oData);

                        // The item's TypeZone is decoded by claTypeParamComplexe; only the
                        // reference data zone type adds a second, linked field.
                        claTypeParamComplexe oTypeZone = new claTypeParamComplexe((long)oEnt.Items[n].TypeZone);

                        if (oTypeZone.TypeZone == eNumTypeZone.Donnees_Reference)
                        {
                            // NumDonneeRef chooses which reference datum of the planning the item
                            // points to.
                            Int16 shtNumDon = (Int16)oTypeZone.NumDonneeRef;

                            try
                            {
                                // If looking up that reference datum throws, the catch below logs
                                // a localized message and the dynamic column already added stays
                                // without its linked field.
                                Donnees_Dictionnaire donnee = new Donnees_Dictionnaire(1, "Donnée de référence" + _oPlanninglier.ColDonnees_Reference[shtNumDon].Libelle, typeof(string));
                                donnee.Destination = eDestination.Donnees_Reference;
                                donnee.Numero_Element = _oPlanninglier.ColDonnees_Reference[shtNumDon].Numero;
                                donnee.Libelle_Champs = "Libellé";
                                // Donnee_Liee ties the reference label field to the dynamic column
                                // it belongs to.
                                donnee.Donnee_Liee = oData;
                                oEntite.Add((Int16)(6 + (n - 1) * 3 + 1), donnee);
                            }

                            catch (Exception e)
                            {
                                claAppConnect.Instance().AjouterJournalApplication(_oBag.Local.GetText(Asy.IdRes, ".GetText_IMPOSSIBLE_DACCEDER_A_LA_DONNEE_", "Impossible d'acceder a la donnée {0}", new String[] { shtNumDon.ToString(), oData.Destination.ToString() + "." + oData.Libelle_Champs }), false);
                            }
                        }
                        // Tracks the key of the highest dynamic item present; with no items it
                        // stays at 3.
                        shtOrdreColonne = (Int16)(6 + (n - 1) * 3);
                    }
                }

                // The "Dernière" field goes just after the last dynamic item: with items 1 and 2
                // present and item 2 not a reference, item 2 is at 9 and this field at 10; with no
                // items it is at 4.
                shtOrdreColonne++;

                oData = new Donnees_Dictionnaire(1, "Dernière", typeof(string));
                oData.Destination = eDestination.Entite;
                oData.Numero_Element = oEnt.Numero;
                oData.Libelle_Champs = "Liste déroulante";

                oEntite.Add(shtOrdreColonne, oData);
                shtOrdreColonne++;

                // Only links to entities with a lower number than this one are checked, using this
                // entity's number in ColEntites as the bound, and a link is added only if that
                // entity exists.
                for (Int16 shtCptLiaison = 1; shtCptLiaison <= i - 1; shtCptLiaison++)
                {
                    if (oEnt.Liaisons[shtCptLiaison])
                    {
                        if (_oPlanninglier.ColEntites.ContainsKey(shtCptLiaison))
                        {
                            oData = new Donnees_Dictionnaire(1, "Liaison en " +
                                                                                                                               _oPlanninglier.ColEntites[shtCptLiaison].Libelle,
                                                                                                                               typeof(bool));
                            oData.Destination = eDestination.Entite;

                            oData.Numero_Element = oEnt.Numero;
                            oData.Libelle_Champs = "Liaison " + shtCptLiaison.ToString();

                            // The key reduces to shtOrdreColonne + shtCptLiaison: after "Dernière"
                            // at 10 the counter is 11, so a link to entity 1 goes to 12 and a link
                            // to entity 2 to 13.
                            oEntite.Add((Int16)(shtOrdreColonne + 1 + shtCptLiaison - 1), oData);
                        }
                    }
                }

                // The next entity gets the next group key.
                shtCpt++;
            }

            // One group per reference datum, under top-level group 4, each with exactly three
            // fields at keys 1 to 3.
            oGrp = _colGroupes[4];

            foreach (int i in _oPlanninglier.ColDonnees_Reference.Keys)
            {

                sctDonneeReference oRefs = _oPlanninglier.ColDonnees_Reference[(short)i];
                Groupe_Donnees oENumeration = new Groupe_Donnees(oRefs.Numero, oGrp, oRefs.Libelle);
                
                Donnees_Dictionnaire oData = new Donnees_Dictionnaire(1, "Identifiant dans la colonne", typeof(string));
                oData.Destination = eDestination.Donnees_Reference;
                oData.Numero_Element = oRefs.Numero;
                oData.Libelle_Champs = "ID_Colonne";
              
                oENumeration.Add(1, oData);

                oData = new Donnees_Dictionnaire(1, "Libellé", typeof(string));
                oData.Destination = eDestination.Donnees_Reference;
                oData.Numero_Element = oRefs.Numero;
                oData.Libelle_Champs = "Libellé";

                oENumeration.Add(2, oData);

                oData = new Donnees_Dictionnaire(1, "Dernière", typeof(string));
                oData.Destination = eDestination.Donnees_Reference;
                oData.Numero_Element = oRefs.Numero;
                oData.Libelle_Champs = "Liste déroulante";

                oENumeration.Add(3, oData);

                // Unlike entity groups, the group is added to the collections only after its
                // fields are filled; the key still comes from the shared shtCpt counter.
                Add(shtCpt, oENumeration);
                shtCpt++;
            }

            // One group per process information item, under top-level group 3; it has an
            // identifier at key 1 but no label or "Dernière" field.
            oGrp = _colGroupes[3];

            foreach (int i in _oPlanninglier.ColInformation_Process.Keys)
            {
                sctInformationProcess oProc = _oPlanninglier.ColInformation_Process[(short)i];
                Groupe_Donnees oProcess = new Groupe_Donnees(oProc.Numero, oGrp, oProc.Libelle);    

                Donnees_Dictionnaire oData = new Donnees_Dictionnaire(1, "Identifiant dans la colonne", typeof(string));
                oData.Destination = eDestination.Information_Process;
                
                oData.Numero_Element = oProc.Numero;
                oData.Libelle_Champs = "ID_Colonne";

                oProcess.Add(1, oData);

                // Dynamic item n of a process goes to key 5 + (n - 1) * 3, so items 1, 2 and 10
                // land on 5, 8 and 32, with any linked reference field at the next key.
                for (int n = 1; n <= 10; n++)
                {
                    if (oProc.Items[n] != null)
                    {
                        oData = new Donnees_Dictionnaire(1, oProc.Items[n].Libelle, typeof(string));
                        oData.Destination = eDestination.Information_Process;
                        oData.Numero_Element = oProc.Numero;
                        oData.Libelle_Champs = "Dynamique " + n.ToString();
                        oProcess.Add((Int16)(5 + (n - 1) * 3), oData);

                        claTypeParamComplexe oTypeZone = new claTypeParamComplexe((long)oProc.Items[n].TypeZone);

                        if (oTypeZone.TypeZone == eNumTypeZone.Donnees_Reference)
                        {
                            int shtNumDon = oTypeZone.NumDonneeRef;

                            try
                            {
                                 Donnees_Dictionnaire donnee = new Donnees_Dictionnaire(1, "Donnée de référence " + _oPlanninglier.ColDonnees_Reference[(short)shtNumDon].Libelle, typeof(string));
                                 donnee.Destination = eDestination.Donnees_Reference;
                                 donnee.Numero_Element = _oPlanninglier.ColDonnees_Reference[(short)shtNumDon].Numero;
                                 donnee.Libelle_Champs = "Libellé";
                                 donnee.Donnee_Liee = oData;
                                 oProcess.Add((Int16)(5 + (n - 1) * 3 + 1), donnee);
                            }

                            catch (Exception e)
                            {
                                claAppConnect.Instance().AjouterJournalApplication(_oBag.Local.GetText(Asy.IdRes, ".GetText_IMPOSSIBLE_DACCEDER_A_LA_DONNEE_", "Impossible d'acceder a la donnée {0}", new String[] { shtNumDon.ToString(), oData.Destination.ToString() + "." + oData.Libelle_Champs }), false);
                            }
                        }

                    }
                }

                Add(shtCpt, oProcess);
                shtCpt++;
            }

            // The calendar group 7 gets four fields at keys 1 to 4: start, end, information and
            // tooltip.
            oGrp = _colGroupes[7];

            short shtOrdreCalendrier = 1;
            short shtOrdreColonneCRNX3 = 4;

            Donnees_Dictionnaire oDon = new Donnees_Dictionnaire(1, "Début", typeof(string));
            oDon.Destination=eDestination.Calendrier;
            oDon.Libelle_Champs = "Calendrier début";
            oGrp.Add( shtOrdreCalendrier, oDon);
       
            shtOrdreCalendrier++;
            shtOrdreColonneCRNX3++;

            oDon = new Donnees_Dictionnaire(1, "Fin", typeof(string));
            oDon.Destination = eDestination.Calendrier;
            oDon.Libelle_Champs = "Calendrier fin";
            oGrp.Add(shtOrdreCalendrier, oDon);

            shtOrdreCalendrier++;
            shtOrdreColonneCRNX3++;

            oDon = new Donnees_Dictionnaire(1, "Information", typeof(string));
            oDon.Destination = eDestination.Calendrier;
            oDon.Libelle_Champs = "Information";
            oGrp.Add(shtOrdreCalendrier, oDon);

            shtOrdreCalendrier++;
            shtOrdreColonneCRNX3++;

            oDon = new Donnees_Dictionnaire(1, "Infobulle", typeof(string));
            oDon.Destination = eDestination.Calendrier;
            oDon.Libelle_Champs = "Calendrier information bulle";
            oGrp.Add(shtOrdreCalendrier, oDon);

            shtOrdreCalendrier++;
            shtOrdreColonneCRNX3++;

            // This extra increment leaves one group key unused between the last process group and
            // the first marker group.
            shtCpt++;
            oDon = null;

            // The task fields go straight into top-level group 1, at keys 1 to 14 with the same
            // number passed as Ordre; fields 1 to 4 and 11 to 14 are strings, 5 and 6 dates, 7 an
            // int and 8 to 10 decimals.
            oGrp = _colGroupes[1];

            shtOrdreCalendrier = 1;
            shtOrdreColonneCRNX3 = 4;

            oDon = new Donnees_Dictionnaire(shtOrdreCalendrier, _oBag.Local.GetText(Asy.IdRes, ".GetText_TACHE_CHAMP_1", "Champ 1"), typeof(string));
            oDon.Destination = eDestination.Tache;
            oDon.Libelle_Champs = "TCH_Champ1";
            oGrp.Add(shtOrdreCalendrier, oDon);

            shtOrdreCalendrier++;
            shtOrdreColonneCRNX3++;

            oDon = new Donnees_Dictionnaire(shtOrdreCalendrier, _oBag.Local.GetText(Asy.IdRes, ".GetText_TACHE_CHAMP_2", "Champ 2"), typeof(string));
            oDon.Destination = eDestination.Tache;
            oDon.Libelle_Champs = "TCH_Champ2";
            oGrp.Add(shtOrdreCalendrier, oDon);

            shtOrdreCalendrier++;
            shtOrdreColonneCRNX3++;

            oDon = new Donnees_Dictionnaire(shtOrdreCalendrier, _oBag.Local.GetText(Asy.IdRes, ".GetText_TACHE_CHAMP_3", "Champ 3"), typeof(string));
            oDon.Destination = eDestination.Tache;
            oDon.Libelle_Champs = "TCH_Champ3";
            oGrp.Add(shtOrdreCalendrier, oDon);

            shtOrdreCalendrier++;
            shtOrdreColonneCRNX3++;

            oDon = new Donnees_Dictionnaire(shtOrdreCalendrier, _oBag.Local.GetText(Asy.IdRes, ".GetText_TACHE_CHAMP_4", "Champ 4"), typeof(string));
            oDon.Destination = eDestination.Tache;
            oDon.Libelle_Champs = "TCH_Champ4";
            oGrp.Add(shtOrdreCalendrier, oDon);

            shtOrdreCalendrier++;
            shtOrdreColonneCRNX3++;

            oDon = new Donnees_Dictionnaire(shtOrdreCalendrier, _oBag.Local.GetText(Asy.IdRes, ".GetText_TACHE_CHAMP_5", "Champ 5"), typeof(DateTime));
            oDon.Destination = eDestination.Tache;
            oDon.Libelle_Champs = "TCH_Champ5";
            oGrp.Add(shtOrdreCalendrier, oDon);

            shtOrdreCalendrier++;
            shtOrdreColonneCRNX3++;

            oDon = new Donnees_Dictionnaire(shtOrdreCalendrier, _oBag.Local.GetText(Asy.IdRes, ".GetText_TACHE_CHAMP_6", "Champ 6"), typeof(DateTime));
            oDon.Destination = eDestination.Tache;
            oDon.Libelle_Champs = "TCH_Champ6";
            oGrp.Add(shtOrdreCalendrier, oDon);

            shtOrdreCalendrier++;
            shtOrdreColonneCRNX3++;

            oDon = new Donnees_Dictionnaire(shtOrdreCalendrier, _oBag.Local.GetText(Asy.IdRes, ".GetText_TACHE_CHAMP_7", "Champ 7"), typeof(int));
            oDon.Destination = eDestination.Tache;
            oDon.Libelle_Champs = "TCH_Champ7";
            oGrp.Add(shtOrdreCalendrier, oDon);

            shtOrdreCalendrier++;
            shtOrdreColonneCRNX3++;

            oDon = new Donnees_Dictionnaire(shtOrdreCalendrier, _oBag.Local.GetText(Asy.IdRes, ".GetText_TACHE_CHAMP_8", "Champ 8"), typeof(decimal));
            oDon.Destination = eDestination.Tache;
            oDon.Libelle_Champs = "TCH_Champ8";
            oGrp.Add(shtOrdreCalendrier, oDon);

            shtOrdreCalendrier++;
            shtOrdreColonneCRNX3++;

            oDon = new Donnees_Dictionnaire(shtOrdreCalendrier, _oBag.Local.GetText(Asy.IdRes, ".GetText_TACHE_CHAMP_9", "Champ 9"), typeof(decimal));
            oDon.Destination = eDestination.Tache;
            oDon.Libelle_Champs = "TCH_Champ9";
            oGrp.Add(shtOrdreCalendrier, oDon);

            shtOrdreCalendrier++;
            shtOrdreColonneCRNX3++;

            oDon = new Donnees_Dictionnaire(shtOrdreCalendrier, _oBag.Local.GetText(Asy.IdRes, ".GetText_TACHE_CHAMP_10", "Champ 10"), typeof(decimal));
            oDon.Destination = eDestination.Tache;
            oDon.Libelle_Champs = "TCH_Champ10";
            oGrp.Add(shtOrdreCalendrier, oDon);

            shtOrdreCalendrier++;
            shtOrdreColonneCRNX3++;
            shtOrdreColonneCRNX3 = 17;

            oDon = new Donnees_Dictionnaire(shtOrdreCalendrier, _oBag.Local.GetText(Asy.IdRes, ".GetText_TACHE_CHAMP_11", "Champ 11"), typeof(string));
            oDon.Destination = eDestination.Tache;
            oDon.Libelle_Champs = "TCH_Champ11";
            // Champ 11 is the only task field marked not visible.
            oDon.Visible = false;
            oGrp.Add(shtOrdreCalendrier, oDon);

            shtOrdreCalendrier++;
            shtOrdreColonneCRNX3++;

            oDon = new Donnees_Dictionnaire(shtOrdreCalendrier, _oBag.Local.GetText(Asy.IdRes, ".GetText_TACHE_CHAMP_12", "Champ 12"), typeof(string));
            oDon.Destination = eDestination.Tache;
            oDon.Libelle_Champs = "TCH_Champ12";
            oGrp.Add(shtOrdreCalendrier, oDon);

            shtOrdreCalendrier++;
            shtOrdreColonneCRNX3++;
            shtOrdreColonneCRNX3 = 22;

            oDon = new Donnees_Dictionnaire(shtOrdreCalendrier, _oBag.Local.GetText(Asy.IdRes, ".GetText_TACHE_CHAMP_13", "Champ 13"), typeof(string));
            oDon.Destination = eDestination.Tache;
            oDon.Libelle_Champs = "TCH_Champ13";
            oGrp.Add(shtOrdreCalendrier, oDon);

            shtOrdreCalendrier++;
            shtOrdreColonneCRNX3++;
            shtOrdreColonneCRNX3 = 27;

            oDon = new Donnees_Dictionnaire(shtOrdreCalendrier, _oBag.Local.GetText(Asy.IdRes, ".GetText_TACHE_CHAMP_14", "Champ 14"), typeof(string));
            oDon.Destination = eDestination.Tache;
            oDon.Libelle_Champs = "TCH_Champ14";
            oGrp.Add(shtOrdreCalendrier, oDon);

            shtOrdreCalendrier++;
            shtOrdreColonneCRNX3++;
            shtOrdreColonneCRNX3 = 43;

            // Colonnes dynamiques Tâches
            for (int n = 1; n <= 10; n++)
            {
                // Task dynamic columns continue from key 15, one key per present item plus one for
                // each linked reference field: with items 1 and 3 present and item 1 a reference,
                // item 1 is at 15, its reference at 16 and item 3 at 17.
                if (_oPlanninglier.Configuration_Taches.Items[n] != null)
                {
                    oDon = new Donnees_Dictionnaire(shtOrdreCalendrier, _oPlanninglier.Configuration_Taches.Items[n].Libelle, typeof(string));
                    oDon.Destination = eDestination.Tache;
                    oDon.Libelle_Champs = "TCH_Dynamique" + n.ToString();
                    oGrp.Add(shtOrdreCalendrier, oDon);

                    shtOrdreCalendrier++;
                    shtOrdreColonneCRNX3++;

                    claTypeParamComplexe oTypeZone = new claTypeParamComplexe((long)_oPlanninglier.Configuration_Taches.Items[n].TypeZone);

                    if (oTypeZone.TypeZone == eNumTypeZone.Donnees_Reference)
                    {
                        int shtNumDon = oTypeZone.NumDonneeRef;

                        try
                        {
                            // The key counter is advanced only after this field has been added, so
                            // a failed lookup leaves no gap in the keys.
                            Donnees_Dictionnaire donnee = new Donnees_Dictionnaire(1, _oBag.Local.GetText(Asy.IdRes, ".GetText_DONNEE_DE_REFERENCE", "Donnée de référence") + " " + _oPlanninglier.ColDonnees_Reference[(short)shtNumDon].Libelle, typeof(string));
                            donnee.Destination = eDestination.Donnees_Reference;
                            donnee.Numero_Element = _oPlanninglier.ColDonnees_Reference[(short)shtNumDon].Numero;
                            donnee.Libelle_Champs = "Libellé";
                            donnee.Donnee_Liee = oDon;
                            oGrp.Add(shtOrdreCalendrier, donnee);
                            shtOrdreCalendrier++;
                        }

                        catch (Exception e)
                        {
                            claAppConnect.Instance().AjouterJournalApplication(_oBag.Local.GetText(Asy.IdRes, ".GetText_IMPOSSIBLE_DACCEDER_A_LA_DONNEE_", "Impossible d'acceder a la donnée {0}", new String[] { shtNumDon.ToString(), oDon.Destination.ToString() + "." + oDon.Libelle_Champs }), false);
                        }
                    }
                }
            }

            // Sub-group 8 receives thirteen fields at keys 1 to 13: three task numbers, then the
            // calendar label, tooltip, information, end and start times, end and start dates, the
            // two mask flags and the graphic number.
            oGrp = _colGroupes[8];

            shtOrdreCalendrier = 1;
            shtOrdreColonneCRNX3 = 14;

            oDon = new Donnees_Dictionnaire(shtOrdreCalendrier, _oBag.Local.GetText(Asy.IdRes, ".GetText_TACHE_NUMERO_1", "Numéro 1"), typeof(int));
            oDon.Destination = eDestination.Tache;
            oDon.Libelle_Champs = "TCH_Numero1";
            oGrp.Add(shtOrdreCalendrier, oDon);

            shtOrdreCalendrier++;
            shtOrdreColonneCRNX3++;

            oDon = new Donnees_Dictionnaire(shtOrdreCalendrier, _oBag.Local.GetText(Asy.IdRes, ".GetText_TACHE_NUMERO_2", "Numéro 2"), typeof(int));
            oDon.Destination = eDestination.Tache;
            oDon.Libelle_Champs = "TCH_Numero2";
            oGrp.Add(shtOrdreCalendrier, oDon);

            shtOrdreCalendrier++;
            shtOrdreColonneCRNX3++;

            oDon = new Donnees_Dictionnaire(shtOrdreCalendrier, _oBag.Local.GetText(Asy.IdRes, ".GetText_TACHE_NUMERO_3", "Numéro 3"), typeof(int));
            oDon.Destination = eDestination.Tache;
            oDon.Libelle_Champs = "TCH_Numero3";
            oGrp.Add(shtOrdreCalendrier, oDon);

            shtOrdreCalendrier++;
            shtOrdreColonneCRNX3++;
            shtOrdreColonneCRNX3 = 19;

            oDon = new Donnees_Dictionnaire(shtOrdreCalendrier, _oBag.Local.GetText(Asy.IdRes, ".GetText_CALENDRIER_LIBELLE", "Libellé du calendrier"), typeof(string));
            oDon.Destination = eDestination.Tache;         
            oDon.Libelle_Champs = "Cal_Libelle";            
            oGrp.Add(shtOrdreCalendrier, oDon);

            shtOrdreCalendrier++;
            shtOrdreColonneCRNX3++;


            oDon = new Donnees_Dictionnaire(shtOrdreCalendrier, _oBag.Local.GetText(Asy.IdRes, ".GetText_CALENDRIER_INFORMATION_BULLE", "Information bulle du calendrier"), typeof(string));
            oDon.Destination = eDestination.Tache;
            oDon.Libelle_Champs = "Cal_InformationBulle";
            oGrp.Add(shtOrdreCalendrier, oDon);

            shtOrdreCalendrier++;
            shtOrdreColonneCRNX3++;

            oDon = new Donnees_Dictionnaire(shtOrdreCalendrier, _oBag.Local.GetText(Asy.IdRes, ".GetText_INFORMATION", "Information"), typeof(string));
            oDon.Destination = eDestination.Tache;
            oDon.Libelle_Champs = "Cal_Information";
            oGrp.Add(shtOrdreCalendrier, oDon);

            shtOrdreCalendrier++;
            shtOrdreColonneCRNX3++;
            shtOrdreColonneCRNX3 = 23;

            oDon = new Donnees_Dictionnaire(shtOrdreCalendrier, _oBag.Local.GetText(Asy.IdRes, ".GetText_HEURE_DE_FIN", "Heure de fin"), typeof(string));
            oDon.Destination = eDestination.Tache;
            oDon.Libelle_Champs = "Cal_HeureFin";
            oGrp.Add(shtOrdreCalendrier, oDon);

            shtOrdreCalendrier++;
            shtOrdreColonneCRNX3++;

            oDon = new Donnees_Dictionnaire(shtOrdreCalendrier, _oBag.Local.GetText(Asy.IdRes, ".GetText_HEURE_DE_DEBUT", "Heure de début"), typeof(string));
            oDon.Destination = eDestination.Tache;
            oDon.Libelle_Champs = "Cal_HeureDebut";
            oGrp.Add(shtOrdreCalendrier, oDon);

            shtOrdreCalendrier++;
            shtOrdreColonneCRNX3++;
            shtOrdreColonneCRNX3 = 28;

            oDon = new Donnees_Dictionnaire(shtOrdreCalendrier, _oBag.Local.GetText(Asy.IdRes, ".GetText_DATE_DE_FIN", "Date de fin"), typeof(DateTime));
            oDon.Destination = eDestination.Tache;
            oDon.Libelle_Champs = "Cal_DateFin";
            oGrp.Add(shtOrdreCalendrier, oDon);

            shtOrdreCalendrier++;
            shtOrdreColonneCRNX3++;

            oDon = new Donnees_Dictionnaire(shtOrdreCalendrier, _oBag.Local.GetText(Asy.IdRes, ".GetText_DATE_DE_DEBUT", "Date de début"), typeof(DateTime));
            oDon.Destination = eDestination.Tache;
            oDon.Libelle_Champs = "Cal_DateDebut";
            oGrp.Add(shtOrdreCalendrier, oDon);

            shtOrdreCalendrier++;
            shtOrdreColonneCRNX3++;

            oDon = new Donnees_Dictionnaire(shtOrdreCalendrier, _oBag.Local.GetText(Asy.IdRes, ".GetText_MASQUE_LE_NOM", "Masque le nom"), typeof(bool));
            oDon.Destination = eDestination.Tache;
            oDon.Libelle_Champs = "Cal_MasqueNom";
            oGrp.Add(shtOrdreCalendrier, oDon);

            shtOrdreCalendrier++;
            shtOrdreColonneCRNX3++;

            oDon = new Donnees_Dictionnaire(shtOrdreCalendrier, _oBag.Local.GetText(Asy.IdRes, ".GetText_MASQUE_LE_CADENAS", "Masque le cadenas"), typeof(bool));
            oDon.Destination = eDestination.Tache;
            oDon.Libelle_Champs = "Cal_MasqueCadenas"; 
            oGrp.Add(shtOrdreCalendrier, oDon);

            shtOrdreCalendrier++;
            shtOrdreColonneCRNX3++;
            oDon = new Donnees_Dictionnaire(shtOrdreCalendrier, _oBag.Local.GetText(Asy.IdRes, ".GetText_NUM_GRAPHIQUE", "Num graphique"), typeof(int));
            oDon.Destination = eDestination.Tache;
            oDon.Libelle_Champs = "Cal_NumGraphique";
            oGrp.Add(shtOrdreCalendrier, oDon);

            shtOrdreCalendrier++;
            shtOrdreColonneCRNX3++;

            // Sub-group 9 receives the two processor-time dates at keys 1 and 2; here the key
            // comes from shtOrdreColonneCRNX3.
            oGrp = _colGroupes[9];

            shtOrdreColonneCRNX3 = 1;
            shtOrdreCalendrier = 25;

            oDon = new Donnees_Dictionnaire(shtOrdreColonneCRNX3, _oBag.Local.GetText(Asy.IdRes, ".GetText_DATE_DEBUT2", "Date début (temps processeur)"), typeof(DateTime));
            oDon.Destination = eDestination.Tache;
            oDon.Libelle_Champs = "PCS_Debut";
            shtOrdreCalendrier++;
            oGrp.Add(shtOrdreColonneCRNX3, oDon);
            shtOrdreColonneCRNX3++;

            oDon = new Donnees_Dictionnaire(shtOrdreColonneCRNX3, _oBag.Local.GetText(Asy.IdRes, ".GetText_DATE_DE_FIN", "Date de fin"), typeof(DateTime));
            oDon.Destination = eDestination.Tache;
            oDon.Libelle_Champs = "PCS_Fin";
            shtOrdreCalendrier++;
            oGrp.Add(shtOrdreColonneCRNX3, oDon);
            shtOrdreColonneCRNX3++;

            // Sub-group 11 gets one field per existing entity numbered 1 to 10, with keys packed
            // from 1: if only entities 1 and 3 exist, TCH_Entite1 is at key 1 and TCH_Entite3 at
            // key 2.
            oGrp = _colGroupes[11];

            shtOrdreColonneCRNX3 = 1;
            shtOrdreCalendrier = 33;

            for (Int16 i = 1; i <= 10; i++)
            {
                if (_oPlanninglier.ColEntites.ContainsKey(i))
                {
                    oDon = new Donnees_Dictionnaire(shtOrdreColonneCRNX3, _oBag.Local.GetText(Asy.IdRes, ".GetText/4_ENTITE___{0}_{1}_/({2})", "Entité ({0}/{1})", new String[] { i.ToString(), _oPlanninglier.ColEntites[i].Libelle }), typeof(string));
                    oDon.Destination = eDestination.Tache;
                    oDon.Libelle_Champs = "TCH_Entite" + i.ToString();
                    oGrp.Add(shtOrdreColonneCRNX3, oDon);
                    shtOrdreColonneCRNX3++;
                    shtOrdreCalendrier++;
                }
            }

            // colonnes dynamiques Technique
            oGrp = _colGroupes[13];

            shtOrdreColonneCRNX3 = 1;
            shtOrdreCalendrier = 53;

            // Sub-group 13 does the same for technical elements numbered 1 to 20, with consecutive
            // keys whatever numbers are missing.
            for (Int16 i = 1; i <= 20; i++)
            {
                if (_oPlanninglier.ColElements_Techniques.ContainsKey(i))
                {
                    oDon = new Donnees_Dictionnaire(shtOrdreColonneCRNX3, _oBag.Local.GetText(Asy.IdRes, ".GetText/5_TECHNIQUE__{0}_-_{1}_/({2})", "Technique ({0} - {1})", new String[] { i.ToString(),_oPlanninglier.ColElements_Techniques[i].Libelle }), typeof(string));
                    oDon.Destination = eDestination.Tache;
                    oDon.Libelle_Champs = "TCH_Technique" + i.ToString();
                    oGrp.Add(shtOrdreColonneCRNX3, oDon);
                    shtOrdreColonneCRNX3++;
                    shtOrdreCalendrier++;
                }
            }
            
            // One group per marker is created under sub-group 10, each keyed in the collections by
            // the shared shtCpt counter.
            oGrp = _colGroupes[10];

            // This key counter is set once before the loop and not reset per marker, so field keys
            // run on across marker groups: a first marker with no items uses 1 to 3 and the next
            // one starts at 4.
            shtOrdreColonneCRNX3 = 1;
            shtOrdreCalendrier = 73;

            foreach (int i in _oPlanninglier.ColMarqueurs.Keys)
            {
                sctMarqueur oMrk = _oPlanninglier.ColMarqueurs[(short)i];
                Groupe_Donnees oMarqueur = new Groupe_Donnees(oMrk.Numero, oGrp, oMrk.Libelle);
                shtOrdreCalendrier = (short)(73 + ((i - 1) * 13));

                // Each marker starts with three fields: the viewed day as an int, then the viewed
                // and planned dates.
                oDon = new Donnees_Dictionnaire(shtOrdreColonneCRNX3, oMrk.Libelle + _oBag.Local.GetText(Asy.IdRes, ".GetText_JOUR", " Jour"), typeof(int));
                oDon.Destination = eDestination.Tache;
                oDon.Numero_Element = oMrk.Numero;
                oDon.Libelle_Champs = "MRK_Jour" + i.ToString() + "_Vue";
                oMarqueur.Add(shtOrdreColonneCRNX3, oDon);
                shtOrdreColonneCRNX3++;
                shtOrdreCalendrier++;

                oDon = new Donnees_Dictionnaire(shtOrdreColonneCRNX3, oMrk.Libelle + _oBag.Local.GetText(Asy.IdRes,"GetText/_HEURE_VUE","_Heure vue"), typeof(System.DateTime));
                oDon.Destination = eDestination.Tache;
                oDon.Numero_Element = oMrk.Numero;
                oDon.Libelle_Champs = "MRK_Date" + i.ToString() + "_Vue";
                oMarqueur.Add(shtOrdreColonneCRNX3, oDon);
                shtOrdreColonneCRNX3++;
                shtOrdreCalendrier++;

                oDon = new Donnees_Dictionnaire(shtOrdreColonneCRNX3, oMrk.Libelle + _oBag.Local.GetText(Asy.IdRes, ".GetText_DATE_PLANIFIEE", "_Date planifiée"), typeof(System.DateTime));
                oDon.Destination = eDestination.Tache;
                oDon.Numero_Element = oMrk.Numero;
                oDon.Libelle_Champs = "MRK_Date" + i.ToString() + "_Plan";
                oMarqueur.Add(shtOrdreColonneCRNX3, oDon);
                shtOrdreColonneCRNX3++;
                shtOrdreCalendrier++;

                // Null entries in the marker's items are skipped; each remaining item adds a date
                // field and, for a reference zone type, a linked reference field at the next key.
                foreach (sctZoneParametrable oItem in oMrk.Items)
                {
                    if (oItem != null)
                    {
                        shtOrdreCalendrier = (short)(73 + ((i - 1) * 13) + 3 + oItem.Numero - 1); 
                        oDon = new Donnees_Dictionnaire(shtOrdreColonneCRNX3, oMrk.Libelle + " / " + oItem.Libelle, typeof(DateTime));
                        oDon.Destination = eDestination.Tache;
                        oDon.Numero_Element = oMrk.Numero;
                        oDon.Libelle_Champs = "MRK_Colonne" + i.ToString() + "_" + oItem.Numero.ToString();
                        oMarqueur.Add(shtOrdreColonneCRNX3, oDon);
                        shtOrdreColonneCRNX3++;
                        shtOrdreCalendrier++;

                        claTypeParamComplexe oTypeZone = new claTypeParamComplexe((long)oItem.TypeZone);

                        if (oTypeZone.TypeZone == eNumTypeZone.Donnees_Reference)
                        {
                            int shtNumDon = oTypeZone.NumDonneeRef;

                            try
                            {                                
                                Donnees_Dictionnaire donnee = new Donnees_Dictionnaire(1, _oBag.Local.GetText(Asy.IdRes, ".GetText_DONNEE_DE_REFERENCE", "Donnée de référence") + " " + _oPlanninglier.ColDonnees_Reference[(short)shtNumDon].Libelle, typeof(string));
                                donnee.Destination = eDestination.Donnees_Reference;
                                donnee.Numero_Element = _oPlanninglier.ColDonnees_Reference[(short)shtNumDon].Numero;
                                donnee.Libelle_Champs = "Libellé";
                                donnee.Donnee_Liee = oDon;
                                oMarqueur.Add(shtOrdreColonneCRNX3, donnee);
                                shtOrdreColonneCRNX3++;
                            }

                            catch (Exception e)
                            {
                                claAppConnect.Instance().AjouterJournalApplication(_oBag.Local.GetText(Asy.IdRes, ".GetText_IMPOSSIBLE_DACCEDER_A_LA_DONNEE_", "Impossible d'acceder a la donnée {0}", new String[] { shtNumDon.ToString(), oDon.Destination.ToString() + "." + oDon.Libelle_Champs }), false);
                            }
                        }
                    }
                }

                // The marker group is added only after all its fields are built.
                Add(shtCpt, oMarqueur);
                shtCpt++;
            }
        }


        /// <summary>
        /// Returns true if any group in the keyed dictionary holds a field equal to the argument by
        /// ==; it scans every group's direct fields in turn, and groups that exist only in the list
        /// (before Activer) are not searched.
        /// </summary>
        public bool Find(Donnees_Dictionnaire p_Donnee)
        {
            foreach( Groupe_Donnees oGrp in _colGroupes.Values)
            {
                foreach(Donnees_Dictionnaire odonnee in oGrp.Donnees.Values)
                {
                    if (odonnee == p_Donnee)
                    {
                        return true;
                    }
                }
            }
            return false;
        }
        
    }
}
