using System;
using System.Data;
using ObvaLio.AppLayer;

namespace ObvaLio.DataLayer
{
    /// <summary>
    /// Script of a planning base: where the application keeps its data (Repertoire_App,
    /// Nom_Application), the records every planning holds (Charge_Commandes) and the conversions of
    /// the calendars of version 2.0.0 (day types with five ranges become day types with a shift and
    /// its breaks).
    /// </summary>
    public class claDataScriptDP
    {
        private claBag _oBag;
        private string _LastError = string.Empty;

        public claDataScriptDP(claBag p_oBag)
        {
            _oBag = p_oBag;
        }

        public string Repertoire_App { get; set; } = string.Empty;

        public string Nom_Application { get; set; } = string.Empty;

        public string LastError
        {
            get { return _LastError; }
        }

        /// <summary>Adds the base records of the calendars that the planning lacks.</summary>
        public void Charge_Commandes(ClaAppPlanning p_oPlanning)
        {
            p_oPlanning.Creation_Enregistrement_base_calendriers();
        }

        /// <summary>
        /// Each day type of JOUR_TYPE_OLD missing from JOUR_TYPE becomes a day type with one day
        /// shift, from the start of its first active range to the end of its last one; the gaps
        /// between the active ranges (at most four) become the breaks of the shift.
        /// </summary>
        public static void Converti_Jour_Type_V2_0_0(dsCalendrier p_dsCalendrier)
        {
            foreach (dsCalendrier.JOUR_TYPE_OLDRow oOld in p_dsCalendrier.JOUR_TYPE_OLD.Rows)
            {
                if (oOld.RowState == DataRowState.Deleted || p_dsCalendrier.JOUR_TYPE.FindByCOD_JOUR_TYPE(oOld.COD_JOUR_TYPE) != null)
                    continue;

                dsCalendrier.JOUR_TYPERow oJour = p_dsCalendrier.JOUR_TYPE.InitNewRow(oOld.COD_JOUR_TYPE);
                oJour.LIB_JOUR_TYPE = oOld.LIB_JOUR_TYPE;
                oJour.CATEGORIE_JOUR_TYPE = oOld.CATEGORIE_JOUR_TYPE;
                oJour.FLAG_SUPPRIMABLE = oOld.FLAG_SUPPRIMABLE;

                dsCalendrier.DETAIL_JOUR_TYPERow oDetail = p_dsCalendrier.DETAIL_JOUR_TYPE.InitNewRow(oOld.COD_JOUR_TYPE, eFaction.Jour);
                int intPause = 0;
                uint uiFinPrecedente = 0;
                bool blnPremiere = true;
                for (int i = 1; i <= 5; i++)
                {
                    if (oOld["FLAG_PLAGE_" + i + "_ACTIVE"] is bool blnActive && blnActive)
                    {
                        uint uiDebut = f_Minutes(oOld["DP_PLAGE_" + i + "_DEBUT"]);
                        uint uiFin = f_Minutes(oOld["DP_PLAGE_" + i + "_FIN"]);
                        if (blnPremiere)
                        {
                            oDetail.HEURE_DEBUT_FACTION = uiDebut;
                            blnPremiere = false;
                        }
                        else if (uiDebut > uiFinPrecedente && intPause < 4)
                        {
                            intPause++;
                            oDetail["FLAG_PAUSE_" + intPause + "_ACTIVE"] = true;
                            oDetail["HEURE_DEBUT_PAUSE_" + intPause] = uiFinPrecedente;
                            oDetail["HEURE_FIN_PAUSE_" + intPause] = uiDebut;
                        }
                        oDetail.HEURE_FIN_FACTION = uiFin;
                        uiFinPrecedente = uiFin;
                    }
                }
                oJour.FLAG_FACTION_JOUR_ACTIVE = !blnPremiere;
                p_dsCalendrier.JOUR_TYPE.AddJOUR_TYPERow(oJour);
                p_dsCalendrier.DETAIL_JOUR_TYPE.AddDETAIL_JOUR_TYPERow(oDetail);
            }
        }

        /// <summary>
        /// Numbers the day types (categories other than 0, in the order of their codes) and the
        /// standard week types (category 1), as ClaAppPlanning.Reorder_Enregistrement_Base does.
        /// </summary>
        public static void SetOrdre_V2_0_0(dsCalendrier p_dsCalendrier)
        {
            int intOrdre = 0;
            foreach (DataRow oRow in p_dsCalendrier.JOUR_TYPE.Select("CATEGORIE_JOUR_TYPE <> 0", "COD_JOUR_TYPE", DataViewRowState.CurrentRows))
                oRow["ORDRE"] = ++intOrdre;
            intOrdre = 0;
            foreach (DataRow oRow in p_dsCalendrier.SEMAINE_TYPE.Select("CATEGORIE_SEMAINE_TYPE = 1", "", DataViewRowState.CurrentRows))
                oRow["ORDRE"] = ++intOrdre;
        }

        /// <summary>Minutes of a time "hh:mm" (24:00 included); 0 when empty.</summary>
        private static uint f_Minutes(object p_Heure)
        {
            string[] tab = Convert.ToString(p_Heure).Trim().Split(':');
            int intHeures, intMinutes = 0;
            if (tab.Length == 0 || !int.TryParse(tab[0], out intHeures))
                return 0;
            if (tab.Length > 1)
                int.TryParse(tab[1], out intMinutes);
            return (uint)(intHeures * 60 + intMinutes);
        }
    }
}
