/*
 * Entity Framework 6 context for a session database: it lists the entity sets, configures their
 * relationships, seeds two lookup tables, builds SQL connections and wraps transaction control,
 * alongside the Session_Environnement entity. Each constructor registers a migrate-to-latest
 * initializer. The SqlConnection constructor also bounces the database through single-user mode,
 * initializes or creates it, seeds Type_Action and Type_Element, and raises the command timeout.
 * Transactions go through Demarre_Transaction, then Valide_Transaction or Annule_Transaction; the
 * last two do nothing when no transaction is open. Session_Environnement ties a session to an
 * environment and exposes an unmapped name and counts.
 */
namespace WelvoMex.Entity
{
	using System;
	using System.Collections.Generic;
	using System.Data.Entity;
	using System.Data.Entity.Migrations;
	using System.Data.Entity.ModelConfiguration.Conventions;
	using System.Linq;
	using WelvoMex.Migrations;
	using System.ComponentModel.DataAnnotations;
	using AppConnect.Classes;
	using System.Data.SqlClient;
	using System.ComponentModel;
	using System.ComponentModel.DataAnnotations.Schema;

	public class DPCSessions : DbContext
	{
		public DPCSessions() : base(Properties.Settings.Default.WelvoMexConnectionString)
		{
			//--- 29/05/2020 : Chargement de la configuration SQL
			DbConfiguration.SetConfiguration(new SQLConfiguration());

			// Passing true makes migrations run on this context's own connection, so the
			// initializer targets whatever database the instance was built for.
			Database.SetInitializer(new MigrateDatabaseToLatestVersion<DPCSessions, SQLDbConfiguration>(true));
		}

		public DPCSessions(string p_connexionString) : base(p_connexionString)
		{
			//--- 29/05/2020 : Chargement de la configuration SQL
			DbConfiguration.SetConfiguration(new SQLConfiguration());

			Database.SetInitializer(new MigrateDatabaseToLatestVersion<DPCSessions, SQLDbConfiguration>(true));
		}

		/// <summary>
		/// The true argument gives the context ownership of p_connexion, so disposing the context
		/// also disposes the connection.
		/// </summary>
		public DPCSessions(SqlConnection p_connexion) : base(p_connexion, true)
		{
			// Change detection is off, so modified entities are not picked up automatically before
			// a save.
			Configuration.AutoDetectChangesEnabled = false;

			// 07/07/2021 : on met le mode de sessions en SINGLE_USER à l'ouverture de RealTime et plus à la fin
			try
			{
				// The database name is bracket-quoted, with any "]" doubled, so a name with spaces
				// or brackets still forms a valid identifier in the ALTER statements.
				string nomBase = "[" + Database.Connection.Database.Replace("]", "]]") + "]";
				// Switching to SINGLE_USER WITH ROLLBACK IMMEDIATE rolls back and disconnects
				// every other session; the second statement restores MULTI_USER, so the net effect
				// is to drop other connections. No transaction is wrapped around it because ALTER
				// DATABASE cannot run inside one.
				Database.ExecuteSqlCommand(TransactionalBehavior.DoNotEnsureTransaction, $"ALTER DATABASE {nomBase} SET SINGLE_USER WITH ROLLBACK IMMEDIATE WITH NO_WAIT;ALTER DATABASE {nomBase} SET MULTI_USER;");
			}
			catch (SqlException ex)
			{
				// A SqlException is rethrown only when its ErrorCode matches this value and its
				// Number is not 2714. Every other failure of the single-user step is ignored and
				// construction continues.
				if (ex.ErrorCode == -2146232060)
				{
					if (ex.Number != 2714)
					{
						throw;
					}
				}
			}
			catch (Exception)
			{
			}
			//--- 01/06/2020 : Chargement de la configuration SQL déjà faite dans les autres cosntructeurs
			Database.SetInitializer(new MigrateDatabaseToLatestVersion<DPCSessions, SQLDbConfiguration>(true));

			try
			{
				// Initialize(true) forces the migration initializer to run at once, creating the
				// database at the latest migration when it is missing.
				if (!Database.Exists())
				{
					Database.Initialize(true);
				}
				// The connection is opened explicitly so that DBSeed runs only against a live
				// connection.
				if (Database.Connection.State == System.Data.ConnectionState.Closed)
				{
					Database.Connection.Open();
				}
				if (Database.Connection.State == System.Data.ConnectionState.Open)
				{
					DBSeed(this);
				}

				Database.CommandTimeout = 180;
			}
			catch (SqlException ex)
			{
				// For this ErrorCode the constructor returns early, skipping seeding and leaving
				// the default command timeout.
				if (ex.ErrorCode == -2146232060)
				{
					return;
				}
				// Fallback path: create the database without migrations and seed only if the
				// connection already happens to be open, since it is not opened here.
				Database.CreateIfNotExists();
				if (Database.Connection.State == System.Data.ConnectionState.Open)
				{
					DBSeed(this);
				}
				Database.CommandTimeout = 180;
			}
			catch (Exception)
			{
				Database.CreateIfNotExists();
				if (Database.Connection.State == System.Data.ConnectionState.Open)
				{
					DBSeed(this);
				}
				Database.CommandTimeout = 180;
			}
		}

