namespace WelvoMex.Migrations
{
    using System.Data.Entity.Migrations;
    using System.Data.Entity.Migrations.Infrastructure;
    using System.Resources;

    public sealed partial class Initialcatalogue : DbMigration, IMigrationMetadata
    {
    }
}
