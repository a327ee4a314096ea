/*
 * Entity Framework 6 schema migration. Up drops seven foreign keys, creates a table with an
 * identity key and a required, indexed reference column tied to another table by a
 * cascade-deleting key, then re-adds the seven keys with cascade delete. Down drops eight foreign
 * keys, an index and a table, then re-adds seven keys without the cascade option. The interface
 * members give the migrator this migration's Id and the model snapshot read from the embedded
 * resources.
 */
namespace WelvoMex.Migrations
{
    using System;
    using System.Data.Entity.Migrations;
    
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("EntityFramework.Migrations", "6.4.4")]
    public sealed class Calendriers : DbMigration, global::System.Data.Entity.Migrations.Infrastructure.IMigrationMetadata
    {
        /// <summary>
        /// Resource manager bound to this type, so it reads the resource file compiled with the
        /// class; only Target uses it.
        /// </summary>
        private readonly global::System.Resources.ResourceManager Resources = new global::System.Resources.ResourceManager(typeof(Calendriers));

        /// <summary>
        /// EF6 has no call to alter a foreign key in place, so each key is dropped here and added
        /// again below with cascadeDelete set. Each DropForeignKey takes the dependent table, the
        /// dependent column and the principal table.
        /// </summary>
        public override void Up()
        {
            DropForeignKey(cc.oj("T", 58209), cc.oj("", 59030), cc.oj("n", 59687));
            DropForeignKey(cc.oj("s", 61872), cc.oj("", 60683), cc.oj("T", 58209));
            DropForeignKey(cc.oj("P", 59045), cc.oj("Z", 63017), cc.oj("s", 61872));
            DropForeignKey(cc.oj("D", 60815), cc.oj("Z", 63017), cc.oj("s", 61872));
            DropForeignKey(cc.oj("V", 62523), cc.oj("Z", 63017), cc.oj("s", 61872));
            DropForeignKey(cc.oj("M", 62131), cc.oj("Z", 63017), cc.oj("s", 61872));
            DropForeignKey(cc.oj("Y", 57786), cc.oj("Z", 63017), cc.oj("s", 61872));
            // c.Long(false, true) is non-nullable with identity, so the database generates the
            // key. String(false, 255) is required with at most 255 characters, and String() is
            // nullable and unbounded. With cascadeDelete, deleting a principal row deletes its
            // rows here, and the index covers the reference column.
            CreateTable(
                cc.oj("p", 59901),
                c => new {
                    ID_Calendrier = c.Long(false, true),
                    Nom = c.String(false, 255),
                    ID_Traitement = c.Long(false),
                    Code = c.String(false, 255),
                    DateModification = c.DateTime(false),
                    Utilisateur = c.String(false, 255),
                    Description = c.String(),
                    Donnees = c.String(),
                    Commentaire = c.String(),
                })
                .PrimaryKey(t => t.ID_Calendrier)
                .ForeignKey(cc.oj("s", 61872), t => t.ID_Traitement, cascadeDelete: true)
                .Index(t => t.ID_Traitement);
            
            // Arguments are dependent table, dependent column, principal table and principal
            // column; these keys are added only after the drops above and the new table exist.
            AddForeignKey(cc.oj("T", 58209), cc.oj("", 59030), cc.oj("n", 59687), cc.oj("", 59030), cascadeDelete: true);
            AddForeignKey(cc.oj("s", 61872), cc.oj("", 60683), cc.oj("T", 58209), cc.oj("", 60683), cascadeDelete: true);
            AddForeignKey(cc.oj("P", 59045), cc.oj("Z", 63017), cc.oj("s", 61872), cc.oj("Z", 63017), cascadeDelete: true);
            AddForeignKey(cc.oj("D", 60815), cc.oj("Z", 63017), cc.oj("s", 61872), cc.oj("Z", 63017), cascadeDelete: true);
            AddForeignKey(cc.oj("V", 62523), cc.oj("Z", 63017), cc.oj("s", 61872), cc.oj("Z", 63017), cascadeDelete: true);
            AddForeignKey(cc.oj("M", 62131), cc.oj("Z", 63017), cc.oj("s", 61872), cc.oj("Z", 63017), cascadeDelete: true);
            AddForeignKey(cc.oj("Y", 57786), cc.oj("Z", 63017), cc.oj("s", 61872), cc.oj("Z", 63017), cascadeDelete: true);
        }
        
        /// <summary>
        /// Keys are dropped before the index and the index before its table, the reverse of
        /// creation order.
        /// </summary>
        public override void Down()
        {
            DropForeignKey(cc.oj("w", 62017), cc.oj("%", 60226), cc.oj("Q", 57511));
            DropForeignKey(cc.oj("a", 60129), cc.oj("%", 60226), cc.oj("Q", 57511));
            DropForeignKey(cc.oj("z", 59770), cc.oj("%", 60226), cc.oj("Q", 57511));
            DropForeignKey(cc.oj("J", 62916), cc.oj("%", 60226), cc.oj("Q", 57511));
            DropForeignKey(cc.oj("Q", 63474), cc.oj("%", 60226), cc.oj("Q", 57511));
            DropForeignKey(cc.oj("Q", 57511), cc.oj("m", 58028), cc.oj("`", 60143));
            DropForeignKey(cc.oj("`", 60143), cc.oj("|", 60973), cc.oj("O", 59866));
            DropForeignKey(cc.oj("F", 59298), cc.oj("%", 60226), cc.oj("Q", 57511));
            DropIndex(cc.oj("F", 59298), new[] { cc.oj("%", 60226) });
            DropTable(cc.oj("F", 59298));
            // No cascadeDelete is passed, so these keys get the default of false.
            AddForeignKey(cc.oj("w", 62017), cc.oj("%", 60226), cc.oj("Q", 57511), cc.oj("%", 60226));
            AddForeignKey(cc.oj("a", 60129), cc.oj("%", 60226), cc.oj("Q", 57511), cc.oj("%", 60226));
            AddForeignKey(cc.oj("z", 59770), cc.oj("%", 60226), cc.oj("Q", 57511), cc.oj("%", 60226));
            AddForeignKey(cc.oj("J", 62916), cc.oj("%", 60226), cc.oj("Q", 57511), cc.oj("%", 60226));
            AddForeignKey(cc.oj("Q", 63474), cc.oj("%", 60226), cc.oj("Q", 57511), cc.oj("%", 60226));
            AddForeignKey(cc.oj("Q", 57511), cc.oj("m", 58028), cc.oj("`", 60143), cc.oj("m", 58028));
            AddForeignKey(cc.oj("`", 60143), cc.oj("|", 60973), cc.oj("O", 59866), cc.oj("|", 60973));
        }
        
        /// <summary>
        /// The migrator sorts migrations by this Id and records it in its history table once
        /// applied.
        /// </summary>
        string global::System.Data.Entity.Migrations.Infrastructure.IMigrationMetadata.Id
        {
            get { return cc.oj("202107200952318_Calendriers", 61562); }
        }
        
        string global::System.Data.Entity.Migrations.Infrastructure.IMigrationMetadata.Source
        {
            // Null here means no source model snapshot is supplied.
            get { return null; }
        }
        
        string global::System.Data.Entity.Migrations.Infrastructure.IMigrationMetadata.Target
        {
            // Model snapshot stored as a resource string, used as the baseline when the next
            // migration is scaffolded.
            get { return Resources.GetString(cc.oj("Model1", 59880)); }
        }
    }
}
