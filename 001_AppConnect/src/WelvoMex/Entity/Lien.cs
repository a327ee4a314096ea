/*
 * Maps a link row between a source task code and a destination task code within one Traitement.
 * Unlike the other change entities, each derived property builds a fresh ModificationLien from
 * Modifications on every read. The values therefore always follow the current text, at the cost of
 * parsing it again each time. Numero and Duree_Lien unbox the parsed value directly, while
 * ID_Source and ID_Destination convert it to a string.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.Data.Entity;

namespace WelvoMex.Entity
{
    [Table("Lien")]
    public class Lien
    {
        [Key]
        public long ID_Lien { get; set; }

        [Required]
        public long ID_Traitement { get; set; }

        [Required]
        [DefaultValue("")]
        [StringLength(int.MaxValue)]
        public string COD_Tache_Source { get; set; }

        [Required]
        [DefaultValue("")]
        [StringLength(int.MaxValue)]
        public string COD_Tache_Destination { get; set; }

        /// <summary>
        /// Stored as a raw number. No enum view over it appears here.
        /// </summary>
        [DefaultValue(0)]
        public long Type_Lien { get; set; }

        /// <summary>
        /// Required non-nullable column, separate from Duree_Lien, which is read from the
        /// Modifications text.
        /// </summary>
        public long Duree { get; set; }

        [StringLength(int.MaxValue)]
        public string Etat_Avant { get; set; }

        [StringLength(int.MaxValue)]
        public string Etat_Apres { get; set; }

        [StringLength(int.MaxValue)]
        public string Modifications { get; set; }
        
        public virtual Traitement Traitement { get; set; }

        [NotMapped]
        public DateTime? Date_Debut_Traitement
        {
            get
            {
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
                // Parsed on each read, with no cached instance.
                AppConnect.Classes.ModificationLien modi = new AppConnect.Classes.ModificationLien(this.Modifications);
                return modi.getAction();
            }
        }

        [NotMapped]
        public long? Numero
        {
            get
            {
                AppConnect.Classes.ModificationLien modi = new AppConnect.Classes.ModificationLien(this.Modifications);
                var value = modi.getValeur(AppConnect.cAppConnectConst.MODIF_NUMERO_LIEN);
                // Both null and an empty string give null.
                if (value == null) return null;
                if (string.IsNullOrEmpty(value.ToString())) return null;
                // This is an unboxing cast, so getValeur must return a boxed long. A boxed int or
                // a string throws InvalidCastException.
                return (long)value;
            }
        }

        [NotMapped]
        public string ID_Source
        {
            get
            {
                AppConnect.Classes.ModificationLien modi = new AppConnect.Classes.ModificationLien(this.Modifications);
                var value = modi.getValeur(AppConnect.cAppConnectConst.MODIF_ID_EXT_SOURCE);
                if (value == null) return null;
                // A missing key gives null.
                return value.ToString();
            }
        }

        [NotMapped]
        public string ID_Destination
        {
            get
            {
                AppConnect.Classes.ModificationLien modi = new AppConnect.Classes.ModificationLien(this.Modifications);
                var value = modi.getValeur(AppConnect.cAppConnectConst.MODIF_ID_EXT_DEST);
                if (value == null) return null;
                // A missing key gives null.
                return value.ToString();
            }
        }

        [NotMapped]
        public int? Duree_Lien
        {
            get
            {
                AppConnect.Classes.ModificationLien modi = new AppConnect.Classes.ModificationLien(this.Modifications);
                var value = modi.getValeur(AppConnect.cAppConnectConst.MODIF_DUREE_LIEN);
                // Null or an empty string give null.
                if (value == null) return null;
                if (string.IsNullOrEmpty(value.ToString())) return null;
                // Unboxing to int requires a boxed int exactly. A boxed long throws
                // InvalidCastException.
                return (int)value;
            }
        }
    }
}
