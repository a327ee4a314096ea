/*
 * Holds a stored session record: its type, start and end dates, machine, login and parameters,
 * marked with data-annotation mapping attributes. The NotMapped properties are worked out on read
 * from the Session_Environnement collection by counting, summing or testing each linked
 * environment. Their results depend on what that collection holds when they are read.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel;

namespace WelvoMex.Entity
{
    public class Session
    {
        public Session()
        {
            // Starts with an empty set so the counting properties return zero for a new session
            // rather than failing.
            Session_Environnement = new HashSet<Session_Environnement>();

        }
        [Key]
        public long ID_Session { get; set; }

        [Required]
        [DefaultValue(0)]
        public long Type_Session { get; set; }

        [Required]
        [DefaultValue(null)]
        public DateTime Date_Debut { get; set; }

        [DefaultValue(null)]
        public DateTime Date_Fin { get; set; }

        [Required]
        [DefaultValue("")]
        [StringLength(int.MaxValue)]
        public string Machine { get; set; }

        [Required]
        [DefaultValue("")]
        [StringLength(int.MaxValue)]
        public string Login { get; set; }

        [StringLength(int.MaxValue)]
        public string Parametres { get; set; }

        /// <summary>
        /// Unlike NbEnvironnements, this reads Count with no null check, so it throws if the
        /// collection was set to null.
        /// </summary>
        [NotMapped]
        public int Nb_Environnements_Modifies { get { return Session_Environnement.Count; } }

        [NotMapped]
        public DateTime Debut { get { return Date_Debut; } set { Date_Debut = value; } }

        [NotMapped]
        public DateTime Fin { get { return Date_Fin; } set { Date_Fin = value; } }
        /// <summary>
        /// Narrows the long column to int, so a stored value outside the int range comes back
        /// altered.
        /// </summary>
        [NotMapped]
        public int Type { get { return (int)Type_Session; } set { Type_Session = value; } }
        [NotMapped]
        public string Libelle_Type { get { return ((etypeSession)((int)Type_Session)).ToString(); } }

        [NotMapped]
        public int NbEnvironnements
        {
            get
            {
                int c = 0;
                if (Session_Environnement != null)
                {
                    c = Session_Environnement.Count;
                }
                return c;
            }
        }
        [NotMapped]
        public int NbActions
        {
            get
            {
                int c = 0;
                if (Session_Environnement != null)
                {
                    // Adds up each environment's NbActions: environments with 3 and 4 actions give
                    // 7, and an empty set gives 0.
                    c = Session_Environnement.Sum(x => x.NbActions);
                }
                return c;
            }
        }
        [NotMapped]
        public bool Contient_Actions
        {
            get
            {
                bool c = false;
                if (Session_Environnement != null)
                {
                    // True only if some action reports Contient_Modification, so a session whose
                    // actions change nothing returns false.
                    c = Session_Environnement.Any(x => x.Actions.Any(y => y.Contient_Modification));
                }
                return c;
            }
        }
        [NotMapped]
        public int NbTraitements
        {
            get
            {
                int c = 0;
                if (Session_Environnement != null)
                {
                    c = Session_Environnement.Sum(x => x.NbTraitements);
                }
                return c;
            }
        }

        [NotMapped]
        public bool Contient_Traitements
        {
            get
            {
                bool c = false;
                if (Session_Environnement != null)
                {
                    // Stops at the first environment with any processing instead of summing them
                    // all as NbTraitements does.
                    c = Session_Environnement.Any(x => x.NbTraitements > 0);
                }
                return c;
            }
        }


        public virtual ICollection<Session_Environnement> Session_Environnement { get; set; }
    }
}
