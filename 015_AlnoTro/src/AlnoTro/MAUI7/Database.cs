// The app's local store (missing from the repository): SQLite files through sqlite-net.
using System.Reflection;
using Newtonsoft.Json;
using SQLite;
using SQLiteNetExtensions.Attributes;

namespace AlnoTro.MAUI7
{
    /// <summary>One SQLite file; the tables are made on first use.</summary>
    public abstract class DatabaseAbstract
    {
        private readonly Lazy<SQLiteAsyncConnection> connection;
        private readonly HashSet<Type> tables = new();
        private readonly SemaphoreSlim tableLock = new(1, 1);

        /// <summary>The folder of the database files (a setting; the app data folder by default).</summary>
        public static string Folder { get; set; } = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "AlnoTro.MAUI7");

        protected DatabaseAbstract(string fileName)
        {
            FileName = fileName;
            connection = new Lazy<SQLiteAsyncConnection>(() =>
            {
                Directory.CreateDirectory(Folder);
                return new SQLiteAsyncConnection(Path.Combine(Folder, FileName));
            });
        }

        public string FileName { get; }

        public SQLiteAsyncConnection Connection => connection.Value;

        public async Task<SQLiteAsyncConnection> For<T>() where T : new()
        {
            if (tables.Contains(typeof(T))) return Connection;
            await tableLock.WaitAsync();
            try
            {
                if (!tables.Contains(typeof(T)))
                {
                    await Connection.CreateTableAsync<T>();
                    tables.Add(typeof(T));
                }
            }
            finally
            {
                tableLock.Release();
            }
            return Connection;
        }

        public string TableName<T>() => Connection.GetConnection().GetMapping(typeof(T)).TableName;

        public async Task<List<T>> Query<T>(string where, params object[] args) where T : new()
        {
            var db = await For<T>();
            var sql = "SELECT * FROM [" + TableName<T>() + "]" + (string.IsNullOrWhiteSpace(where) ? "" : " WHERE " + where);
            var list = await db.QueryAsync<T>(sql, args);
            foreach (var item in list) ReadBlobs(item);
            return list;
        }

        public async Task<T> Get<T>(int id) where T : new()
        {
            var db = await For<T>();
            var item = await db.FindAsync<T>(id);
            if (item != null) ReadBlobs(item);
            return item;
        }

        public async Task<int> Insert<T>(T item) where T : new()
        {
            var db = await For<T>();
            WriteBlobs(item);
            return await db.InsertAsync(item);
        }

        public async Task<int> Update<T>(T item) where T : new()
        {
            var db = await For<T>();
            WriteBlobs(item);
            return await db.UpdateAsync(item);
        }

        public async Task<int> Delete<T>(T item) where T : new()
        {
            var db = await For<T>();
            return await db.DeleteAsync(item);
        }

        /// <summary>Runs an update with its values as parameters.</summary>
        public async Task<int> Execute<T>(string sql, params object[] args) where T : new()
        {
            var db = await For<T>();
            return await db.ExecuteAsync(sql, args);
        }

        private static IEnumerable<(PropertyInfo blob, PropertyInfo text)> Blobs(Type type) =>
            type.GetProperties()
                .Select(p => (p, a: p.GetCustomAttribute<TextBlobAttribute>()))
                .Where(x => x.a != null)
                .Select(x => (x.p, type.GetProperty(x.a.TextProperty)));

        private static void WriteBlobs(object item)
        {
            foreach (var (blob, text) in Blobs(item.GetType()))
                text?.SetValue(item, JsonConvert.SerializeObject(blob.GetValue(item)));
        }

        private static void ReadBlobs(object item)
        {
            foreach (var (blob, text) in Blobs(item.GetType()))
                if (text?.GetValue(item) is string json && json.Length > 0)
                    blob.SetValue(item, JsonConvert.DeserializeObject(json, blob.PropertyType));
        }
    }

    public class Database() : DatabaseAbstract("AlnoTro.db3")
    {
        public static readonly Lazy<Database> INSTANCE = new(() => Champ.Core.Services.Get<Database>(), Champ.Core.LazyExtensions.Mode);
    }

    public class ContactsDatabase() : DatabaseAbstract("Contacts.db3")
    {
        public static readonly Lazy<ContactsDatabase> INSTANCE = new(() => Champ.Core.Services.Get<ContactsDatabase>(), Champ.Core.LazyExtensions.Mode);
    }

    public class GroupsDatabase() : DatabaseAbstract("Groups.db3")
    {
        public static readonly Lazy<GroupsDatabase> INSTANCE = new(() => Champ.Core.Services.Get<GroupsDatabase>(), Champ.Core.LazyExtensions.Mode);
    }

    public class ActivitiesDatabase() : DatabaseAbstract("Activities.db3")
    {
        public static readonly Lazy<ActivitiesDatabase> INSTANCE = new(() => Champ.Core.Services.Get<ActivitiesDatabase>(), Champ.Core.LazyExtensions.Mode);
    }

    public class OpportunitiesDatabase() : DatabaseAbstract("Opportunities.db3")
    {
        public static readonly Lazy<OpportunitiesDatabase> INSTANCE = new(() => Champ.Core.Services.Get<OpportunitiesDatabase>(), Champ.Core.LazyExtensions.Mode);
    }

    public class HistoriesDatabase() : DatabaseAbstract("Histories.db3")
    {
        public static readonly Lazy<HistoriesDatabase> INSTANCE = new(() => Champ.Core.Services.Get<HistoriesDatabase>(), Champ.Core.LazyExtensions.Mode);
    }

    public class NotesDatabase() : DatabaseAbstract("Notes.db3")
    {
        public static readonly Lazy<NotesDatabase> INSTANCE = new(() => Champ.Core.Services.Get<NotesDatabase>(), Champ.Core.LazyExtensions.Mode);
    }

    public class LicensingDatabase() : DatabaseAbstract("Licensing.db3")
    {
        public static readonly Lazy<LicensingDatabase> INSTANCE = new(() => Champ.Core.Services.Get<LicensingDatabase>(), Champ.Core.LazyExtensions.Mode);
    }

    public class LogsDatabase() : DatabaseAbstract("Logs.db3")
    {
        public static readonly Lazy<LogsDatabase> INSTANCE = new(() => Champ.Core.Services.Get<LogsDatabase>(), Champ.Core.LazyExtensions.Mode);
    }

    public class MergeAdminProfilesDatabase() : DatabaseAbstract("MergeAdminProfiles.db3")
    {
        public static readonly Lazy<MergeAdminProfilesDatabase> INSTANCE = new(() => Champ.Core.Services.Get<MergeAdminProfilesDatabase>(), Champ.Core.LazyExtensions.Mode);
    }

    public class MergeMailDatabase() : DatabaseAbstract("MergeMail.db3")
    {
        public static readonly Lazy<MergeMailDatabase> INSTANCE = new(() => Champ.Core.Services.Get<MergeMailDatabase>(), Champ.Core.LazyExtensions.Mode);
    }
}
