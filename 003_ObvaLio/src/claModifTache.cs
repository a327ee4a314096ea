/*
 * Tracks which parts of one task changed (dates, projection, state, marker, alert, lines) and the
 * action applied to it. Flags can be set one by one or all at once, and merging ORs in another
 * record's flags, with an add or delete action taking precedence.
 */
namespace ObvaLio
{
	public class claModifTache
	{

		#region " Déclaration Champs"
		private long _Id_Tache;
		private bool _ModifDates;
		private bool _ModifProjection;
		private bool _ModifEtat;
		private bool _ModifMarqueur;
		private bool _ModifAlerte;
		private bool _ModifLignes;
		private eTypeActionModification _Action;
		#endregion

		#region " Déclaration Constructeurs Destructeurs"
		/// <summary>
		/// Starts with no part flagged and the action set to Modification, so callers raise only
		/// the flags they need.
		/// </summary>
		public claModifTache(long p_Id_Tache)
		{
			_Id_Tache = p_Id_Tache;
			_ModifDates = false;
			_ModifProjection = false;
			_ModifEtat = false;
			_ModifMarqueur = false;
			_ModifAlerte = false;
			_ModifLignes = false;
			_Action = eTypeActionModification.Modification;
		}


		/// <summary>
		/// Flags every part as changed whatever action is passed; use the one-argument constructor
		/// to start with none flagged.
		/// </summary>
		public claModifTache(long p_Id_Tache, eTypeActionModification p_action)
		{
			_Id_Tache = p_Id_Tache;
			_ModifDates = true;
			_ModifProjection = true;
			_ModifEtat = true;
			_ModifMarqueur = true;
			_ModifAlerte = true;
			_ModifLignes = true;
			_Action = p_action;
		}

		~claModifTache()
		{
		}
		#endregion

		#region " Déclaration Propriétés"
		public long Id_Tache
		{
			get { return _Id_Tache; }
		}

		public bool ModifDates
		{
			get { return _ModifDates; }
			set { _ModifDates = value; }
		}

		public bool ModifProjection
		{
			get { return _ModifProjection; }
			set { _ModifProjection = value; }
		}

		public bool ModifEtat
		{
			get { return _ModifEtat; }
			set { _ModifEtat = value; }
		}

		public bool ModifMarqueur
		{
			get { return _ModifMarqueur; }
			set { _ModifMarqueur = value; }
		}

		public bool ModifAlerte
		{
			get { return _ModifAlerte; }
			set { _ModifAlerte = value; }
		}

		public bool ModifLignes
		{
			get { return _ModifLignes; }
			set { _ModifLignes = value; }
		}

		public eTypeActionModification Action
		{
			get { return _Action; }
			set { _Action = value; }
		}
		#endregion

		#region " Déclaration méthodes"
		public void ModifierTout()
		{
			_ModifDates = true;
			_ModifProjection = true;
			_ModifEtat = true;
			_ModifMarqueur = true;
			_ModifAlerte = true;
			_ModifLignes = true;
		}

		/// <summary>
		/// Each flag becomes the OR of both records, so a flag already true stays true, and the
		/// source's Id_Tache is not compared. Example: Dates true here and Etat true in the source
		/// leave both true.
		/// </summary>
		public void FusionnerAvec(ref claModifTache p_ModifTache_Source)
		{
			_ModifDates = _ModifDates || p_ModifTache_Source.ModifDates;
			_ModifProjection = _ModifProjection || p_ModifTache_Source.ModifProjection;
			_ModifEtat = _ModifEtat || p_ModifTache_Source.ModifEtat;
			_ModifMarqueur = _ModifMarqueur || p_ModifTache_Source.ModifMarqueur;
			_ModifAlerte = _ModifAlerte || p_ModifTache_Source.ModifAlerte;
			_ModifLignes = _ModifLignes || p_ModifTache_Source.ModifLignes;

            // A Modification in the source keeps the current action, while Ajout or Suppression
            // overwrites it, so the last add or delete merged wins.
            if (p_ModifTache_Source.Action == eTypeActionModification.Ajout || p_ModifTache_Source.Action == eTypeActionModification.Suppression)
            {
                _Action = p_ModifTache_Source.Action;
            }
        }
		#endregion
	}
}
