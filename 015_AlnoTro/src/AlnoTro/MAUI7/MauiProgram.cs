using CommunityToolkit.Maui;
using CommunityToolkit.Maui.Markup;
using AlnoTro.MAUI7.FileStorage;
using AlnoTro.MAUI7.MergeAdmin;
using AlnoTro.MAUI7.MicrosoftGraph;
using AlnoTro.MAUI7.Services;
using AlnoTro.MAUI7.ViewModels;
using AlnoTro.MAUI7.Views;
using AlnoTro.MAUI7.Views.Pages.Calendar.TelerikCalendar;
using Localization;
using Microsoft.Extensions.DependencyInjection;
using Microsoft.Extensions.Logging;
using SkiaSharp.Views.Maui.Controls.Hosting;
using Telerik.Maui.Controls.Compatibility;
using Extensions = AlnoTro.MAUI7.Services.Extensions;
using FileLogger = AlnoTro.MAUI7.Services.FileLogger;

namespace AlnoTro.MAUI7
{

	public static class MauiProgram
	{
		/// <summary>
		/// Builds the app's single service container. Every registration must happen before Build,
		/// because the service collection cannot be changed once Build has run.
		/// </summary>
		public static MauiApp CreateMauiApp()
		{
			var builder = MauiApp.CreateBuilder();
			builder
				.UseMauiApp<App>()
				.UseMauiCommunityToolkit()
				.UseMauiCommunityToolkitMarkup()
				.UseSkiaSharp()
				.UseTelerik()
				.ConfigureFonts(fonts =>
				{
					fonts.AddFont(AppFonts.OpenSansRegular, AppFonts.OpenSansRegularAlias);
					fonts.AddFont(AppFonts.OpenSansSemibold, AppFonts.OpenSansSemiboldAlias);
					fonts.AddFont(AppFonts.SegoeUi, AppFonts.SegoeUiAlias);
					fonts.AddFont(AppFonts.Satoshi, AppFonts.SatoshiAlias);
					fonts.AddFont(AppFonts.Roboto, AppFonts.RobotoAlias);
					fonts.AddFont(AppFonts.SegoeMDL2, AppFonts.SegoeMDL2Alias);
					fonts.AddFont(AppFonts.Tahoma, AppFonts.TahomaAlias);
					fonts.AddFont(AppFonts.Wingdings, AppFonts.WingdingsAlias);
					fonts.AddFont(AppFonts.Wingdings3, AppFonts.Wingdings3Alias);
					fonts.AddFont(AppFonts.WindowsCommands, AppFonts.WindowsCommandsAlias);
					fonts.AddFont(AppFonts.FontAwesomeRegular, AppFonts.FontAwesome);

				})
				.RegisterDatabases()
				.RegisterRestServices()
				.RegisterGoogleServices()
				.RegisterModels()
				.RegisterViews()
				.RegisterGraphServices()
				.ConfigureEssentials(versioning =>
				{
					// VersionTracking only reports first-launch and version-history data if
					// tracking is switched on here, at startup.
#if ANDROID || IOS || MACCATALYST || WINDOWS
					// Version tracking reads the platform's app info and preferences, so it runs on the
					// MAUI platforms only.
					versioning.UseVersionTracking();
#endif
				});

			// Runs after the shared chain but before Build, so the Windows-specific setup can
			// still add or replace registrations. If a service is registered twice, a
			// single-service lookup returns the last registration.
			ConfigurePlatform(builder);

			// Trace is the lowest level, so no log level is filtered out here. The Debug provider
			// sends output to an attached debugger.
			builder.Services.AddLogging(logging => logging.SetMinimumLevel(LogLevel.Trace));
			builder.Logging.AddDebug();

			// Sets a static, process-wide hook. It is assigned before Build, so AsyncResult
			// messages written while singletons are being constructed are routed through
			// Extensions.Log.
			Champ.Core.AsyncResult.Logger = message => Extensions.Log(StringTable.AsyncResultLogSource(), message);

			return builder.Build();
		}

		private static void ConfigurePlatform(MauiAppBuilder builder)
		{
#if WINDOWS
			new WindowsBuilder().Use(builder);
#endif
		}

