/*
 * Maps a DREF row that belongs to one Traitement and derives display values from it. The
 * Modifications text is parsed once into a ModificationDREF held in w_DREF, and Action, ID_ERP and
 * Numero all read from that shared object. Libelle_Complet combines Numero with a label looked up
 * through the environment of the linked Traitement, using the application singleton.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.Data.Entity;

namespace WelvoMex.Entity
{
    [Table("DREF")]
    public class DREF
    {
        [Key]
        public long ID_DREF { get; set; }

        [Required]
        public long ID_Traitement { get; set; }

        [Required]
        public long NUM_DREF { get; set; }

        [Required]
        [DefaultValue("")]
        [StringLength(int.MaxValue)]
        public string COD_DREF { get; set; }

        [StringLength(int.MaxValue)]
        public string Etat_Avant { get; set; }

        [StringLength(int.MaxValue)]
        public string Etat_Apres { get; set; }

        [StringLength(int.MaxValue)]
        public string Modifications { get; set; }

        
        public virtual Traitement Traitement { get; set; }

        /// <summary>
        /// Parsed form of Modifications, built by whichever derived property is read first and
        /// reused afterwards. It is not rebuilt if Modifications is changed later on the same
        /// instance.
        /// </summary>
        private AppConnect.Classes.ModificationDREF w_DREF;
        
        [NotMapped]
        public DateTime? Date_Debut_Traitement
        {
            get
            {
                // Returns null when the navigation property is absent or not loaded, so callers
                // get no date rather than an exception.
                if(this.Traitement != null)
                    return this.Traitement.Debut_Traitement;
                return null;
            }
        }

        [NotMapped]
        public string Action
        {
            get
            {
                if(w_DREF == null)
                {
                    w_DREF = new AppConnect.Classes.ModificationDREF(Modifications);
                }
                return w_DREF.getAction();
            }
        }

        [NotMapped]
        public string ID_ERP
        {
            get
            {
                if (w_DREF == null)
                {
                    w_DREF = new AppConnect.Classes.ModificationDREF(Modifications);
                }
                // A missing key gives null instead of an empty string.
                var value =  w_DREF.getValeur(AppConnect.cAppConnectConst.MODIF_ID_EXT_DREF);
                if (value == null) return null;
                return value.ToString();
            }
        }

        [NotMapped]
        public long? Numero
        {
            get
            {
                if (w_DREF == null)
                {
                    w_DREF = new AppConnect.Classes.ModificationDREF(Modifications);
                }
                var value = w_DREF.getValeur(AppConnect.cAppConnectConst.MODIF_NUMERO_DREF);
                if (value == null) return null;
                // The suffix constant is removed before parsing; long.Parse throws if anything
                // non-numeric remains after that.
                return long.Parse(value.ToString().Replace(AppConnect.cAppConnectConst.MODIF_SUFFIXE_DREF,""));
            }
        }

        [NotMapped]
        public string Libelle_Complet
        {
            get
            {
                string strComplet = string.Empty;
                // Numero is computed before the Traitement check, so parsing happens even when no
                // label can be built.
                var num = this.Numero;
                if (this.Traitement != null)
                {
                    var env = AppConnect.claAppConnect.Instance().getEnvironnement(this.Traitement.ID_Environnement);
                    // Both an environment and a number are needed; otherwise the empty string is
                    // returned.
                    if (env != null && num != null)
                    {
                        // The number is cast to short for the lookup, so it must fit that range.
                        // For example, number 12 with label "Etape" becomes "(12) Etape" on the
                        // next line.
                        strComplet = env.PlanningLier.getLibelleDREF((short)num.Value);
                        strComplet = string.Format("({0}) {1}", num, strComplet);
                    }
                }

                return strComplet;
            }
        }
    }
}
