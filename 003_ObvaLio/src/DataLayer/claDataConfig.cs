/*
 * Reads and saves configuration tables through data adapters, each tied to one typed DataTable, so
 * a caller's DataSet is filled from the database or written back to it. Every public method
 * returns a bool; on failure it passes the adapter's ErrorMsg and a label to the inherited
 * f_Catch_Error and returns false. Most save methods call f_Raz_Result first, use ForceUpdate,
 * then pass WarningMsg to f_Catch_Warning; the rest call Update and record only errors. Two table
 * pairs are loaded and saved together, and their save order reverses when deletions are being
 * written.
 */
using System.Data;
using System.Data.SqlClient;

using CalreVo.Data;

namespace ObvaLio.DataLayer
{
	/// <summary>
	/// Gets _oDataObjectProvider, f_Catch_Error, f_Catch_Warning and f_Raz_Result from
	/// claDataAccess, since none of them is declared here.
	/// </summary>
	public class claDataConfig : claDataAccess
	{
		#region "--- Déclaration des DataAdapter ---"

		/// <summary>
		/// Each adapter is built around one typed DataTable, and the Fill and save methods pass the
		/// caller's DataSet to the adapter of their table.
		/// </summary>
		private claDataAdapter _oDataAdapter_Liste_ConfigRessource;
		private claDataAdapter _oDataAdapter_Liste_ConfigEntite;
		private claDataAdapter _oDataAdapter_Liste_ConfigElementTechnique;
		private claDataAdapter _oDataAdapter_Liste_ConfigMarqueur;
		private claDataAdapter _oDataAdapter_Liste_ConfigAlerte;
		private claDataAdapter _oDataAdapter_Liste_ConfigGenerale;
		private claDataAdapter _oDataAdapter_Liste_ConfigTache;
		private claDataAdapter _oDataAdapter_Liste_ConfigOrdov2;
		private claDataAdapter _oDataAdapter_Liste_ConfigOrdov3;
		private claDataAdapter _oDataAdapter_Liste_ConfigOrdov3ts;
		private claDataAdapter _oDataAdapter_Liste_ConfigOrdov3Expert;
		private claDataAdapter _oDataAdapter_Liste_ModeAffichage;
		private claDataAdapter _oDataAdapter_Liste_ModeAffichageRessource;
		private claDataAdapter _oDataAdapter_Liste_UniteOeuvre;
		private claDataAdapter _oDataAdapter_Liste_ListeParametrable;
		private claDataAdapter _oDataAdapter_Liste_Config_Info_Process;
		private claDataAdapter _oDataAdapter_Liste_Config_Donnee_Reference;
		private claDataAdapter _oDataAdapter_Liste_Donnee_Reference;
		private claDataAdapter _oDataAdapter_Liste_Methodes_Calcul;
		private claDataAdapter _oDataAdapter_Liste_Plugin;
		private claDataAdapter _oDataAdapter_Groupe_ListeParametre;

		#endregion

		#region "--- Construction et Destruction de l'objet ---"

