/*
 * Contract that lets processes and stages act as nodes with a kind and a label.
 */
namespace Norreren.SalesCloser.DomainModel
{
	public interface ISMNode
	{
		SMNodeType NodeType { get; }
		string NodeText { get; }
	}
}
