namespace WelvoMex.Migrations
{
    using System;
    using System.CodeDom.Compiler;
    using System.Data.Entity.Migrations;
    using System.Data.Entity.Migrations.Infrastructure;
    using System.Resources;
    
    [GeneratedCode("EntityFramework.Migrations", "6.4.4")]
    public sealed class Dates : DbMigration, IMigrationMetadata
    {
        private readonly ResourceManager Resources = new ResourceManager(typeof(Dates));

        string IMigrationMetadata.Id
        {
            get { return "201709271639073_Dates"; }
        }

        string IMigrationMetadata.Source
        {
            get { return null; }
        }

        string IMigrationMetadata.Target
        {
            get { return Resources.GetString("Target"); }
        }

        public override void Up()
        {
            AddColumn("dbo.Actions", "Date_Action", c => c.DateTime(nullable: false));
            AlterColumn("dbo.Actions", "Date_Environnement", c => c.DateTime(nullable: false));
            AlterColumn("dbo.Actions", "Date_Debut_Action", c => c.DateTime(nullable: false));
            AlterColumn("dbo.Logs", "Date", c => c.DateTime(nullable: false));
            AlterColumn("dbo.Mises_A_Jours", "Date_Debut_MAJ", c => c.DateTime(nullable: false));
            AlterColumn("dbo.Traitements", "Debut_Traitement", c => c.DateTime(nullable: false));
        }
        
        public override void Down()
        {
            AlterColumn("dbo.Traitements", "Debut_Traitement", c => c.String(nullable: false, maxLength: 20));
            AlterColumn("dbo.Mises_A_Jours", "Date_Debut_MAJ", c => c.String(nullable: false, maxLength: 20));
            AlterColumn("dbo.Logs", "Date", c => c.String(nullable: false, maxLength: 8000));
            AlterColumn("dbo.Actions", "Date_Debut_Action", c => c.String(nullable: false, maxLength: 8000));
            AlterColumn("dbo.Actions", "Date_Environnement", c => c.String(nullable: false, maxLength: 8000));
            DropColumn("dbo.Actions", "Date_Action");
        }
    }
}