		/// <summary>
		/// Hands the database object to claDataAccess first, so that _oDataObjectProvider is ready
		/// before the adapters are built from it.
		/// </summary>
		public claDataConfig(claDataBase p_oDataBase)
			: base(p_oDataBase)
		{
			this._oDataAdapter_Liste_ConfigEntite = this._oDataObjectProvider.NewGenericDataAdapter(new dsConfigEntite.CONFIG_ENTITEDataTable());
			this._oDataAdapter_Liste_ConfigElementTechnique = this._oDataObjectProvider.NewGenericDataAdapter(new dsConfigElementTechnique.CONFIG_ELEMENT_TECHNIQUEDataTable());
			this._oDataAdapter_Liste_ConfigMarqueur = this._oDataObjectProvider.NewGenericDataAdapter(new dsConfigMarqueur.CONFIG_MARQUEURDataTable());
			this._oDataAdapter_Liste_ModeAffichage = this._oDataObjectProvider.NewGenericDataAdapter(new dsModeAffichage.MODE_AFFICHAGEDataTable());
			this._oDataAdapter_Liste_ModeAffichageRessource = this._oDataObjectProvider.NewGenericDataAdapter(new dsModeAffichageRessource.MODE_AFFICHAGE_RESSOURCEDataTable());
			this._oDataAdapter_Liste_UniteOeuvre = this._oDataObjectProvider.NewGenericDataAdapter(new dsUniteOeuvre.UNITE_OEUVREDataTable());
			this._oDataAdapter_Liste_ListeParametrable = this._oDataObjectProvider.NewGenericDataAdapter(new dsListeParametrable.LISTE_PARAMETRABLEDataTable());
			this._oDataAdapter_Liste_Config_Info_Process = this._oDataObjectProvider.NewGenericDataAdapter(new dsConfigInfoProcess.CONFIG_INFO_PROCESSDataTable());
			// This table and DONNEE_REF on the next line come from the same typed dataset, and the
			// DonneeReference methods always fill and save them as a pair.
			this._oDataAdapter_Liste_Config_Donnee_Reference = this._oDataObjectProvider.NewGenericDataAdapter(new dsDonneesReference.CONFIG_DONNEE_REFDataTable());
			this._oDataAdapter_Liste_Donnee_Reference = this._oDataObjectProvider.NewGenericDataAdapter(new dsDonneesReference.DONNEE_REFDataTable());
			this._oDataAdapter_Liste_Methodes_Calcul = this._oDataObjectProvider.NewGenericDataAdapter(new dsMethodesCalcul.METHODES_CALCULDataTable());
			this._oDataAdapter_Liste_Plugin = this._oDataObjectProvider.NewGenericDataAdapter(new dsPlugin.PLUGINDataTable());
			// GROUPE_LISTE_PARAMETRABLE shares dsListeParametrable with LISTE_PARAMETRABLE, and
			// the ListeParametrable methods always use the two adapters together.
			this._oDataAdapter_Groupe_ListeParametre = this._oDataObjectProvider.NewGenericDataAdapter(new dsListeParametrable.GROUPE_LISTE_PARAMETRABLEDataTable());
		}

		/// <summary>
		/// Runs when the garbage collector finalizes the object and clears the same adapter fields
		/// that the constructor assigns.
		/// </summary>
		~claDataConfig()
		{
			this._oDataAdapter_Liste_ConfigEntite = null;
			this._oDataAdapter_Liste_ConfigElementTechnique = null;
			this._oDataAdapter_Liste_ConfigMarqueur = null;
			this._oDataAdapter_Liste_ModeAffichage = null;
			this._oDataAdapter_Liste_ModeAffichageRessource = null;
			this._oDataAdapter_Liste_UniteOeuvre = null;
			this._oDataAdapter_Liste_ListeParametrable = null;
			this._oDataAdapter_Liste_Config_Info_Process = null;
			this._oDataAdapter_Liste_Config_Donnee_Reference = null;
			this._oDataAdapter_Liste_Donnee_Reference = null;
			this._oDataAdapter_Liste_Methodes_Calcul = null;
			this._oDataAdapter_Liste_Plugin = null;
			this._oDataAdapter_Groupe_ListeParametre = null;
		}

		#endregion

		/// <summary>
		/// Loads CONFIG_INFO_PROCESS into ds; on failure the error is recorded under the label
		/// Fill_Liste_Config_Info_Process.
		/// </summary>
		public bool Fill_List_Config_InfoProcess(DataSet ds)
		{
			if (!this._oDataAdapter_Liste_Config_Info_Process.Fill(ds))
			{
				this.f_Catch_Error(this._oDataAdapter_Liste_Config_Info_Process.ErrorMsg, "Fill_Liste_Config_Info_Process", ds);
				return false;
			}
			return true;
		}

		/// <summary>
		/// Calls f_Raz_Result before the null check, so it runs even when no DataSet is given; a
		/// null ds counts as nothing to save and returns true.
		/// </summary>
		public bool Update_List_Config_InfoProcess(DataSet ds)
		{
			this.f_Raz_Result();

			if (ds == null)
			{
				return true;
			}

			if (!this._oDataAdapter_Liste_Config_Info_Process.ForceUpdate(ds))
			{
				this.f_Catch_Error(this._oDataAdapter_Liste_Config_Info_Process.ErrorMsg, "Update_Liste_Config_Info_Process", ds);
				return false;
			}
			// Reached only after ForceUpdate succeeded, so warnings are recorded only on a
			// successful save.
			this.f_Catch_Warning(this._oDataAdapter_Liste_Config_Info_Process.WarningMsg);
			return true;
		}

