/*
 * Maps an OF and task code pair to a Traitement. The unique composite index IX_Unique_Cod covers
 * COD_OF, COD_TACHE and ID_Traitement in that order, so the same pair may repeat only under
 * different treatments.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.Data.Entity;

namespace WelvoMex.Entity
{    
    public class OF_Tache
    {
        [Key]
        public long ID_OFTache { get; set; }

        [Index("IX_Unique_Cod", 1, IsUnique = true)]
        [Required]
        [DefaultValue("")]
        [StringLength(255)]
        public string COD_OF { get; set; }

        [Index("IX_Unique_Cod", 2, IsUnique = true)]
        [Required]
        [DefaultValue("")]
        [StringLength(255)]
        public string COD_TACHE { get; set; }

        [Index("IX_Unique_Cod", 3, IsUnique = true)]
        [Required]
        public long ID_Traitement { get; set; }
        public virtual Traitement Traitement { get; set; }

        [NotMapped]
        public long ID_Environnement
        {
            get
            {
                if (Traitement != null)
                    return Traitement.ID_Environnement;
                // Returns -1 when the Traitement navigation is absent or not loaded.
                return -1;
            }
        }
    }

}
