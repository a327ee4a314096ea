/*
 * Maps a request row linked to a Session and optionally to a Traitement, and offers typed and
 * display views over its raw numeric columns. Traiter, Type_Demande and Type_Etendue are stored as
 * longs, and the NotMapped properties convert them to bool or enum values and back. Date_Demande
 * treats DateTime.MinValue in Date as no date. Environment labels come from the application
 * singleton, and any failure there is swallowed.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.Data.Entity;

namespace WelvoMex.Entity
{    
    public class Demande
    {
        public Demande() { }

        [Key]
        public long ID_Demande { get; set; }

        [DefaultValue(0)]
        public long ID_Session { get; set; }

        [DefaultValue(0)]
        public long ID_Environnement { get; set; }

        [DefaultValue(1)]
        public long Type_Demande { get; set; }

        [DefaultValue(0)]
        public long Type_Etendue { get; set; }

        [DefaultValue(null)]
        public DateTime Date { get; set; }

        [Required]
        [DefaultValue("")]
        [StringLength(int.MaxValue)]
        public string Code { get; set; }

        [DefaultValue(0)]
        public long Traiter { get; set; }

        /// <summary>
        /// Nullable, so a request can exist without a linked treatment.
        /// </summary>
        [DefaultValue(0)]
        public long? ID_Traitement { get; set; }

        public virtual Session Session { get; set; }
        public virtual Traitement Traitement { get; set; }

        [NotMapped]
        public bool EstTraiter
        {
            // Only exactly 1 reads as processed, so a stored 2 reads as false. Setting writes only
            // 1 or 0.
            get { return Traiter == 1; }
            set { Traiter = value ? 1 : 0; }
        }
        [NotMapped]
        public eTypeDemande TypeDemande
        {
            get
            {
                // A stored code that matches none of the listed members reads as Aucune instead of
                // throwing.
                switch (Type_Demande)
                {
                    case (int)eTypeDemande.Aucune: return eTypeDemande.Aucune;
                    case (int)eTypeDemande.Regeneration: return eTypeDemande.Regeneration;
                    case (int)eTypeDemande.Suppression: return eTypeDemande.Suppression;
                    default: return eTypeDemande.Aucune;
                }
            }
            set
            {
                Type_Demande = (long)value;
            }
        }
        [NotMapped]
        public eTypeEtendu TypeEtendue
        {
            get
            {
                // The same fallback applies: an unlisted code reads as Aucune.
                switch (Type_Etendue)
                {
                    case (int)eTypeEtendu.Aucune: return eTypeEtendu.Aucune;
                    case (int)eTypeEtendu.OF: return eTypeEtendu.OF;
                    case (int)eTypeEtendu.Tache: return eTypeEtendu.Tache;
                    default: return eTypeEtendu.Aucune;
                }
            }
            set
            {
                Type_Etendue = (long)value;
            }
        }

        [NotMapped]
        public string Libelle_Etendue
        {
            // Gives the enum member name, not a localized text.
            get { return TypeEtendue.ToString(); }
        }
        [NotMapped]
        public string Libelle_Demande
        {
            get { return TypeDemande.ToString(); }
        }
        [NotMapped]
        public virtual string Libelle_Environnement
        {
            get
            {
                string strReturn = string.Empty;               

                // Any exception from the environment lookup or from the resource text is caught
                // and ignored, which leaves the empty string as the result.
                try
                {
                    var env = AppConnect.claAppConnect.Instance().getEnvironnement(ID_Environnement);
                    if (env != null)
                        strReturn = env.Libelle;
                    else
                        strReturn = AppConnect.claAppConnect.Instance().Bag.Local.GetText(AppConnect.Asy.IdRes, "Infos_Lib_Env_Inconnu", "Known_Environments_Infos_Lbl_Unk_Env");
                }
                catch (Exception)
                {
                }

                return strReturn;
            }
        }

        [NotMapped]
        public virtual string Libelle_Complet_Environnement
        {
            get
            {
                // For example, environment 3 labelled "Prod" gives "(3) Prod". The label part is
                // empty when the lookup failed.
                return string.Format("({0}) {1}", ID_Environnement, Libelle_Environnement);
            }
        }

        [NotMapped]
        public string Nom { get { return Session != null ? Session.Login : string.Empty; } }
        
        [NotMapped]
        public string Machine { get { return Session != null ? Session.Machine : string.Empty; } }

        [NotMapped]
        public DateTime? Date_Demande
        {
            get
            {
                // MinValue reads as null, and setting null writes MinValue, so the two forms
                // round-trip.
                if (Date == DateTime.MinValue)
                    return null;

                return Date;
            }
            set
            {
                if (value.HasValue)
                    Date = value.Value;
                else
                    Date = DateTime.MinValue;
            }
        }

        [NotMapped]
        public DateTime? Date_Traitement
        {
            get
            {
                // The treatment start date, or null when no treatment is linked or loaded.
                if (Traitement != null)
                    return Traitement.Debut_Traitement;

                return null;
            }
        }
    }
}
