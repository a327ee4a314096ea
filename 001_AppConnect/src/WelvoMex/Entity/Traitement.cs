/*
 * Entity Framework entity mapped to the Traitement table, holding a file, report, error flag,
 * start time, duration in seconds and integration fields, plus navigation collections to tasks,
 * links, OF tasks and other child rows. Computed [NotMapped] properties derive display values. The
 * configuration and environment labels and the configuration type are fetched once through the
 * claAppConnect singleton and cached in private fields, falling back to placeholder constants on a
 * missing record or any exception. Session details come through Session_Environnement, and
 * integration status comes from parsing Integration_Date and reading Integration_Code_Erreur.
 */
using System.ComponentModel.DataAnnotations.Schema;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.Data.Entity.Spatial;
using System.Globalization;
using AppConnect;
using AppConnect.Classes;

namespace WelvoMex.Entity
{
    [Table("Traitement")]
    public class Traitement
    {
        #region Variables locales

        /// <summary>
        /// Cache for Libelle_Configuration; a null or empty value means the lookup runs on the next
        /// read.
        /// </summary>
        private string _strLibelleConfiguration = null;

        private string _strLibelleEnvironnement = null;

        /// <summary>
        /// Cache for Type_Configuration, null until the first read.
        /// </summary>
        private eTypeConfiguration? _eTypeConfiguration = null;

        #endregion Variables locales

        public Traitement()
        {
            // These navigation collections start as empty HashSet instances, so NbTaches,
            // NbEntites, NbIP and NbDRef return 0 on a new object.
            this.DREFs = new HashSet<DREF>();
            this.Entites = new HashSet<Entite>();
            this.IPs = new HashSet<IP>();
            this.Taches = new HashSet<Tache>();
            this.OF_Taches = new HashSet<OF_Tache>();
            this.Liens = new HashSet<Lien>();
            this.Demandes = new HashSet<Demande>();
        }

        [Key]
        public long ID_Traitement { get; set; }
        public long ID_Session_Environnement { get; set; }
        public long ID_Configuration { get; set; }

        [StringLength(Int32.MaxValue)]
        public string Traitement_Fichier { get; set; }

        [StringLength(Int32.MaxValue)]
        public string Traitement_Rapport { get; set; }

        /// <summary>
        /// Read through EnErreur, where any value of 1 or more counts as an error.
        /// </summary>
        [DefaultValue(0)]
        public long Traitement_EnErreur { get; set; }

        [StringLength(Int32.MaxValue)]
        public string Traitement_Erreur { get; set; }

        [DefaultValue(null)]
        public DateTime Date_Debut_Traitement { get; set; }

        /// <summary>
        /// Seconds; Temps_Traitement converts to and from TimeSpan.
        /// </summary>
        [DefaultValue(0)]
        public long Duree_Traitement { get; set; }

        /// <summary>
        /// Stored as text; Date_Integration parses and writes it with the invariant culture.
        /// </summary>
        [StringLength(Int32.MaxValue)]
        public string Integration_Date { get; set; }

        public Int64? Integration_Code_Erreur { get; set; }

        public virtual ICollection<DREF> DREFs { get; set; }
        public virtual ICollection<Entite> Entites { get; set; }
        public virtual ICollection<IP> IPs { get; set; }
        public virtual ICollection<OF_Tache> OF_Taches { get; set; }
        public virtual Session_Environnement Session_Environnement { get; set; }
        public virtual ICollection<Tache> Taches { get; set; }
        public virtual ICollection<Lien> Liens { get; set; }
        public virtual ICollection<Demande> Demandes { get; set; }
        public virtual ICollection<Calendrier> Calendriers { get; set; }

        #region Propriétés calculées

        [NotMapped]
        public virtual string Libelle_Configuration
        {
            get
            {
                // The cached label is reused for the life of the object, so a later change of
                // ID_Configuration is not reflected; an empty label from the configuration is
                // fetched again on each read.
                if (!String.IsNullOrEmpty(_strLibelleConfiguration))
                {
                    return _strLibelleConfiguration;
                }

                try
                {
                    claConfiguration oConfig;

                    // When Session_Environnement is not loaded, reading its ID_Environnement
                    // throws NullReferenceException, and the catch caches the absent-configuration
                    // placeholder.
                    oConfig = claAppConnect.Instance().getConfiguration(this.Session_Environnement.ID_Environnement, this.ID_Configuration);

                    if (oConfig != null)
                    {
                        _strLibelleConfiguration = oConfig.Libelle;
                    }
                    else
                    {
                        _strLibelleConfiguration = CnTraitementDescription.LibelleConfigurationAbsente;
                    }
                }
                catch (Exception ex)
                {
                    _strLibelleConfiguration = CnTraitementDescription.LibelleConfigurationAbsente;
                }

                return _strLibelleConfiguration;
            }
        }

