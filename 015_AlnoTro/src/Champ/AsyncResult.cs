// The maker's Champ.Core framework (missing from the repository): results of asynchronous work.
using System;

namespace Champ.Core
{
    public enum enumReturn
    {
        Success,
        Fail
    }

    /// <summary>Outcome of a piece of work: success, or a failure with its message.</summary>
    public class AsyncResult
    {
        /// <summary>Receives every failure message, where the app routes them.</summary>
        public static Action<string> Logger { get; set; }

        public AsyncResult(bool isSuccessful)
        {
            IsSuccessful = isSuccessful;
        }

        public AsyncResult(string errorMessage)
        {
            IsSuccessful = false;
            ErrorMessage = errorMessage;
            Logger?.Invoke(errorMessage);
        }

        public bool IsSuccessful { get; protected set; }

        public string ErrorMessage { get; set; }

        /// <summary>Identifier the work produced, when it has one.</summary>
        public string Id { get; set; }

        public enumReturn ResultCode => IsSuccessful ? enumReturn.Success : enumReturn.Fail;

        public string Msg => ErrorMessage;

        public static implicit operator bool(AsyncResult result) => result != null && result.IsSuccessful;

        public override string ToString() => IsSuccessful ? "Success" : ErrorMessage;
    }

    public class AsyncResult<T> : AsyncResult
    {
        public AsyncResult(T data) : base(true)
        {
            Data = data;
        }

        public AsyncResult(string errorMessage) : base(errorMessage) { }

        public T Data { get; }
    }

    public static class LazyExtensions
    {
        public const System.Threading.LazyThreadSafetyMode Mode = System.Threading.LazyThreadSafetyMode.ExecutionAndPublication;
    }

    /// <summary>Service locator over the app's container.</summary>
    public static class Services
    {
        private static IServiceProvider provider;

        public static void Use(IServiceProvider serviceProvider) => provider = serviceProvider;

        public static bool IsReady => provider != null;

        public static IServiceProvider Provider => provider ?? throw new InvalidOperationException("No service container is in use.");

        public static T Get<T>() where T : class
            => (T)Provider.GetService(typeof(T)) ?? throw new InvalidOperationException(typeof(T).FullName + " is not registered.");
    }
}

namespace Champ.Core
{
    /// <summary>Marks what the app keeps as serialised data.</summary>
    public interface iSerializable { }
}
