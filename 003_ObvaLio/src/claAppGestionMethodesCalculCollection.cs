using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using ObvaLio.AppLayer;

namespace ObvaLio
{
    /// <summary>
    /// The calculation methods (programmable formulas) of one planning, one
    /// claAppGestionMethodeCalcul per METHODES_CALCUL row, and the list of those that are
    /// assigned somewhere (Liste_MethodesActives). A method's assignments say where it runs:
    /// "activity-resource" pairs for the expert setup and cadence methods, resource codes for
    /// the technical constraints and the needs.
    /// </summary>
    public class claAppGestionMethodesCalculCollection
    {
        private claBag _oBag;
        private ClaAppPlanning _oPlanning;
        private Dictionary<int, claAppGestionMethodeCalcul> _dicMethodes;
        private List<claAppGestionMethodeCalcul> _lstMethodesActives;

        public claAppGestionMethodesCalculCollection(claBag p_oBag, ClaAppPlanning p_oPlanning)
        {
            _oBag = p_oBag;
            _oPlanning = p_oPlanning;
            _dicMethodes = new Dictionary<int, claAppGestionMethodeCalcul>();
            _lstMethodesActives = new List<claAppGestionMethodeCalcul>();
        }

        public List<claAppGestionMethodeCalcul> Liste_Methodes => _dicMethodes.Values.ToList();

        /// <summary>The methods that have at least one assignment.</summary>
        public List<claAppGestionMethodeCalcul> Liste_MethodesActives => _lstMethodesActives;

        /// <summary>Loads one method per current row of METHODES_CALCUL.</summary>
        public bool Charger()
        {
            Decharger();
            foreach (dsMethodesCalcul.METHODES_CALCULRow row in _oPlanning.dsMethodesCalcul.METHODES_CALCUL.Select("", "", DataViewRowState.CurrentRows))
            {
                claAppGestionMethodeCalcul oMethode = new claAppGestionMethodeCalcul(_oBag, _oPlanning, this);
                if (oMethode.Charger(row.ID))
                    _dicMethodes[oMethode.Identifiant] = oMethode;
            }
            return true;
        }

        public bool Decharger()
        {
            foreach (claAppGestionMethodeCalcul oMethode in _dicMethodes.Values)
                oMethode.Decharger();
            _dicMethodes.Clear();
            _lstMethodesActives.Clear();
            return true;
        }

        /// <summary>Computes the assignments of every method once the planning is loaded.</summary>
        public void Initialise_Methodes()
        {
            foreach (claAppGestionMethodeCalcul oMethode in _dicMethodes.Values.ToList())
            {
                claAppGestionMethodeCalcul oRef = oMethode;
                Recalcul_AffectationMethode(ref oRef);
            }
        }

        /// <summary>Computes again the assignments of the methods of that type.</summary>
        public void ActualiseMethodes(eTypeMethodeCalcul p_Type)
        {
            foreach (claAppGestionMethodeCalcul oMethode in FindByType(p_Type))
            {
                claAppGestionMethodeCalcul oRef = oMethode;
                Recalcul_AffectationMethode(ref oRef);
            }
        }

        public claAppGestionMethodeCalcul FindByID(int p_Id)
        {
            claAppGestionMethodeCalcul oMethode;
            _dicMethodes.TryGetValue(p_Id, out oMethode);
            return oMethode;
        }

        public List<claAppGestionMethodeCalcul> FindByType(eTypeMethodeCalcul p_Type)
        {
            return _dicMethodes.Values.Where(m => m.EstCharger && m.Type == p_Type).ToList();
        }

        /// <summary>The active method of that type assigned to p_strAffectation; null if none.</summary>
        public claAppGestionMethodeCalcul FindByAffectationType(string p_strAffectation, eTypeMethodeCalcul p_Type)
        {
            return _lstMethodesActives.FirstOrDefault(m => m.EstCharger && m.Type == p_Type && m.Affectations.Contains(p_strAffectation));
        }

