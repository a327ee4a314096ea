using System;
using CalreVo.Kernel;

namespace ObvaLio.AppLayer
{
	/// <summary>
	/// Base for application objects that hold the shared bag and its localisation, with the dispose
	/// pattern.
	/// </summary>
	public abstract class claAppRoot : IDisposable 
	{
		#region Variable Privates
		#region Variables privées protégées
		protected claBag _oBag;
		protected ClaLocalisation _oLocal;
		#endregion
		#region Variables privées privées
		#region Variable Privée pour IDisponse

		private bool disposedValue = false;		// Pour détecter les appels redondants
		#endregion
		#endregion
		#endregion

		public claAppRoot(claBag p_oBag)
		{
			_oBag = p_oBag;
			if (_oBag != null)
				_oLocal = p_oBag.Local;
		}
		#region Destructeur 
		~claAppRoot() 
		{
			Dispose(false);
		}
		#endregion


		#region Propriétés publique
		#region Bag
		/// <summary>
		/// Retaure le paramètre Bag
		/// </summary>
		public claBag Bag
		{
			get { return _oBag; }
		}
		#endregion
		#endregion

		#region Méthodes
		#region MEthodes privées
		#region IDisposable Support
		// Ce code a été ajouté pour implémenter correctement le modèle supprimable.
		/// <summary>
		/// Disposer
		/// </summary>
		/// <param name="disposing"></param>
		protected virtual void Dispose(bool disposing)
		{
			// The references are released once, whether called from Dispose or from the finalizer.
			if (!disposedValue)
			{
				_oLocal = null;
				_oBag = null;
			}
			disposedValue = true;
		}

		/// <summary>
		/// Disposer
		/// </summary>

		public void Dispose()
		{
			// Ne changez pas ce code.  Placez le code de nettoyage dans Dispose(ByVal disposing As Boolean).
			Dispose(true);
			// After an explicit Dispose, the finalizer no longer runs.
			GC.SuppressFinalize(this);
		}
		#endregion
		#endregion
		#endregion
	}
}