		// MODELS.
		private static MauiAppBuilder RegisterDatabases(this MauiAppBuilder builder)
		{
			// Singletons are created lazily, on first resolve, and not in the order they are
			// listed. Every dependent of a store shares the same instance.
			builder.Services.AddSingleton<Database>();
			builder.Services.AddSingleton<ContactsDatabase>();
			builder.Services.AddSingleton<GroupsDatabase>();
			builder.Services.AddSingleton<ActivitiesDatabase>();
			builder.Services.AddSingleton<OpportunitiesDatabase>();
			builder.Services.AddSingleton<HistoriesDatabase>();
			builder.Services.AddSingleton<NotesDatabase>();
			builder.Services.AddSingleton<LicensingDatabase>();
			builder.Services.AddSingleton<LogsDatabase>();
			return builder;
		}

		private static MauiAppBuilder RegisterRestServices(this MauiAppBuilder builder)
		{
			builder.Services.AddSingleton<HHCRestService>();
			builder.Services.AddSingleton<NorrerenRestService>();
			builder.Services.AddSingleton<LayoutsRestService>();
			builder.Services.AddSingleton<LicensingRestService>();
			// Registered against the interface, so consumers must ask for IActAPIRestService.
			// Asking for the concrete ActAPIRestService type cannot be resolved from this
			// registration.
			builder.Services.AddSingleton<IActAPIRestService, ActAPIRestService>();
			builder.Services.AddSingleton<SupportRestService>();
			return builder;
		}

		// Gmail and Google Drive for Documents Support
		private static MauiAppBuilder RegisterGoogleServices(this MauiAppBuilder builder)
		{
			builder.Services.AddSingleton<GmailRestService>();
			builder.Services.AddSingleton<GoogleDriveService>();
			return builder;
		}