        /// <summary>
        /// Reads again, from the data, where the method is assigned; an inactive method is
        /// assigned nowhere.
        /// </summary>
        public void Recalcul_AffectationMethode(ref claAppGestionMethodeCalcul p_oMethode)
        {
            if (p_oMethode == null)
                return;
            foreach (string strAffectation in p_oMethode.Affectations.ToList())
                p_oMethode.RemoveAffectation(strAffectation);
            if (!p_oMethode.EstCharger || !p_oMethode.Actif)
                return;

            int intId = p_oMethode.Identifiant;
            switch (p_oMethode.Type)
            {
                case eTypeMethodeCalcul.CalculReglageExpert:
                    foreach (dsActiviteRessource0.ACTIVITE_RESSOURCERow row in _oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.Select("", "", DataViewRowState.CurrentRows))
                    {
                        if (row.FLAG_MODE_EXPERT_REGLAGE_ACTIF && row.ID_METHODE_CALCUL_EXPERT_REGLAGE == intId)
                            p_oMethode.AddAffectation(claAppGestionMethodeCalcul.getAffectationFromActiviteRessource(row.COD_ACTIVITE, row.COD_RESSOURCE));
                    }
                    break;
                case eTypeMethodeCalcul.CalculCadenceExpert:
                    foreach (dsActiviteRessource0.ACTIVITE_RESSOURCERow row in _oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.Select("", "", DataViewRowState.CurrentRows))
                    {
                        if (row.FLAG_MODE_EXPERT_CADENCE_ACTIF && row.ID_METHODE_CALCUL_EXPERT_CADENCE == intId)
                            p_oMethode.AddAffectation(claAppGestionMethodeCalcul.getAffectationFromActiviteRessource(row.COD_ACTIVITE, row.COD_RESSOURCE));
                    }
                    break;
                case eTypeMethodeCalcul.ContraintesTechniques:
                    foreach (dsRessource0.RESSOURCERow row in _oPlanning.dsRessource.RESSOURCE.Select("", "", DataViewRowState.CurrentRows))
                    {
                        if (row.FLAG_MODE_EXPERT_CONTRAINTE_ACTIF && row.ID_METHODE_CALCUL_EXPERT_CONTRAINTE == intId)
                            p_oMethode.AddAffectation(row.COD_RESSOURCE);
                    }
                    break;
                case eTypeMethodeCalcul.QuantiteBesoin:
                    foreach (claAppGestionRessourceBesoin oBesoin in _oPlanning.Collection_Ressources_Besoins.Values)
                    {
                        if (oBesoin != null && oBesoin.EstCharger && oBesoin.Formule_Active && oBesoin.Identifiant_Formule == intId)
                            p_oMethode.AddAffectation(oBesoin.Code_Ressource);
                    }
                    break;
            }
        }

        /// <summary>A method just saved: kept in the collection, its assignments read again.</summary>
        public void Actualise(ref claAppGestionMethodeCalcul p_oMethode)
        {
            if (p_oMethode == null || !p_oMethode.EstCharger)
                return;
            _dicMethodes[p_oMethode.Identifiant] = p_oMethode;
            Recalcul_AffectationMethode(ref p_oMethode);
        }

        /// <summary>Drops a method cancelled or deleted from the collection and the active list.</summary>
        public void Annuler_Enfant(claAppGestionMethodeCalcul p_oMethode)
        {
            foreach (int intId in _dicMethodes.Where(m => ReferenceEquals(m.Value, p_oMethode)).Select(m => m.Key).ToList())
                _dicMethodes.Remove(intId);
            _lstMethodesActives.Remove(p_oMethode);
        }

        /// <summary>True when no other method has that label (p_Code is the method's identifier).</summary>
        public bool Controle_Unicite(string p_Code, string p_Libelle)
        {
            return !_dicMethodes.Values.Any(m => m.EstCharger && m.Identifiant.ToString() != p_Code
                && string.Equals(m.Libelle, p_Libelle, StringComparison.CurrentCultureIgnoreCase));
        }

        /// <summary>True when no method has that internal name yet.</summary>
        public bool ValideNomMethode(string p_strNom)
        {
            return !_dicMethodes.Values.Any(m => m.EstCharger && m.NomMethode == p_strNom);
        }
    }
}
