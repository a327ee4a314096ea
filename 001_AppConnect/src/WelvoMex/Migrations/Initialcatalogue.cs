namespace WelvoMex.Migrations
{
    using System;
    using System.CodeDom.Compiler;
    using System.Data.Entity.Migrations;
    using System.Data.Entity.Migrations.Infrastructure;
    
    [GeneratedCode("EntityFramework.Migrations", "6.4.4")]
    public sealed partial class Initialcatalogue : DbMigration, IMigrationMetadata
    {
        public override void Up()
        {
            CreateTable(
                "dbo.Actions",
                c => new
                    {
                        ID_Action = c.Long(nullable: false, identity: true),
                        ID_Session = c.Long(nullable: false),
                        Num_Action = c.Long(nullable: false),
                        Num_Element = c.Long(nullable: false),
                        Actions_INTITULE_ACTION = c.String(),
                        Actions_TYPE_ACTION = c.String(),
                        Actions_SOUS_ACTION1 = c.String(),
                    })
                .PrimaryKey(t => t.ID_Action)
                .ForeignKey("dbo.Sessions", t => t.ID_Session)
                .Index(t => t.ID_Session)
                .Index(t => t.Num_Action)
                .Index(t => t.Num_Element);
            
            CreateTable(
                "dbo.Catalogues",
                c => new
                    {
                        ID_Session = c.Long(nullable: false),
                        Num_Action = c.Long(nullable: false),
                    })
                .PrimaryKey(t => t.ID_Session)
                .Index(t => t.ID_Session)
                .Index(t => t.Num_Action);
            
            CreateTable(
                "dbo.Documents",
                c => new
                    {
                        ID_Document = c.Long(nullable: false, identity: true),
                        ID_Traitement = c.Long(nullable: false),
                        ID_Session_Environnement = c.Long(nullable: false),
                        TYPE_DOCUMENT = c.String(nullable: false, maxLength: 255),
                        NOM_FICHIER = c.String(nullable: false, maxLength: 255),
                        IS_UTIL_IMPORT = c.Long(nullable: false),
                    })
                .PrimaryKey(t => t.ID_Document)
                .ForeignKey("dbo.Traitements", t => t.ID_Traitement)
                .ForeignKey("dbo.Sessions", t => t.ID_Session_Environnement)
                .Index(t => t.ID_Traitement)
                .Index(t => t.ID_Session_Environnement);
            
            CreateTable(
                "dbo.DREFs",
                c => new
                    {
                        ID_DREF = c.Long(nullable: false, identity: true),
                        STR_REF_CONSO = c.String(nullable: false, maxLength: 255),
                        STR_REF_LIAISON = c.String(nullable: false, maxLength: 255),
                        EXEC_VISIBLE = c.Long(nullable: false),
                        UTIL_RESSOURCE = c.String(nullable: false, maxLength: 255),
                        FORMAT_EXPORT_PIM = c.String(nullable: false, maxLength: 255),
                    })
                .PrimaryKey(t => t.ID_DREF);
            
            CreateTable(
                "dbo.DREFs_UDCs",
                c => new
                    {
                        ID_DREF = c.Long(nullable: false),
                        UDC = c.String(nullable: false, maxLength: 128),
                    })
                .PrimaryKey(t => new { t.ID_DREF, t.UDC })
                .ForeignKey("dbo.DREFs", t => t.ID_DREF)
                .ForeignKey("dbo.UDCs", t => t.UDC)
                .Index(t => t.ID_DREF)
                .Index(t => t.UDC);
            
            CreateTable(
                "dbo.Entites",
                c => new
                    {
                        ID_Entite = c.Long(nullable: false, identity: true),
                        CD_ENTITE = c.String(nullable: false, maxLength: 255),
                        LB_ENTITE = c.String(nullable: false, maxLength: 255),
                    })
                .PrimaryKey(t => t.ID_Entite);
            
            CreateTable(
                "dbo.Ressources_IP",
                c => new
                    {
                        ID_IP = c.Long(nullable: false, identity: true),
                        IP = c.String(nullable: false, maxLength: 15),
                        CPU = c.String(nullable: false, maxLength: 64),
                        DSK = c.String(nullable: false, maxLength: 10),
                        MEM = c.Long(nullable: false),
                        UPTIME = c.Long(nullable: false),
                        DtMAJ = c.String(maxLength: 64),
                        UTILSE = c.String(maxLength: 255),
                        HeureMAJ = c.Long(nullable: false),
                        IS_SRVDP = c.String(maxLength: 12),
                    })
                .PrimaryKey(t => t.ID_IP);
            
            CreateTable(
                "dbo.Liens",
                c => new
                    {
                        ID_Lien = c.Long(nullable: false, identity: true),
                        ID_Traitement = c.Long(nullable: false),
                        REF_CONSO = c.String(nullable: false, maxLength: 255),
                        REF_LIAISON = c.String(nullable: false, maxLength: 255),
                        DT_MODIF_CONSO = c.Long(nullable: false),
                        DT_MODIF_LIEN = c.Long(nullable: false),
                    })
                .PrimaryKey(t => t.ID_Lien)
                .ForeignKey("dbo.Traitements", t => t.ID_Traitement)
                .Index(t => t.ID_Traitement);
            
            CreateTable(
                "dbo.Lignes_Temp",
                c => new
                    {
                        ID_OFTache = c.Long(nullable: false, identity: true),
                        COD_OF = c.String(nullable: false, maxLength: 255),
                        COD_TACHE = c.String(nullable: false, maxLength: 255),
                        ID_Traitement = c.Long(nullable: false),
                    })
                .PrimaryKey(t => t.ID_OFTache)
                .ForeignKey("dbo.Traitements", t => t.ID_Traitement)
                .Index(t => t.ID_Traitement)
                .Index(t => new { t.COD_OF, t.COD_TACHE, t.ID_Traitement }, unique: true);
            
            CreateTable(
                "dbo.UDCs",
                c => new
                    {
                        ID_Tache = c.Long(nullable: false, identity: true),
                        UDC = c.String(nullable: false, maxLength: 128),
                        ID_Traitement = c.Long(nullable: false),
                    })
                .PrimaryKey(t => t.ID_Tache)
                .ForeignKey("dbo.Traitements", t => t.ID_Traitement)
                .Index(t => t.ID_Traitement);
            
            CreateTable(
                "dbo.DAT_Types_Action",	
                c => new
                    {
                        ID_Type_Action = c.Long(nullable: false, identity: true),
                        COD_TYPE_ACTION = c.String(nullable: false, maxLength: 255),
                        LB_TYPE_ACTION = c.String(nullable: false, maxLength: 255),
                    })
                .PrimaryKey(t => t.ID_Type_Action);
            
            CreateTable(
                "dbo.DAT_Types_Element",	
                c => new
                    {
                        ID_Type_Element = c.Long(nullable: false, identity: true),
                        COD_TYPE_ELEMENT = c.String(nullable: false, maxLength: 255),
                        LB_TYPE_ELEMENT = c.String(nullable: false, maxLength: 255),
                    })
                .PrimaryKey(t => t.ID_Type_Element);
            
            CreateTable(
                "dbo.Sessions",
                c => new
                    {
                        ID = c.Long(nullable: false, identity: true),
                        ID_Demande = c.Long(nullable: false),
                        ID_Session = c.Long(nullable: false),
                        Num_Action = c.Long(nullable: false),
                        Num_Element = c.Long(nullable: false),
                        ID_Traitement = c.Long(nullable: false),
                    })
                .PrimaryKey(t => t.ID)
                .ForeignKey("dbo.Traitements", t => t.ID_Traitement)
                .Index(t => t.ID_Session)
                .Index(t => new { t.ID_Session, t.Num_Action, t.Num_Element })
                .Index(t => t.Num_Action)
                .Index(t => t.Num_Element)
                .Index(t => t.ID_Traitement);
            
            CreateTable(
                "dbo.Traitements",
                c => new
                    {
                        ID = c.Long(nullable: false, identity: true),
                        ID_Session = c.Long(nullable: false),
                        COD_STATUT = c.String(nullable: false, maxLength: 255),
                        LB_COMMENT = c.String(nullable: false, maxLength: 255),
                        ID_Session_Environnement = c.Long(nullable: false),
                        COD_TYPE_ACTION = c.String(),
                        COD_TYPE_ELEMENT = c.String(),
                        DT_MOD_ACTION = c.Long(),
                    })
                .PrimaryKey(t => t.ID)
                .Index(t => t.ID_Session)
                .Index(t => t.ID_Session_Environnement);
            
        }
        
        public override void Down()
        {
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
    }
}
