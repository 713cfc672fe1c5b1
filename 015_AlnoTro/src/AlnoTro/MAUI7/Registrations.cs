// Types the app registers in MauiProgram that are missing from the repository and that nothing but their
// registration uses: each is the smallest class its registration needs.

namespace AlnoTro.MAUI7.Services
{
    public class HHCRestService { }
    public class LicensingRestService { }
    public class GmailRestService { }
    public class HostedServiceExecutor { }
}

namespace AlnoTro.MAUI7
{
    public class SyncErrors { }
    public class LicensingAll { }
    public class Subscriber { }
    public class ActivitiesContacts { }
    public class ActivitiesHistories { }
    public class MyActivities { }
    public class ContactMetaDataFields { }
    public class ContactPickLists { }
    public class ContactStandardMetaDataFields { }
    public class ContactsCustomFields { }
    public class CreatableActivitiesContacts { }
    public class Currencies { }
    public class CustomQueueItems { }
    public class CustomTables { }
    public class DeleteQueueItems { }
    public class FavoriteContacts { }
    public class UserContacts { }
    public class GoogleDatastores { }
    public class GroupsHistories { }
    public class GroupsNotes { }
    public class GroupsCustomFields { }
    public class GroupStandardMetaDataFields { }
    public class GroupMetaDataFields { }
    public class GroupPickLists { }
    public class Histories { }
    public class HistoriesContacts { }
    public class HistoryPickLists { }
    public class HistoryTypes { }
    public class MergeAdminProfilesRows { }
    public class MergeMailTemplates { }
    public class NotesContacts { }
    public class NotePickLists { }
    public class Notifications { }
    public class OpportunitiesContacts { }
    public class OpportunitiesCustomFields { }
    public class OpportunityStandardMetaDataFields { }
    public class OpportunityMetaDataFields { }
    public class OpportunityPickLists { }
    public class OpportunityProcesses { }
    public class OpportunityStages { }
    public class MyOpportunities { }
    public class OpportunitiesProductsCustomFields { }
    public class OpportunityProductCustomMetaDataFields { }
    public class OpportunityProductStandardMetaDataFields { }
    public class OpportunityProductPickLists { }
    public class RecurringTasks { }
    public class RecurringTasksContacts { }
    public class RestErrors { }
    public class TaskPriorities { }
    public class Users { }
    public class HHCServerSettingsAll { }
    public class WindowSettingsAll { }
    public class StorageProvidersAll { }
}

namespace AlnoTro.MAUI7.ViewModels
{
    public class BackgroundServiceManagerViewModel { }
    public class CustomTablesViewModel { }
    public class MergeAdminProfilesViewModel { }
    public class MergeMailTemplatesViewModel { }
    public class AboutPageViewModel { }
    public class ActServerSettingsViewModel { }
    public class ActServerSettingsSetupWizardViewModel { }
    public class ActivitiesViewModel { }
    public class ActivitiesTilePageViewModel { }
    public class ContactMetaDataFieldsSelectionViewModel { }
    public class ContactMetaDataFieldsSetupWizardSelectionViewModel { }
    public class ContactsViewModel { }
    public class ContactsTilePageViewModel { }
    public class DashboardPageModel { }
    public class DownloadPageViewModel { }
    public class FavoriteContactsTilePageViewModel { }
    public class FavoriteContactsViewModel { }
    public class GroupSelectionViewModel { }
    public class GroupSelectionSetupWizardViewModel { }
    public class GroupsTilePageViewModel { }
    public class GroupsViewModel { }
    public class HistoriesTilePageViewModel { }
    public class HHCAccountSettingsViewModel { }
    public class HHCAccountSettingsSetupWizardViewModel { }
    public class InitialSyncPageViewModel { }
    public class LicenseSetupViewModel { }
    public class LogsViewModel { }
    public class OpportunityMetaDataFieldsSelectionViewModel { }
    public class OpportunityMetaDataFieldsSetupWizardSelectionViewModel { }
    public class PreferencesViewModel { }
    public class QSalesFields { }
    public class SettingsPageViewModel { }
    public class SyncStatusPageViewModel { }
    public class TaskTypesViewModel { }
}

namespace AlnoTro.MAUI7.Views
{
    public class ActivitiesPage : ContentPage { }
    public class AlertsPage : ContentPage { }
    public class BackgroundServiceManagerPage : ContentPage { }
    public class ContactsPage : ContentPage { }
    public class DashboardPage : ContentPage { }
    public class DeviceCalendarPage : ContentPage { }
    public class DeviceContactsPage : ContentPage { }
    public class HistoriesPage : ContentPage { }
    public class HelpPage : ContentPage { }
    public class MailMergePage : ContentPage { }
    public class MobileMappingPage : ContentPage { }
    public class NotesPage : ContentPage { }
    public class OpportunitiesPage : ContentPage { }
    public class RemindersPage : ContentPage { }
    public class SetupWizardPage : ContentPage { }
    public class TaskTypesPage : ContentPage { }
    public class TaskTypesView : ContentPage { }
    public class TestBedPage : ContentPage { }
}
