/*
 * Node kinds with explicit values; Step is 0, so default(SMNodeType) is Step.
 */
namespace Norreren.SalesCloser.DomainModel
{
	public enum SMNodeType
	{
		Process = 3,
		Stage = 4,
        Step = 0,
        Tip = 1,
		Asset = 2
	}
}
