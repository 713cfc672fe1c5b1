// The namespace the options screen imports; it holds no types.
namespace Norreren.SalesCloser.CommunicationManager
{
}
