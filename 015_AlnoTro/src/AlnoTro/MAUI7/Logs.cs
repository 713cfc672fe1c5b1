/*
 * Keeps the collection of Log entries stored in LogsDatabase, deletes entries older than two weeks
 * and ships every stored entry in one request. Ship returns the number of entries sent. It returns
 * zero without contacting the server when remote logging is switched off. It returns the error
 * message instead when either the read or the post fails.
 */
using Localization;
using AlnoTro.ObjectModel;
using Champ.Core;
using System;
using System.Collections.Concurrent;
using System.Linq;
using System.Threading.Tasks;

namespace AlnoTro.MAUI7
{
    // Logs
    public class Logs : Items<Log>
    {
        private readonly ConcurrentQueue<Log> Buffer = new ConcurrentQueue<Log>();
        private int BufferCount = 0;
        private bool IsBuffering = false;

        /// <summary>
        /// A single instance is resolved from the service container on first access.
        /// </summary>
        private static readonly Lazy<Logs> _Instance = new Lazy<Logs>(Champ.Core.Services.Get<Logs>, LazyExtensions.Mode);

        private static Lazy<Logs> INSTANCE => _Instance;

        public Logs(LogsDatabase database) : base(database) { }

        public const string Icon = "\uf0f6";

        public override string GetIcon() => "ï‡¶";

        protected override IItemViews<Log> GetViews() => new LogsViews(this);

        private ConcurrentQueue<Log> Buffer1 => Buffer;

        private void Enqueue(Log log)
        {
            Buffer1.Enqueue(log);
            BufferCount++;

            if (BufferCount > PerPage)
            {
                Flush();
            }
        }

        private void Flush()
        {
            if (IsBuffering)
            {
                return;
            }

            IsBuffering = true;
        }

        public async Task Clean()
        {
            // Example: run at 15:00 on the 20th, the cutoff is midnight of the 6th; an entry from
            // the 6th has Day equal to the cutoff and is kept, while entries from the 5th or
            // earlier are deleted.
            long ticksToDelete = DateTime.Now.AddDays(-14).StartOfDay().Ticks;

            var toDelete = await Query($"{nameof(Log.Day)} < {ticksToDelete}");

            // The query result is tested as a boolean, so nothing is deleted when the query fails.
            if (toDelete)
            {
                await Delete(toDelete.Data.ToArray());
            }
        }

        // Ship
        public async Task<AsyncResult<int>> Ship()
        {
            if (!PELTERIAServerSettings.UsePELTERIALogging) return new AsyncResult<int>(0);

            Flush();

            // Reads all stored entries, not only those since the last ship, and nothing here
            // removes them after a successful post.
            var logs = await All();

            if (!logs)
            {
                return new AsyncResult<int>(logs.ErrorMessage);
            }

            var request = new SubscriberShipLogsRequest
            (
                DeviceExtensions.GetDeviceInfo(),
                logs.Data.OrderBy(l => l.Date).Select(l => l.ToSerializable()).ToArray()
            );

            var result = await PELTERIARestService.INSTANCE.Value.Post(request);

            if (!result)
            {
                return new AsyncResult<int>(result.ErrorMessage);
            }

            return new AsyncResult<int>(logs.Data.Count);
        }
    }
}
