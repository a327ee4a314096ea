namespace WelvoMex.Migrations {
    using System.Data.Entity.Migrations;
    using System.Data.Entity.Migrations.Infrastructure;
    using System.Resources;
    
    public sealed partial class Initialcatalogue : DbMigration, IMigrationMetadata {
        private readonly ResourceManager Resources = new ResourceManager(typeof(Initialcatalogue));
        
        public override void Down() {
            DropForeignKey("dbo.Sessions", "ID_Traitement", "dbo.Traitements");
            DropForeignKey("dbo.UDCs", "ID_Traitement", "dbo.Traitements");
            DropForeignKey("dbo.Lignes_Temp", "ID_Traitement", "dbo.Traitements");
            DropForeignKey("dbo.Liens", "ID_Traitement", "dbo.Traitements");
            DropForeignKey("dbo.DREFs_UDCs", "UDC", "dbo.UDCs");
            DropForeignKey("dbo.DREFs_UDCs", "ID_DREF", "dbo.DREFs");
            DropForeignKey("dbo.Documents", "ID_Session_Environnement", "dbo.Sessions");
            DropForeignKey("dbo.Documents", "ID_Traitement", "dbo.Traitements");
            DropForeignKey("dbo.Actions", "ID_Session", "dbo.Sessions");
            DropIndex("dbo.Traitements", new[] { "ID_Session_Environnement" });
            DropIndex("dbo.Traitements", new[] { "ID_Session" });
            DropIndex("dbo.Sessions", new[] { "ID_Traitement" });
            DropIndex("dbo.Sessions", new[] { "Num_Element" });
            DropIndex("dbo.Sessions", new[] { "Num_Action" });
            DropIndex("dbo.Sessions", new[] { "ID_Session", "Num_Action", "Num_Element" });
            DropIndex("dbo.Sessions", new[] { "ID_Session" });
            DropIndex("dbo.UDCs", new[] { "ID_Traitement" });
            DropIndex("dbo.Lignes_Temp", new[] { "COD_OF", "COD_TACHE", "ID_Traitement" });
            DropIndex("dbo.Lignes_Temp", new[] { "ID_Traitement" });
            DropIndex("dbo.Liens", new[] { "ID_Traitement" });
            DropIndex("dbo.DREFs_UDCs", new[] { "UDC" });
            DropIndex("dbo.DREFs_UDCs", new[] { "ID_DREF" });
            DropIndex("dbo.Documents", new[] { "ID_Session_Environnement" });
            DropIndex("dbo.Documents", new[] { "ID_Traitement" });
            DropIndex("dbo.Catalogues", new[] { "Num_Action" });
            DropIndex("dbo.Catalogues", new[] { "ID_Session" });
            DropIndex("dbo.Actions", new[] { "Num_Element" });
            DropIndex("dbo.Actions", new[] { "Num_Action" });
            DropIndex("dbo.Actions", new[] { "ID_Session" });
            DropTable("dbo.Traitements");
            DropTable("dbo.Sessions");
            DropTable("dbo.DAT_Types_Element");
            DropTable("dbo.DAT_Types_Action");
            DropTable("dbo.UDCs");
            DropTable("dbo.Lignes_Temp");
            DropTable("dbo.Liens");
            DropTable("dbo.Ressources_IP");
            DropTable("dbo.Entites");
            DropTable("dbo.DREFs_UDCs");
            DropTable("dbo.DREFs");
            DropTable("dbo.Documents");
            DropTable("dbo.Catalogues");
            DropTable("dbo.Actions");
        }
        
        string IMigrationMetadata.Id {
            get { return "201201260437123_Initialcatalogue"; }
        }
        
        string IMigrationMetadata.Source {
            get { return null; }
        }
        
        string IMigrationMetadata.Target {
            get { return Resources.GetString("Target"); }
        }
    }
}