        [NotMapped]
        public virtual eTypeConfiguration Type_Configuration
        {
            get
            {
                // Once set, by a found configuration or by the fallback, the value is returned
                // without another lookup.
                if (_eTypeConfiguration != null)
                {
                    return (eTypeConfiguration)_eTypeConfiguration;
                }

                try
                {
                    claConfiguration oConfig;

                    oConfig = claAppConnect.Instance().getConfiguration(this.Session_Environnement.ID_Environnement, this.ID_Configuration);

                    if (oConfig != null)
                    {
                        _eTypeConfiguration = oConfig.Type;
                    }
                    else
                    {
                        // A missing configuration and any exception both fall back to
                        // Actualisation.
                        _eTypeConfiguration = eTypeConfiguration.Actualisation;
                    }
                }
                catch (Exception ex)
                {
                    _eTypeConfiguration = eTypeConfiguration.Actualisation;
                }

                return (eTypeConfiguration)_eTypeConfiguration;
            }
        }

        /// <summary>
        /// Identifiant de l'environnement du traitement
        /// </summary>
        [NotMapped]
        public virtual long ID_Environnement
        {
            get
            {
                // 0 when the navigation is not loaded; Libelle_Environnement then looks up
                // environment 0.
                if (Session_Environnement != null)
                {
                    return Session_Environnement.ID_Environnement;
                }
                else
                {
                    return 0;
                }
            }
        }

        /// <summary>
        /// Libellé de l'environnement du traitement
        /// </summary>
        [NotMapped]
        public virtual string Libelle_Environnement
        {
            get
            {
                if (!String.IsNullOrEmpty(_strLibelleEnvironnement))
                {
                    return _strLibelleEnvironnement;
                }

                try
                {
                    claEnvironnement oEnvironnement;

                    // Unlike Libelle_Configuration, this does not dereference
                    // Session_Environnement, since ID_Environnement already returns 0 when it is
                    // missing.
                    oEnvironnement = claAppConnect.Instance().getEnvironnement(ID_Environnement);

                    if (oEnvironnement != null)
                    {
                        _strLibelleEnvironnement = oEnvironnement.Libelle;
                    }
                    else
                    {
                        _strLibelleEnvironnement = CnTraitementDescription.LibelleEnvironnementAbsent;
                    }
                }
                catch (Exception ex)
                {
                    _strLibelleEnvironnement = CnTraitementDescription.LibelleEnvironnementAbsent;
                }

                return _strLibelleEnvironnement;
            }
        }

        [NotMapped]
        public virtual string Libelle_Complet_Environnement
        {
            get
            {
                // For example, environment 3 labelled Atelier gives "3 - Atelier"; a missing
                // environment shows its placeholder after the ID.
                return String.Format("{0} - {1}", ID_Environnement, Libelle_Environnement);
            }
        }

        [NotMapped]
        public virtual string Libelle_Complet_Configuration
        {
            get
            {
                // Same format with the configuration ID and label, such as "12 - Standard".
                return String.Format("{0} - {1}", ID_Configuration, Libelle_Configuration);
            }
        }

        [NotMapped]
        public virtual long ID_Session
        {
            get
            {
                try
                {
                    // Returns 0 when either navigation level is missing.
                    if (this.Session_Environnement != null)
                    {
                        if (this.Session_Environnement.Session != null)
                        {
                            return this.Session_Environnement.Session.ID_Session;
                        }
                    }

                    return 0;
                }
                catch (Exception ex)
                {
                    return 0;
                }
            }
        }

        [NotMapped]
        public virtual string Login
        {
            get
            {
                // Starts empty, so an exception swallowed by the catch yields an empty string,
                // while missing navigation yields LoginAbsent instead.
                string strLogin = string.Empty;

                try
                {
                    if (this.Session_Environnement != null && this.Session_Environnement.Session != null)
                    {
                        strLogin = this.Session_Environnement.Session.Login;
                    }
                    else
                    {
                        strLogin = CnTraitementDescription.LoginAbsent;
                    }
                }
                catch (Exception ex)
                {
                }

                return strLogin;
            }
        }

        [NotMapped]
        public virtual string Machine
        {
            get
            {
                // Same pattern as Login: empty on exception, MachineAbsente when the session is
                // not reachable.
                string strMachine = string.Empty;

                try
                {
                    if (this.Session_Environnement != null && this.Session_Environnement.Session != null)
                    {
                        strMachine = this.Session_Environnement.Session.Machine;
                    }
                    else
                    {
                        strMachine = CnTraitementDescription.MachineAbsente;
                    }
                }
                catch (Exception ex)
                {
                }

                return strMachine;
            }
        }