		// Models brought into the DI container as a singleton
		private static MauiAppBuilder RegisterModels(this MauiAppBuilder builder)
		{
			builder.Services.AddSingleton<HostedServiceExecutor>();
			builder.Services.AddSingleton<ActSyncService>();
			// The sync view model is a singleton, so its state survives navigation, unlike the
			// transient view models registered in RegisterViews.
			builder.Services.AddSingleton<ActSyncServiceViewModel>();
			builder.Services.AddSingleton<Settings>();

			// Tracking of errors for the entire app
			builder.Services.AddSingleton<SyncErrors>();

			// Rest client for Licensing
			builder.Services.AddSingleton<LicensingAll>();

			builder.Services.AddSingleton<ModelSettingsAll>();
			builder.Services.AddSingleton<Subscriber>();
			builder.Services.AddSingleton<Buckets>();
			builder.Services.AddSingleton<Layouts>();
			builder.Services.AddSingleton<Activities>();
			builder.Services.AddSingleton<ActivitiesContacts>();
			builder.Services.AddSingleton<ActivitiesHistories>();
			builder.Services.AddSingleton<MyActivities>();
			// The view model is shared, but its page (registered transient below) is new on each
			// resolve. Reopening the page therefore shows the same view-model state.
			builder.Services.AddSingleton<BackgroundServiceManagerViewModel>();
			builder.Services.AddSingleton<Companies>();
			builder.Services.AddSingleton<Contacts>();
			builder.Services.AddSingleton<ContactMetaDataFields>();
			builder.Services.AddSingleton<ContactPickLists>();
			builder.Services.AddSingleton<ContactStandardMetaDataFields>();
			builder.Services.AddSingleton<ContactsCustomFields>();
			builder.Services.AddSingleton<CreatableActivities>();
			builder.Services.AddSingleton<CreatableActivitiesContacts>();
			builder.Services.AddSingleton<Currencies>();
			builder.Services.AddSingleton<CustomQueueItems>();
			builder.Services.AddSingleton<CustomTables>();
			// Transient even though it sits among singletons, so each resolve gets a fresh
			// instance.
			builder.Services.AddTransient<CustomTablesViewModel>();
			builder.Services.AddSingleton<DeleteQueueItems>();
			builder.Services.AddSingleton<FavoriteContacts>();
			builder.Services.AddSingleton<FileLogger>();
			builder.Services.AddSingleton<UserContacts>();
			builder.Services.AddSingleton<GoogleDatastores>();
			builder.Services.AddSingleton<Groups>();
			builder.Services.AddSingleton<GroupsContacts>();
			builder.Services.AddSingleton<GroupsHistories>();
			builder.Services.AddSingleton<GroupsNotes>();
			builder.Services.AddSingleton<GroupsCustomFields>();
			builder.Services.AddSingleton<GroupStandardMetaDataFields>();
			builder.Services.AddSingleton<GroupMetaDataFields>();
			builder.Services.AddSingleton<GroupPickLists>();
			builder.Services.AddSingleton<Histories>();
			builder.Services.AddSingleton<HistoriesContacts>();
			builder.Services.AddSingleton<HistoryPickLists>();
			builder.Services.AddSingleton<HistoryTypes>();
			builder.Services.AddSingleton<Layouts>();
			builder.Services.AddSingleton<Logs>();
			builder.Services.AddSingleton<AlnoTro.MAUI7.MergeAdmin.MergeAdminProfiles>();
			builder.Services.AddSingleton<MergeAdminProfilesDatabase>();
			builder.Services.AddSingleton<MergeAdminProfilesRows>();
			builder.Services.AddSingleton<MergeMailDatabase>();
			builder.Services.AddSingleton<MergeMailTemplates>();
			builder.Services.AddSingleton<MetaDataFields>();
			builder.Services.AddSingleton<Notes>();
			builder.Services.AddSingleton<NotesContacts>();
			builder.Services.AddSingleton<NotePickLists>();
			builder.Services.AddSingleton<Notifications>();
			builder.Services.AddSingleton<Opportunities>();
			builder.Services.AddSingleton<OpportunitiesContacts>();
			builder.Services.AddSingleton<OpportunitiesCustomFields>();
			builder.Services.AddSingleton<OpportunityStandardMetaDataFields>();
			builder.Services.AddSingleton<OpportunityMetaDataFields>();
			builder.Services.AddSingleton<OpportunityPickLists>();
			builder.Services.AddSingleton<OpportunityProcesses>();
			builder.Services.AddSingleton<OpportunityStages>();
			builder.Services.AddSingleton<MyOpportunities>();
			builder.Services.AddSingleton<OpportunitiesProducts>();
			builder.Services.AddSingleton<OpportunitiesProductsCustomFields>();
			builder.Services.AddSingleton<OpportunityProductCustomMetaDataFields>();
			builder.Services.AddSingleton<OpportunityProductStandardMetaDataFields>();
			builder.Services.AddSingleton<OpportunityProductPickLists>();
			builder.Services.AddSingleton<Products>();
			builder.Services.AddSingleton<RecurringTasks>();
			builder.Services.AddSingleton<RecurringTasksContacts>();
			builder.Services.AddSingleton<RestErrors>();
			builder.Services.AddSingleton<SavedFilters>();
			// The setup wizard and splash view models are singletons, so their progress persists
			// if their pages are shown again.
			builder.Services.AddSingleton<SetupWizardViewModel>();
			builder.Services.AddSingleton<SplashPageViewModel>();
			builder.Services.AddSingleton<TaskPriorities>();
			builder.Services.AddSingleton<TaskTypes>();
			builder.Services.AddSingleton<Users>();

			// Settings for the app.
			builder.Services.AddSingleton<ActServerSettingsAll>();
			builder.Services.AddSingleton<HHCServerSettingsAll>();
			builder.Services.AddSingleton<PreferencesAll>();
			builder.Services.AddSingleton<WindowSettingsAll>();

			// Mobile Mapping Storage Provides
			builder.Services.AddSingleton<StorageProvidersAll>();
			return builder;
		}

