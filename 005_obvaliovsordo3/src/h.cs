namespace obvalio.vsordo3
{
	/// <summary>
	/// Stand-in for the decoder of the strings the code hides (h.jc(n)): it decodes nothing and
	/// returns a neutral placeholder made of the number.
	/// </summary>
	internal static class h
	{
		internal static string jc(int p_n)
		{
			return p_n.ToString();
		}
	}
}