		/// <summary>
		/// Fills CONFIG_DONNEE_REF and then DONNEE_REF into the same DataSet; if the first fill
		/// fails the second is never tried, and each failure is labelled with its own table, e.g. a
		/// failed second fill is reported as Fill_Liste_Donnee_Reference.
		/// </summary>
		public bool Fill_List_DonneeReference(DataSet ds)
		{
			if (!this._oDataAdapter_Liste_Config_Donnee_Reference.Fill(ds))
			{
				this.f_Catch_Error(this._oDataAdapter_Liste_Config_Donnee_Reference.ErrorMsg, "Fill_Liste_Config_Donnee_Reference", ds);
				return false;
			}
			if (!this._oDataAdapter_Liste_Donnee_Reference.Fill(ds))
			{
				this.f_Catch_Error(this._oDataAdapter_Liste_Donnee_Reference.ErrorMsg, "Fill_Liste_Donnee_Reference", ds);
				return false;
			}
			return true;
		}

		/// <summary>
		/// Saves both reference tables from one DataSet, and p_blnDelete only picks the order of
		/// the two writes: true writes DONNEE_REF then CONFIG_DONNEE_REF, false (the default)
		/// writes CONFIG_DONNEE_REF first.
		/// </summary>
		public bool Update_List_DonneeReference(DataSet ds, bool p_blnDelete = false)
		{
			this.f_Raz_Result();
			if (ds == null)
			{
				return true;
			}

			if (p_blnDelete)
			{
				// Stops at the first failed write, so if this one fails CONFIG_DONNEE_REF is not
				// written during this call.
				if (!this._oDataAdapter_Liste_Donnee_Reference.ForceUpdate(ds))
				{
					this.f_Catch_Error(this._oDataAdapter_Liste_Donnee_Reference.ErrorMsg, "Update_Liste_Donnee_Reference", ds);
					return false;
				}
				this.f_Catch_Warning(this._oDataAdapter_Liste_Donnee_Reference.WarningMsg);

				if (!this._oDataAdapter_Liste_Config_Donnee_Reference.ForceUpdate(ds))
				{
					this.f_Catch_Error(this._oDataAdapter_Liste_Config_Donnee_Reference.ErrorMsg, "Update_Liste_Config_Donnee_Reference", ds);
					return false;
				}
				this.f_Catch_Warning(this._oDataAdapter_Liste_Config_Donnee_Reference.WarningMsg);
				return true;
			}
			else
			{
				// Non-delete path: the config table is written first, and DONNEE_REF is written
				// only if that write succeeded.
				if (!this._oDataAdapter_Liste_Config_Donnee_Reference.ForceUpdate(ds))
				{
					this.f_Catch_Error(this._oDataAdapter_Liste_Config_Donnee_Reference.ErrorMsg, "Update_Liste_Config_Donnee_Reference", ds);
					return false;
				}
				this.f_Catch_Warning(this._oDataAdapter_Liste_Config_Donnee_Reference.WarningMsg);
				if (!this._oDataAdapter_Liste_Donnee_Reference.ForceUpdate(ds))
				{
					this.f_Catch_Error(this._oDataAdapter_Liste_Donnee_Reference.ErrorMsg, "Update_Liste_Donnee_Reference", ds);
					return false;
				}
				this.f_Catch_Warning(this._oDataAdapter_Liste_Donnee_Reference.WarningMsg);
			}
			return true;
		}

		#region "--- Table Config_Ressource"

		/// <summary>
		/// Uses the generic label Fill_Liste, so the recorded error does not say which table
		/// failed.
		/// </summary>
		public bool Fill_Liste_ConfigRessource(DataSet ds)
		{
			if (!this._oDataAdapter_Liste_ConfigRessource.Fill(ds))
			{
				this.f_Catch_Error(this._oDataAdapter_Liste_ConfigRessource.ErrorMsg, "Fill_Liste", ds);
				return false;
			}
			return true;
		}

