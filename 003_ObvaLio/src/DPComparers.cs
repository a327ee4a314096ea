/*
 * Equality comparers for seven record types, each judging two items equal by a fixed set of
 * identifier fields, for use by hash-based collections and LINQ operations that accept a comparer.
 * Every class puts its logic in public Equals2 and GetHashCode2, and its explicitly implemented
 * IEqualityComparer members only forward to them. Each hash XORs exactly the fields that equality
 * compares and then narrows to int, so items judged equal always get the same hash.
 */
using System;

namespace ObvaLio
{
	// Remarque: pour que des éléments puissent figurer dans les collections Concat, il est
	// impératif que ces classes d'éléments de comparaison soient définies en dehors de leurs
	// classes métiers respectives
	public class sElementComparer  : System.Collections.Generic.IEqualityComparer<sElement>
	{
		/// <summary>
		/// The key is the pair of task id and element number; every other member of sElement is
		/// ignored.
		/// </summary>
		public bool Equals2(sElement x, sElement y)
			{
				if (x.IdTache == y.IdTache && x.NumElement == y.NumElement)
					return true;
				else
					return false;
			}
		
		/// <summary>
		/// Being an explicit implementation, this member is reachable only through an
		/// IEqualityComparer&lt;sElement&gt; reference; direct callers use Equals2.
		/// </summary>
		bool System.Collections.Generic.IEqualityComparer<sElement>.Equals(sElement x, sElement y)
		{
			return this.Equals2(x, y);
		}
		public long GetHashCode2(sElement obj)
		{
			// Example: NumElement 5 and IdTache 3 give 5 ^ 3 = 6. Swapping the two values gives
			// the same hash, and Equals2 still tells such items apart.
			return (Convert.ToInt64(obj.NumElement) ^ Convert.ToInt64(obj.IdTache));
		}
		
		int System.Collections.Generic.IEqualityComparer<sElement>.GetHashCode(sElement obj)
		{
			// In the default unchecked context the cast keeps only the low 32 bits of the long
			// hash.
			return (int)this.GetHashCode2(obj);
		}
	}
	public class sLienComparer  : System.Collections.Generic.IEqualityComparer<sLien>
	{
		public bool Equals2(sLien x, sLien y)
			{
				// Direction matters here: a link from 1 to 2 is not equal to a link from 2 to 1,
				// although XOR gives both the same hash.
				if (x.IdTachePred == y.IdTachePred && x.IdTacheSuc == y.IdTacheSuc)
					return true;
				else
					return false;
			}
		
		bool System.Collections.Generic.IEqualityComparer<sLien>.Equals(sLien x, sLien y)
		{
			return this.Equals2(x, y);
		}
		public long GetHashCode2(sLien obj)
		{
			return ( Convert.ToInt64( obj.IdTachePred ) ^ Convert.ToInt64( obj.IdTacheSuc ) );
		}
		
		int System.Collections.Generic.IEqualityComparer<sLien>.GetHashCode(sLien obj)
		{
			return (int)this.GetHashCode2(obj);
		}
	}
	public class sMarqueurComparer : System.Collections.Generic.IEqualityComparer<sMarqueur>
	{

		public bool Equals2(sMarqueur x, sMarqueur y)
		{
			if (x.IdTache == y.IdTache && x.NumMarqueur == y.NumMarqueur) return true;
			return false;
		}

		bool System.Collections.Generic.IEqualityComparer<sMarqueur>.Equals(sMarqueur x, sMarqueur y)
		{
			return this.Equals2(x, y);
		}

		public long GetHashCode2(sMarqueur obj)
		{
			// These casts play the role that Convert.ToInt64 plays in the other comparers; both
			// fields enter the hash, as in Equals2.
			return ((long)obj.IdTache ^ (long)obj.NumMarqueur);
		}

		int System.Collections.Generic.IEqualityComparer<sMarqueur>.GetHashCode(sMarqueur obj)
		{
			return (int)this.GetHashCode2(obj);
		}
	}

