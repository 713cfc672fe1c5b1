// The namespace the options screen imports; its types now live in Norreren.SalesCloser.Shared.
namespace Norreren.SalesCloser.CommunicationManager
{
}
