/*
 * Manages the task configuration in the same way as the resource one: the lifecycle overrides only
 * set _blnCharger or return true, and Valider always succeeds. getListeReference lists which of
 * the ten task parameter zones in the system registry hold reference data. Every registry read
 * here is guarded, so with no planning or no registry the zones come out inactive, typed Texte and
 * unlabeled. Unlike the resource version, a label made only of blanks leaves its zone inactive.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace ObvaLio
{
	public class claAppGestionConfigTache : claAppGestionRoot
	{
		public claAppGestionConfigTache(claBag p_oBag, ObvaLio.AppLayer.ClaAppPlanning p_oPlanning) : base(p_oBag, p_oPlanning)
		{
			// No source table is bound for task configuration.
			_dtSource = null;

			if (_oBag is object)
			{
				_strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#1388", "Contrôle de gestion des configurations de la tâche");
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
		/// Checks zones 1 to 10 and keeps active zones whose type maps to reference data, tagged as
		/// task sources with NumSource 0.
		/// </summary>
		public override List<sElementSource> getListeReference()
		{
			var lst = new List<sElementSource>() ;

			for ( var i = 1; i <= 10; i++ )
			{
				if ( Parametre_Actif(i) && claDataZoneParametrable.GetTypeZone((int)Type_Parametre(i)) == eNumTypeZone.Donnees_Reference )
				{
					var source = new sElementSource();
					source.eTypeSource = eTypeElementSource.Tache;
					source.Num_Zone_ZP = i;
					source.NumSource = 0;
					source.Nom_Zone = Label_Parametre(i);
					lst.Add(source);
				}
			}

			return lst;
		}


		/// <summary>
		/// With no planning or registry the label stays empty and the zone is inactive; otherwise
		/// the label is trimmed, so "  " makes the zone inactive.
		/// </summary>
		public bool Parametre_Actif(int p_intNumZone)
		{
			string strLibelle = string.Empty;
			if (_oPlanning is object && _oPlanning.SysRegistre is object)
			{
				strLibelle = _oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Taches, eCleSysRegistre_Taches.Label_Parametrable_1 + (p_intNumZone - 1)).ToString();
				if (string.IsNullOrEmpty(strLibelle))
				{
					return false;
				}
			}

			return strLibelle.Trim().Length > 0;
		}

		public eNumTypeZone Type_Parametre(int p_intNumZone)
		{
			// Texte is the fallback type when there is no planning or registry to read.
			eNumTypeZone enumTypeZone = eNumTypeZone.Texte;
			if (_oPlanning is object && _oPlanning.SysRegistre is object)
			{
				// The stored value must be a boxed long, since it is unboxed as long before
				// narrowing to int.
				enumTypeZone = (eNumTypeZone)(int)(long)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Taches, eCleSysRegistre_Taches.Type_Parametrable_1 + (p_intNumZone - 1));
			}

			return enumTypeZone;
		}

		/// <summary>
		/// Returns the untrimmed label, or an empty string when there is no planning or registry.
		/// </summary>
		public string Label_Parametre(int p_intNumZone)
		{
			string strLibelle = string.Empty;
			if (_oPlanning is object && _oPlanning.SysRegistre is object)
			{
				strLibelle = _oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Taches, eCleSysRegistre_Taches.Label_Parametrable_1 + (p_intNumZone - 1)).ToString();
			}

			return strLibelle;
		}
	}
}
