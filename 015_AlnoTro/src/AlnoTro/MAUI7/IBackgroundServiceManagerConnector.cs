/*
 * Enqueue returns void, so the caller gets no task or result back for the BackgroundServiceTask it
 * hands over.
 */
namespace AlnoTro.MAUI7
{
    public interface IBackgroundServiceManagerConnector
    {
        void Enqueue(BackgroundServiceTask task);
    }
}
