/*
 * Lists eleven comparison operators with implicit values 0 (Equals) to 10 (Like).
 */
namespace AppConnect.Generique
{
	public enum Op
	{
		Equals,
		NotEquals,
		GreaterThan,
		LessThan,
		GreaterThanOrEqual,
		LessThanOrEqual,
		Contains,
		StartsWith,
		EndsWith,
		In,
		Like
	}
}
