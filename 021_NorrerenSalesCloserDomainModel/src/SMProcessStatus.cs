/*
 * Process states with fixed values; Active is 0 and so is the default.
 */
namespace Norreren.SalesCloser.DomainModel
{
	public enum SMProcessStatus : int
	{
		Active = 0,
		Inactive = 1,
		None = 2
	}
}
