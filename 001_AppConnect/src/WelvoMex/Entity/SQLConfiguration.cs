/*
 * Registers the SQL Server provider factory and provider services for Entity Framework, and sends
 * migrations history through DPCHistoryContext. Seed upserts fixed reference rows into Type_Action
 * and Type_Element, taking their ids from the matching enums so the stored ids equal the enum
 * values.
 */
using System.Collections.Generic;
using System.Data.Common;
using System.Data.Entity;
using System.Data.Entity.Migrations;

namespace WelvoMex.Entity
{
    public class SQLConfiguration : DbConfiguration
    {
        public SQLConfiguration()
        {
            // Both registrations use the same invariant name, which links the ADO.NET factory to
            // the EF provider services.
            SetProviderFactory("System.Data.SqlClient", System.Data.SqlClient.SqlClientFactory.Instance);
            SetProviderServices("System.Data.SqlClient", System.Data.Entity.SqlServer.SqlProviderServices.Instance);

            // Set factory for Code-First Migrations entries with a specific class   
            SetDefaultHistoryContext((connection, defaultSchema) => new DPCHistoryContext(connection, defaultSchema));
        }

        /// <summary>
        /// Seed adds or updates entities on the context but does not save; the caller must call
        /// SaveChanges.
        /// </summary>
        public void Seed(DPCSessions context)
        {
            List<Type_Action> lstTa = new List<Type_Action>()
            {
                new Type_Action() { ID_Type_Action = (long)eTypeAction.Creation,        COD_Type_Action = "CREATION",       LIB_Type_Action = "Création" },
                new Type_Action() { ID_Type_Action = (long)eTypeAction.Modification,  COD_Type_Action = "MODIFICATION", LIB_Type_Action = "Modification"},
                new Type_Action() { ID_Type_Action = (long)eTypeAction.Suppression,  COD_Type_Action = "SUPPRESSION",  LIB_Type_Action = "Suppression" }
            };

            foreach (var item in lstTa)
            {
                // AddOrUpdate without an identifier expression matches on the key. Running Seed
                // again therefore updates codes and labels instead of inserting duplicates.
                context.Type_Action.AddOrUpdate(item);
            }


            List<Type_Element> lstTe = new List<Type_Element>()
            {
                new Type_Element() { ID_Type_Element = (long)eTypeElement.Environnement, COD_Type_Element = ConstantsDatabase.COD_Environnement, LIB_Type_Element = "Environnement" },
                new Type_Element() { ID_Type_Element = (long)eTypeElement.Configuration, COD_Type_Element = ConstantsDatabase.COD_Configuration, LIB_Type_Element = "Configuration" },
                new Type_Element() { ID_Type_Element = (long)eTypeElement.Source, COD_Type_Element = ConstantsDatabase.COD_Source, LIB_Type_Element = "Source" },
                new Type_Element() { ID_Type_Element = (long)eTypeElement.Relation, COD_Type_Element = "RELATION", LIB_Type_Element = "Relation" },
                new Type_Element() { ID_Type_Element = (long)eTypeElement.Historiques, COD_Type_Element = "HISTORIQUES", LIB_Type_Element = "Historiques" },
            };

            foreach (var item in lstTe)
            {
                // Matched by ID_Type_Element, so changing an enum value would make a new row
                // rather than update the old one.
                context.Type_Element.AddOrUpdate(item);
            }           
        }
    }
}
