using Microsoft.Maui.Dispatching;

namespace AlnoTro.Tests;

/// <summary>Runs dispatched work on the calling thread, in place of a platform's UI thread.</summary>
internal sealed class TestDispatcherProvider : IDispatcherProvider, IDispatcher
{
    public IDispatcher GetForCurrentThread() => this;

    public bool IsDispatchRequired => false;

    public bool Dispatch(Action action)
    {
        action();
        return true;
    }

    public bool DispatchDelayed(TimeSpan delay, Action action)
    {
        Task.Delay(delay).ContinueWith(_ => action());
        return true;
    }

    public IDispatcherTimer CreateTimer() => throw new NotSupportedException();
}