		/// <summary>
		/// Uses Update rather than ForceUpdate, and unlike the ForceUpdate methods it neither calls
		/// f_Raz_Result nor records warnings.
		/// </summary>
		public bool Update_Liste_ConfigRessource(DataSet ds)
		{
			if (ds == null)
			{
				return true;
			}

			if (!this._oDataAdapter_Liste_ConfigRessource.Update(ds))
			{
				this.f_Catch_Error(this._oDataAdapter_Liste_ConfigRessource.ErrorMsg, "Update_Liste", ds);
				return false;
			}
			return true;
		}

		#endregion

		#region Liste Methodes_Calcul

		/// <summary>
		/// Loads METHODES_CALCUL into ds and reports a failure under the generic Fill_Liste label.
		/// </summary>
		public bool Fill_Liste_Methodes_Calcul(DataSet ds)
		{
			if (!this._oDataAdapter_Liste_Methodes_Calcul.Fill(ds))
			{
				this.f_Catch_Error(this._oDataAdapter_Liste_Methodes_Calcul.ErrorMsg, "Fill_Liste", ds);
				return false;
			}
			return true;
		}

		/// <summary>
		/// Same pattern as the other ForceUpdate saves: f_Raz_Result, a null ds returns true, then
		/// the write, then warnings only on success.
		/// </summary>
		public bool Update_Liste_Methodes_Calcul(DataSet ds)
		{
			this.f_Raz_Result();

			if (ds == null)
			{
				return true;
			}

			if (!this._oDataAdapter_Liste_Methodes_Calcul.ForceUpdate(ds))
			{
				this.f_Catch_Error(this._oDataAdapter_Liste_Methodes_Calcul.ErrorMsg, "Update_Liste", ds);
				return false;
			}
			this.f_Catch_Warning(this._oDataAdapter_Liste_Methodes_Calcul.WarningMsg);
			return true;
		}

		#endregion

		#region PLUGIN

		/// <summary>
		/// Unlike the other Fill methods, checks ds first and returns false for a null DataSet
		/// without calling f_Catch_Error, so that case leaves no error message.
		/// </summary>
		public bool Fill_Liste_Plugin(DataSet ds)
		{
			if (ds == null)
			{
				return false;
			}

            if (!this._oDataAdapter_Liste_Plugin.Fill(ds))
			{
				this.f_Catch_Error(this._oDataAdapter_Liste_Plugin.ErrorMsg, "Fill_Liste", ds);
				return false;
			}
			return true;
		}

		/// <summary>
		/// A null ds still returns true here, while Fill_Liste_Plugin returns false for the same
		/// input.
		/// </summary>
		public bool Update_Liste_Plugin(DataSet ds)
		{
			this.f_Raz_Result();

			if (ds == null)
			{
				return true;
			}

            if (!this._oDataAdapter_Liste_Plugin.ForceUpdate(ds))
			{
				this.f_Catch_Error(this._oDataAdapter_Liste_Plugin.ErrorMsg, "Update_Liste", ds);
				return false;
			}
			this.f_Catch_Warning(this._oDataAdapter_Liste_Plugin.WarningMsg);
			return true;
		}

		#endregion

		#region "--- Table Config_Entite"

		/// <summary>
		/// Loads CONFIG_ENTITE into ds; a failure is recorded as Fill_Liste.
		/// </summary>
		public bool Fill_Liste_ConfigEntite(DataSet ds)
		{
			if (!this._oDataAdapter_Liste_ConfigEntite.Fill(ds))
			{
				this.f_Catch_Error(this._oDataAdapter_Liste_ConfigEntite.ErrorMsg, "Fill_Liste", ds);
				return false;
			}
			return true;
		}

		/// <summary>
		/// Resets the result, treats a null ds as success, then saves CONFIG_ENTITE with
		/// ForceUpdate and records its warnings.
		/// </summary>
		public bool Update_Liste_ConfigEntite(DataSet ds)
		{
			this.f_Raz_Result();
			if (ds == null)
			{
				return true;
			}

			if (!this._oDataAdapter_Liste_ConfigEntite.ForceUpdate(ds))
			{
				this.f_Catch_Error(this._oDataAdapter_Liste_ConfigEntite.ErrorMsg, "Update_Liste", ds);
				return false;
			}
			this.f_Catch_Warning(this._oDataAdapter_Liste_ConfigEntite.WarningMsg);
			return true;
		}