		// PAGES AND VIEWMODELS.
		private static MauiAppBuilder RegisterViews(this MauiAppBuilder builder)
		{
			builder.Services.AddTransient<MergeAdminProfilesViewModel>();
			builder.Services.AddTransient<MergeMailTemplatesViewModel>();
			builder.Services.AddTransient<AboutPageViewModel>();
			builder.Services.AddTransient<ActServerSettingsViewModel>();
			builder.Services.AddTransient<ActServerSettingsSetupWizardViewModel>();
			builder.Services.AddTransient<ActivitiesPage>();
			builder.Services.AddTransient<ActivitiesViewModel>();
			builder.Services.AddTransient<ActivitiesTilePageViewModel>();
			builder.Services.AddTransient<AlertsPage>();
			builder.Services.AddTransient<BackgroundServiceManagerPage>();
			builder.Services.AddTransient<CalendarPage>();
			builder.Services.AddTransient<CalendarPageViewModel>();
			builder.Services.AddTransient<ContactMetaDataFieldsSelectionViewModel>();
			builder.Services.AddTransient<ContactMetaDataFieldsSetupWizardSelectionViewModel>();
			builder.Services.AddTransient<ContactsPage>();
			builder.Services.AddTransient<ContactsViewModel>();
			builder.Services.AddTransient<ContactsTilePageViewModel>();
			builder.Services.AddTransient<DashboardPage>();
			builder.Services.AddTransient<DashboardPageModel>();
			builder.Services.AddTransient<DeviceCalendarPage>();
			builder.Services.AddTransient<DeviceContactsPage>();
			builder.Services.AddTransient<DownloadPageViewModel>();
			builder.Services.AddTransient<FavoriteContactsTilePageViewModel>();
			builder.Services.AddTransient<FavoriteContactsViewModel>();
			builder.Services.AddTransient<GroupSelectionViewModel>();
			builder.Services.AddTransient<GroupSelectionSetupWizardViewModel>();
			builder.Services.AddTransient<GroupsTilePageViewModel>();
			builder.Services.AddTransient<GroupsViewModel>();
			builder.Services.AddTransient<HistoriesPage>();
			builder.Services.AddTransient<HistoriesTilePageViewModel>();
			builder.Services.AddTransient<HelpPage>();
			builder.Services.AddTransient<HHCAccountSettingsViewModel>();
			builder.Services.AddTransient<HHCAccountSettingsSetupWizardViewModel>();
			builder.Services.AddTransient<InitialSyncPageViewModel>();
			builder.Services.AddTransient<LicenseSetupViewModel>();
			builder.Services.AddTransient<LogsPage>();
			builder.Services.AddTransient<LogsViewModel>();
			builder.Services.AddTransient<MailMergePage>();
			builder.Services.AddTransient<MainFlyoutPage>();
			builder.Services.AddTransient<MainFlyoutPageViewModel>();
			builder.Services.AddTransient<MobileMappingPage>();
			builder.Services.AddTransient<NotesPage>();
			builder.Services.AddTransient<NotesTilePageViewModel>();
			builder.Services.AddTransient<OpportunitiesPage>();
			builder.Services.AddTransient<OpportunitiesTilePageViewModel>();
			builder.Services.AddTransient<OpportunitiesViewModel>();
			builder.Services.AddTransient<OpportunityMetaDataFieldsSelectionViewModel>();
			builder.Services.AddTransient<OpportunityMetaDataFieldsSetupWizardSelectionViewModel>();
			builder.Services.AddTransient<PreferencesViewModel>();
			builder.Services.AddTransient<QSalesFields>();
			builder.Services.AddTransient<RemindersPage>();
			builder.Services.AddTransient<SettingsPageViewModel>();
			builder.Services.AddTransient<SetupWizardPage>();
			builder.Services.AddTransient<SetupWizardPageMenu>();
			builder.Services.AddTransient<SetupWizardMainPage>();
			builder.Services.AddTransient<SetupWizardPreferencesPageViewModel>();
			builder.Services.AddTransient<SyncStatusPageViewModel>();
			builder.Services.AddTransient<TaskTypesPage>();
			builder.Services.AddTransient<TaskTypesView>();
			builder.Services.AddTransient<TaskTypesViewModel>();
			builder.Services.AddTransient<TestBedPage>();
			builder.Services.AddTransient<VersionViewModel>();
			return builder;
		}

		// Add Exchange Email Support
		private static MauiAppBuilder RegisterGraphServices(this MauiAppBuilder builder)
		{
			// These three are also resolved only through their interfaces. Each one is a single
			// instance shared for the life of the app.
			builder.Services.AddSingleton<ISettingsService, SettingsService>();
			builder.Services.AddSingleton<IAuthenticationService, AuthenticationService>();
			builder.Services.AddSingleton<IGraphService, GraphService>();
			return builder;
		}
	}
}
