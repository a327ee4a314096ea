/*
 * Declares an empty class whose only member is a parameterless constructor.
 */
namespace AppConnect.Sources
{
	public class claSource_Validation
	{
		public claSource_Validation() 
		{

		}
	}
}