		/// <summary>
		/// Both lists are staged by primary key through AddOrUpdate: an existing row with the same
		/// ID is updated and a missing one is inserted. Changes reach the database only when the
		/// context is saved. Any exception is swallowed, so a failed seed leaves construction
		/// unaffected.
		/// </summary>
		public void DBSeed(DPCSessions context)
		{

			try
			{
				List<Type_Action> lst = new List<Type_Action>()
				{
					new Type_Action(){ ID_Type_Action=1,COD_Type_Action = "EXP",LIB_Type_Action="Exporter les pool"},
					new Type_Action(){ ID_Type_Action=2,COD_Type_Action = "MAJ",LIB_Type_Action="Mettre à jour"},
					new Type_Action(){ ID_Type_Action=3,COD_Type_Action = "PUL",LIB_Type_Action="Pousser"},
				};

				foreach (Type_Action item in lst)
				{
					context.Type_Action.AddOrUpdate(item);
				}

				List<Type_Element> lstElements = new List<Type_Element>()
				{
					new Type_Element(){ID_Type_Element=1,COD_Type_Element="INT",LIB_Type_Element="Interface" },
					new Type_Element(){ID_Type_Element=2,COD_Type_Element="REQ",LIB_Type_Element="Requête" },
					new Type_Element(){ID_Type_Element=3,COD_Type_Element="TAC",LIB_Type_Element="Tâche" },
					new Type_Element(){ID_Type_Element=4,COD_Type_Element="DATA",LIB_Type_Element="Données" },
					new Type_Element(){ID_Type_Element=5,COD_Type_Element="REP",LIB_Type_Element="Repos" },
				};
				foreach (Type_Element item in lstElements)
				{
					context.Type_Element.AddOrUpdate(item);
				}
			}
			catch (System.Exception)
			{
			}



		}
		public virtual DbSet<Action> Actions { get; set; }
		public virtual DbSet<DREF> DREFs { get; set; }
		public virtual DbSet<Entite> Entites { get; set; }
		public virtual DbSet<IP> IPs { get; set; }
		public virtual DbSet<OF_Tache> OF_Taches { get; set; }
		public virtual DbSet<Session_Environnement> Session_Environnement { get; set; }
		public virtual DbSet<Session> Sessions { get; set; }
		public virtual DbSet<Tache> Taches { get; set; }
		public virtual DbSet<Lien> Liens { get; set; }
		public virtual DbSet<Traitement> Traitements { get; set; }
		public virtual DbSet<Type_Action> Type_Action { get; set; }
		public virtual DbSet<Type_Element> Type_Element { get; set; }
		public virtual DbSet<Calendrier> Calendriers { get; set; }
		public virtual DbSet<Registre> Registres { get; set; }
		public virtual DbSet<Demande> Demandes { get; set; }
		protected override void OnModelCreating(System.Data.Entity.DbModelBuilder modelBuilder)
		{
			// The cascades chain downward: deleting a Session deletes its Session_Environnement
			// rows, which delete their Traitements, which in turn delete their DREFs, Entites,
			// IPs, OF_Taches, Taches and Calendriers.
			modelBuilder.Entity<Session_Environnement>()
				.HasMany(e => e.Traitements)
				.WithRequired(e => e.Session_Environnement)
				.WillCascadeOnDelete(true);

			modelBuilder.Entity<Session>()
			   .HasMany(e => e.Session_Environnement)
			   .WithRequired(e => e.Session)
			   .WillCascadeOnDelete(true);

			modelBuilder.Entity<Traitement>()
				 .HasMany(e => e.DREFs)
				 .WithRequired(e => e.Traitement)
				.HasForeignKey(d => d.ID_Traitement)
				.WillCascadeOnDelete(true);

			modelBuilder.Entity<Traitement>()
				.HasMany(e => e.Entites)
				.WithRequired(e => e.Traitement)
				.HasForeignKey(d => d.ID_Traitement)
				.WillCascadeOnDelete(true);

			modelBuilder.Entity<Traitement>()
				.HasMany(e => e.IPs)
				.WithRequired(e => e.Traitement)
				.HasForeignKey(d => d.ID_Traitement)
				.WillCascadeOnDelete(true);

			modelBuilder.Entity<Traitement>()
				.HasMany(e => e.OF_Taches)
				.WithRequired(e => e.Traitement)
				.HasForeignKey(d => d.ID_Traitement)
				.WillCascadeOnDelete(true);

			modelBuilder.Entity<Traitement>()
				.HasMany(e => e.Taches)
				.WithRequired(e => e.Traitement)
				.HasForeignKey(d => d.ID_Traitement)
				.WillCascadeOnDelete(true);

			modelBuilder.Entity<Traitement>()
				.HasMany(e => e.Calendriers)
				.WithRequired(e => e.Traitement)
				.HasForeignKey(d => d.ID_Traitement)
				.WillCascadeOnDelete(true);

			// Cascade is disabled for the lookup tables, so a Type_Action or Type_Element row
			// cannot be deleted while any Action still references it through Num_Action or
			// Num_Element.
			modelBuilder.Entity<Type_Action>()
				.HasMany(e => e.Actions)
				.WithRequired(e => e.Type_Action)
				.HasForeignKey(d => d.Num_Action)
				.WillCascadeOnDelete(false);

			modelBuilder.Entity<Type_Element>()
				.HasMany(e => e.Actions)
				.WithRequired(e => e.Type_Element)
				.HasForeignKey(d => d.Num_Element)
				.WillCascadeOnDelete(false);

			modelBuilder.Entity<Registre>();
		}