		#endregion

		#region Config_ElementTechnique

		/// <summary>
		/// Loads CONFIG_ELEMENT_TECHNIQUE into ds with the generic Fill_Liste error label.
		/// </summary>
		public bool Fill_Liste_ConfigElementTechnique(DataSet ds)
		{
			if (!this._oDataAdapter_Liste_ConfigElementTechnique.Fill(ds))
			{
				this.f_Catch_Error(this._oDataAdapter_Liste_ConfigElementTechnique.ErrorMsg, "Fill_Liste", ds);
				return false;
			}
			return true;
		}

		/// <summary>
		/// Saves CONFIG_ELEMENT_TECHNIQUE with ForceUpdate; warnings are recorded only after a
		/// successful write.
		/// </summary>
		public bool Update_Liste_ConfigElementTechnique(DataSet ds)
		{
			this.f_Raz_Result();

			if (ds == null)
			{
				return true;
			}

			if (!this._oDataAdapter_Liste_ConfigElementTechnique.ForceUpdate(ds))
			{
				this.f_Catch_Error(this._oDataAdapter_Liste_ConfigElementTechnique.ErrorMsg, "Update_Liste", ds);
				return false;
			}
			this.f_Catch_Warning(this._oDataAdapter_Liste_ConfigElementTechnique.WarningMsg);
			return true;
		}

		#endregion

		#region "--- Table Config_Marqueur"

		/// <summary>
		/// Loads CONFIG_MARQUEUR into ds with the generic Fill_Liste error label.
		/// </summary>
		public bool Fill_Liste_ConfigMarqueur(DataSet ds)
		{
			if (!this._oDataAdapter_Liste_ConfigMarqueur.Fill(ds))
			{
				this.f_Catch_Error(this._oDataAdapter_Liste_ConfigMarqueur.ErrorMsg, "Fill_Liste", ds);
				return false;
			}
			return true;
		}

		/// <summary>
		/// Saves CONFIG_MARQUEUR with ForceUpdate after f_Raz_Result; a null ds returns true
		/// without writing.
		/// </summary>
		public bool Update_Liste_ConfigMarqueur(DataSet ds)
		{
			this.f_Raz_Result();

			if (ds == null)
			{
				return true;
			}

			if (!this._oDataAdapter_Liste_ConfigMarqueur.ForceUpdate(ds))
			{
				this.f_Catch_Error(this._oDataAdapter_Liste_ConfigMarqueur.ErrorMsg, "Update_Liste", ds);
				return false;
			}
			this.f_Catch_Warning(this._oDataAdapter_Liste_ConfigMarqueur.WarningMsg);
			return true;
		}

		#endregion

		#region "--- Table Config_alerte"

		public bool Fill_Liste_ConfigAlerte(DataSet ds)
		{
			if (!this._oDataAdapter_Liste_ConfigAlerte.Fill(ds))
			{
				this.f_Catch_Error(this._oDataAdapter_Liste_ConfigAlerte.ErrorMsg, "Fill_Liste", ds);
				return false;
			}
			return true;
		}

		/// <summary>
		/// Update-based save: a null ds returns true, and only an error, never a warning, is
		/// recorded.
		/// </summary>
		public bool Update_Liste_ConfigAlerte(DataSet ds)
		{
			if (ds == null)
			{
				return true;
			}

			if (!this._oDataAdapter_Liste_ConfigAlerte.Update(ds))
			{
				this.f_Catch_Error(this._oDataAdapter_Liste_ConfigAlerte.ErrorMsg, "Update_Liste", ds);
				return false;
			}
			return true;
		}

		#endregion

		#region "--- Table Config_Generale"

		public bool Fill_Liste_ConfigGenerale(DataSet ds)
		{
			if (!this._oDataAdapter_Liste_ConfigGenerale.Fill(ds))
			{
				this.f_Catch_Error(this._oDataAdapter_Liste_ConfigGenerale.ErrorMsg, "Fill_Liste", ds);
				return false;
			}
			return true;
		}

