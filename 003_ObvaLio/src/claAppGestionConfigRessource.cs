/*
 * Manages the resource configuration, which has no table of its own: the add, load, save and
 * delete overrides only set _blnCharger or return true, and Valider always succeeds. The working
 * part reads the ten resource parameter zones from the planning's system registry and lists those
 * whose type is reference data as sElementSource entries, each tagged with its zone number and
 * label.
 */
using System.Collections.Generic;
using System.Windows.Forms;

namespace ObvaLio
{
	public class claAppGestionConfigRessource : claAppGestionRoot
	{
		public claAppGestionConfigRessource(claBag p_oBag, ObvaLio.AppLayer.ClaAppPlanning p_oPlanning) : base(p_oBag, p_oPlanning)
		{
			// No source table is bound, so the base class has no rows to work on for this
			// configuration.
			_dtSource = null;
			if (_oBag is object)
			{
				_strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#1387", "Contrôle de gestion des configurations des ressources");
			}
		}

		public override bool Ajouter(string p_Code)
		{
			_blnCharger = true;
			return true;
		}

		public override bool Charger(object p_Code)
		{
			_blnCharger = true;
			return true;
		}

		public override bool Controle_Unicite(string p_Code, string p_Libelle)
		{
			return true;
		}

		public override bool Decharger()
		{
			_blnCharger = false;
			return true;
		}

		public override bool Dupliquer(object p_Code)
		{
			return true;
		}

		public override bool Enregistrer()
		{
			return true;
		}

		public override bool Supprimer()
		{
			return true;
		}

		public override bool Valider(ref int p_intCodeRetour)
		{
			_blnValide = true;
			return true;
		}

		/// <summary>
		/// Scans zones 1 to 10 and keeps each active zone whose registry type maps to reference
		/// data; NumSource is always 0 for these entries.
		/// </summary>
		public override List<sElementSource> getListeReference()
		{
			var lst = new List<sElementSource>() ;

			for ( var i = 1; i <= 10; i++ )
			{
				if ( Parametre_Actif(i) && claDataZoneParametrable.GetTypeZone((int)Type_Parametre(i)) == eNumTypeZone.Donnees_Reference)
				{
					var source = new sElementSource();
					source.eTypeSource = eTypeElementSource.Ressource;
					source.Num_Zone_ZP = i;
					source.NumSource = 0;
					source.Nom_Zone = Label_Parametre(i);
					lst.Add(source);
				}
			}

			return lst;
		}

		public bool Parametre_Actif(int p_intNumZone)
		{
			// Registry keys are consecutive from Lib_Param_1. For example, zone 3 reads
			// Lib_Param_1 + 2. Any non-empty label, even blanks only, makes the zone active.
			return !string.IsNullOrEmpty(_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Lib_Param_1 + (p_intNumZone - 1)).ToString());
		}

		public eNumTypeZone Type_Parametre(int p_intNumZone)
		{
			// The registry value must be a boxed long, since it is unboxed as long before
			// narrowing to int; any other boxed type throws InvalidCastException.
			return (eNumTypeZone)(int)(long)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Type_Param_1 + (p_intNumZone - 1));
		}

		public string Label_Parametre(int p_intNumZone)
		{
			// Returns the label exactly as read, blanks included; a null registry value would
			// throw on ToString.
			var strLabel = _oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Lib_Param_1 + (p_intNumZone - 1)).ToString();
			if (string.IsNullOrEmpty(strLabel))
			{
				return string.Empty;
			}

			return strLabel;
		}
	}
}
