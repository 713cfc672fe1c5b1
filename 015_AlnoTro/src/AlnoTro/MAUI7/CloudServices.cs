// The app's Microsoft Graph and Google services (missing from the repository). Signing in to Microsoft
// needs a browser sign-in that this build has no place for: AuthenticationService is a plain stand-in
// that stays signed out, and the Graph calls answer so.
using System.ComponentModel;
using AlnoTro.MAUI7.FileStorage;
using AlnoTro.MAUI7.MicrosoftGraph;
using Champ.Core;
using Google.Apis.Auth.OAuth2;
using Google.Apis.Drive.v3;
using Google.Apis.Services;
using Google.Apis.Util.Store;
using Microsoft.Graph;
using Microsoft.Graph.Models;

namespace AlnoTro.MAUI7.Services
{
    /// <summary>The settings of the Microsoft sign-in: the app's registration and where its token cache is kept.</summary>
    public class SettingsService : ISettingsService
    {
        public string ClientId { get; set; } = string.Empty;
        public string RedirectUri { get; set; } = "http://localhost";
        public string[] GraphScopes { get; set; } = ["User.Read", "Mail.Send", "Files.ReadWrite"];
        public string CacheFileName => "msal_cache.dat";
        public string CacheDirectory => DatabaseAbstract.Folder;
        public string KeyChainServiceName => "AlnoTro.MAUI7";
        public string KeyChainAccountName => "MSALCache";
        public string LinuxKeyRingSchema => "AlnoTro.MAUI7.TokenCache";
        public string LinuxKeyRingCollection => "default";
        public string LinuxKeyRingLabel => "MSAL token cache";
        public KeyValuePair<string, string> LinuxKeyRingAttr1 => new("Version", "1");
        public KeyValuePair<string, string> LinuxKeyRingAttr2 => new("Product", "AlnoTro.MAUI7");
    }

    /// <summary>Stand-in for the Microsoft sign-in: there is no sign-in here, so it stays signed out.</summary>
    public class AuthenticationService : IAuthenticationService
    {
        public event PropertyChangedEventHandler PropertyChanged;

        public GraphServiceClient GraphClient { get; private set; }
        public bool IsSignedIn => GraphClient != null;

        public Task<bool> IsAuthenticatedAsync() => Task.FromResult(IsSignedIn);

        public Task<bool> SignInAsync() => Task.FromResult(false);

        public Task SignOutAsync()
        {
            GraphClient = null;
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(nameof(IsSignedIn)));
            return Task.CompletedTask;
        }
    }

    /// <summary>The user's Microsoft account through Graph: profile, photo and e-mail.</summary>
    public class GraphService(IAuthenticationService authentication) : IGraphService
    {
        private const string NotSignedIn = "Not signed in to Microsoft.";

        private GraphServiceClient Client => authentication.IsSignedIn ? authentication.GraphClient : null;

        public async Task<User> GetUserInfoAsync() => Client == null ? null : await Client.Me.GetAsync();

        public async Task<Stream> GetUserPhotoAsync() => Client == null ? null : await Client.Me.Photo.Content.GetAsync();

        public async Task<AsyncResult> SendEmail(Emailing.Message message)
        {
            if (Client == null) return new AsyncResult(NotSignedIn);
            var mail = new Microsoft.Graph.Models.Message
            {
                Subject = message.Subject,
                Body = new ItemBody { ContentType = message.IsHtml ? BodyType.Html : BodyType.Text, Content = message.Body },
                ToRecipients = message.To.Select(to => new Recipient { EmailAddress = new EmailAddress { Address = to } }).ToList(),
            };
            try
            {
                await Client.Me.SendMail.PostAsync(new Microsoft.Graph.Me.SendMail.SendMailPostRequestBody { Message = mail, SaveToSentItems = true });
                return new AsyncResult(true);
            }
            catch (Exception ex)
            {
                return new AsyncResult(ex.Message);
            }
        }

        public Task<AsyncResult<IDirectory>> GetOneDriveRootDirectory() =>
            Task.FromResult(new AsyncResult<IDirectory>(Client == null ? NotSignedIn : "OneDrive folders are not part of this build."));
    }
}

namespace AlnoTro.MAUI7
{
    public static class NorrerenDotHelp
    {
        public static class Google_Scopes
        {
            public const string GOOGLE_DRIVE = DriveService.ScopeConstants.Drive;
        }
    }

    /// <summary>Work run in the background one after the other; work queued under a key already waiting is not queued twice.</summary>
    public static class BackgroundServiceManager
    {
        private static readonly HashSet<string> waiting = new();
        private static Task last = Task.CompletedTask;

        public static Task Enqueue(string key, Action work)
        {
            lock (waiting)
            {
                if (!waiting.Add(key)) return last;
                return last = last.ContinueWith(_ =>
                {
                    lock (waiting) waiting.Remove(key);
                    work();
                }, TaskScheduler.Default);
            }
        }
    }

    /// <summary>A Google service of the user, signed in through the browser (GoogleCodeReceiver) with the app's secrets.</summary>
    public abstract class GoogleService<TService>(params string[] scopes) where TService : BaseClientService
    {
        private TService service;