	public class sAlerteComparer : System.Collections.Generic.IEqualityComparer<sAlerte>
	{
		public bool Equals2(sAlerte x, sAlerte y)
					{
						// Three fields make up the key, so alerts sharing task and number but
						// differing in idReference stay distinct.
						if (x.IdTache == y.IdTache && x.NumAlerte == y.NumAlerte && x.idReference == y.idReference)
							return true;
						else
							return false;
					}

		bool System.Collections.Generic.IEqualityComparer<sAlerte>.Equals(sAlerte x, sAlerte y)
		{
			return this.Equals2(x, y);
		}

		public long GetHashCode2(sAlerte obj)
		{
			// All three key fields are XORed, so the hash stays consistent with the three-field
			// equality.
			return (Convert.ToInt64(obj.IdTache) ^ Convert.ToInt64(obj.NumAlerte) ^ Convert.ToInt64(obj.idReference));
		}

		int System.Collections.Generic.IEqualityComparer<sAlerte>.GetHashCode(sAlerte obj)
		{
			return (int)this.GetHashCode2(obj);
		}
	}
	public class sCommentaireComparer  : System.Collections.Generic.IEqualityComparer<sCommentaire>
	{
		public bool Equals2(sCommentaire x, sCommentaire y)
			{
				// Only task and user are compared, so two comments by the same user on the same
				// task are treated as equal.
				if (x.idTache == y.idTache && x.idUser == y.idUser)
					return true;
				else
					return false;
			}
		
		bool System.Collections.Generic.IEqualityComparer<sCommentaire>.Equals(sCommentaire x, sCommentaire y)
		{
			return this.Equals2(x, y);
		}
		public long GetHashCode2(sCommentaire obj)
		{
			return (Convert.ToInt64(obj.idTache) ^ Convert.ToInt64(obj.idUser));
		}
		
		int System.Collections.Generic.IEqualityComparer<sCommentaire>.GetHashCode(sCommentaire obj)
		{
			return (int)this.GetHashCode2(obj);
		}
	}
	public class sInformationProcessComparer  : System.Collections.Generic.IEqualityComparer<sInformationProcess>
	{
		public bool Equals2(sInformationProcess x, sInformationProcess y)
			{
				if (x.idTache == y.idTache && x.NumInfo == y.NumInfo)
					return true;
				else
					return false;
			}
		
		bool System.Collections.Generic.IEqualityComparer<sInformationProcess>.Equals(sInformationProcess x, sInformationProcess y)
		{
			return this.Equals2(x, y);
		}
		public long GetHashCode2(sInformationProcess obj)
		{
			// The XOR result is returned as the long return type without Convert.ToInt64.
			return (obj.idTache ^ obj.NumInfo);
		}
		
		int System.Collections.Generic.IEqualityComparer<sInformationProcess>.GetHashCode(sInformationProcess obj)
		{
			return (int)this.GetHashCode2(obj);
		}
	}
	public class sBesoinTacheComparer  : System.Collections.Generic.IEqualityComparer<sBesoinTache>
	{
		public bool Equals2(sBesoinTache x, sBesoinTache y)
			{
				if (x.idTache == y.idTache && x.NumBesoin == y.NumBesoin)
					return true;
				else
					return false;
			}
		
		bool System.Collections.Generic.IEqualityComparer<sBesoinTache>.Equals(sBesoinTache x, sBesoinTache y)
		{
			return this.Equals2(x, y);
		}
		public long GetHashCode2(sBesoinTache obj)
		{
			// As for sInformationProcess, the two key fields are XORed directly and the result is
			// returned as long.
			return (obj.idTache ^ obj.NumBesoin);
		}
		
		int System.Collections.Generic.IEqualityComparer<sBesoinTache>.GetHashCode(sBesoinTache obj)
		{
			return (int)this.GetHashCode2(obj);
		}
	}
}
