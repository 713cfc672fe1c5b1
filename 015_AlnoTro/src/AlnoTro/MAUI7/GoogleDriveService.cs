using Champ.Core;
using Google.Apis.Drive.v3;
using AlnoTro.MAUI7.FileStorage;

namespace AlnoTro.MAUI7
{
    /// <summary>
    /// There are ALOT of objects and methods here. Supposedly when you 
    /// access users' Google Drive it has to "divide and conquer" - so everything
    /// has to be broken down into little bits. 
    /// </summary>
    public class GoogleDriveService : GoogleService<DriveService>
    {
        /// <summary>
        /// Every instance asks only for the Drive scope.
        /// </summary>
        public GoogleDriveService() : base(NorrerenDotHelp.Google_Scopes.GOOGLE_DRIVE) { }

        protected override DriveService GetService(Google.Apis.Services.BaseClientService.Initializer initializer)
        {
            return new DriveService(initializer);
        }

        //-----------------
        // Project Methods
        //-----------------
        public async Task<AsyncResult<IDirectory>> GetRootDirectory()
        {
            // Awaits the authorised service before building the root directory, so this completes
            // only once sign-in has finished or failed.
            return new(GoogleDriveDirectory.RootDirectory(await GetService()));
        }
    }
}
