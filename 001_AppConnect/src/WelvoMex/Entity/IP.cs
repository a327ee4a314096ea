/*
 * Maps an IP row that belongs to one Traitement and derives display values from its Modifications
 * text. The text is parsed once into a ModificationIP held in w_IP, and Action, Numero and ID_ERP
 * all share that object. Libelle_Complet is rebuilt on every read from Numero and a label looked
 * up through the environment of the linked Traitement.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.Data.Entity;

namespace WelvoMex.Entity
{
    [Table("IP")]
    public class IP
    {
        [Key]
        public long ID_IP { get; set; }

        [Required]
        public long ID_Traitement { get; set; }

        [Required]
        [DefaultValue("")]
        [StringLength(int.MaxValue)]
        public string COD_Tache { get; set; }

        [Required]
        public long Num_IP { get; set; }

        [StringLength(int.MaxValue)]
        public string Etat_Avant { get; set; }

        [StringLength(int.MaxValue)]
        public string Etat_Apres { get; set; }

        [StringLength(int.MaxValue)]
        public string Modifications { get; set; }

        
        public virtual Traitement Traitement { get; set; }

        /// <summary>
        /// Created by the first derived property that is read and kept for the life of the
        /// instance. Later edits to Modifications are not seen.
        /// </summary>
        private AppConnect.Classes.ModificationIP w_IP;
        
        [NotMapped]
        public DateTime? Date_Debut_Traitement
        {
            get
            {
                // Null when no treatment is linked or loaded.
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
                if(w_IP == null)
                {
                    w_IP = new AppConnect.Classes.ModificationIP(Modifications);
                }
                return w_IP.getAction();
            }
        }

        [NotMapped]
        public long? Numero
        {
            get
            {
                if (w_IP == null)
                {
                    w_IP = new AppConnect.Classes.ModificationIP(Modifications);
                }
                var value = w_IP.getValeur(AppConnect.cAppConnectConst.MODIF_NUMERO_IP);
                if (value == null) return null;
                // The suffix constant is removed before parsing; long.Parse throws if the
                // remaining text is not numeric.
                return long.Parse(value.ToString().Replace(AppConnect.cAppConnectConst.MODIF_SUFFIXE_IP, ""));
            }
        }

        [NotMapped]
        public string ID_ERP
        {
            get
            {
                if (w_IP == null)
                {
                    w_IP = new AppConnect.Classes.ModificationIP(Modifications);
                }
                var value = w_IP.getValeur(AppConnect.cAppConnectConst.MODIF_ID_EXT_IP);
                // A missing key gives null, not an empty string.
                if (value == null) return null;
                return value.ToString();
            }
        }

        /// <summary>
        /// Nothing is cached here: each read repeats the parse check and the environment lookup.
        /// </summary>
        public string Libelle_Complet
        {
            get
            {
                string strComplet = string.Empty;
                var num = this.Numero;
                if (this.Traitement != null)
                {
                    var env = AppConnect.claAppConnect.Instance().getEnvironnement(this.Traitement.ID_Environnement);
                    // Both an environment and a number are needed; otherwise the result is the
                    // empty string.
                    if (env != null && num != null)
                    {
                        // The number is cast to short, so it must fit that range. For example,
                        // number 7 with label "Poste" gives "(7) Poste".
                        strComplet = env.PlanningLier.getLibelleIP((short)num.Value);
                        strComplet = string.Format("({0}) {1}", num, strComplet);
                    }
                }

                return strComplet;
            }
        }
    }
}
