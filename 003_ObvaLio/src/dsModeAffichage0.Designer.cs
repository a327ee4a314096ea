namespace ObvaLio {
    
    
    /// <summary>
    ///Représente un jeu de données fortement typées.
    ///</summary>
    public partial class dsModeAffichage0 : global::System.Data.DataSet {
        /// <summary>
        ///Représente la table fortement typée 'MODE_AFFICHAGE'.
        ///</summary>
        public partial class MODE_AFFICHAGEDataTable : global::System.Data.TypedTableBase<MODE_AFFICHAGERow> {
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            private void InitClass() {
                this.columnID_MODE_AFFICHAGE = new global::System.Data.DataColumn("ID_MODE_AFFICHAGE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_MODE_AFFICHAGE);
                this.columnLIB_MODE_AFFICHAGE = new global::System.Data.DataColumn("LIB_MODE_AFFICHAGE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLIB_MODE_AFFICHAGE);
                this.columnORDRE = new global::System.Data.DataColumn("ORDRE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnORDRE);
                this.columnZONE_GROUPEMENT = new global::System.Data.DataColumn("ZONE_GROUPEMENT", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnZONE_GROUPEMENT);
                this.columnZONE_GROUPEMENT_TRI = new global::System.Data.DataColumn("ZONE_GROUPEMENT_TRI", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnZONE_GROUPEMENT_TRI);
                this.columnFLAG_TRI_ASC_GROUPEMENT = new global::System.Data.DataColumn("FLAG_TRI_ASC_GROUPEMENT", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_TRI_ASC_GROUPEMENT);
                this.columnZONE_GROUPEMENT_AFFICHAGE = new global::System.Data.DataColumn("ZONE_GROUPEMENT_AFFICHAGE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnZONE_GROUPEMENT_AFFICHAGE);
                this.columnZONE_PROJECTION = new global::System.Data.DataColumn("ZONE_PROJECTION", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnZONE_PROJECTION);
                this.columnZONE_PROJECTION_TRI = new global::System.Data.DataColumn("ZONE_PROJECTION_TRI", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnZONE_PROJECTION_TRI);
                this.columnFLAG_TRI_ASC_PROJECTION = new global::System.Data.DataColumn("FLAG_TRI_ASC_PROJECTION", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_TRI_ASC_PROJECTION);
                this.columnZONE_PROJECTION_AFFICHAGE = new global::System.Data.DataColumn("ZONE_PROJECTION_AFFICHAGE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnZONE_PROJECTION_AFFICHAGE);
                this.columnZONE_COULEUR_TACHE = new global::System.Data.DataColumn("ZONE_COULEUR_TACHE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnZONE_COULEUR_TACHE);
                this.columnNUM_ECHELLE_TEMPS = new global::System.Data.DataColumn("NUM_ECHELLE_TEMPS", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNUM_ECHELLE_TEMPS);
                this.columnCOEFF_ECHELLE_1 = new global::System.Data.DataColumn("COEFF_ECHELLE_1", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOEFF_ECHELLE_1);
                this.columnCOEFF_ECHELLE_2 = new global::System.Data.DataColumn("COEFF_ECHELLE_2", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOEFF_ECHELLE_2);
                this.columnCOEFF_ECHELLE_3 = new global::System.Data.DataColumn("COEFF_ECHELLE_3", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOEFF_ECHELLE_3);
                this.columnCOEFF_ECHELLE_4 = new global::System.Data.DataColumn("COEFF_ECHELLE_4", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOEFF_ECHELLE_4);
                this.columnCOEFF_ECHELLE_5 = new global::System.Data.DataColumn("COEFF_ECHELLE_5", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOEFF_ECHELLE_5);
                this.columnRAPPORT_ZOOM_ECHELLE_2 = new global::System.Data.DataColumn("RAPPORT_ZOOM_ECHELLE_2", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnRAPPORT_ZOOM_ECHELLE_2);
                this.columnRAPPORT_ZOOM_ECHELLE_3 = new global::System.Data.DataColumn("RAPPORT_ZOOM_ECHELLE_3", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnRAPPORT_ZOOM_ECHELLE_3);
                this.columnRAPPORT_ZOOM_ECHELLE_4 = new global::System.Data.DataColumn("RAPPORT_ZOOM_ECHELLE_4", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnRAPPORT_ZOOM_ECHELLE_4);
                this.columnRAPPORT_ZOOM_ECHELLE_5 = new global::System.Data.DataColumn("RAPPORT_ZOOM_ECHELLE_5", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnRAPPORT_ZOOM_ECHELLE_5);
                this.columnCOULEUR_ZONES_INACTIVITE = new global::System.Data.DataColumn("COULEUR_ZONES_INACTIVITE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOULEUR_ZONES_INACTIVITE);
                this.columnFLAG_COULEUR_ZONES_INACTIVITE_DEGRADEE = new global::System.Data.DataColumn("FLAG_COULEUR_ZONES_INACTIVITE_DEGRADEE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_COULEUR_ZONES_INACTIVITE_DEGRADEE);
                this.columnFLAG_ECHELLE_TEMPS_CONDENSEE = new global::System.Data.DataColumn("FLAG_ECHELLE_TEMPS_CONDENSEE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_ECHELLE_TEMPS_CONDENSEE);
                this.columnFLAG_AFFICHE_GRILLE = new global::System.Data.DataColumn("FLAG_AFFICHE_GRILLE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_AFFICHE_GRILLE);
                this.columnFLAG_AFFICHE_LIENS_DIRECTS_SEULEMENT = new global::System.Data.DataColumn("FLAG_AFFICHE_LIENS_DIRECTS_SEULEMENT", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_AFFICHE_LIENS_DIRECTS_SEULEMENT);
                this.columnFLAG_AFFICHE_MARQUEUR_1 = new global::System.Data.DataColumn("FLAG_AFFICHE_MARQUEUR_1", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_AFFICHE_MARQUEUR_1);
                this.columnFLAG_AFFICHE_MARQUEUR_2 = new global::System.Data.DataColumn("FLAG_AFFICHE_MARQUEUR_2", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_AFFICHE_MARQUEUR_2);
                this.columnFLAG_AFFICHE_MARQUEUR_3 = new global::System.Data.DataColumn("FLAG_AFFICHE_MARQUEUR_3", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_AFFICHE_MARQUEUR_3);
                this.columnFLAG_AFFICHE_MARQUEUR_4 = new global::System.Data.DataColumn("FLAG_AFFICHE_MARQUEUR_4", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_AFFICHE_MARQUEUR_4);
                this.columnFLAG_AFFICHE_MARQUEUR_5 = new global::System.Data.DataColumn("FLAG_AFFICHE_MARQUEUR_5", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_AFFICHE_MARQUEUR_5);
                this.columnFLAG_AFFICHE_MARQUEUR_6 = new global::System.Data.DataColumn("FLAG_AFFICHE_MARQUEUR_6", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_AFFICHE_MARQUEUR_6);
                this.columnFLAG_AFFICHE_MARQUEUR_7 = new global::System.Data.DataColumn("FLAG_AFFICHE_MARQUEUR_7", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_AFFICHE_MARQUEUR_7);
                this.columnFLAG_AFFICHE_MARQUEUR_8 = new global::System.Data.DataColumn("FLAG_AFFICHE_MARQUEUR_8", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_AFFICHE_MARQUEUR_8);
                this.columnFLAG_AFFICHE_MARQUEUR_9 = new global::System.Data.DataColumn("FLAG_AFFICHE_MARQUEUR_9", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_AFFICHE_MARQUEUR_9);
                this.columnFLAG_AFFICHE_MARQUEUR_10 = new global::System.Data.DataColumn("FLAG_AFFICHE_MARQUEUR_10", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_AFFICHE_MARQUEUR_10);
                this.columnFLAG_AFFICHE_VERROU = new global::System.Data.DataColumn("FLAG_AFFICHE_VERROU", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_AFFICHE_VERROU);
                this.columnFLAG_AFFICHE_JAUGE = new global::System.Data.DataColumn("FLAG_AFFICHE_JAUGE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_AFFICHE_JAUGE);
                this.columnFLAG_AFFICHE_ALERTE = new global::System.Data.DataColumn("FLAG_AFFICHE_ALERTE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_AFFICHE_ALERTE);
                this.columnNUM_LIGNE_ALERTE = new global::System.Data.DataColumn("NUM_LIGNE_ALERTE", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNUM_LIGNE_ALERTE);
                this.columnFLAG_ACTIVE_COULEUR_DEGRADEE = new global::System.Data.DataColumn("FLAG_ACTIVE_COULEUR_DEGRADEE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_ACTIVE_COULEUR_DEGRADEE);
                this.columnNB_LIGNE_PAR_TACHE = new global::System.Data.DataColumn("NB_LIGNE_PAR_TACHE", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNB_LIGNE_PAR_TACHE);
                this.columnTAILLE_TEXTE = new global::System.Data.DataColumn("TAILLE_TEXTE", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTAILLE_TEXTE);
                this.columnZONE_LAYER_1_A = new global::System.Data.DataColumn("ZONE_LAYER_1_A", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnZONE_LAYER_1_A);
                this.columnZONE_LAYER_1_B = new global::System.Data.DataColumn("ZONE_LAYER_1_B", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnZONE_LAYER_1_B);
                this.columnZONE_LAYER_1_C = new global::System.Data.DataColumn("ZONE_LAYER_1_C", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnZONE_LAYER_1_C);
                this.columnZONE_LAYER_2_A = new global::System.Data.DataColumn("ZONE_LAYER_2_A", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnZONE_LAYER_2_A);
                this.columnZONE_LAYER_2_B = new global::System.Data.DataColumn("ZONE_LAYER_2_B", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnZONE_LAYER_2_B);
                this.columnZONE_LAYER_2_C = new global::System.Data.DataColumn("ZONE_LAYER_2_C", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnZONE_LAYER_2_C);
                this.columnZONE_LAYER_3_A = new global::System.Data.DataColumn("ZONE_LAYER_3_A", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnZONE_LAYER_3_A);
                this.columnZONE_LAYER_3_B = new global::System.Data.DataColumn("ZONE_LAYER_3_B", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnZONE_LAYER_3_B);
                this.columnZONE_LAYER_3_C = new global::System.Data.DataColumn("ZONE_LAYER_3_C", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnZONE_LAYER_3_C);
                this.columnZONE_LAYER_4_A = new global::System.Data.DataColumn("ZONE_LAYER_4_A", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnZONE_LAYER_4_A);
                this.columnZONE_LAYER_4_B = new global::System.Data.DataColumn("ZONE_LAYER_4_B", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnZONE_LAYER_4_B);
                this.columnZONE_LAYER_4_C = new global::System.Data.DataColumn("ZONE_LAYER_4_C", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnZONE_LAYER_4_C);
                this.columnZONE_LAYER_5_A = new global::System.Data.DataColumn("ZONE_LAYER_5_A", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnZONE_LAYER_5_A);
                this.columnZONE_LAYER_5_B = new global::System.Data.DataColumn("ZONE_LAYER_5_B", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnZONE_LAYER_5_B);
                this.columnZONE_LAYER_5_C = new global::System.Data.DataColumn("ZONE_LAYER_5_C", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnZONE_LAYER_5_C);
                this.columnFLAG_IMPOSE_COULEUR_LAYER_1 = new global::System.Data.DataColumn("FLAG_IMPOSE_COULEUR_LAYER_1", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_IMPOSE_COULEUR_LAYER_1);
                this.columnFLAG_IMPOSE_COULEUR_LAYER_3 = new global::System.Data.DataColumn("FLAG_IMPOSE_COULEUR_LAYER_3", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_IMPOSE_COULEUR_LAYER_3);
                this.columnFLAG_IMPOSE_COULEUR_LAYER_2 = new global::System.Data.DataColumn("FLAG_IMPOSE_COULEUR_LAYER_2", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_IMPOSE_COULEUR_LAYER_2);
                this.columnFLAG_IMPOSE_COULEUR_LAYER_4 = new global::System.Data.DataColumn("FLAG_IMPOSE_COULEUR_LAYER_4", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_IMPOSE_COULEUR_LAYER_4);
                this.columnFLAG_IMPOSE_COULEUR_LAYER_5 = new global::System.Data.DataColumn("FLAG_IMPOSE_COULEUR_LAYER_5", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_IMPOSE_COULEUR_LAYER_5);
                this.columnZONE_COULEUR_LAYER_1 = new global::System.Data.DataColumn("ZONE_COULEUR_LAYER_1", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnZONE_COULEUR_LAYER_1);
                this.columnZONE_COULEUR_LAYER_2 = new global::System.Data.DataColumn("ZONE_COULEUR_LAYER_2", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnZONE_COULEUR_LAYER_2);
                this.columnZONE_COULEUR_LAYER_3 = new global::System.Data.DataColumn("ZONE_COULEUR_LAYER_3", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnZONE_COULEUR_LAYER_3);
                this.columnZONE_COULEUR_LAYER_4 = new global::System.Data.DataColumn("ZONE_COULEUR_LAYER_4", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnZONE_COULEUR_LAYER_4);
                this.columnZONE_COULEUR_LAYER_5 = new global::System.Data.DataColumn("ZONE_COULEUR_LAYER_5", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnZONE_COULEUR_LAYER_5);
                this.columnFLAG_ACTIVE_FILTRE_TEMPOREL_AVANT = new global::System.Data.DataColumn("FLAG_ACTIVE_FILTRE_TEMPOREL_AVANT", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_ACTIVE_FILTRE_TEMPOREL_AVANT);
                this.columnDATE_FILTRE_TEMPOREL_AVANT = new global::System.Data.DataColumn("DATE_FILTRE_TEMPOREL_AVANT", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDATE_FILTRE_TEMPOREL_AVANT);
                this.columnNB_PERIODE_AVANT = new global::System.Data.DataColumn("NB_PERIODE_AVANT", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNB_PERIODE_AVANT);
                this.columnTYPE_PERIODE_AVANT = new global::System.Data.DataColumn("TYPE_PERIODE_AVANT", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTYPE_PERIODE_AVANT);
                this.columnFLAG_ACTIVE_FILTRE_TEMPOREL_APRES = new global::System.Data.DataColumn("FLAG_ACTIVE_FILTRE_TEMPOREL_APRES", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_ACTIVE_FILTRE_TEMPOREL_APRES);
                this.columnDATE_FILTRE_TEMPOREL_APRES = new global::System.Data.DataColumn("DATE_FILTRE_TEMPOREL_APRES", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDATE_FILTRE_TEMPOREL_APRES);
                this.columnNB_PERIODE_APRES = new global::System.Data.DataColumn("NB_PERIODE_APRES", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNB_PERIODE_APRES);
                this.columnTYPE_PERIODE_APRES = new global::System.Data.DataColumn("TYPE_PERIODE_APRES", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTYPE_PERIODE_APRES);
                this.columnFLAG_ACTIVE_EXCLUSION_A_PLANIFIER = new global::System.Data.DataColumn("FLAG_ACTIVE_EXCLUSION_A_PLANIFIER", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_ACTIVE_EXCLUSION_A_PLANIFIER);
                this.columnFLAG_ACTIVE_COLORATION_LIEN = new global::System.Data.DataColumn("FLAG_ACTIVE_COLORATION_LIEN", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_ACTIVE_COLORATION_LIEN);
                this.columnFLAG_AFFICHE_A_PLANIFIER = new global::System.Data.DataColumn("FLAG_AFFICHE_A_PLANIFIER", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_AFFICHE_A_PLANIFIER);
                this.columnZOOM_AFFICHAGE = new global::System.Data.DataColumn("ZOOM_AFFICHAGE", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnZOOM_AFFICHAGE);
                this.columnNUM_LIGNE_PRINCIPALE = new global::System.Data.DataColumn("NUM_LIGNE_PRINCIPALE", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNUM_LIGNE_PRINCIPALE);
                this.columnFLAG_AFFICHE_LAYER_REGLAGE = new global::System.Data.DataColumn("FLAG_AFFICHE_LAYER_REGLAGE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_AFFICHE_LAYER_REGLAGE);
                this.columnFLAG_AFFICHE_TICKET_DETAIL_TACHE = new global::System.Data.DataColumn("FLAG_AFFICHE_TICKET_DETAIL_TACHE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_AFFICHE_TICKET_DETAIL_TACHE);
                this.columnFLAG_COULEUR_TICKET_DETAIL_TACHE = new global::System.Data.DataColumn("FLAG_COULEUR_TICKET_DETAIL_TACHE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_COULEUR_TICKET_DETAIL_TACHE);
                this.columnZONE_COULEUR_FOND_TICKET_DETAIL_TACHE = new global::System.Data.DataColumn("ZONE_COULEUR_FOND_TICKET_DETAIL_TACHE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnZONE_COULEUR_FOND_TICKET_DETAIL_TACHE);
                this.columnFLAG_LIGNE_1_IDENTIQUE = new global::System.Data.DataColumn("FLAG_LIGNE_1_IDENTIQUE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_LIGNE_1_IDENTIQUE);
                this.columnZONE_LIBELLE_1_TICKET_DETAIL_TACHE = new global::System.Data.DataColumn("ZONE_LIBELLE_1_TICKET_DETAIL_TACHE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnZONE_LIBELLE_1_TICKET_DETAIL_TACHE);
                this.columnFLAG_IMPOSE_COULEUR_1_DETAIL_TACHE = new global::System.Data.DataColumn("FLAG_IMPOSE_COULEUR_1_DETAIL_TACHE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_IMPOSE_COULEUR_1_DETAIL_TACHE);
                this.columnZONE_COULEUR_1_TICKET_DETAIL_TACHE = new global::System.Data.DataColumn("ZONE_COULEUR_1_TICKET_DETAIL_TACHE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnZONE_COULEUR_1_TICKET_DETAIL_TACHE);
                this.columnFLAG_LIGNE_2_IDENTIQUE = new global::System.Data.DataColumn("FLAG_LIGNE_2_IDENTIQUE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_LIGNE_2_IDENTIQUE);
                this.columnZONE_LIBELLE_2_TICKET_DETAIL_TACHE = new global::System.Data.DataColumn("ZONE_LIBELLE_2_TICKET_DETAIL_TACHE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnZONE_LIBELLE_2_TICKET_DETAIL_TACHE);
                this.columnFLAG_IMPOSE_COULEUR_2_DETAIL_TACHE = new global::System.Data.DataColumn("FLAG_IMPOSE_COULEUR_2_DETAIL_TACHE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_IMPOSE_COULEUR_2_DETAIL_TACHE);
                this.columnZONE_COULEUR_2_TICKET_DETAIL_TACHE = new global::System.Data.DataColumn("ZONE_COULEUR_2_TICKET_DETAIL_TACHE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnZONE_COULEUR_2_TICKET_DETAIL_TACHE);
                this.columnFLAG_LIGNE_3_IDENTIQUE = new global::System.Data.DataColumn("FLAG_LIGNE_3_IDENTIQUE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_LIGNE_3_IDENTIQUE);
                this.columnZONE_LIBELLE_3_TICKET_DETAIL_TACHE = new global::System.Data.DataColumn("ZONE_LIBELLE_3_TICKET_DETAIL_TACHE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnZONE_LIBELLE_3_TICKET_DETAIL_TACHE);
                this.columnFLAG_IMPOSE_COULEUR_3_DETAIL_TACHE = new global::System.Data.DataColumn("FLAG_IMPOSE_COULEUR_3_DETAIL_TACHE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_IMPOSE_COULEUR_3_DETAIL_TACHE);
                this.columnZONE_COULEUR_3_TICKET_DETAIL_TACHE = new global::System.Data.DataColumn("ZONE_COULEUR_3_TICKET_DETAIL_TACHE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnZONE_COULEUR_3_TICKET_DETAIL_TACHE);
                this.columnFLAG_LIGNE_4_IDENTIQUE = new global::System.Data.DataColumn("FLAG_LIGNE_4_IDENTIQUE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_LIGNE_4_IDENTIQUE);
                this.columnZONE_LIBELLE_4_TICKET_DETAIL_TACHE = new global::System.Data.DataColumn("ZONE_LIBELLE_4_TICKET_DETAIL_TACHE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnZONE_LIBELLE_4_TICKET_DETAIL_TACHE);
                this.columnFLAG_IMPOSE_COULEUR_4_DETAIL_TACHE = new global::System.Data.DataColumn("FLAG_IMPOSE_COULEUR_4_DETAIL_TACHE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_IMPOSE_COULEUR_4_DETAIL_TACHE);
                this.columnZONE_COULEUR_4_TICKET_DETAIL_TACHE = new global::System.Data.DataColumn("ZONE_COULEUR_4_TICKET_DETAIL_TACHE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnZONE_COULEUR_4_TICKET_DETAIL_TACHE);
                this.columnFLAG_LIGNE_5_IDENTIQUE = new global::System.Data.DataColumn("FLAG_LIGNE_5_IDENTIQUE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_LIGNE_5_IDENTIQUE);
                this.columnZONE_LIBELLE_5_TICKET_DETAIL_TACHE = new global::System.Data.DataColumn("ZONE_LIBELLE_5_TICKET_DETAIL_TACHE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnZONE_LIBELLE_5_TICKET_DETAIL_TACHE);
                this.columnFLAG_IMPOSE_COULEUR_5_DETAIL_TACHE = new global::System.Data.DataColumn("FLAG_IMPOSE_COULEUR_5_DETAIL_TACHE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_IMPOSE_COULEUR_5_DETAIL_TACHE);
                this.columnZONE_COULEUR_5_TICKET_DETAIL_TACHE = new global::System.Data.DataColumn("ZONE_COULEUR_5_TICKET_DETAIL_TACHE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnZONE_COULEUR_5_TICKET_DETAIL_TACHE);
                this.columnFLAG_NAVIGATION_COULEUR_DIFFERENTE = new global::System.Data.DataColumn("FLAG_NAVIGATION_COULEUR_DIFFERENTE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_NAVIGATION_COULEUR_DIFFERENTE);
                this.columnZONE_COULEUR_NAVIGATION = new global::System.Data.DataColumn("ZONE_COULEUR_NAVIGATION", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnZONE_COULEUR_NAVIGATION);
                this.columnFLAG_NAVIGATION_TEXTE_DIFFERENT = new global::System.Data.DataColumn("FLAG_NAVIGATION_TEXTE_DIFFERENT", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_NAVIGATION_TEXTE_DIFFERENT);
                this.columnZONE_TEXTE_NAVIGATION = new global::System.Data.DataColumn("ZONE_TEXTE_NAVIGATION", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnZONE_TEXTE_NAVIGATION);
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnID_MODE_AFFICHAGE}, true));
                this.columnID_MODE_AFFICHAGE.AllowDBNull = false;
                this.columnID_MODE_AFFICHAGE.Unique = true;
                this.columnLIB_MODE_AFFICHAGE.AllowDBNull = false;
                this.columnLIB_MODE_AFFICHAGE.MaxLength = 200;
                this.columnORDRE.AllowDBNull = false;
                this.columnZONE_GROUPEMENT.AllowDBNull = false;
                this.columnZONE_GROUPEMENT.MaxLength = 50;
                this.columnZONE_GROUPEMENT_TRI.AllowDBNull = false;
                this.columnZONE_GROUPEMENT_TRI.MaxLength = 50;
                this.columnFLAG_TRI_ASC_GROUPEMENT.AllowDBNull = false;
                this.columnZONE_GROUPEMENT_AFFICHAGE.AllowDBNull = false;
                this.columnZONE_GROUPEMENT_AFFICHAGE.MaxLength = 50;
                this.columnZONE_PROJECTION.AllowDBNull = false;
                this.columnZONE_PROJECTION.MaxLength = 50;
                this.columnZONE_PROJECTION_TRI.AllowDBNull = false;
                this.columnZONE_PROJECTION_TRI.MaxLength = 50;
                this.columnFLAG_TRI_ASC_PROJECTION.AllowDBNull = false;
                this.columnZONE_PROJECTION_AFFICHAGE.AllowDBNull = false;
                this.columnZONE_PROJECTION_AFFICHAGE.MaxLength = 50;
                this.columnZONE_COULEUR_TACHE.AllowDBNull = false;
                this.columnZONE_COULEUR_TACHE.MaxLength = 50;
                this.columnNUM_ECHELLE_TEMPS.AllowDBNull = false;
                this.columnCOEFF_ECHELLE_1.AllowDBNull = false;
                this.columnCOEFF_ECHELLE_2.AllowDBNull = false;
                this.columnCOEFF_ECHELLE_3.AllowDBNull = false;
                this.columnCOEFF_ECHELLE_4.AllowDBNull = false;
                this.columnCOEFF_ECHELLE_5.AllowDBNull = false;
                this.columnRAPPORT_ZOOM_ECHELLE_2.AllowDBNull = false;
                this.columnRAPPORT_ZOOM_ECHELLE_3.AllowDBNull = false;
                this.columnRAPPORT_ZOOM_ECHELLE_4.AllowDBNull = false;
                this.columnRAPPORT_ZOOM_ECHELLE_5.AllowDBNull = false;
                this.columnCOULEUR_ZONES_INACTIVITE.AllowDBNull = false;
                this.columnFLAG_COULEUR_ZONES_INACTIVITE_DEGRADEE.AllowDBNull = false;
                this.columnFLAG_ECHELLE_TEMPS_CONDENSEE.AllowDBNull = false;
                this.columnFLAG_AFFICHE_GRILLE.AllowDBNull = false;
                this.columnFLAG_AFFICHE_LIENS_DIRECTS_SEULEMENT.AllowDBNull = false;
                this.columnFLAG_AFFICHE_MARQUEUR_1.AllowDBNull = false;
                this.columnFLAG_AFFICHE_MARQUEUR_2.AllowDBNull = false;
                this.columnFLAG_AFFICHE_MARQUEUR_3.AllowDBNull = false;
                this.columnFLAG_AFFICHE_MARQUEUR_4.AllowDBNull = false;
                this.columnFLAG_AFFICHE_MARQUEUR_5.AllowDBNull = false;
                this.columnFLAG_AFFICHE_MARQUEUR_6.AllowDBNull = false;
                this.columnFLAG_AFFICHE_MARQUEUR_7.AllowDBNull = false;
                this.columnFLAG_AFFICHE_MARQUEUR_8.AllowDBNull = false;
                this.columnFLAG_AFFICHE_MARQUEUR_9.AllowDBNull = false;
                this.columnFLAG_AFFICHE_MARQUEUR_10.AllowDBNull = false;
                this.columnFLAG_AFFICHE_VERROU.AllowDBNull = false;
                this.columnFLAG_AFFICHE_JAUGE.AllowDBNull = false;
                this.columnFLAG_AFFICHE_ALERTE.AllowDBNull = false;
                this.columnNUM_LIGNE_ALERTE.AllowDBNull = false;
                this.columnFLAG_ACTIVE_COULEUR_DEGRADEE.AllowDBNull = false;
                this.columnNB_LIGNE_PAR_TACHE.AllowDBNull = false;
                this.columnTAILLE_TEXTE.AllowDBNull = false;
                this.columnZONE_LAYER_1_A.AllowDBNull = false;
                this.columnZONE_LAYER_1_A.MaxLength = 50;
                this.columnZONE_LAYER_1_B.AllowDBNull = false;
                this.columnZONE_LAYER_1_B.MaxLength = 50;
                this.columnZONE_LAYER_1_C.AllowDBNull = false;
                this.columnZONE_LAYER_1_C.MaxLength = 50;
                this.columnZONE_LAYER_2_A.AllowDBNull = false;
                this.columnZONE_LAYER_2_A.MaxLength = 50;
                this.columnZONE_LAYER_2_B.AllowDBNull = false;
                this.columnZONE_LAYER_2_B.MaxLength = 50;
                this.columnZONE_LAYER_2_C.AllowDBNull = false;
                this.columnZONE_LAYER_2_C.MaxLength = 50;
                this.columnZONE_LAYER_3_A.AllowDBNull = false;
                this.columnZONE_LAYER_3_A.MaxLength = 50;
                this.columnZONE_LAYER_3_B.AllowDBNull = false;
                this.columnZONE_LAYER_3_B.MaxLength = 50;
                this.columnZONE_LAYER_3_C.AllowDBNull = false;
                this.columnZONE_LAYER_3_C.MaxLength = 50;
                this.columnZONE_LAYER_4_A.AllowDBNull = false;
                this.columnZONE_LAYER_4_A.MaxLength = 50;
                this.columnZONE_LAYER_4_B.AllowDBNull = false;
                this.columnZONE_LAYER_4_B.MaxLength = 50;
                this.columnZONE_LAYER_4_C.AllowDBNull = false;
                this.columnZONE_LAYER_4_C.MaxLength = 50;
                this.columnZONE_LAYER_5_A.AllowDBNull = false;
                this.columnZONE_LAYER_5_A.MaxLength = 50;
                this.columnZONE_LAYER_5_B.AllowDBNull = false;
                this.columnZONE_LAYER_5_B.MaxLength = 50;
                this.columnZONE_LAYER_5_C.AllowDBNull = false;
                this.columnZONE_LAYER_5_C.MaxLength = 50;
                this.columnFLAG_IMPOSE_COULEUR_LAYER_1.AllowDBNull = false;
                this.columnFLAG_IMPOSE_COULEUR_LAYER_3.AllowDBNull = false;
                this.columnFLAG_IMPOSE_COULEUR_LAYER_2.AllowDBNull = false;
                this.columnFLAG_IMPOSE_COULEUR_LAYER_4.AllowDBNull = false;
                this.columnFLAG_IMPOSE_COULEUR_LAYER_5.AllowDBNull = false;
                this.columnZONE_COULEUR_LAYER_1.AllowDBNull = false;
                this.columnZONE_COULEUR_LAYER_1.MaxLength = 50;
                this.columnZONE_COULEUR_LAYER_2.AllowDBNull = false;
                this.columnZONE_COULEUR_LAYER_2.MaxLength = 50;
                this.columnZONE_COULEUR_LAYER_3.AllowDBNull = false;
                this.columnZONE_COULEUR_LAYER_3.MaxLength = 50;
                this.columnZONE_COULEUR_LAYER_4.AllowDBNull = false;
                this.columnZONE_COULEUR_LAYER_4.MaxLength = 50;
                this.columnZONE_COULEUR_LAYER_5.AllowDBNull = false;
                this.columnZONE_COULEUR_LAYER_5.MaxLength = 50;
                this.columnFLAG_ACTIVE_FILTRE_TEMPOREL_AVANT.AllowDBNull = false;
                this.columnNB_PERIODE_AVANT.AllowDBNull = false;
                this.columnTYPE_PERIODE_AVANT.AllowDBNull = false;
                this.columnFLAG_ACTIVE_FILTRE_TEMPOREL_APRES.AllowDBNull = false;
                this.columnNB_PERIODE_APRES.AllowDBNull = false;
                this.columnTYPE_PERIODE_APRES.AllowDBNull = false;
                this.columnFLAG_ACTIVE_EXCLUSION_A_PLANIFIER.AllowDBNull = false;
                this.columnFLAG_ACTIVE_EXCLUSION_A_PLANIFIER.DefaultValue = ((object)(false));
                this.columnFLAG_ACTIVE_COLORATION_LIEN.AllowDBNull = false;
                this.columnFLAG_ACTIVE_COLORATION_LIEN.DefaultValue = ((object)(true));
                this.columnFLAG_AFFICHE_A_PLANIFIER.AllowDBNull = false;
                this.columnFLAG_AFFICHE_A_PLANIFIER.DefaultValue = ((object)(true));
                this.columnZOOM_AFFICHAGE.AllowDBNull = false;
                this.columnZOOM_AFFICHAGE.DefaultValue = ((short)(100));
                this.columnNUM_LIGNE_PRINCIPALE.AllowDBNull = false;
                this.columnNUM_LIGNE_PRINCIPALE.DefaultValue = ((short)(1));
                this.columnFLAG_AFFICHE_LAYER_REGLAGE.AllowDBNull = false;
                this.columnFLAG_AFFICHE_LAYER_REGLAGE.DefaultValue = ((object)(false));
                this.columnFLAG_AFFICHE_TICKET_DETAIL_TACHE.AllowDBNull = false;
                this.columnFLAG_AFFICHE_TICKET_DETAIL_TACHE.DefaultValue = ((object)(true));
                this.columnFLAG_COULEUR_TICKET_DETAIL_TACHE.AllowDBNull = false;
                this.columnFLAG_COULEUR_TICKET_DETAIL_TACHE.DefaultValue = ((object)(false));
                this.columnZONE_COULEUR_FOND_TICKET_DETAIL_TACHE.AllowDBNull = false;
                this.columnZONE_COULEUR_FOND_TICKET_DETAIL_TACHE.DefaultValue = ((object)(" "));
                this.columnFLAG_LIGNE_1_IDENTIQUE.AllowDBNull = false;
                this.columnFLAG_LIGNE_1_IDENTIQUE.DefaultValue = ((object)(true));
                this.columnZONE_LIBELLE_1_TICKET_DETAIL_TACHE.AllowDBNull = false;
                this.columnZONE_LIBELLE_1_TICKET_DETAIL_TACHE.DefaultValue = ((object)(" "));
                this.columnFLAG_IMPOSE_COULEUR_1_DETAIL_TACHE.AllowDBNull = false;
                this.columnFLAG_IMPOSE_COULEUR_1_DETAIL_TACHE.DefaultValue = ((object)(false));
                this.columnZONE_COULEUR_1_TICKET_DETAIL_TACHE.AllowDBNull = false;
                this.columnZONE_COULEUR_1_TICKET_DETAIL_TACHE.DefaultValue = ((object)(" "));
                this.columnFLAG_LIGNE_2_IDENTIQUE.AllowDBNull = false;
                this.columnFLAG_LIGNE_2_IDENTIQUE.DefaultValue = ((object)(true));
                this.columnZONE_LIBELLE_2_TICKET_DETAIL_TACHE.AllowDBNull = false;
                this.columnZONE_LIBELLE_2_TICKET_DETAIL_TACHE.DefaultValue = ((object)(" "));
                this.columnFLAG_IMPOSE_COULEUR_2_DETAIL_TACHE.AllowDBNull = false;
                this.columnFLAG_IMPOSE_COULEUR_2_DETAIL_TACHE.DefaultValue = ((object)(false));
                this.columnZONE_COULEUR_2_TICKET_DETAIL_TACHE.AllowDBNull = false;
                this.columnZONE_COULEUR_2_TICKET_DETAIL_TACHE.DefaultValue = ((object)(" "));
                this.columnFLAG_LIGNE_3_IDENTIQUE.AllowDBNull = false;
                this.columnFLAG_LIGNE_3_IDENTIQUE.DefaultValue = ((object)(true));
                this.columnZONE_LIBELLE_3_TICKET_DETAIL_TACHE.AllowDBNull = false;
                this.columnZONE_LIBELLE_3_TICKET_DETAIL_TACHE.DefaultValue = ((object)(" "));
                this.columnFLAG_IMPOSE_COULEUR_3_DETAIL_TACHE.AllowDBNull = false;
                this.columnFLAG_IMPOSE_COULEUR_3_DETAIL_TACHE.DefaultValue = ((object)(false));
                this.columnZONE_COULEUR_3_TICKET_DETAIL_TACHE.AllowDBNull = false;
                this.columnZONE_COULEUR_3_TICKET_DETAIL_TACHE.DefaultValue = ((object)(" "));
                this.columnFLAG_LIGNE_4_IDENTIQUE.AllowDBNull = false;
                this.columnFLAG_LIGNE_4_IDENTIQUE.DefaultValue = ((object)(true));
                this.columnZONE_LIBELLE_4_TICKET_DETAIL_TACHE.AllowDBNull = false;
                this.columnZONE_LIBELLE_4_TICKET_DETAIL_TACHE.DefaultValue = ((object)(" "));
                this.columnFLAG_IMPOSE_COULEUR_4_DETAIL_TACHE.AllowDBNull = false;
                this.columnFLAG_IMPOSE_COULEUR_4_DETAIL_TACHE.DefaultValue = ((object)(false));
                this.columnZONE_COULEUR_4_TICKET_DETAIL_TACHE.AllowDBNull = false;
                this.columnZONE_COULEUR_4_TICKET_DETAIL_TACHE.DefaultValue = ((object)(" "));
                this.columnFLAG_LIGNE_5_IDENTIQUE.AllowDBNull = false;
                this.columnFLAG_LIGNE_5_IDENTIQUE.DefaultValue = ((object)(true));
                this.columnZONE_LIBELLE_5_TICKET_DETAIL_TACHE.AllowDBNull = false;
                this.columnZONE_LIBELLE_5_TICKET_DETAIL_TACHE.DefaultValue = ((object)(" "));
                this.columnFLAG_IMPOSE_COULEUR_5_DETAIL_TACHE.AllowDBNull = false;
                this.columnFLAG_IMPOSE_COULEUR_5_DETAIL_TACHE.DefaultValue = ((object)(false));
                this.columnZONE_COULEUR_5_TICKET_DETAIL_TACHE.AllowDBNull = false;
                this.columnZONE_COULEUR_5_TICKET_DETAIL_TACHE.DefaultValue = ((object)(" "));
                this.columnFLAG_NAVIGATION_COULEUR_DIFFERENTE.DefaultValue = ((object)(false));
                this.columnZONE_COULEUR_NAVIGATION.DefaultValue = ((object)(" "));
                this.columnFLAG_NAVIGATION_TEXTE_DIFFERENT.DefaultValue = ((object)(false));
                this.columnZONE_TEXTE_NAVIGATION.DefaultValue = ((object)(" "));
            }
        }
    }
}
#pragma warning restore 1591

namespace ObvaLio {

    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    public partial class dsModeAffichage0 : global::System.Data.DataSet {
        private MODE_AFFICHAGEDataTable tableMODE_AFFICHAGE;

        public dsModeAffichage0() {
            this.BeginInit();
            this.InitClass();
            this.EndInit();
        }

        public MODE_AFFICHAGEDataTable MODE_AFFICHAGE {
            get { return this.tableMODE_AFFICHAGE; }
        }

        public override global::System.Data.DataSet Clone() {
            dsModeAffichage0 cln = ((dsModeAffichage0)(base.Clone()));
            cln.InitVars();
            return cln;
        }

        internal void InitVars() {
            this.tableMODE_AFFICHAGE = ((MODE_AFFICHAGEDataTable)(base.Tables["MODE_AFFICHAGE"]));
            if ((this.tableMODE_AFFICHAGE != null)) {
                this.tableMODE_AFFICHAGE.InitVars();
            }
        }

        private void InitClass() {
            this.DataSetName = "dsModeAffichage0";
            this.Prefix = "";
            this.Namespace = "http://tempuri.org/dsModeAffichage0.xsd";
            this.EnforceConstraints = true;
            this.tableMODE_AFFICHAGE = new MODE_AFFICHAGEDataTable();
            base.Tables.Add(this.tableMODE_AFFICHAGE);
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class MODE_AFFICHAGEDataTable : global::System.Data.TypedTableBase<MODE_AFFICHAGERow> {

            private global::System.Data.DataColumn columnID_MODE_AFFICHAGE;
            private global::System.Data.DataColumn columnLIB_MODE_AFFICHAGE;
            private global::System.Data.DataColumn columnORDRE;
            private global::System.Data.DataColumn columnZONE_GROUPEMENT;
            private global::System.Data.DataColumn columnZONE_GROUPEMENT_TRI;
            private global::System.Data.DataColumn columnFLAG_TRI_ASC_GROUPEMENT;
            private global::System.Data.DataColumn columnZONE_GROUPEMENT_AFFICHAGE;
            private global::System.Data.DataColumn columnZONE_PROJECTION;
            private global::System.Data.DataColumn columnZONE_PROJECTION_TRI;
            private global::System.Data.DataColumn columnFLAG_TRI_ASC_PROJECTION;
            private global::System.Data.DataColumn columnZONE_PROJECTION_AFFICHAGE;
            private global::System.Data.DataColumn columnZONE_COULEUR_TACHE;
            private global::System.Data.DataColumn columnNUM_ECHELLE_TEMPS;
            private global::System.Data.DataColumn columnCOEFF_ECHELLE_1;
            private global::System.Data.DataColumn columnCOEFF_ECHELLE_2;
            private global::System.Data.DataColumn columnCOEFF_ECHELLE_3;
            private global::System.Data.DataColumn columnCOEFF_ECHELLE_4;
            private global::System.Data.DataColumn columnCOEFF_ECHELLE_5;
            private global::System.Data.DataColumn columnRAPPORT_ZOOM_ECHELLE_2;
            private global::System.Data.DataColumn columnRAPPORT_ZOOM_ECHELLE_3;
            private global::System.Data.DataColumn columnRAPPORT_ZOOM_ECHELLE_4;
            private global::System.Data.DataColumn columnRAPPORT_ZOOM_ECHELLE_5;
            private global::System.Data.DataColumn columnCOULEUR_ZONES_INACTIVITE;
            private global::System.Data.DataColumn columnFLAG_COULEUR_ZONES_INACTIVITE_DEGRADEE;
            private global::System.Data.DataColumn columnFLAG_ECHELLE_TEMPS_CONDENSEE;
            private global::System.Data.DataColumn columnFLAG_AFFICHE_GRILLE;
            private global::System.Data.DataColumn columnFLAG_AFFICHE_LIENS_DIRECTS_SEULEMENT;
            private global::System.Data.DataColumn columnFLAG_AFFICHE_MARQUEUR_1;
            private global::System.Data.DataColumn columnFLAG_AFFICHE_MARQUEUR_2;
            private global::System.Data.DataColumn columnFLAG_AFFICHE_MARQUEUR_3;
            private global::System.Data.DataColumn columnFLAG_AFFICHE_MARQUEUR_4;
            private global::System.Data.DataColumn columnFLAG_AFFICHE_MARQUEUR_5;
            private global::System.Data.DataColumn columnFLAG_AFFICHE_MARQUEUR_6;
            private global::System.Data.DataColumn columnFLAG_AFFICHE_MARQUEUR_7;
            private global::System.Data.DataColumn columnFLAG_AFFICHE_MARQUEUR_8;
            private global::System.Data.DataColumn columnFLAG_AFFICHE_MARQUEUR_9;
            private global::System.Data.DataColumn columnFLAG_AFFICHE_MARQUEUR_10;
            private global::System.Data.DataColumn columnFLAG_AFFICHE_VERROU;
            private global::System.Data.DataColumn columnFLAG_AFFICHE_JAUGE;
            private global::System.Data.DataColumn columnFLAG_AFFICHE_ALERTE;
            private global::System.Data.DataColumn columnNUM_LIGNE_ALERTE;
            private global::System.Data.DataColumn columnFLAG_ACTIVE_COULEUR_DEGRADEE;
            private global::System.Data.DataColumn columnNB_LIGNE_PAR_TACHE;
            private global::System.Data.DataColumn columnTAILLE_TEXTE;
            private global::System.Data.DataColumn columnZONE_LAYER_1_A;
            private global::System.Data.DataColumn columnZONE_LAYER_1_B;
            private global::System.Data.DataColumn columnZONE_LAYER_1_C;
            private global::System.Data.DataColumn columnZONE_LAYER_2_A;
            private global::System.Data.DataColumn columnZONE_LAYER_2_B;
            private global::System.Data.DataColumn columnZONE_LAYER_2_C;
            private global::System.Data.DataColumn columnZONE_LAYER_3_A;
            private global::System.Data.DataColumn columnZONE_LAYER_3_B;
            private global::System.Data.DataColumn columnZONE_LAYER_3_C;
            private global::System.Data.DataColumn columnZONE_LAYER_4_A;
            private global::System.Data.DataColumn columnZONE_LAYER_4_B;
            private global::System.Data.DataColumn columnZONE_LAYER_4_C;
            private global::System.Data.DataColumn columnZONE_LAYER_5_A;
            private global::System.Data.DataColumn columnZONE_LAYER_5_B;
            private global::System.Data.DataColumn columnZONE_LAYER_5_C;
            private global::System.Data.DataColumn columnFLAG_IMPOSE_COULEUR_LAYER_1;
            private global::System.Data.DataColumn columnFLAG_IMPOSE_COULEUR_LAYER_3;
            private global::System.Data.DataColumn columnFLAG_IMPOSE_COULEUR_LAYER_2;
            private global::System.Data.DataColumn columnFLAG_IMPOSE_COULEUR_LAYER_4;
            private global::System.Data.DataColumn columnFLAG_IMPOSE_COULEUR_LAYER_5;
            private global::System.Data.DataColumn columnZONE_COULEUR_LAYER_1;
            private global::System.Data.DataColumn columnZONE_COULEUR_LAYER_2;
            private global::System.Data.DataColumn columnZONE_COULEUR_LAYER_3;
            private global::System.Data.DataColumn columnZONE_COULEUR_LAYER_4;
            private global::System.Data.DataColumn columnZONE_COULEUR_LAYER_5;
            private global::System.Data.DataColumn columnFLAG_ACTIVE_FILTRE_TEMPOREL_AVANT;
            private global::System.Data.DataColumn columnDATE_FILTRE_TEMPOREL_AVANT;
            private global::System.Data.DataColumn columnNB_PERIODE_AVANT;
            private global::System.Data.DataColumn columnTYPE_PERIODE_AVANT;
            private global::System.Data.DataColumn columnFLAG_ACTIVE_FILTRE_TEMPOREL_APRES;
            private global::System.Data.DataColumn columnDATE_FILTRE_TEMPOREL_APRES;
            private global::System.Data.DataColumn columnNB_PERIODE_APRES;
            private global::System.Data.DataColumn columnTYPE_PERIODE_APRES;
            private global::System.Data.DataColumn columnFLAG_ACTIVE_EXCLUSION_A_PLANIFIER;
            private global::System.Data.DataColumn columnFLAG_ACTIVE_COLORATION_LIEN;
            private global::System.Data.DataColumn columnFLAG_AFFICHE_A_PLANIFIER;
            private global::System.Data.DataColumn columnZOOM_AFFICHAGE;
            private global::System.Data.DataColumn columnNUM_LIGNE_PRINCIPALE;
            private global::System.Data.DataColumn columnFLAG_AFFICHE_LAYER_REGLAGE;
            private global::System.Data.DataColumn columnFLAG_AFFICHE_TICKET_DETAIL_TACHE;
            private global::System.Data.DataColumn columnFLAG_COULEUR_TICKET_DETAIL_TACHE;
            private global::System.Data.DataColumn columnZONE_COULEUR_FOND_TICKET_DETAIL_TACHE;
            private global::System.Data.DataColumn columnFLAG_LIGNE_1_IDENTIQUE;
            private global::System.Data.DataColumn columnZONE_LIBELLE_1_TICKET_DETAIL_TACHE;
            private global::System.Data.DataColumn columnFLAG_IMPOSE_COULEUR_1_DETAIL_TACHE;
            private global::System.Data.DataColumn columnZONE_COULEUR_1_TICKET_DETAIL_TACHE;
            private global::System.Data.DataColumn columnFLAG_LIGNE_2_IDENTIQUE;
            private global::System.Data.DataColumn columnZONE_LIBELLE_2_TICKET_DETAIL_TACHE;
            private global::System.Data.DataColumn columnFLAG_IMPOSE_COULEUR_2_DETAIL_TACHE;
            private global::System.Data.DataColumn columnZONE_COULEUR_2_TICKET_DETAIL_TACHE;
            private global::System.Data.DataColumn columnFLAG_LIGNE_3_IDENTIQUE;
            private global::System.Data.DataColumn columnZONE_LIBELLE_3_TICKET_DETAIL_TACHE;
            private global::System.Data.DataColumn columnFLAG_IMPOSE_COULEUR_3_DETAIL_TACHE;
            private global::System.Data.DataColumn columnZONE_COULEUR_3_TICKET_DETAIL_TACHE;
            private global::System.Data.DataColumn columnFLAG_LIGNE_4_IDENTIQUE;
            private global::System.Data.DataColumn columnZONE_LIBELLE_4_TICKET_DETAIL_TACHE;
            private global::System.Data.DataColumn columnFLAG_IMPOSE_COULEUR_4_DETAIL_TACHE;
            private global::System.Data.DataColumn columnZONE_COULEUR_4_TICKET_DETAIL_TACHE;
            private global::System.Data.DataColumn columnFLAG_LIGNE_5_IDENTIQUE;
            private global::System.Data.DataColumn columnZONE_LIBELLE_5_TICKET_DETAIL_TACHE;
            private global::System.Data.DataColumn columnFLAG_IMPOSE_COULEUR_5_DETAIL_TACHE;
            private global::System.Data.DataColumn columnZONE_COULEUR_5_TICKET_DETAIL_TACHE;
            private global::System.Data.DataColumn columnFLAG_NAVIGATION_COULEUR_DIFFERENTE;
            private global::System.Data.DataColumn columnZONE_COULEUR_NAVIGATION;
            private global::System.Data.DataColumn columnFLAG_NAVIGATION_TEXTE_DIFFERENT;
            private global::System.Data.DataColumn columnZONE_TEXTE_NAVIGATION;

            public MODE_AFFICHAGEDataTable() {
                this.TableName = "MODE_AFFICHAGE";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn ID_MODE_AFFICHAGEColumn {
                get { return this.columnID_MODE_AFFICHAGE; }
            }
            public global::System.Data.DataColumn LIB_MODE_AFFICHAGEColumn {
                get { return this.columnLIB_MODE_AFFICHAGE; }
            }
            public global::System.Data.DataColumn ORDREColumn {
                get { return this.columnORDRE; }
            }
            public global::System.Data.DataColumn ZONE_GROUPEMENTColumn {
                get { return this.columnZONE_GROUPEMENT; }
            }
            public global::System.Data.DataColumn ZONE_GROUPEMENT_TRIColumn {
                get { return this.columnZONE_GROUPEMENT_TRI; }
            }
            public global::System.Data.DataColumn FLAG_TRI_ASC_GROUPEMENTColumn {
                get { return this.columnFLAG_TRI_ASC_GROUPEMENT; }
            }
            public global::System.Data.DataColumn ZONE_GROUPEMENT_AFFICHAGEColumn {
                get { return this.columnZONE_GROUPEMENT_AFFICHAGE; }
            }
            public global::System.Data.DataColumn ZONE_PROJECTIONColumn {
                get { return this.columnZONE_PROJECTION; }
            }
            public global::System.Data.DataColumn ZONE_PROJECTION_TRIColumn {
                get { return this.columnZONE_PROJECTION_TRI; }
            }
            public global::System.Data.DataColumn FLAG_TRI_ASC_PROJECTIONColumn {
                get { return this.columnFLAG_TRI_ASC_PROJECTION; }
            }
            public global::System.Data.DataColumn ZONE_PROJECTION_AFFICHAGEColumn {
                get { return this.columnZONE_PROJECTION_AFFICHAGE; }
            }
            public global::System.Data.DataColumn ZONE_COULEUR_TACHEColumn {
                get { return this.columnZONE_COULEUR_TACHE; }
            }
            public global::System.Data.DataColumn NUM_ECHELLE_TEMPSColumn {
                get { return this.columnNUM_ECHELLE_TEMPS; }
            }
            public global::System.Data.DataColumn COEFF_ECHELLE_1Column {
                get { return this.columnCOEFF_ECHELLE_1; }
            }
            public global::System.Data.DataColumn COEFF_ECHELLE_2Column {
                get { return this.columnCOEFF_ECHELLE_2; }
            }
            public global::System.Data.DataColumn COEFF_ECHELLE_3Column {
                get { return this.columnCOEFF_ECHELLE_3; }
            }
            public global::System.Data.DataColumn COEFF_ECHELLE_4Column {
                get { return this.columnCOEFF_ECHELLE_4; }
            }
            public global::System.Data.DataColumn COEFF_ECHELLE_5Column {
                get { return this.columnCOEFF_ECHELLE_5; }
            }
            public global::System.Data.DataColumn RAPPORT_ZOOM_ECHELLE_2Column {
                get { return this.columnRAPPORT_ZOOM_ECHELLE_2; }
            }
            public global::System.Data.DataColumn RAPPORT_ZOOM_ECHELLE_3Column {
                get { return this.columnRAPPORT_ZOOM_ECHELLE_3; }
            }
            public global::System.Data.DataColumn RAPPORT_ZOOM_ECHELLE_4Column {
                get { return this.columnRAPPORT_ZOOM_ECHELLE_4; }
            }
            public global::System.Data.DataColumn RAPPORT_ZOOM_ECHELLE_5Column {
                get { return this.columnRAPPORT_ZOOM_ECHELLE_5; }
            }
            public global::System.Data.DataColumn COULEUR_ZONES_INACTIVITEColumn {
                get { return this.columnCOULEUR_ZONES_INACTIVITE; }
            }
            public global::System.Data.DataColumn FLAG_COULEUR_ZONES_INACTIVITE_DEGRADEEColumn {
                get { return this.columnFLAG_COULEUR_ZONES_INACTIVITE_DEGRADEE; }
            }
            public global::System.Data.DataColumn FLAG_ECHELLE_TEMPS_CONDENSEEColumn {
                get { return this.columnFLAG_ECHELLE_TEMPS_CONDENSEE; }
            }
            public global::System.Data.DataColumn FLAG_AFFICHE_GRILLEColumn {
                get { return this.columnFLAG_AFFICHE_GRILLE; }
            }
            public global::System.Data.DataColumn FLAG_AFFICHE_LIENS_DIRECTS_SEULEMENTColumn {
                get { return this.columnFLAG_AFFICHE_LIENS_DIRECTS_SEULEMENT; }
            }
            public global::System.Data.DataColumn FLAG_AFFICHE_MARQUEUR_1Column {
                get { return this.columnFLAG_AFFICHE_MARQUEUR_1; }
            }
            public global::System.Data.DataColumn FLAG_AFFICHE_MARQUEUR_2Column {
                get { return this.columnFLAG_AFFICHE_MARQUEUR_2; }
            }
            public global::System.Data.DataColumn FLAG_AFFICHE_MARQUEUR_3Column {
                get { return this.columnFLAG_AFFICHE_MARQUEUR_3; }
            }
            public global::System.Data.DataColumn FLAG_AFFICHE_MARQUEUR_4Column {
                get { return this.columnFLAG_AFFICHE_MARQUEUR_4; }
            }
            public global::System.Data.DataColumn FLAG_AFFICHE_MARQUEUR_5Column {
                get { return this.columnFLAG_AFFICHE_MARQUEUR_5; }
            }
            public global::System.Data.DataColumn FLAG_AFFICHE_MARQUEUR_6Column {
                get { return this.columnFLAG_AFFICHE_MARQUEUR_6; }
            }
            public global::System.Data.DataColumn FLAG_AFFICHE_MARQUEUR_7Column {
                get { return this.columnFLAG_AFFICHE_MARQUEUR_7; }
            }
            public global::System.Data.DataColumn FLAG_AFFICHE_MARQUEUR_8Column {
                get { return this.columnFLAG_AFFICHE_MARQUEUR_8; }
            }
            public global::System.Data.DataColumn FLAG_AFFICHE_MARQUEUR_9Column {
                get { return this.columnFLAG_AFFICHE_MARQUEUR_9; }
            }
            public global::System.Data.DataColumn FLAG_AFFICHE_MARQUEUR_10Column {
                get { return this.columnFLAG_AFFICHE_MARQUEUR_10; }
            }
            public global::System.Data.DataColumn FLAG_AFFICHE_VERROUColumn {
                get { return this.columnFLAG_AFFICHE_VERROU; }
            }
            public global::System.Data.DataColumn FLAG_AFFICHE_JAUGEColumn {
                get { return this.columnFLAG_AFFICHE_JAUGE; }
            }
            public global::System.Data.DataColumn FLAG_AFFICHE_ALERTEColumn {
                get { return this.columnFLAG_AFFICHE_ALERTE; }
            }
            public global::System.Data.DataColumn NUM_LIGNE_ALERTEColumn {
                get { return this.columnNUM_LIGNE_ALERTE; }
            }
            public global::System.Data.DataColumn FLAG_ACTIVE_COULEUR_DEGRADEEColumn {
                get { return this.columnFLAG_ACTIVE_COULEUR_DEGRADEE; }
            }
            public global::System.Data.DataColumn NB_LIGNE_PAR_TACHEColumn {
                get { return this.columnNB_LIGNE_PAR_TACHE; }
            }
            public global::System.Data.DataColumn TAILLE_TEXTEColumn {
                get { return this.columnTAILLE_TEXTE; }
            }
            public global::System.Data.DataColumn ZONE_LAYER_1_AColumn {
                get { return this.columnZONE_LAYER_1_A; }
            }
            public global::System.Data.DataColumn ZONE_LAYER_1_BColumn {
                get { return this.columnZONE_LAYER_1_B; }
            }
            public global::System.Data.DataColumn ZONE_LAYER_1_CColumn {
                get { return this.columnZONE_LAYER_1_C; }
            }
            public global::System.Data.DataColumn ZONE_LAYER_2_AColumn {
                get { return this.columnZONE_LAYER_2_A; }
            }
            public global::System.Data.DataColumn ZONE_LAYER_2_BColumn {
                get { return this.columnZONE_LAYER_2_B; }
            }
            public global::System.Data.DataColumn ZONE_LAYER_2_CColumn {
                get { return this.columnZONE_LAYER_2_C; }
            }
            public global::System.Data.DataColumn ZONE_LAYER_3_AColumn {
                get { return this.columnZONE_LAYER_3_A; }
            }
            public global::System.Data.DataColumn ZONE_LAYER_3_BColumn {
                get { return this.columnZONE_LAYER_3_B; }
            }
            public global::System.Data.DataColumn ZONE_LAYER_3_CColumn {
                get { return this.columnZONE_LAYER_3_C; }
            }
            public global::System.Data.DataColumn ZONE_LAYER_4_AColumn {
                get { return this.columnZONE_LAYER_4_A; }
            }
            public global::System.Data.DataColumn ZONE_LAYER_4_BColumn {
                get { return this.columnZONE_LAYER_4_B; }
            }
            public global::System.Data.DataColumn ZONE_LAYER_4_CColumn {
                get { return this.columnZONE_LAYER_4_C; }
            }
            public global::System.Data.DataColumn ZONE_LAYER_5_AColumn {
                get { return this.columnZONE_LAYER_5_A; }
            }
            public global::System.Data.DataColumn ZONE_LAYER_5_BColumn {
                get { return this.columnZONE_LAYER_5_B; }
            }
            public global::System.Data.DataColumn ZONE_LAYER_5_CColumn {
                get { return this.columnZONE_LAYER_5_C; }
            }
            public global::System.Data.DataColumn FLAG_IMPOSE_COULEUR_LAYER_1Column {
                get { return this.columnFLAG_IMPOSE_COULEUR_LAYER_1; }
            }
            public global::System.Data.DataColumn FLAG_IMPOSE_COULEUR_LAYER_3Column {
                get { return this.columnFLAG_IMPOSE_COULEUR_LAYER_3; }
            }
            public global::System.Data.DataColumn FLAG_IMPOSE_COULEUR_LAYER_2Column {
                get { return this.columnFLAG_IMPOSE_COULEUR_LAYER_2; }
            }
            public global::System.Data.DataColumn FLAG_IMPOSE_COULEUR_LAYER_4Column {
                get { return this.columnFLAG_IMPOSE_COULEUR_LAYER_4; }
            }
            public global::System.Data.DataColumn FLAG_IMPOSE_COULEUR_LAYER_5Column {
                get { return this.columnFLAG_IMPOSE_COULEUR_LAYER_5; }
            }
            public global::System.Data.DataColumn ZONE_COULEUR_LAYER_1Column {
                get { return this.columnZONE_COULEUR_LAYER_1; }
            }
            public global::System.Data.DataColumn ZONE_COULEUR_LAYER_2Column {
                get { return this.columnZONE_COULEUR_LAYER_2; }
            }
            public global::System.Data.DataColumn ZONE_COULEUR_LAYER_3Column {
                get { return this.columnZONE_COULEUR_LAYER_3; }
            }
            public global::System.Data.DataColumn ZONE_COULEUR_LAYER_4Column {
                get { return this.columnZONE_COULEUR_LAYER_4; }
            }
            public global::System.Data.DataColumn ZONE_COULEUR_LAYER_5Column {
                get { return this.columnZONE_COULEUR_LAYER_5; }
            }
            public global::System.Data.DataColumn FLAG_ACTIVE_FILTRE_TEMPOREL_AVANTColumn {
                get { return this.columnFLAG_ACTIVE_FILTRE_TEMPOREL_AVANT; }
            }
            public global::System.Data.DataColumn DATE_FILTRE_TEMPOREL_AVANTColumn {
                get { return this.columnDATE_FILTRE_TEMPOREL_AVANT; }
            }
            public global::System.Data.DataColumn NB_PERIODE_AVANTColumn {
                get { return this.columnNB_PERIODE_AVANT; }
            }
            public global::System.Data.DataColumn TYPE_PERIODE_AVANTColumn {
                get { return this.columnTYPE_PERIODE_AVANT; }
            }
            public global::System.Data.DataColumn FLAG_ACTIVE_FILTRE_TEMPOREL_APRESColumn {
                get { return this.columnFLAG_ACTIVE_FILTRE_TEMPOREL_APRES; }
            }
            public global::System.Data.DataColumn DATE_FILTRE_TEMPOREL_APRESColumn {
                get { return this.columnDATE_FILTRE_TEMPOREL_APRES; }
            }
            public global::System.Data.DataColumn NB_PERIODE_APRESColumn {
                get { return this.columnNB_PERIODE_APRES; }
            }
            public global::System.Data.DataColumn TYPE_PERIODE_APRESColumn {
                get { return this.columnTYPE_PERIODE_APRES; }
            }
            public global::System.Data.DataColumn FLAG_ACTIVE_EXCLUSION_A_PLANIFIERColumn {
                get { return this.columnFLAG_ACTIVE_EXCLUSION_A_PLANIFIER; }
            }
            public global::System.Data.DataColumn FLAG_ACTIVE_COLORATION_LIENColumn {
                get { return this.columnFLAG_ACTIVE_COLORATION_LIEN; }
            }
            public global::System.Data.DataColumn FLAG_AFFICHE_A_PLANIFIERColumn {
                get { return this.columnFLAG_AFFICHE_A_PLANIFIER; }
            }
            public global::System.Data.DataColumn ZOOM_AFFICHAGEColumn {
                get { return this.columnZOOM_AFFICHAGE; }
            }
            public global::System.Data.DataColumn NUM_LIGNE_PRINCIPALEColumn {
                get { return this.columnNUM_LIGNE_PRINCIPALE; }
            }
            public global::System.Data.DataColumn FLAG_AFFICHE_LAYER_REGLAGEColumn {
                get { return this.columnFLAG_AFFICHE_LAYER_REGLAGE; }
            }
            public global::System.Data.DataColumn FLAG_AFFICHE_TICKET_DETAIL_TACHEColumn {
                get { return this.columnFLAG_AFFICHE_TICKET_DETAIL_TACHE; }
            }
            public global::System.Data.DataColumn FLAG_COULEUR_TICKET_DETAIL_TACHEColumn {
                get { return this.columnFLAG_COULEUR_TICKET_DETAIL_TACHE; }
            }
            public global::System.Data.DataColumn ZONE_COULEUR_FOND_TICKET_DETAIL_TACHEColumn {
                get { return this.columnZONE_COULEUR_FOND_TICKET_DETAIL_TACHE; }
            }
            public global::System.Data.DataColumn FLAG_LIGNE_1_IDENTIQUEColumn {
                get { return this.columnFLAG_LIGNE_1_IDENTIQUE; }
            }
            public global::System.Data.DataColumn ZONE_LIBELLE_1_TICKET_DETAIL_TACHEColumn {
                get { return this.columnZONE_LIBELLE_1_TICKET_DETAIL_TACHE; }
            }
            public global::System.Data.DataColumn FLAG_IMPOSE_COULEUR_1_DETAIL_TACHEColumn {
                get { return this.columnFLAG_IMPOSE_COULEUR_1_DETAIL_TACHE; }
            }
            public global::System.Data.DataColumn ZONE_COULEUR_1_TICKET_DETAIL_TACHEColumn {
                get { return this.columnZONE_COULEUR_1_TICKET_DETAIL_TACHE; }
            }
            public global::System.Data.DataColumn FLAG_LIGNE_2_IDENTIQUEColumn {
                get { return this.columnFLAG_LIGNE_2_IDENTIQUE; }
            }
            public global::System.Data.DataColumn ZONE_LIBELLE_2_TICKET_DETAIL_TACHEColumn {
                get { return this.columnZONE_LIBELLE_2_TICKET_DETAIL_TACHE; }
            }
            public global::System.Data.DataColumn FLAG_IMPOSE_COULEUR_2_DETAIL_TACHEColumn {
                get { return this.columnFLAG_IMPOSE_COULEUR_2_DETAIL_TACHE; }
            }
            public global::System.Data.DataColumn ZONE_COULEUR_2_TICKET_DETAIL_TACHEColumn {
                get { return this.columnZONE_COULEUR_2_TICKET_DETAIL_TACHE; }
            }
            public global::System.Data.DataColumn FLAG_LIGNE_3_IDENTIQUEColumn {
                get { return this.columnFLAG_LIGNE_3_IDENTIQUE; }
            }
            public global::System.Data.DataColumn ZONE_LIBELLE_3_TICKET_DETAIL_TACHEColumn {
                get { return this.columnZONE_LIBELLE_3_TICKET_DETAIL_TACHE; }
            }
            public global::System.Data.DataColumn FLAG_IMPOSE_COULEUR_3_DETAIL_TACHEColumn {
                get { return this.columnFLAG_IMPOSE_COULEUR_3_DETAIL_TACHE; }
            }
            public global::System.Data.DataColumn ZONE_COULEUR_3_TICKET_DETAIL_TACHEColumn {
                get { return this.columnZONE_COULEUR_3_TICKET_DETAIL_TACHE; }
            }
            public global::System.Data.DataColumn FLAG_LIGNE_4_IDENTIQUEColumn {
                get { return this.columnFLAG_LIGNE_4_IDENTIQUE; }
            }
            public global::System.Data.DataColumn ZONE_LIBELLE_4_TICKET_DETAIL_TACHEColumn {
                get { return this.columnZONE_LIBELLE_4_TICKET_DETAIL_TACHE; }
            }
            public global::System.Data.DataColumn FLAG_IMPOSE_COULEUR_4_DETAIL_TACHEColumn {
                get { return this.columnFLAG_IMPOSE_COULEUR_4_DETAIL_TACHE; }
            }
            public global::System.Data.DataColumn ZONE_COULEUR_4_TICKET_DETAIL_TACHEColumn {
                get { return this.columnZONE_COULEUR_4_TICKET_DETAIL_TACHE; }
            }
            public global::System.Data.DataColumn FLAG_LIGNE_5_IDENTIQUEColumn {
                get { return this.columnFLAG_LIGNE_5_IDENTIQUE; }
            }
            public global::System.Data.DataColumn ZONE_LIBELLE_5_TICKET_DETAIL_TACHEColumn {
                get { return this.columnZONE_LIBELLE_5_TICKET_DETAIL_TACHE; }
            }
            public global::System.Data.DataColumn FLAG_IMPOSE_COULEUR_5_DETAIL_TACHEColumn {
                get { return this.columnFLAG_IMPOSE_COULEUR_5_DETAIL_TACHE; }
            }
            public global::System.Data.DataColumn ZONE_COULEUR_5_TICKET_DETAIL_TACHEColumn {
                get { return this.columnZONE_COULEUR_5_TICKET_DETAIL_TACHE; }
            }

            public MODE_AFFICHAGERow NewMODE_AFFICHAGERow() {
                return ((MODE_AFFICHAGERow)(this.NewRow()));
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new MODE_AFFICHAGERow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(MODE_AFFICHAGERow);
            }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.MODE_AFFICHAGERowChanged != null)) {
                    this.MODE_AFFICHAGERowChanged(this, new MODE_AFFICHAGERowChangeEvent(((MODE_AFFICHAGERow)(e.Row)), e.Action));
                }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.MODE_AFFICHAGERowChanging != null)) {
                    this.MODE_AFFICHAGERowChanging(this, new MODE_AFFICHAGERowChangeEvent(((MODE_AFFICHAGERow)(e.Row)), e.Action));
                }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.MODE_AFFICHAGERowDeleted != null)) {
                    this.MODE_AFFICHAGERowDeleted(this, new MODE_AFFICHAGERowChangeEvent(((MODE_AFFICHAGERow)(e.Row)), e.Action));
                }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.MODE_AFFICHAGERowDeleting != null)) {
                    this.MODE_AFFICHAGERowDeleting(this, new MODE_AFFICHAGERowChangeEvent(((MODE_AFFICHAGERow)(e.Row)), e.Action));
                }
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class MODE_AFFICHAGERow : global::System.Data.DataRow {

            private MODE_AFFICHAGEDataTable tableMODE_AFFICHAGE;

            internal MODE_AFFICHAGERow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableMODE_AFFICHAGE = ((MODE_AFFICHAGEDataTable)(this.Table));
            }

            public int ID_MODE_AFFICHAGE {
                get { return ((int)(this[this.tableMODE_AFFICHAGE.ID_MODE_AFFICHAGEColumn])); }
                set { this[this.tableMODE_AFFICHAGE.ID_MODE_AFFICHAGEColumn] = value; }
            }

            public string LIB_MODE_AFFICHAGE {
                get { return ((string)(this[this.tableMODE_AFFICHAGE.LIB_MODE_AFFICHAGEColumn])); }
                set { this[this.tableMODE_AFFICHAGE.LIB_MODE_AFFICHAGEColumn] = value; }
            }

            public int ORDRE {
                get { return ((int)(this[this.tableMODE_AFFICHAGE.ORDREColumn])); }
                set { this[this.tableMODE_AFFICHAGE.ORDREColumn] = value; }
            }

            public string ZONE_GROUPEMENT {
                get { return ((string)(this[this.tableMODE_AFFICHAGE.ZONE_GROUPEMENTColumn])); }
                set { this[this.tableMODE_AFFICHAGE.ZONE_GROUPEMENTColumn] = value; }
            }

            public string ZONE_GROUPEMENT_TRI {
                get { return ((string)(this[this.tableMODE_AFFICHAGE.ZONE_GROUPEMENT_TRIColumn])); }
                set { this[this.tableMODE_AFFICHAGE.ZONE_GROUPEMENT_TRIColumn] = value; }
            }

            public bool FLAG_TRI_ASC_GROUPEMENT {
                get { return ((bool)(this[this.tableMODE_AFFICHAGE.FLAG_TRI_ASC_GROUPEMENTColumn])); }
                set { this[this.tableMODE_AFFICHAGE.FLAG_TRI_ASC_GROUPEMENTColumn] = value; }
            }

            public string ZONE_GROUPEMENT_AFFICHAGE {
                get { return ((string)(this[this.tableMODE_AFFICHAGE.ZONE_GROUPEMENT_AFFICHAGEColumn])); }
                set { this[this.tableMODE_AFFICHAGE.ZONE_GROUPEMENT_AFFICHAGEColumn] = value; }
            }

            public string ZONE_PROJECTION {
                get { return ((string)(this[this.tableMODE_AFFICHAGE.ZONE_PROJECTIONColumn])); }
                set { this[this.tableMODE_AFFICHAGE.ZONE_PROJECTIONColumn] = value; }
            }

            public string ZONE_PROJECTION_TRI {
                get { return ((string)(this[this.tableMODE_AFFICHAGE.ZONE_PROJECTION_TRIColumn])); }
                set { this[this.tableMODE_AFFICHAGE.ZONE_PROJECTION_TRIColumn] = value; }
            }

            public bool FLAG_TRI_ASC_PROJECTION {
                get { return ((bool)(this[this.tableMODE_AFFICHAGE.FLAG_TRI_ASC_PROJECTIONColumn])); }
                set { this[this.tableMODE_AFFICHAGE.FLAG_TRI_ASC_PROJECTIONColumn] = value; }
            }

            public string ZONE_PROJECTION_AFFICHAGE {
                get { return ((string)(this[this.tableMODE_AFFICHAGE.ZONE_PROJECTION_AFFICHAGEColumn])); }
                set { this[this.tableMODE_AFFICHAGE.ZONE_PROJECTION_AFFICHAGEColumn] = value; }
            }

            public string ZONE_COULEUR_TACHE {
                get { return ((string)(this[this.tableMODE_AFFICHAGE.ZONE_COULEUR_TACHEColumn])); }
                set { this[this.tableMODE_AFFICHAGE.ZONE_COULEUR_TACHEColumn] = value; }
            }

            public short NUM_ECHELLE_TEMPS {
                get { return ((short)(this[this.tableMODE_AFFICHAGE.NUM_ECHELLE_TEMPSColumn])); }
                set { this[this.tableMODE_AFFICHAGE.NUM_ECHELLE_TEMPSColumn] = value; }
            }

            public short COEFF_ECHELLE_1 {
                get { return ((short)(this[this.tableMODE_AFFICHAGE.COEFF_ECHELLE_1Column])); }
                set { this[this.tableMODE_AFFICHAGE.COEFF_ECHELLE_1Column] = value; }
            }

            public short COEFF_ECHELLE_2 {
                get { return ((short)(this[this.tableMODE_AFFICHAGE.COEFF_ECHELLE_2Column])); }
                set { this[this.tableMODE_AFFICHAGE.COEFF_ECHELLE_2Column] = value; }
            }

            public short COEFF_ECHELLE_3 {
                get { return ((short)(this[this.tableMODE_AFFICHAGE.COEFF_ECHELLE_3Column])); }
                set { this[this.tableMODE_AFFICHAGE.COEFF_ECHELLE_3Column] = value; }
            }

            public short COEFF_ECHELLE_4 {
                get { return ((short)(this[this.tableMODE_AFFICHAGE.COEFF_ECHELLE_4Column])); }
                set { this[this.tableMODE_AFFICHAGE.COEFF_ECHELLE_4Column] = value; }
            }

            public short COEFF_ECHELLE_5 {
                get { return ((short)(this[this.tableMODE_AFFICHAGE.COEFF_ECHELLE_5Column])); }
                set { this[this.tableMODE_AFFICHAGE.COEFF_ECHELLE_5Column] = value; }
            }

            public short RAPPORT_ZOOM_ECHELLE_2 {
                get { return ((short)(this[this.tableMODE_AFFICHAGE.RAPPORT_ZOOM_ECHELLE_2Column])); }
                set { this[this.tableMODE_AFFICHAGE.RAPPORT_ZOOM_ECHELLE_2Column] = value; }
            }

            public short RAPPORT_ZOOM_ECHELLE_3 {
                get { return ((short)(this[this.tableMODE_AFFICHAGE.RAPPORT_ZOOM_ECHELLE_3Column])); }
                set { this[this.tableMODE_AFFICHAGE.RAPPORT_ZOOM_ECHELLE_3Column] = value; }
            }

            public short RAPPORT_ZOOM_ECHELLE_4 {
                get { return ((short)(this[this.tableMODE_AFFICHAGE.RAPPORT_ZOOM_ECHELLE_4Column])); }
                set { this[this.tableMODE_AFFICHAGE.RAPPORT_ZOOM_ECHELLE_4Column] = value; }
            }

            public short RAPPORT_ZOOM_ECHELLE_5 {
                get { return ((short)(this[this.tableMODE_AFFICHAGE.RAPPORT_ZOOM_ECHELLE_5Column])); }
                set { this[this.tableMODE_AFFICHAGE.RAPPORT_ZOOM_ECHELLE_5Column] = value; }
            }

            public int COULEUR_ZONES_INACTIVITE {
                get { return ((int)(this[this.tableMODE_AFFICHAGE.COULEUR_ZONES_INACTIVITEColumn])); }
                set { this[this.tableMODE_AFFICHAGE.COULEUR_ZONES_INACTIVITEColumn] = value; }
            }

            public bool FLAG_COULEUR_ZONES_INACTIVITE_DEGRADEE {
                get { return ((bool)(this[this.tableMODE_AFFICHAGE.FLAG_COULEUR_ZONES_INACTIVITE_DEGRADEEColumn])); }
                set { this[this.tableMODE_AFFICHAGE.FLAG_COULEUR_ZONES_INACTIVITE_DEGRADEEColumn] = value; }
            }

            public bool FLAG_ECHELLE_TEMPS_CONDENSEE {
                get { return ((bool)(this[this.tableMODE_AFFICHAGE.FLAG_ECHELLE_TEMPS_CONDENSEEColumn])); }
                set { this[this.tableMODE_AFFICHAGE.FLAG_ECHELLE_TEMPS_CONDENSEEColumn] = value; }
            }

            public bool FLAG_AFFICHE_GRILLE {
                get { return ((bool)(this[this.tableMODE_AFFICHAGE.FLAG_AFFICHE_GRILLEColumn])); }
                set { this[this.tableMODE_AFFICHAGE.FLAG_AFFICHE_GRILLEColumn] = value; }
            }

            public bool FLAG_AFFICHE_LIENS_DIRECTS_SEULEMENT {
                get { return ((bool)(this[this.tableMODE_AFFICHAGE.FLAG_AFFICHE_LIENS_DIRECTS_SEULEMENTColumn])); }
                set { this[this.tableMODE_AFFICHAGE.FLAG_AFFICHE_LIENS_DIRECTS_SEULEMENTColumn] = value; }
            }

            public bool FLAG_AFFICHE_MARQUEUR_1 {
                get { return ((bool)(this[this.tableMODE_AFFICHAGE.FLAG_AFFICHE_MARQUEUR_1Column])); }
                set { this[this.tableMODE_AFFICHAGE.FLAG_AFFICHE_MARQUEUR_1Column] = value; }
            }

            public bool FLAG_AFFICHE_MARQUEUR_2 {
                get { return ((bool)(this[this.tableMODE_AFFICHAGE.FLAG_AFFICHE_MARQUEUR_2Column])); }
                set { this[this.tableMODE_AFFICHAGE.FLAG_AFFICHE_MARQUEUR_2Column] = value; }
            }

            public bool FLAG_AFFICHE_MARQUEUR_3 {
                get { return ((bool)(this[this.tableMODE_AFFICHAGE.FLAG_AFFICHE_MARQUEUR_3Column])); }
                set { this[this.tableMODE_AFFICHAGE.FLAG_AFFICHE_MARQUEUR_3Column] = value; }
            }

            public bool FLAG_AFFICHE_MARQUEUR_4 {
                get { return ((bool)(this[this.tableMODE_AFFICHAGE.FLAG_AFFICHE_MARQUEUR_4Column])); }
                set { this[this.tableMODE_AFFICHAGE.FLAG_AFFICHE_MARQUEUR_4Column] = value; }
            }

            public bool FLAG_AFFICHE_MARQUEUR_5 {
                get { return ((bool)(this[this.tableMODE_AFFICHAGE.FLAG_AFFICHE_MARQUEUR_5Column])); }
                set { this[this.tableMODE_AFFICHAGE.FLAG_AFFICHE_MARQUEUR_5Column] = value; }
            }

            public bool FLAG_AFFICHE_MARQUEUR_6 {
                get { return ((bool)(this[this.tableMODE_AFFICHAGE.FLAG_AFFICHE_MARQUEUR_6Column])); }
                set { this[this.tableMODE_AFFICHAGE.FLAG_AFFICHE_MARQUEUR_6Column] = value; }
            }

            public bool FLAG_AFFICHE_MARQUEUR_7 {
                get { return ((bool)(this[this.tableMODE_AFFICHAGE.FLAG_AFFICHE_MARQUEUR_7Column])); }
                set { this[this.tableMODE_AFFICHAGE.FLAG_AFFICHE_MARQUEUR_7Column] = value; }
            }

            public bool FLAG_AFFICHE_MARQUEUR_8 {
                get { return ((bool)(this[this.tableMODE_AFFICHAGE.FLAG_AFFICHE_MARQUEUR_8Column])); }
                set { this[this.tableMODE_AFFICHAGE.FLAG_AFFICHE_MARQUEUR_8Column] = value; }
            }

            public bool FLAG_AFFICHE_MARQUEUR_9 {
                get { return ((bool)(this[this.tableMODE_AFFICHAGE.FLAG_AFFICHE_MARQUEUR_9Column])); }
                set { this[this.tableMODE_AFFICHAGE.FLAG_AFFICHE_MARQUEUR_9Column] = value; }
            }

            public bool FLAG_AFFICHE_MARQUEUR_10 {
                get { return ((bool)(this[this.tableMODE_AFFICHAGE.FLAG_AFFICHE_MARQUEUR_10Column])); }
                set { this[this.tableMODE_AFFICHAGE.FLAG_AFFICHE_MARQUEUR_10Column] = value; }
            }

            public bool FLAG_AFFICHE_VERROU {
                get { return ((bool)(this[this.tableMODE_AFFICHAGE.FLAG_AFFICHE_VERROUColumn])); }
                set { this[this.tableMODE_AFFICHAGE.FLAG_AFFICHE_VERROUColumn] = value; }
            }

            public bool FLAG_AFFICHE_JAUGE {
                get { return ((bool)(this[this.tableMODE_AFFICHAGE.FLAG_AFFICHE_JAUGEColumn])); }
                set { this[this.tableMODE_AFFICHAGE.FLAG_AFFICHE_JAUGEColumn] = value; }
            }

            public bool FLAG_AFFICHE_ALERTE {
                get { return ((bool)(this[this.tableMODE_AFFICHAGE.FLAG_AFFICHE_ALERTEColumn])); }
                set { this[this.tableMODE_AFFICHAGE.FLAG_AFFICHE_ALERTEColumn] = value; }
            }

            public short NUM_LIGNE_ALERTE {
                get { return ((short)(this[this.tableMODE_AFFICHAGE.NUM_LIGNE_ALERTEColumn])); }
                set { this[this.tableMODE_AFFICHAGE.NUM_LIGNE_ALERTEColumn] = value; }
            }

            public bool FLAG_ACTIVE_COULEUR_DEGRADEE {
                get { return ((bool)(this[this.tableMODE_AFFICHAGE.FLAG_ACTIVE_COULEUR_DEGRADEEColumn])); }
                set { this[this.tableMODE_AFFICHAGE.FLAG_ACTIVE_COULEUR_DEGRADEEColumn] = value; }
            }

            public short NB_LIGNE_PAR_TACHE {
                get { return ((short)(this[this.tableMODE_AFFICHAGE.NB_LIGNE_PAR_TACHEColumn])); }
                set { this[this.tableMODE_AFFICHAGE.NB_LIGNE_PAR_TACHEColumn] = value; }
            }

            public short TAILLE_TEXTE {
                get { return ((short)(this[this.tableMODE_AFFICHAGE.TAILLE_TEXTEColumn])); }
                set { this[this.tableMODE_AFFICHAGE.TAILLE_TEXTEColumn] = value; }
            }

            public string ZONE_LAYER_1_A {
                get { return ((string)(this[this.tableMODE_AFFICHAGE.ZONE_LAYER_1_AColumn])); }
                set { this[this.tableMODE_AFFICHAGE.ZONE_LAYER_1_AColumn] = value; }
            }

            public string ZONE_LAYER_1_B {
                get { return ((string)(this[this.tableMODE_AFFICHAGE.ZONE_LAYER_1_BColumn])); }
                set { this[this.tableMODE_AFFICHAGE.ZONE_LAYER_1_BColumn] = value; }
            }

            public string ZONE_LAYER_1_C {
                get { return ((string)(this[this.tableMODE_AFFICHAGE.ZONE_LAYER_1_CColumn])); }
                set { this[this.tableMODE_AFFICHAGE.ZONE_LAYER_1_CColumn] = value; }
            }

            public string ZONE_LAYER_2_A {
                get { return ((string)(this[this.tableMODE_AFFICHAGE.ZONE_LAYER_2_AColumn])); }
                set { this[this.tableMODE_AFFICHAGE.ZONE_LAYER_2_AColumn] = value; }
            }

            public string ZONE_LAYER_2_B {
                get { return ((string)(this[this.tableMODE_AFFICHAGE.ZONE_LAYER_2_BColumn])); }
                set { this[this.tableMODE_AFFICHAGE.ZONE_LAYER_2_BColumn] = value; }
            }

            public string ZONE_LAYER_2_C {
                get { return ((string)(this[this.tableMODE_AFFICHAGE.ZONE_LAYER_2_CColumn])); }
                set { this[this.tableMODE_AFFICHAGE.ZONE_LAYER_2_CColumn] = value; }
            }

            public string ZONE_LAYER_3_A {
                get { return ((string)(this[this.tableMODE_AFFICHAGE.ZONE_LAYER_3_AColumn])); }
                set { this[this.tableMODE_AFFICHAGE.ZONE_LAYER_3_AColumn] = value; }
            }

            public string ZONE_LAYER_3_B {
                get { return ((string)(this[this.tableMODE_AFFICHAGE.ZONE_LAYER_3_BColumn])); }
                set { this[this.tableMODE_AFFICHAGE.ZONE_LAYER_3_BColumn] = value; }
            }

            public string ZONE_LAYER_3_C {
                get { return ((string)(this[this.tableMODE_AFFICHAGE.ZONE_LAYER_3_CColumn])); }
                set { this[this.tableMODE_AFFICHAGE.ZONE_LAYER_3_CColumn] = value; }
            }

            public string ZONE_LAYER_4_A {
                get { return ((string)(this[this.tableMODE_AFFICHAGE.ZONE_LAYER_4_AColumn])); }
                set { this[this.tableMODE_AFFICHAGE.ZONE_LAYER_4_AColumn] = value; }
            }

            public string ZONE_LAYER_4_B {
                get { return ((string)(this[this.tableMODE_AFFICHAGE.ZONE_LAYER_4_BColumn])); }
                set { this[this.tableMODE_AFFICHAGE.ZONE_LAYER_4_BColumn] = value; }
            }

            public string ZONE_LAYER_4_C {
                get { return ((string)(this[this.tableMODE_AFFICHAGE.ZONE_LAYER_4_CColumn])); }
                set { this[this.tableMODE_AFFICHAGE.ZONE_LAYER_4_CColumn] = value; }
            }

            public string ZONE_LAYER_5_A {
                get { return ((string)(this[this.tableMODE_AFFICHAGE.ZONE_LAYER_5_AColumn])); }
                set { this[this.tableMODE_AFFICHAGE.ZONE_LAYER_5_AColumn] = value; }
            }

            public string ZONE_LAYER_5_B {
                get { return ((string)(this[this.tableMODE_AFFICHAGE.ZONE_LAYER_5_BColumn])); }
                set { this[this.tableMODE_AFFICHAGE.ZONE_LAYER_5_BColumn] = value; }
            }

            public string ZONE_LAYER_5_C {
                get { return ((string)(this[this.tableMODE_AFFICHAGE.ZONE_LAYER_5_CColumn])); }
                set { this[this.tableMODE_AFFICHAGE.ZONE_LAYER_5_CColumn] = value; }
            }

            public bool FLAG_IMPOSE_COULEUR_LAYER_1 {
                get { return ((bool)(this[this.tableMODE_AFFICHAGE.FLAG_IMPOSE_COULEUR_LAYER_1Column])); }
                set { this[this.tableMODE_AFFICHAGE.FLAG_IMPOSE_COULEUR_LAYER_1Column] = value; }
            }

            public bool FLAG_IMPOSE_COULEUR_LAYER_3 {
                get { return ((bool)(this[this.tableMODE_AFFICHAGE.FLAG_IMPOSE_COULEUR_LAYER_3Column])); }
                set { this[this.tableMODE_AFFICHAGE.FLAG_IMPOSE_COULEUR_LAYER_3Column] = value; }
            }

            public bool FLAG_IMPOSE_COULEUR_LAYER_2 {
                get { return ((bool)(this[this.tableMODE_AFFICHAGE.FLAG_IMPOSE_COULEUR_LAYER_2Column])); }
                set { this[this.tableMODE_AFFICHAGE.FLAG_IMPOSE_COULEUR_LAYER_2Column] = value; }
            }

            public bool FLAG_IMPOSE_COULEUR_LAYER_4 {
                get { return ((bool)(this[this.tableMODE_AFFICHAGE.FLAG_IMPOSE_COULEUR_LAYER_4Column])); }
                set { this[this.tableMODE_AFFICHAGE.FLAG_IMPOSE_COULEUR_LAYER_4Column] = value; }
            }

            public bool FLAG_IMPOSE_COULEUR_LAYER_5 {
                get { return ((bool)(this[this.tableMODE_AFFICHAGE.FLAG_IMPOSE_COULEUR_LAYER_5Column])); }
                set { this[this.tableMODE_AFFICHAGE.FLAG_IMPOSE_COULEUR_LAYER_5Column] = value; }
            }

            public string ZONE_COULEUR_LAYER_1 {
                get { return ((string)(this[this.tableMODE_AFFICHAGE.ZONE_COULEUR_LAYER_1Column])); }
                set { this[this.tableMODE_AFFICHAGE.ZONE_COULEUR_LAYER_1Column] = value; }
            }

            public string ZONE_COULEUR_LAYER_2 {
                get { return ((string)(this[this.tableMODE_AFFICHAGE.ZONE_COULEUR_LAYER_2Column])); }
                set { this[this.tableMODE_AFFICHAGE.ZONE_COULEUR_LAYER_2Column] = value; }
            }

            public string ZONE_COULEUR_LAYER_3 {
                get { return ((string)(this[this.tableMODE_AFFICHAGE.ZONE_COULEUR_LAYER_3Column])); }
                set { this[this.tableMODE_AFFICHAGE.ZONE_COULEUR_LAYER_3Column] = value; }
            }

            public string ZONE_COULEUR_LAYER_4 {
                get { return ((string)(this[this.tableMODE_AFFICHAGE.ZONE_COULEUR_LAYER_4Column])); }
                set { this[this.tableMODE_AFFICHAGE.ZONE_COULEUR_LAYER_4Column] = value; }
            }

            public string ZONE_COULEUR_LAYER_5 {
                get { return ((string)(this[this.tableMODE_AFFICHAGE.ZONE_COULEUR_LAYER_5Column])); }
                set { this[this.tableMODE_AFFICHAGE.ZONE_COULEUR_LAYER_5Column] = value; }
            }

            public bool FLAG_ACTIVE_FILTRE_TEMPOREL_AVANT {
                get { return ((bool)(this[this.tableMODE_AFFICHAGE.FLAG_ACTIVE_FILTRE_TEMPOREL_AVANTColumn])); }
                set { this[this.tableMODE_AFFICHAGE.FLAG_ACTIVE_FILTRE_TEMPOREL_AVANTColumn] = value; }
            }

            public global::System.DateTime DATE_FILTRE_TEMPOREL_AVANT {
                get {
                    try { return ((global::System.DateTime)(this[this.tableMODE_AFFICHAGE.DATE_FILTRE_TEMPOREL_AVANTColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DATE_FILTRE_TEMPOREL_AVANT\' in table \'MODE_AFFICHAGE\' is DBNull.", e); }
                }
                set { this[this.tableMODE_AFFICHAGE.DATE_FILTRE_TEMPOREL_AVANTColumn] = value; }
            }

            public short NB_PERIODE_AVANT {
                get { return ((short)(this[this.tableMODE_AFFICHAGE.NB_PERIODE_AVANTColumn])); }
                set { this[this.tableMODE_AFFICHAGE.NB_PERIODE_AVANTColumn] = value; }
            }

            public short TYPE_PERIODE_AVANT {
                get { return ((short)(this[this.tableMODE_AFFICHAGE.TYPE_PERIODE_AVANTColumn])); }
                set { this[this.tableMODE_AFFICHAGE.TYPE_PERIODE_AVANTColumn] = value; }
            }

            public bool FLAG_ACTIVE_FILTRE_TEMPOREL_APRES {
                get { return ((bool)(this[this.tableMODE_AFFICHAGE.FLAG_ACTIVE_FILTRE_TEMPOREL_APRESColumn])); }
                set { this[this.tableMODE_AFFICHAGE.FLAG_ACTIVE_FILTRE_TEMPOREL_APRESColumn] = value; }
            }

            public global::System.DateTime DATE_FILTRE_TEMPOREL_APRES {
                get {
                    try { return ((global::System.DateTime)(this[this.tableMODE_AFFICHAGE.DATE_FILTRE_TEMPOREL_APRESColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DATE_FILTRE_TEMPOREL_APRES\' in table \'MODE_AFFICHAGE\' is DBNull.", e); }
                }
                set { this[this.tableMODE_AFFICHAGE.DATE_FILTRE_TEMPOREL_APRESColumn] = value; }
            }

            public short NB_PERIODE_APRES {
                get { return ((short)(this[this.tableMODE_AFFICHAGE.NB_PERIODE_APRESColumn])); }
                set { this[this.tableMODE_AFFICHAGE.NB_PERIODE_APRESColumn] = value; }
            }

            public short TYPE_PERIODE_APRES {
                get { return ((short)(this[this.tableMODE_AFFICHAGE.TYPE_PERIODE_APRESColumn])); }
                set { this[this.tableMODE_AFFICHAGE.TYPE_PERIODE_APRESColumn] = value; }
            }

            public bool FLAG_ACTIVE_EXCLUSION_A_PLANIFIER {
                get { return ((bool)(this[this.tableMODE_AFFICHAGE.FLAG_ACTIVE_EXCLUSION_A_PLANIFIERColumn])); }
                set { this[this.tableMODE_AFFICHAGE.FLAG_ACTIVE_EXCLUSION_A_PLANIFIERColumn] = value; }
            }

            public bool FLAG_ACTIVE_COLORATION_LIEN {
                get { return ((bool)(this[this.tableMODE_AFFICHAGE.FLAG_ACTIVE_COLORATION_LIENColumn])); }
                set { this[this.tableMODE_AFFICHAGE.FLAG_ACTIVE_COLORATION_LIENColumn] = value; }
            }

            public bool FLAG_AFFICHE_A_PLANIFIER {
                get { return ((bool)(this[this.tableMODE_AFFICHAGE.FLAG_AFFICHE_A_PLANIFIERColumn])); }
                set { this[this.tableMODE_AFFICHAGE.FLAG_AFFICHE_A_PLANIFIERColumn] = value; }
            }

            public short ZOOM_AFFICHAGE {
                get { return ((short)(this[this.tableMODE_AFFICHAGE.ZOOM_AFFICHAGEColumn])); }
                set { this[this.tableMODE_AFFICHAGE.ZOOM_AFFICHAGEColumn] = value; }
            }

            public short NUM_LIGNE_PRINCIPALE {
                get { return ((short)(this[this.tableMODE_AFFICHAGE.NUM_LIGNE_PRINCIPALEColumn])); }
                set { this[this.tableMODE_AFFICHAGE.NUM_LIGNE_PRINCIPALEColumn] = value; }
            }

            public bool FLAG_AFFICHE_LAYER_REGLAGE {
                get { return ((bool)(this[this.tableMODE_AFFICHAGE.FLAG_AFFICHE_LAYER_REGLAGEColumn])); }
                set { this[this.tableMODE_AFFICHAGE.FLAG_AFFICHE_LAYER_REGLAGEColumn] = value; }
            }

            public bool FLAG_AFFICHE_TICKET_DETAIL_TACHE {
                get { return ((bool)(this[this.tableMODE_AFFICHAGE.FLAG_AFFICHE_TICKET_DETAIL_TACHEColumn])); }
                set { this[this.tableMODE_AFFICHAGE.FLAG_AFFICHE_TICKET_DETAIL_TACHEColumn] = value; }
            }

            public bool FLAG_COULEUR_TICKET_DETAIL_TACHE {
                get { return ((bool)(this[this.tableMODE_AFFICHAGE.FLAG_COULEUR_TICKET_DETAIL_TACHEColumn])); }
                set { this[this.tableMODE_AFFICHAGE.FLAG_COULEUR_TICKET_DETAIL_TACHEColumn] = value; }
            }

            public string ZONE_COULEUR_FOND_TICKET_DETAIL_TACHE {
                get { return ((string)(this[this.tableMODE_AFFICHAGE.ZONE_COULEUR_FOND_TICKET_DETAIL_TACHEColumn])); }
                set { this[this.tableMODE_AFFICHAGE.ZONE_COULEUR_FOND_TICKET_DETAIL_TACHEColumn] = value; }
            }

            public bool FLAG_LIGNE_1_IDENTIQUE {
                get { return ((bool)(this[this.tableMODE_AFFICHAGE.FLAG_LIGNE_1_IDENTIQUEColumn])); }
                set { this[this.tableMODE_AFFICHAGE.FLAG_LIGNE_1_IDENTIQUEColumn] = value; }
            }

            public string ZONE_LIBELLE_1_TICKET_DETAIL_TACHE {
                get { return ((string)(this[this.tableMODE_AFFICHAGE.ZONE_LIBELLE_1_TICKET_DETAIL_TACHEColumn])); }
                set { this[this.tableMODE_AFFICHAGE.ZONE_LIBELLE_1_TICKET_DETAIL_TACHEColumn] = value; }
            }

            public bool FLAG_IMPOSE_COULEUR_1_DETAIL_TACHE {
                get { return ((bool)(this[this.tableMODE_AFFICHAGE.FLAG_IMPOSE_COULEUR_1_DETAIL_TACHEColumn])); }
                set { this[this.tableMODE_AFFICHAGE.FLAG_IMPOSE_COULEUR_1_DETAIL_TACHEColumn] = value; }
            }

            public string ZONE_COULEUR_1_TICKET_DETAIL_TACHE {
                get { return ((string)(this[this.tableMODE_AFFICHAGE.ZONE_COULEUR_1_TICKET_DETAIL_TACHEColumn])); }
                set { this[this.tableMODE_AFFICHAGE.ZONE_COULEUR_1_TICKET_DETAIL_TACHEColumn] = value; }
            }

            public bool FLAG_LIGNE_2_IDENTIQUE {
                get { return ((bool)(this[this.tableMODE_AFFICHAGE.FLAG_LIGNE_2_IDENTIQUEColumn])); }
                set { this[this.tableMODE_AFFICHAGE.FLAG_LIGNE_2_IDENTIQUEColumn] = value; }
            }

            public string ZONE_LIBELLE_2_TICKET_DETAIL_TACHE {
                get { return ((string)(this[this.tableMODE_AFFICHAGE.ZONE_LIBELLE_2_TICKET_DETAIL_TACHEColumn])); }
                set { this[this.tableMODE_AFFICHAGE.ZONE_LIBELLE_2_TICKET_DETAIL_TACHEColumn] = value; }
            }

            public bool FLAG_IMPOSE_COULEUR_2_DETAIL_TACHE {
                get { return ((bool)(this[this.tableMODE_AFFICHAGE.FLAG_IMPOSE_COULEUR_2_DETAIL_TACHEColumn])); }
                set { this[this.tableMODE_AFFICHAGE.FLAG_IMPOSE_COULEUR_2_DETAIL_TACHEColumn] = value; }
            }

            public string ZONE_COULEUR_2_TICKET_DETAIL_TACHE {
                get { return ((string)(this[this.tableMODE_AFFICHAGE.ZONE_COULEUR_2_TICKET_DETAIL_TACHEColumn])); }
                set { this[this.tableMODE_AFFICHAGE.ZONE_COULEUR_2_TICKET_DETAIL_TACHEColumn] = value; }
            }

            public bool FLAG_LIGNE_3_IDENTIQUE {
                get { return ((bool)(this[this.tableMODE_AFFICHAGE.FLAG_LIGNE_3_IDENTIQUEColumn])); }
                set { this[this.tableMODE_AFFICHAGE.FLAG_LIGNE_3_IDENTIQUEColumn] = value; }
            }

            public string ZONE_LIBELLE_3_TICKET_DETAIL_TACHE {
                get { return ((string)(this[this.tableMODE_AFFICHAGE.ZONE_LIBELLE_3_TICKET_DETAIL_TACHEColumn])); }
                set { this[this.tableMODE_AFFICHAGE.ZONE_LIBELLE_3_TICKET_DETAIL_TACHEColumn] = value; }
            }

            public bool FLAG_IMPOSE_COULEUR_3_DETAIL_TACHE {
                get { return ((bool)(this[this.tableMODE_AFFICHAGE.FLAG_IMPOSE_COULEUR_3_DETAIL_TACHEColumn])); }
                set { this[this.tableMODE_AFFICHAGE.FLAG_IMPOSE_COULEUR_3_DETAIL_TACHEColumn] = value; }
            }

            public string ZONE_COULEUR_3_TICKET_DETAIL_TACHE {
                get { return ((string)(this[this.tableMODE_AFFICHAGE.ZONE_COULEUR_3_TICKET_DETAIL_TACHEColumn])); }
                set { this[this.tableMODE_AFFICHAGE.ZONE_COULEUR_3_TICKET_DETAIL_TACHEColumn] = value; }
            }

            public bool FLAG_LIGNE_4_IDENTIQUE {
                get { return ((bool)(this[this.tableMODE_AFFICHAGE.FLAG_LIGNE_4_IDENTIQUEColumn])); }
                set { this[this.tableMODE_AFFICHAGE.FLAG_LIGNE_4_IDENTIQUEColumn] = value; }
            }

            public string ZONE_LIBELLE_4_TICKET_DETAIL_TACHE {
                get { return ((string)(this[this.tableMODE_AFFICHAGE.ZONE_LIBELLE_4_TICKET_DETAIL_TACHEColumn])); }
                set { this[this.tableMODE_AFFICHAGE.ZONE_LIBELLE_4_TICKET_DETAIL_TACHEColumn] = value; }
            }

            public bool FLAG_IMPOSE_COULEUR_4_DETAIL_TACHE {
                get { return ((bool)(this[this.tableMODE_AFFICHAGE.FLAG_IMPOSE_COULEUR_4_DETAIL_TACHEColumn])); }
                set { this[this.tableMODE_AFFICHAGE.FLAG_IMPOSE_COULEUR_4_DETAIL_TACHEColumn] = value; }
            }

            public string ZONE_COULEUR_4_TICKET_DETAIL_TACHE {
                get { return ((string)(this[this.tableMODE_AFFICHAGE.ZONE_COULEUR_4_TICKET_DETAIL_TACHEColumn])); }
                set { this[this.tableMODE_AFFICHAGE.ZONE_COULEUR_4_TICKET_DETAIL_TACHEColumn] = value; }
            }

            public bool FLAG_LIGNE_5_IDENTIQUE {
                get { return ((bool)(this[this.tableMODE_AFFICHAGE.FLAG_LIGNE_5_IDENTIQUEColumn])); }
                set { this[this.tableMODE_AFFICHAGE.FLAG_LIGNE_5_IDENTIQUEColumn] = value; }
            }

            public string ZONE_LIBELLE_5_TICKET_DETAIL_TACHE {
                get { return ((string)(this[this.tableMODE_AFFICHAGE.ZONE_LIBELLE_5_TICKET_DETAIL_TACHEColumn])); }
                set { this[this.tableMODE_AFFICHAGE.ZONE_LIBELLE_5_TICKET_DETAIL_TACHEColumn] = value; }
            }

            public bool FLAG_IMPOSE_COULEUR_5_DETAIL_TACHE {
                get { return ((bool)(this[this.tableMODE_AFFICHAGE.FLAG_IMPOSE_COULEUR_5_DETAIL_TACHEColumn])); }
                set { this[this.tableMODE_AFFICHAGE.FLAG_IMPOSE_COULEUR_5_DETAIL_TACHEColumn] = value; }
            }

            public string ZONE_COULEUR_5_TICKET_DETAIL_TACHE {
                get { return ((string)(this[this.tableMODE_AFFICHAGE.ZONE_COULEUR_5_TICKET_DETAIL_TACHEColumn])); }
                set { this[this.tableMODE_AFFICHAGE.ZONE_COULEUR_5_TICKET_DETAIL_TACHEColumn] = value; }
            }

            public bool FLAG_NAVIGATION_COULEUR_DIFFERENTE {
                get {
                    try { return ((bool)(this[this.tableMODE_AFFICHAGE.FLAG_NAVIGATION_COULEUR_DIFFERENTEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_NAVIGATION_COULEUR_DIFFERENTE\' in table \'MODE_AFFICHAGE\' is DBNull.", e); }
                }
                set { this[this.tableMODE_AFFICHAGE.FLAG_NAVIGATION_COULEUR_DIFFERENTEColumn] = value; }
            }

            public string ZONE_COULEUR_NAVIGATION {
                get {
                    try { return ((string)(this[this.tableMODE_AFFICHAGE.ZONE_COULEUR_NAVIGATIONColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'ZONE_COULEUR_NAVIGATION\' in table \'MODE_AFFICHAGE\' is DBNull.", e); }
                }
                set { this[this.tableMODE_AFFICHAGE.ZONE_COULEUR_NAVIGATIONColumn] = value; }
            }

            public bool FLAG_NAVIGATION_TEXTE_DIFFERENT {
                get {
                    try { return ((bool)(this[this.tableMODE_AFFICHAGE.FLAG_NAVIGATION_TEXTE_DIFFERENTColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_NAVIGATION_TEXTE_DIFFERENT\' in table \'MODE_AFFICHAGE\' is DBNull.", e); }
                }
                set { this[this.tableMODE_AFFICHAGE.FLAG_NAVIGATION_TEXTE_DIFFERENTColumn] = value; }
            }

            public string ZONE_TEXTE_NAVIGATION {
                get {
                    try { return ((string)(this[this.tableMODE_AFFICHAGE.ZONE_TEXTE_NAVIGATIONColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'ZONE_TEXTE_NAVIGATION\' in table \'MODE_AFFICHAGE\' is DBNull.", e); }
                }
                set { this[this.tableMODE_AFFICHAGE.ZONE_TEXTE_NAVIGATIONColumn] = value; }
            }

            public bool IsDATE_FILTRE_TEMPOREL_AVANTNull() { return this.IsNull(this.tableMODE_AFFICHAGE.DATE_FILTRE_TEMPOREL_AVANTColumn); }
            public void SetDATE_FILTRE_TEMPOREL_AVANTNull() { this[this.tableMODE_AFFICHAGE.DATE_FILTRE_TEMPOREL_AVANTColumn] = global::System.Convert.DBNull; }

            public bool IsDATE_FILTRE_TEMPOREL_APRESNull() { return this.IsNull(this.tableMODE_AFFICHAGE.DATE_FILTRE_TEMPOREL_APRESColumn); }
            public void SetDATE_FILTRE_TEMPOREL_APRESNull() { this[this.tableMODE_AFFICHAGE.DATE_FILTRE_TEMPOREL_APRESColumn] = global::System.Convert.DBNull; }
        }

    }

    /// <summary>
    ///The same data set under its other name (both names are used by the code).
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    public class dsModeAffichage : dsModeAffichage0 {
        public dsModeAffichage() {
        }
    }
}