		/// <summary>
		/// Builds a SQL-authentication connection string with MARS enabled, so several readers can
		/// be open at once on one connection. p_blnOld selects the password stored in the
		/// application settings instead of the constant. The returned connection is not opened.
		/// </summary>
		public static SqlConnection GetSqlConnection(string serveur, string p_strNomBaseSession, bool p_blnOld = false)
		{
			SqlConnectionStringBuilder csb = new SqlConnectionStringBuilder();
			csb.DataSource = serveur;
			csb.IntegratedSecurity = false;

			csb.UserID = "sa";
			if (!p_blnOld)
			{ csb.Password = claConstantes.OBVALIO_SQL_PASSWORD; }
			else
			{ csb.Password = Properties.Settings.Default.SessionOldPassword; }
			csb.InitialCatalog = p_strNomBaseSession;
			csb.MultipleActiveResultSets = true;

			return new SqlConnection(csb.ConnectionString);
		}

		/// <summary>
		/// Nested calls reuse the transaction already open instead of starting a second one.
		/// </summary>
		public void Demarre_Transaction()
		{
			if (Database.CurrentTransaction == null)
			{
				Database.BeginTransaction();
			}
		}

		public void Valide_Transaction()
		{
			DbContextTransaction oTransaction = Database.CurrentTransaction;
			if (oTransaction != null)
			{
				oTransaction.Commit();
				oTransaction.Dispose();
				// Detaching the disposed transaction lets the next Demarre_Transaction call start
				// a fresh one.
				Database.UseTransaction(null);
			}
		}

		public void Annule_Transaction()
		{
			DbContextTransaction oTransaction = Database.CurrentTransaction;
			if (oTransaction != null)
			{
				oTransaction.Rollback();
				oTransaction.Dispose();
				Database.UseTransaction(null);
			}
		}

	}

	public class Session_Environnement
	{
		/// <summary>
		/// The collections start empty rather than null, so a new instance's counts read 0 before
		/// anything is loaded.
		/// </summary>
		public Session_Environnement()
		{
			Actions = new HashSet<Action>();
			Traitements = new HashSet<Traitement>();
		}

		[Key]
		public long ID_Session_Environnement { get; set; }

		[DefaultValue(0)]
		public long ID_Session { get; set; }

		[DefaultValue(0)]
		public long ID_Environnement { get; set; }
		
		/// <summary>
		/// Resolved at read time through the claAppConnect singleton, not stored. A placeholder is
		/// returned when no environment matches ID_Environnement, and an empty string when the
		/// lookup throws.
		/// </summary>
		[NotMapped]
		public string Nom
		{
			get
			{
				try
				{
					claEnvironnement objEnv = global::AppConnect.claAppConnect.Instance().getEnvironnement(ID_Environnement);
					
					if (objEnv != null)
					{
						return objEnv.Libelle;
					}
					else
					{
						return "<Aucun nom d'environnement>";
					}
				}
				catch (System.Exception )
				{
					return string.Empty;
				}

			}
		}
		/// <summary>
		/// Both counts return 0 when the collection is null instead of throwing. With lazy loading,
		/// reading them may trigger a query to load the collection.
		/// </summary>
		[NotMapped]
		public int NbActions
		{
			get
			{
				int retour = 0;
				if (Actions != null)
				{
					retour = Actions.Count();
				}
				return retour;
			}
		}
		[NotMapped]
		public int NbTraitements
		{
			get
			{
				int retour = 0;
				if (Traitements != null)
				{
					retour = Traitements.Count();
				}
				return retour;
			}
		}



		public virtual ICollection<Action> Actions { get; set; }

		public virtual Session Session { get; set; }

		public virtual ICollection<Traitement> Traitements { get; set; }
	}
}