		/// <summary>
		/// Update-based save with the same rules as the other Update saves: no f_Raz_Result call
		/// and no warning recording.
		/// </summary>
		public bool Update_Liste_ConfigGenerale(DataSet ds)
		{
			if (ds == null)
			{
				return true;
			}

			if (!this._oDataAdapter_Liste_ConfigGenerale.Update(ds))
			{
				this.f_Catch_Error(this._oDataAdapter_Liste_ConfigGenerale.ErrorMsg, "Update_Liste", ds);
				return false;
			}
			return true;
		}

		#endregion

		#region "--- Table Config_Tache"

		public bool Fill_Liste_ConfigTache(DataSet ds)
		{
			if (!this._oDataAdapter_Liste_ConfigTache.Fill(ds))
			{
				this.f_Catch_Error(this._oDataAdapter_Liste_ConfigTache.ErrorMsg, "Fill_Liste", ds);
				return false;
			}
			return true;
		}

		/// <summary>
		/// Update-based save; failures are reported under the generic Update_Liste label.
		/// </summary>
		public bool Update_Liste_ConfigTache(DataSet ds)
		{
			if (ds == null)
			{
				return true;
			}

			if (!this._oDataAdapter_Liste_ConfigTache.Update(ds))
			{
				this.f_Catch_Error(this._oDataAdapter_Liste_ConfigTache.ErrorMsg, "Update_Liste", ds);
				return false;
			}
			return true;
		}

		#endregion

		#region "--- Table Config_Ordo"

		public bool Fill_Liste_ConfigOrdov2(DataSet ds)
		{
			if (!this._oDataAdapter_Liste_ConfigOrdov2.Fill(ds))
			{
				this.f_Catch_Error(this._oDataAdapter_Liste_ConfigOrdov2.ErrorMsg, "Fill_Liste", ds);
				return false;
			}
			return true;
		}

		/// <summary>
		/// Update-based save; a null ds is taken as nothing to save and returns true.
		/// </summary>
		public bool Update_Liste_ConfigOrdov2(DataSet ds)
		{
			if (ds == null)
			{
				return true;
			}

			if (!this._oDataAdapter_Liste_ConfigOrdov2.Update(ds))
			{
				this.f_Catch_Error(this._oDataAdapter_Liste_ConfigOrdov2.ErrorMsg, "Update_Liste", ds);
				return false;
			}
			return true;
		}

		#endregion

		#region "--- Table Config_Ordov3"

		public bool Fill_Liste_ConfigOrdov3(DataSet ds)
		{
			if (!this._oDataAdapter_Liste_ConfigOrdov3.Fill(ds))
			{
				this.f_Catch_Error(this._oDataAdapter_Liste_ConfigOrdov3.ErrorMsg, "Fill_Liste", ds);
				return false;
			}
			return true;
		}

		/// <summary>
		/// Update-based save; returns false only when the adapter's Update reports failure.
		/// </summary>
		public bool Update_Liste_ConfigOrdov3(DataSet ds)
		{
			if (ds == null)
			{
				return true;
			}

			if (!this._oDataAdapter_Liste_ConfigOrdov3.Update(ds))
			{
				this.f_Catch_Error(this._oDataAdapter_Liste_ConfigOrdov3.ErrorMsg, "Update_Liste", ds);
				return false;
			}
			return true;
		}

		#endregion

		#region "--- Table Config_OrdoV3ts"

		public bool Fill_Liste_ConfigOrdov3ts(DataSet ds)
		{
			if (!this._oDataAdapter_Liste_ConfigOrdov3ts.Fill(ds))
			{
				this.f_Catch_Error(this._oDataAdapter_Liste_ConfigOrdov3ts.ErrorMsg, "Fill_Liste", ds);
				return false;
			}
			return true;
		}

		/// <summary>
		/// Saves CONFIG_ORDO_V3_TS through its adapter; this goes through Update, while
		/// Clear_Liste_ConfigOrdov3ts below removes rows with direct SQL.
		/// </summary>
		public bool Update_Liste_ConfigOrdov3ts(DataSet ds)
		{
			if (ds == null)
			{
				return true;
			}

			if (!this._oDataAdapter_Liste_ConfigOrdov3ts.Update(ds))
			{
				this.f_Catch_Error(this._oDataAdapter_Liste_ConfigOrdov3ts.ErrorMsg, "Update_Liste", ds);
				return false;
			}
			return true;
		}

