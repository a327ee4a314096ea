/*
 * Maps a row of the Calendrier table, tied to one Traitement, that records a machine, a type, a
 * reference date and before, after and modification text. Two unmapped properties add derived
 * values. One is the start of the linked Traitement, or null when none is loaded. The other is an
 * action text parsed from Modifications through a cached ModificationCAL.
 */
using AppConnect.Classes;
using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.Xml.Serialization;

namespace WelvoMex.Entity
{
    [Table("Calendrier")]
    public class Calendrier
    {
        [Key]
        public long ID_Calendrier { get; set; }
        [Required]
        [StringLength(255)]
        public String ID_Machine { get; set; }
        [Required]
        public long ID_Traitement { get; set; }
        [Required]
        [StringLength(255)]
        [DefaultValue("")]
        public String ID_Type { get; set; }
        [Required]
        public DateTime Date_Reference { get; set; }
        [StringLength(255)]
        public String Code { get; set; }
        [StringLength(Int32.MaxValue)]
        public String Etat_Avant { get; set; }
        [StringLength(Int32.MaxValue)]
        public String Etat_Apres { get; set; }
        [StringLength(Int32.MaxValue)]
        public String Modifications { get; set; }

        /// <summary>
        /// Holds the parsed Modifications text. It is built on the first read of Action and then
        /// reused, so a later assignment to Modifications does not change what Action returns on
        /// the same instance.
        /// </summary>
        private ModificationCAL w_CAL = null;

        [NotMapped]
        public Nullable<DateTime> Date_Debut_Traitement
        {
            get
            {
                if (this.Traitement != null)
                {
                    return this.Traitement.Debut_Traitement;
                }

                return null;
            }
        }

        [NotMapped]
        public String Action
        {
            get
            {
                if(this.w_CAL == null)
                {
                    this.w_CAL = new ModificationCAL(this.Modifications);
                }

                return this.w_CAL.getAction();
            }
        }

        public virtual Traitement Traitement { get; set; }
    }
}
