using System.Collections.Generic;
using System.Data.Common;
using System.Data.Entity;
using System.Data.Entity.SqlServer;
using System.Data.Entity.Migrations;
using System.Data.Entity.Migrations.History;
using System.Data.Entity.Infrastructure;
using WelvoMex.Entity;

namespace WelvoMex.Migrations
{
	/// <summary>
	/// Configuration de l'environnement de persistance de données (ORM Entity) lancement par SqlServer en base de données
	/// </summary>
	/// <typeparam name="DPCSessions">Description d'accès aux données</typeparam>
	internal sealed class SQLDbConfiguration : DbMigrationsConfiguration<WelvoMex.Entity.DPCSessions>
    {
        public SQLDbConfiguration()
        {
			// Automatisation des migrations et pertes de données si changements de schémats de données
            AutomaticMigrationsEnabled = true;
            AutomaticMigrationDataLossAllowed = true;
			
			// Utilisation des script SqlServer
			SetSqlGenerator("System.Data.SqlClient", new SqlServerMigrationSqlGenerator());
			SetHistoryContextFactory("System.Data.SqlClient", (connection, defaultSchema) => new DPCHistoryContext(connection,defaultSchema));

		}
    }
	
	/// <summary>
	/// Configuration de l'environnement de persistance de données (ORM Entity) lancement par le driver Firebird
	/// </summary>
	/// <typeparam name="DPCSessions">Description d'accès aux données</typeparam>
	internal sealed class DPCConfiguration : DbMigrationsConfiguration<WelvoMex.Entity.DPCSessions>
    {
        public DPCConfiguration()
        {
			// Automatisation des migrations et pertes de données si changements de schémats de données
            AutomaticMigrationsEnabled = true;
            AutomaticMigrationDataLossAllowed = true;

			// Utilisation des script SqlServer
			SetSqlGenerator("FirebirdSql.Data.FirebirdClient", new SqlServerMigrationSqlGenerator());
			SetHistoryContextFactory("FirebirdSql.Data.FirebirdClient", (connection,defaultSchema) => new DPCHistoryContext(connection,defaultSchema));
		}

        protected override void Seed(WelvoMex.Entity.DPCSessions context)
        {
			List<Type_Action> action = new List<Type_Action>() {
			new Type_Action(){
				ID_Type_Action = 1,
				COD_Type_Action = "I",
				LIB_Type_Action = "Insérer"
			},
			new Type_Action(){
				ID_Type_Action = 2,
				COD_Type_Action = "U",
				LIB_Type_Action = "Modifier"
			} ,
			new Type_Action(){
				ID_Type_Action = 3,
				COD_Type_Action = "D",
				LIB_Type_Action = "Supprimer"
			}};

			foreach (Type_Action ac in action)
				context.Type_Action.AddOrUpdate(ac);
			
			List<Type_Element> _lstElement = new List<Type_Element>() {
				new Type_Element()
				{
					ID_Type_Element			= 1,
					COD_Type_Element		= "S",
					LIB_Type_Element		= "Sémaphore",
				},
				new Type_Element()
				{
					ID_Type_Element			= 2,
					COD_Type_Element		= "C",
					LIB_Type_Element		= "Calcul",
				},
				new Type_Element()
				{
					ID_Type_Element			= 3,
					COD_Type_Element		= "I",
					LIB_Type_Element		= "Information",
				},
				new Type_Element()
				{
					ID_Type_Element			= 4,
					COD_Type_Element		= "E",
					LIB_Type_Element		= "Entrée",
				},
				new Type_Element()
				{
					ID_Type_Element			= 5,
					COD_Type_Element		= "L",
					LIB_Type_Element		= "Liste déroulantes",
				}
			};

			foreach (Type_Element el in _lstElement)
				context.Type_Element.AddOrUpdate(el);
        }
	}
}
