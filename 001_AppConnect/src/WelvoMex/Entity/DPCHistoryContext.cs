/*
 * Customises the Entity Framework migrations history model. It keeps the base HistoryContext
 * mapping, then stores history rows in a table named __HistoryDPCSessions and maps MigrationId
 * explicitly to a column of that name.
 */
using System.Data.Common;
using System.Data.Entity;
using System.Data.Entity.Migrations.History;

namespace WelvoMex.Entity
{
    internal class DPCHistoryContext : HistoryContext
    {
        public DPCHistoryContext(
            DbConnection dbConnection, string defaultSchema)
          : base(dbConnection, defaultSchema) { }

        protected override void OnModelCreating(DbModelBuilder modelBuilder)
        {
            base.OnModelCreating(modelBuilder);

            //Define new table name
            modelBuilder.Entity<HistoryRow>().ToTable("__HistoryDPCSessions");

            modelBuilder.Entity<HistoryRow>()
              .Property(h => h.MigrationId).HasColumnName("MigrationId");
        }
    }
}