		/// <summary>
		/// Removes every row of CONFIG_ORDO_V3_TS straight in the database through a new command,
		/// without using the adapter or any DataSet.
		/// </summary>
		public bool Clear_Liste_ConfigOrdov3ts()
		{
			claDataCommand cmd = this._oDataObjectProvider.NewDataCommand();
			// No WHERE clause, so the whole table is emptied, not just rows the caller has loaded.
			cmd.CommandText = "DELETE FROM CONFIG_ORDO_V3_TS";

			if (!cmd.ExecuteNonQuery())
			{
				// No DataSet is involved here, so only the message and the label are passed to
				// f_Catch_Error.
				this.f_Catch_Error(cmd.ErrorMsg, "Clear_Liste_ConfigOrdov3ts");
				return false;
			}
			return true;
		}

		#endregion

		#region "--- Table Config_OrdoV3Expert"

		public bool Fill_Liste_ConfigOrdov3Expert(DataSet ds)
		{
			if (!this._oDataAdapter_Liste_ConfigOrdov3Expert.Fill(ds))
			{
				this.f_Catch_Error(this._oDataAdapter_Liste_ConfigOrdov3Expert.ErrorMsg, "Fill_Liste", ds);
				return false;
			}
			return true;
		}

		/// <summary>
		/// Update-based save for the expert table; errors use the generic Update_Liste label.
		/// </summary>
		public bool Update_Liste_ConfigOrdov3Expert(DataSet ds)
		{
			if (ds == null)
			{
				return true;
			}

			if (!this._oDataAdapter_Liste_ConfigOrdov3Expert.Update(ds))
			{
				this.f_Catch_Error(this._oDataAdapter_Liste_ConfigOrdov3Expert.ErrorMsg, "Update_Liste", ds);
				return false;
			}
			return true;
		}

		#endregion

		#region "--- Table ModeAffichage "

		public bool Fill_Liste_ModeAffichage(DataSet ds)
		{
			if (!this._oDataAdapter_Liste_ModeAffichage.Fill(ds))
			{
				this.f_Catch_Error(this._oDataAdapter_Liste_ModeAffichage.ErrorMsg, "Fill_Liste", ds);
				return false;
			}
			return true;
		}

		/// <summary>
		/// Saves MODE_AFFICHAGE with ForceUpdate; f_Raz_Result runs even for a null ds.
		/// </summary>
		public bool Update_Liste_ModeAffichage(DataSet ds)
		{
			this.f_Raz_Result();

			if (ds == null)
			{
				return true;
			}

			if (!this._oDataAdapter_Liste_ModeAffichage.ForceUpdate(ds))
			{
				this.f_Catch_Error(this._oDataAdapter_Liste_ModeAffichage.ErrorMsg, "Update_Liste", ds);
				return false;
			}
			this.f_Catch_Warning(this._oDataAdapter_Liste_ModeAffichage.WarningMsg);
			return true;
		}

		#endregion

		#region "--- Table  ModeAffichageRessource "

		public bool Fill_Liste_ModeAffichageRessource(DataSet ds)
		{
			if (!this._oDataAdapter_Liste_ModeAffichageRessource.Fill(ds))
			{
				this.f_Catch_Error(this._oDataAdapter_Liste_ModeAffichageRessource.ErrorMsg, "Fill_Liste", ds);
				return false;
			}
			return true;
		}

		/// <summary>
		/// Saves MODE_AFFICHAGE_RESSOURCE with ForceUpdate and records warnings after a successful
		/// write.
		/// </summary>
		public bool Update_Liste_ModeAffichageRessource(DataSet ds)
		{
			this.f_Raz_Result();

			if (ds == null)
			{
				return true;
			}

			if (!this._oDataAdapter_Liste_ModeAffichageRessource.ForceUpdate(ds))
			{
				this.f_Catch_Error(this._oDataAdapter_Liste_ModeAffichageRessource.ErrorMsg, "Update_Liste", ds);
				return false;
			}
			this.f_Catch_Warning(this._oDataAdapter_Liste_ModeAffichageRessource.WarningMsg);
			return true;
		}

		#endregion

		#region "--- Table  UniteOeuvre "

