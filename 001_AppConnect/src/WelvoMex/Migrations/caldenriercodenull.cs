namespace WelvoMex.Migrations
{
    using System;
    using System.CodeDom.Compiler;
    using System.Data.Entity.Migrations;
    using System.Data.Entity.Migrations.Infrastructure;
    
    [GeneratedCode("EntityFramework.Migrations", "6.4.4")]
    public sealed class caldenriercodenull : DbMigration, IMigrationMetadata
    {
		private readonly System.Resources.ResourceManager Resources = new System.Resources.ResourceManager(typeof(caldenriercodenull));
	    
        public override void Up()
        {
            AlterColumn(Resources.GetString("$this.B656BF59"), Resources.GetString("$this.F16E272C"), c => c.String(maxLength: 255));
        }
        
        public override void Down()
        {
            AlterColumn(Resources.GetString("$this.9771AC51"), Resources.GetString("$this.6F64CE12"), c => c.String(nullable: false, maxLength: 255));
        }
        string System.Data.Entity.Migrations.Infrastructure.IMigrationMetadata.Id
        {
            get { return Resources.GetString("$this.6A2A3C4B"); }
        }
        
        string System.Data.Entity.Migrations.Infrastructure.IMigrationMetadata.Source
        {
            get { return null; }
        }
        
        string System.Data.Entity.Migrations.Infrastructure.IMigrationMetadata.Target
        {
            get { return Resources.GetString("$this.96BFDACA"); }
        }
    }
}
