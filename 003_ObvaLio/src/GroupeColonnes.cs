/*
 * Pairs a group name with an integer code; the empty constructor leaves them null and zero.
 */
namespace ObvaLio
{
	public class GroupeColonnes
	{
		public string strNom;
		public int intCode;

		public GroupeColonnes() { }

		public GroupeColonnes(string p_strNom, int p_intCode)
		{
			this.strNom = p_strNom;
			this.intCode = p_intCode;
		}
	}
}
