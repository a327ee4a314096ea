/*
 * Records one immutable change to a link between two nodes: source and destination node ids, a
 * short type code and the action kind.
 */
namespace ObvaLio
{
	//Gère les modifications apportées à un lien
	public class claModifLien
	{

		private long _lngNodeSource;
		private long _lngNodeDest;
		private short _shtType;
		private eTypeActionModification _Action;

		public long Noeud_Source
		{
			get
			{
				return _lngNodeSource;
			}
		}

		public long Noeud_Destination
		{
			get
			{
				return _lngNodeDest;
			}
		}

		public short Type
		{
			get
			{
				return _shtType;
			}
		}

		public eTypeActionModification Action
		{
			get
			{
				return _Action;
			}
		}

		/// <summary>
		/// Every value is fixed here; the properties have no setters.
		/// </summary>
		public claModifLien(long p_IdNodesrc, long p_IdNodeDest, short p_Type, eTypeActionModification p_Action)
		{
			_lngNodeSource = p_IdNodesrc;
			_lngNodeDest = p_IdNodeDest;
			_shtType = p_Type;
			_Action = p_Action;
		}
	}
}
