namespace WelvoMex.Migrations {
    using System.Data.Entity.Migrations;
    using System.Data.Entity.Migrations.Infrastructure;
    using System.Resources;
    
    public sealed partial class Initialcatalogue : DbMigration, IMigrationMetadata {
        private readonly ResourceManager Resources = new ResourceManager(typeof(Initialcatalogue));
        
        public override void Down() {
            DropForeignKey("dbo.AuthenticationToken", "Worker_InstantID", "dbo.Worker");
            DropForeignKey("dbo.AuthenticationToken", "Tenant_InstantID", "dbo.Tenant");
            DropForeignKey("dbo.Product", "ProductGroup_InstantID", "dbo.ProductGroup");
            DropForeignKey("dbo.Product", "ProductType_InstantID", "dbo.ProductType");
            DropForeignKey("dbo.Worker", "AtticCollection_InstantID", "dbo.AtticCollection");
            DropForeignKey("dbo.ExportSalesForecast", "Worker_InstantID", "dbo.Worker");
            DropForeignKey("dbo.Attic", "Worker_InstantID", "dbo.Worker");
            DropForeignKey("dbo.Customer", "Worker_InstantID", "dbo.Worker");
            DropForeignKey("dbo.Approval", "Worker_InstantID", "dbo.Worker");
            DropForeignKey("dbo.Enquiry", "Worker_InstantID", "dbo.Worker");
            DropForeignKey("dbo.eDCI", "Worker_InstantID", "dbo.Worker");
            DropForeignKey("dbo.AtticCollection", "Tenant_InstantID", "dbo.Tenant");
            DropForeignKey("dbo.Product", "AtticCollection_InstantID", "dbo.AtticCollection");
            DropIndex("dbo.AuthenticationToken", new[] { "Worker_InstantID" });
            DropIndex("dbo.AuthenticationToken", new[] { "Tenant_InstantID" });
            DropIndex("dbo.ExportSalesForecast", new[] { "Worker_InstantID" });
            DropIndex("dbo.Attic", "IX_CollectionID_ModelIndex");
            DropIndex("dbo.Customer", new[] { "Worker_InstantID" });
            DropIndex("dbo.Approval", new[] { "Worker_InstantID" });
            DropIndex("dbo.Enquiry", new[] { "Worker_InstantID" });
            DropIndex("dbo.eDCI", new[] { "Worker_InstantID" });
            DropIndex("dbo.Worker", new[] { "AtticCollection_InstantID" });
            DropIndex("dbo.AtticCollection", new[] { "Tenant_InstantID" });
            DropIndex("dbo.Product", new[] { "ProductGroup_InstantID" });
            DropIndex("dbo.Product", new[] { "ProductType_InstantID" });
            DropIndex("dbo.Product", new[] { "AtticCollection_InstantID" });
            DropTable("dbo.eDWA");
            DropTable("dbo.AuthenticationToken");
            DropTable("dbo.ProductGroup");
            DropTable("dbo.ProductType");
            DropTable("dbo.ExportSalesForecast");
            DropTable("dbo.Attic");
            DropTable("dbo.Customer");
            DropTable("dbo.Approval");
            DropTable("dbo.Enquiry");
            DropTable("dbo.eDCI");
            DropTable("dbo.Worker");
            DropTable("dbo.Tenant");
            DropTable("dbo.AtticCollection");
            DropTable("dbo.Product");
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