        [NotMapped]
        public virtual bool EstIntegrer
        {
            get
            {
                // True exactly when Integration_Date holds text that parses; blank or unparseable
                // text counts as not integrated.
                if (Date_Integration != null)
                {
                    return true;
                }
                else
                {
                    return false;
                }
            }
        }

        [NotMapped]
        public virtual DateTime? Debut_Traitement
        {
            get
            {
                return Date_Debut_Traitement;
            }
            set
            {
                // The value must not be null, because casting a null DateTime? throws
                // InvalidOperationException.
                Date_Debut_Traitement = (DateTime)value;
            }
        }

        [NotMapped]
        public virtual TimeSpan? Temps_Traitement
        {
            get
            {
                // Never null on read: a Duree_Traitement of 0 gives TimeSpan.Zero.
                return TimeSpan.FromSeconds(Duree_Traitement);
            }
            set
            {
                if (value.HasValue)
                {
                    // Fractional seconds are truncated, so 90.7 seconds is stored as 90; null
                    // stores 0.
                    Duree_Traitement = (long)value.Value.TotalSeconds;
                }
                else
                {
                    Duree_Traitement = 0;
                }
            }
        }

        [NotMapped]
        public virtual DateTime? Date_Integration
        {
            get
            {
                if (string.IsNullOrWhiteSpace(Integration_Date))
                {
                    return null;
                }

                DateTime dtIntegration;

                // Parsed with DateTimeStyles.None, so the value comes back with Unspecified kind
                // while holding the UTC clock time the setter wrote.
                if (DateTime.TryParse(Integration_Date, DateTimeFormatInfo.InvariantInfo, DateTimeStyles.None, out dtIntegration))
                {
                    return dtIntegration;
                }

                return null;
            }
            set
            {
                // A null value leaves the stored text unchanged, so this setter cannot clear the
                // date.
                if (value != null)
                {
                    // Converted to UTC and written in the invariant general format, month/day/year
                    // with 24-hour time, with no time-zone marker.
                    Integration_Date = ((DateTime)value).ToUniversalTime().ToString(DateTimeFormatInfo.InvariantInfo);
                }
            }
        }

        [NotMapped]
        public virtual string Libelle_Statut_Integration
        {
            get
            {
                if (EstIntegrer)
                {
                    // A null Integration_Code_Erreur compares unequal to both 1 and 2, so an
                    // integrated row with no code gets the finished-without-error text, as does
                    // any code other than 1 or 2.
                    if (Integration_Code_Erreur == 1)
                    {
                        return claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, MsgEvolution.INTEGRATIONTERMINEEREUR, MsgEvolution.INTEGRATIONTERMINEEREUR_DEFAUT);
                    }
                    if (Integration_Code_Erreur == 2)
                    {
                        return claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, MsgEvolution.INTEGRATIONINTERROMPUE, MsgEvolution.INTEGRATIONINTERROMPUE_DEFAUT);
                    }
                    return claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, MsgEvolution.INTEGRATIONTERMINESANSERREUR, MsgEvolution.INTEGRATIONTERMINESANSERREUR_DEFAUT);
                }

                // For a row not integrated, a blank Traitement_Fichier selects the
                // INTEGRATIONAUCUNNE text and any other value selects the INTEGRATIONATTENTE text;
                // each GetText call also passes a default text.
                if (string.IsNullOrWhiteSpace(Traitement_Fichier))
                {
                    return claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, MsgEvolution.INTEGRATIONAUCUNNE, MsgEvolution.INTEGRATIONAUCUNNE_DEFAUT);
                }
                return claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, MsgEvolution.INTEGRATIONATTENTE, MsgEvolution.INTEGRATIONATTENTE_DEFAUT);
            }
        }

        [NotMapped]
        public virtual bool EnErreur
        {
            get
            {
                if (Traitement_EnErreur >= 1)
                {
                    return true;
                }
                else
                {
                    return false;
                }
            }
            set
            {
                // Writes only 0 or 1, so a stored 5 reads as true and becomes 1 once true is
                // written back.
                if (value)
                {
                    Traitement_EnErreur = 1;
                }
                else
                {
                    Traitement_EnErreur = 0;
                }
            }
        }

        [NotMapped]
        public virtual long NbTaches
        {
            get
            {
                // The Nb properties count the navigation collections as they stand, which are
                // empty for a new instance.
                return Taches.Count;
            }
        }

        [NotMapped]
        public virtual long NbEntites
        {
            get
            {
                return Entites.Count;
            }
        }

        [NotMapped]
        public virtual long NbIP
        {
            get
            {
                return IPs.Count;
            }
        }

        [NotMapped]
        public virtual long NbDRef
        {
            get
            {
                return DREFs.Count;
            }
        }

        #endregion Propriétés calculées

    }
}
