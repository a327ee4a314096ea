/*
 * Entity Framework entity for one task row linked to a Traitement, with stored columns and
 * computed [NotMapped] properties that are not persisted. Action parses the Modifications text,
 * and Ressource and Quantite parse Etat_Apres. Each uses a ModificationTache built on first read
 * and kept in a private field, so Ressource and Quantite share one parsed state. Code_OF and
 * NbLiens instead query the session manager of the claAppConnect singleton on every read.
 */
namespace WelvoMex.Entity
{
    using System;
    using System.ComponentModel;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    using System.Data.Entity.Spatial;
    using System.Data.OleDb;
    using System.Windows.Forms;
    using AppConnect;
    using AppConnect.Classes;

    public class Tache
    {
        /// <summary>
        /// Initialisation de la modification de la tâche
        /// </summary>
        private ModificationTache w_TacheMod;

        /// <summary>
        /// Etat de la tâche après modification
        /// </summary>
        private ModificationTache w_TacheApres;

        [Key]
        public long ID_Tache { get; set; }

        [Required]
        public long ID_Traitement { get; set; }

        [Required]
        [DefaultValue("")]
        [StringLength(int.MaxValue)]
        public string COD_Tache { get; set; }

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
				// Null when the Traitement navigation is not loaded.
				if(Traitement != null)
				{
					return Traitement.Debut_Traitement;
				}
				return null;
			}
		}

        
        [NotMapped]
        public string Action
        {
            get
            {
                // Built once from Modifications, so later changes to Modifications on the same
                // instance do not change Action.
                if(w_TacheMod == null)
                {
                    w_TacheMod = new ModificationTache(this.Modifications);
                }
                return w_TacheMod.getAction();
            }
        }

        
        [NotMapped]
        public int NbLiens
        {
            get
            {
                // Not cached: each read counts the list returned by getListeLiensSortants for this
                // COD_Tache and ID_Traitement.
                return claAppConnect.Instance().Session_Management.getListeLiensSortants(COD_Tache, ID_Traitement).Count;
            }
        }


        /// <summary>
        /// Récupère le code OF de tâche
        /// </summary>
        [NotMapped]
        public string Code_OF
        {
            get
            {
                // Returns an empty string when the Traitement navigation is not loaded, even if
                // ID_Traitement is set, because the lookup uses Traitement.ID_Traitement.
                if(Traitement != null)
                {
                    return claAppConnect.Instance().Session_Management.getOFTache(COD_Tache, Traitement.ID_Traitement);
                }
                return string.Empty;
            }
        }


        /// <summary>
        /// Récupère la ressource affectée
        /// </summary>
        [NotMapped]
        public string Ressource
        {
            get
            {
				if(w_TacheApres == null)
				{
					w_TacheApres = new ModificationTache(this.Etat_Apres);
				}
                object objRes = w_TacheApres.getValeur(CnEtatTache.Ressource);
                // An absent value gives an empty string rather than null.
                if(objRes == null)
                {
                    return string.Empty;
                }
                else
                {
                    return (string)objRes;
                }
            }
        }


        /// <summary>
        /// Récupère la quantité de la tâche
        /// </summary>
        [NotMapped]
        public long Quantite
        {
            get
            {
				try
				{
					if (w_TacheApres == null)
					{
						w_TacheApres = new ModificationTache(this.Etat_Apres);
					}
					// Any failure in parsing or conversion falls to the catch and yields 0, as
					// does an absent value.
					object objQte = Modification.Converti(w_TacheApres.getValeur(CnEtatTache.Quantite), typeof(Int64), true);
					if (objQte == null)
					{
						return 0;
					}
					else
					{
						return (Int64)objQte;
					}
				}
				catch (Exception ex)
				{
					return 0;
				}
            }
         }

    }
}