        protected abstract TService GetService(BaseClientService.Initializer initializer);

        public async Task<TService> GetService()
        {
            if (service != null) return service;
            using var stream = File.OpenRead(Path.Combine(DatabaseAbstract.Folder, "gsSecrets.json"));
            var secrets = GoogleClientSecrets.FromStream(stream).Secrets;
            var credential = await GoogleWebAuthorizationBroker.AuthorizeAsync(secrets, scopes, "user", CancellationToken.None,
                new FileDataStore(Path.Combine(DatabaseAbstract.Folder, "google"), true), new GoogleCodeReceiver());
            return service = GetService(new BaseClientService.Initializer { HttpClientInitializer = credential, ApplicationName = "AlnoTro.MAUI7" });
        }
    }

    /// <summary>A folder of the user's Google Drive.</summary>
    public class GoogleDriveDirectory : IDirectory
    {
        private const string FolderType = "application/vnd.google-apps.folder";
        private readonly DriveService drive;
        private readonly string id;
        private readonly string parentId;

        private GoogleDriveDirectory(DriveService drive, string id, string name, string parentId)
        {
            this.drive = drive;
            this.id = id;
            this.parentId = parentId;
            Name = name;
        }

        public static GoogleDriveDirectory RootDirectory(DriveService drive) => new(drive, "root", "My Drive", null);

        public string Icon => FontAwesomeRegular.Folder;
        public string Name { get; }
        public string FullName => Name;
        public bool Exists => true;

        public Task Refresh() => Task.CompletedTask;

        public Task<AsyncResult<IDirectory>> GetParentDirectory() => Task.FromResult(parentId == null
            ? new AsyncResult<IDirectory>("The root has no parent.")
            : new AsyncResult<IDirectory>(new GoogleDriveDirectory(drive, parentId, parentId, null)));

        private async Task<IList<Google.Apis.Drive.v3.Data.File>> Children(bool folders)
        {
            var list = drive.Files.List();
            list.Q = $"'{id}' in parents and trashed = false and mimeType {(folders ? "=" : "!=")} '{FolderType}'";
            list.Fields = "files(id, name, size, modifiedTime, fileExtension)";
            return (await list.ExecuteAsync()).Files;
        }

        public async Task<AsyncResult<List<IDirectory>>> EnumerateDirectories()
        {
            try
            {
                return new((await Children(true)).Select(f => (IDirectory)new GoogleDriveDirectory(drive, f.Id, f.Name, id)).ToList());
            }
            catch (Exception ex) { return new(ex.Message); }
        }

        public async Task<AsyncResult<List<IFile>>> EnumerateFiles()
        {
            try
            {
                return new((await Children(false)).Select(f => (IFile)new GoogleDriveFile(drive, f)).ToList());
            }
            catch (Exception ex) { return new(ex.Message); }
        }

        public async Task<AsyncResult<IDirectory>> CreateSubdirectory(string name)
        {
            try
            {
                var folder = await drive.Files.Create(new Google.Apis.Drive.v3.Data.File { Name = name, MimeType = FolderType, Parents = [id] }).ExecuteAsync();
                return new(new GoogleDriveDirectory(drive, folder.Id, folder.Name, id));
            }
            catch (Exception ex) { return new(ex.Message); }
        }

        public async Task<AsyncResult<IFile>> AddFile(FileInfo file)
        {
            try
            {
                using var stream = file.OpenRead();
                var upload = drive.Files.Create(new Google.Apis.Drive.v3.Data.File { Name = file.Name, Parents = [id] }, stream, "application/octet-stream");
                var progress = await upload.UploadAsync();
                return progress.Exception != null ? new(progress.Exception.Message) : new(new GoogleDriveFile(drive, upload.ResponseBody));
            }
            catch (Exception ex) { return new(ex.Message); }
        }

        public async Task<AsyncResult<IFile>> WriteFile(string filename, string text)
        {
            var path = Path.Combine(Path.GetTempPath(), filename);
            await File.WriteAllTextAsync(path, text);
            return await AddFile(new FileInfo(path));
        }
    }

    public class GoogleDriveFile(DriveService drive, Google.Apis.Drive.v3.Data.File file) : IFile
    {
        public string Icon => FontAwesomeRegular.File;
        public string Name => file.Name;
        public string FullName => file.Name;
        public bool Exists => true;
        public string Extension => file.FileExtension;
        public long Length => file.Size ?? 0;
        public DateTimeOffset LastWriteTime => file.ModifiedTimeDateTimeOffset ?? default;

        public Task Refresh() => Task.CompletedTask;

        public async Task<AsyncResult> Delete()
        {
            try
            {
                await drive.Files.Delete(file.Id).ExecuteAsync();
                return new AsyncResult(true);
            }
            catch (Exception ex) { return new AsyncResult(ex.Message); }
        }

        public async Task<AsyncResult<FileInfo>> ToFileInfo()
        {
            try
            {
                var path = Path.Combine(Path.GetTempPath(), file.Name);
                using (var stream = File.Create(path))
                    await drive.Files.Get(file.Id).DownloadAsync(stream);
                return new(new FileInfo(path));
            }
            catch (Exception ex) { return new(ex.Message); }
        }
    }
}
