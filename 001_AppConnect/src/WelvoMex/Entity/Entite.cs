/*
 * Maps an entity change row that belongs to one Traitement. The Modifications text is parsed once
 * into a ModificationEntite held in w_Entite and shared by Action, Numero and Code.
 * Libelle_Complet builds a numbered label through the environment of the Traitement and caches it
 * in _strLibelleEntite.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.Data.Entity;

namespace WelvoMex.Entity
{
    public class Entite
    {
        [Key]
        public long ID_Entite { get; set; }

        [Required]
        public long ID_Traitement { get; set; }

        [Required]
        public long Num_Entite { get; set; }

        [Required]
        [DefaultValue("")]
        [StringLength(int.MaxValue)]
        public string COD_Entite { get; set; }

        [StringLength(int.MaxValue)]
        public string Etat_Avant { get; set; }

        [StringLength(int.MaxValue)]
        public string Etat_Apres { get; set; }

        [StringLength(int.MaxValue)]
        public string Modifications { get; set; }


        public virtual Traitement Traitement { get; set; }

        /// <summary>
        /// Built on first use by any derived property and reused afterwards. It is not refreshed if
        /// Modifications changes.
        /// </summary>
        private AppConnect.Classes.ModificationEntite w_Entite;

        [NotMapped]
        private string _strLibelleEntite;

        [NotMapped]
        public DateTime? Date_Debut_Traitement
        {
            get
            {
                if (this.Traitement != null)
                    return this.Traitement.Debut_Traitement;
                return null;
            }
        }

        [NotMapped]
        public string Action
        {
            get
            {
                if(w_Entite == null)
                {
                    w_Entite = new AppConnect.Classes.ModificationEntite(Modifications);
                }
                return w_Entite.getAction();
            }
        }

        [NotMapped]
        public long? Numero
        {
            get
            {
                if(w_Entite == null)
                {
                    w_Entite = new AppConnect.Classes.ModificationEntite(Modifications);
                }
                var value =  w_Entite.getValeur(AppConnect.cAppConnectConst.MODIF_NUMERO_ENTITE);
                if (value == null) return null;
                // The suffix constant is stripped before long.Parse, which throws on any remaining
                // non-numeric text.
                return long.Parse(value.ToString().Replace(AppConnect.cAppConnectConst.MODIF_SUFFIXE_ENTITE,""));
            }
        }

        [NotMapped]
        public string Code
        {
            get
            {
                if (w_Entite == null)
                {
                    w_Entite = new AppConnect.Classes.ModificationEntite(Modifications);
                }
                var value = w_Entite.getValeur(AppConnect.cAppConnectConst.MODIF_ID_ENTITE);
                // A missing key gives null rather than an empty string.
                if (value == null) return null;
                return value.ToString();
            }
        }

        [NotMapped]
        public string Libelle_Complet
        {
            get
            {
                // A null or empty cache triggers a rebuild, so an earlier failed build is retried.
                if (string.IsNullOrEmpty(_strLibelleEntite))
                {
                    var env = AppConnect.claAppConnect.Instance().getEnvironnement(this.Traitement.ID_Environnement);
                    // Numero is read twice here. Each read goes through the already parsed
                    // w_Entite, so the text is not parsed again.
                    if (env != null && this.Numero != null)
                        _strLibelleEntite = string.Format("({0}) {1}", this.Numero, env.PlanningLier.getLibelleEntite((short)this.Numero.Value));
                }
                return _strLibelleEntite;
            }
        }
    }
}