		public bool Fill_Liste_UniteOeuvre(DataSet ds)
		{
			if (!this._oDataAdapter_Liste_UniteOeuvre.Fill(ds))
			{
				this.f_Catch_Error(this._oDataAdapter_Liste_UniteOeuvre.ErrorMsg, "Fill_Liste", ds);
				return false;
			}
			return true;
		}

		/// <summary>
		/// Saves UNITE_OEUVRE with ForceUpdate; a failed write returns false before any warning is
		/// recorded.
		/// </summary>
		public bool Update_Liste_UniteOeuvre(DataSet ds)
		{
			this.f_Raz_Result();

			if (ds == null)
			{
				return true;
			}

			if (!this._oDataAdapter_Liste_UniteOeuvre.ForceUpdate(ds))
			{
				this.f_Catch_Error(this._oDataAdapter_Liste_UniteOeuvre.ErrorMsg, "Update_Liste", ds);
				return false;
			}
			this.f_Catch_Warning(this._oDataAdapter_Liste_UniteOeuvre.WarningMsg);
			return true;
		}

		#endregion

		#region "--- Table  ListeParametrable"

		/// <summary>
		/// Fills GROUPE_LISTE_PARAMETRABLE before LISTE_PARAMETRABLE; if the group fill fails the
		/// list table is not loaded, and both failures share the label Fill_Liste.
		/// </summary>
		public bool Fill_Liste_ListeParametrable(DataSet ds)
		{
			if (!this._oDataAdapter_Groupe_ListeParametre.Fill(ds))
			{
				this.f_Catch_Error(this._oDataAdapter_Groupe_ListeParametre.ErrorMsg, "Fill_Liste", ds);
				return false;
			}

			if (!this._oDataAdapter_Liste_ListeParametrable.Fill(ds))
			{
				this.f_Catch_Error(this._oDataAdapter_Liste_ListeParametrable.ErrorMsg, "Fill_Liste", ds);
				return false;
			}
			return true;
		}

		/// <summary>
		/// p_DataRowState is only compared with Deleted to choose the write order; it does not
		/// filter rows, since both adapters receive the whole DataSet either way.
		/// </summary>
		public bool Update_Liste_ListeParametrable(DataSet ds, DataRowState p_DataRowState)
		{
			this.f_Raz_Result();
			if (ds == null)
			{
				return true;
			}

			if (p_DataRowState == DataRowState.Deleted)
			{
				// Delete path: LISTE_PARAMETRABLE is written before GROUPE_LISTE_PARAMETRABLE, and
				// a failure here stops the call before the group table is touched.
				if (!this._oDataAdapter_Liste_ListeParametrable.ForceUpdate(ds))
				{
					this.f_Catch_Error(this._oDataAdapter_Liste_ListeParametrable.ErrorMsg, "Update_Liste", ds);
					return false;
				}
				this.f_Catch_Warning(this._oDataAdapter_Liste_ListeParametrable.WarningMsg);

				if (!this._oDataAdapter_Groupe_ListeParametre.ForceUpdate(ds))
				{
					this.f_Catch_Error(this._oDataAdapter_Groupe_ListeParametre.ErrorMsg, "Update_Liste", ds);
					return false;
				}
				this.f_Catch_Warning(this._oDataAdapter_Groupe_ListeParametre.WarningMsg);
				return true;
			}
			else
			{
				// Any state other than Deleted (Added, Modified and the rest) writes the group
				// table first, then the list table.
				if (!this._oDataAdapter_Groupe_ListeParametre.ForceUpdate(ds))
				{
					this.f_Catch_Error(this._oDataAdapter_Groupe_ListeParametre.ErrorMsg, "Update_Liste", ds);
					return false;
				}
				this.f_Catch_Warning(this._oDataAdapter_Groupe_ListeParametre.WarningMsg);

				if (!this._oDataAdapter_Liste_ListeParametrable.ForceUpdate(ds))
				{
					this.f_Catch_Error(this._oDataAdapter_Liste_ListeParametrable.ErrorMsg, "Update_Liste", ds);
					return false;
				}
				this.f_Catch_Warning(this._oDataAdapter_Liste_ListeParametrable.WarningMsg);
			}
			return true;
		}

		#endregion
	}
}
