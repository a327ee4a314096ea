using System;

namespace obvalio.vsordo3
{
	/// <summary>
	/// Description résumée de cla_ordoException.
	/// </summary>
	public class cla_ordoException: Exception
	{
		#region constantes des erreurs d'ordonnancement
		/// <summary>
		/// Constante pour l'erreur de machine inconnue 
		/// </summary>
		public const int ERR_MACHINE_INCONNUE = -1;
		/// <summary>
		/// Constante pour l'erreur d'opération inconnue 
		/// </summary>
		public const int ERR_OPERATION_INCONNUE = -2;
		/// <summary>
		/// Constante pour l'erreur des restrictions ordonnancement
		/// </summary>
		public const int ERR_DEPASSEMENT_DE_CAPACITE = -3;
		/// <summary>
		/// Constante pour l'erreur des restrictions ordonnancement
		/// </summary>
		public const int ERR_ELEMENT_DEJA_REFERENCE = -4;
		/// <summary>
		/// Constante pour l'erreur des restrictions ordonnancement
		/// </summary>
		public const int ERR_MACHINE_DEJA_REFERENCE = -5;
		/// <summary>
		/// Constante pour l'erreur des restrictions ordonnancement
		/// </summary>
		public const int ERR_ELEMENT_INCONNU = -6;
		/// <summary>
		/// Constante pour l'erreur des restrictions ordonnancement
		/// </summary>
		public const int ERR_INFAISABILITE_DETECTEE = -7;
		/// <summary>
		/// Constante pour l'erreur des restrictions ordonnancement
		/// </summary>
		public const int ERR_CYCLE= -8;
		/// <summary>
		/// Constante pour l'erreur des restrictions ordonnancement
		/// </summary>
		public const int ERR_CRITIQUE_COHERENCE_ALGO = -9;
		#endregion

		#region champs
		public int code;
		public string description;

		public int code_ope;
		public string code_machine;
		#endregion

		#region constructeur
		/// <summary>
		/// Constructeur par defaut
		/// </summary>
		public cla_ordoException()
		{
			code = 0;
			code_ope = 0;
			code_machine = string.Empty;
		}
		
		/// <summary>
		/// Constructeur avec code erreur
		/// </summary>
		/// <param name="p_code">code de l'erreur</param>
		public cla_ordoException(int p_code)
		{
			code = p_code;
			switch (code)
			{
				case ERR_MACHINE_INCONNUE : 
					description = h.jc(6634);
					break;
				case ERR_OPERATION_INCONNUE : 
					description = h.jc(6285);
					break;
				case ERR_DEPASSEMENT_DE_CAPACITE : 
					description = h.jc(6306);
					break;
				case ERR_ELEMENT_DEJA_REFERENCE : 
					description = h.jc(6366);
					break;
				case ERR_MACHINE_DEJA_REFERENCE : 
					description = h.jc(6395);
					break;
				case ERR_ELEMENT_INCONNU : 
					description = h.jc(6164);
					break;
				case ERR_INFAISABILITE_DETECTEE : 
					description = h.jc(6152);
					break;
				case ERR_CYCLE : 
					description = h.jc(6181);
					break;
				default : 
					description = h.jc(6191);
					break;
			}
		}		
		#endregion
	}
}
