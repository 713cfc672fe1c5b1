/*
 * Shared constants: -1 as the placeholder ID, DateTime.MinValue as the placeholder time, and key
 * names for the property table.
 */
namespace Norreren.SalesCloser.DomainModel
{
	public class DBConstants
	{
		public const int PLACEHOLDER_ID = -1;
		public static System.DateTime PLACEHOLDER_DATETIME = System.DateTime.MinValue;
				
		public const string AFN_ID = "ID";
		public const string AFN_ETime = "ETime";
		public const string AFN_CTime = "CTime";
		
	}
}
