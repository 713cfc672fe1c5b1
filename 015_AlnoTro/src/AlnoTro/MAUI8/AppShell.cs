using Microsoft.Maui.Controls;
using System.Diagnostics;

namespace AlnoTro.MAUI8;

/// <summary>
/// The AppShell class manages content presentation and navigation within the Hand Held Champ application.
/// <para> </para>
/// This class extends the Shell class and handles navigation logic for the main application, including registering routes
/// for content pages and customizing back button behavior. It provides navigation helpers (GoTo_Overload) that wrap
/// the standard GoToAsync methods, ensuring a consistent and controlled navigation experience. The AppShell class 
/// also handles back button press events.
/// <para> </para>
/// - <see langword="CREDENTIAL ROUTES"/> - Manages routes for login, cloud verification, and initial load pages
/// <para> </para>
/// - <see langword="INFORMATION ROUTES"/> - Routes for content pages built into the DataTemplate from available fields
/// <para> </para>
/// - <see langword="ENTRY EDITOR ROUTES"/> - Routes for AvailableField entry editing with NumberEntry and PhoneEntry controls
/// <para> </para>
/// - <see langword="ADMIN ROUTES"/> - Routes for administrative functions and configuration
/// <para> </para>
/// - <see langword="CONTACT ROUTES"/> - Routes for contact management and communication requests
/// <para> </para>
/// - <see langword="BACK BUTTON OVERRIDE"/> - Logs back button presses and continues with the default navigation
/// </summary>
public partial class AppShell : Shell
{
    // Constructor
    public AppShell()
    {
        // The generated component setup runs before any route is registered, so the Shell items
        // declared in markup exist before navigation to the routes below can be requested.
        InitializeComponent();

        //===========================
        // CREDENTIAL ROUTES (New Pages)
        //===========================
        Routing.RegisterRoute(nameof(Views.Credentials.Page.LogInView), typeof(Views.Credentials.Page.LogInView));
        // Each route name is the page class name via nameof, so renaming a page class renames its
        // route and every string caller using the old name will no longer resolve.
        Routing.RegisterRoute(nameof(Views.Credentials.Page.CloudVerifyView), typeof(Views.Credentials.Page.CloudVerifyView));
        Routing.RegisterRoute(nameof(Views.Credentials.Page.InitialLoadView), typeof(Views.Credentials.Page.InitialLoadView));

        //===========================
        // INFORMATION ROUTES
        //===========================
        Routing.RegisterRoute(nameof(Views.Information.ACCID), typeof(Views.Information.ACCID));
        // Routes must be unique; registering the same name twice throws, so any new information
        // page needs a class name not used by another route here.
        Routing.RegisterRoute(nameof(Views.Information.ACCO1), typeof(Views.Information.ACCO1));
        Routing.RegisterRoute(nameof(Views.Information.ACCO2), typeof(Views.Information.ACCO2));
        Routing.RegisterRoute(nameof(Views.Information.ACCO3), typeof(Views.Information.ACCO3));
        Routing.RegisterRoute(nameof(Views.Information.ACCO4), typeof(Views.Information.ACCO4));
        Routing.RegisterRoute(nameof(Views.Information.ACCO5), typeof(Views.Information.ACCO5));
        Routing.RegisterRoute(nameof(Views.Information.ACCPW), typeof(Views.Information.ACCPW));
        Routing.RegisterRoute(nameof(Views.Information.ACCPD), typeof(Views.Information.ACCPD));
        Routing.RegisterRoute(nameof(Views.Information.ACCUD), typeof(Views.Information.ACCUD));
        Routing.RegisterRoute(nameof(Views.Information.ACCRD), typeof(Views.Information.ACCRD));
        Routing.RegisterRoute(nameof(Views.Information.ACCID1), typeof(Views.Information.ACCID1));
        Routing.RegisterRoute(nameof(Views.Information.ACCID2), typeof(Views.Information.ACCID2));
        Routing.RegisterRoute(nameof(Views.Information.ACCID3), typeof(Views.Information.ACCID3));
        Routing.RegisterRoute(nameof(Views.Information.ACCID4), typeof(Views.Information.ACCID4));
        Routing.RegisterRoute(nameof(Views.Information.ACCID5), typeof(Views.Information.ACCID5));
        Routing.RegisterRoute(nameof(Views.Information.ACCCD), typeof(Views.Information.ACCCD));
        Routing.RegisterRoute(nameof(Views.Information.NMRNO), typeof(Views.Information.NMRNO));

        //===========================
        // ENTRY EDITOR ROUTES (AvailableField Editing)
        //===========================
        Routing.RegisterRoute(nameof(Views.Entry.NumberEntryPage), typeof(Views.Entry.NumberEntryPage));
        // Pages are registered by type, so Shell creates a new instance on each navigation and
        // page state does not survive leaving and returning.
        Routing.RegisterRoute(nameof(Views.Entry.PhoneEntryPage), typeof(Views.Entry.PhoneEntryPage));

        //===========================
        // CONTACT ROUTES
        //===========================
        Routing.RegisterRoute(nameof(Views.Contact.DirectContactListView), typeof(Views.Contact.DirectContactListView));
        Routing.RegisterRoute(nameof(Views.Contact.IndirectContactListView), typeof(Views.Contact.IndirectContactListView));
        Routing.RegisterRoute(nameof(Views.Contact.StaffContactListView), typeof(Views.Contact.StaffContactListView));
        Routing.RegisterRoute(nameof(Views.Contact.StaffShiftListView), typeof(Views.Contact.StaffShiftListView));
        Routing.RegisterRoute(nameof(Views.Contact.ContactListView), typeof(Views.Contact.ContactListView));
        Routing.RegisterRoute(nameof(Views.Contact.ContactView), typeof(Views.Contact.ContactView));           
        Routing.RegisterRoute(nameof(Views.Contact.RequestView), typeof(Views.Contact.RequestView));
        Routing.RegisterRoute(nameof(Views.Contact.RevokeView), typeof(Views.Contact.RevokeView));

        //===========================
        // ADMIN ROUTES
        //===========================
        Routing.RegisterRoute(nameof(Views.Admin.MenuSettingsView), typeof(Views.Admin.MenuSettingsView));
        Routing.RegisterRoute(nameof(Views.Admin.ModuleConfiguration), typeof(Views.Admin.ModuleConfiguration));
        Routing.RegisterRoute(nameof(Views.Admin.PinSecurityView), typeof(Views.Admin.PinSecurityView));
        Routing.RegisterRoute(nameof(Views.Admin.MergeOrganizationAccounts), typeof(Views.Admin.MergeOrganizationAccounts));
        Routing.RegisterRoute(nameof(Views.Admin.ImportDataView), typeof(Views.Admin.ImportDataView));

        // Registered pages are pushed onto the navigation stack rather than shown as Shell tabs,
        // so the back button returns from them to the previous page.
        Routing.RegisterRoute(nameof(Views.Admin.BiometricSecurityView), typeof(Views.Admin.BiometricSecurityView));
        Routing.RegisterRoute(nameof(Views.Admin.BiometricAuthenticationView), typeof(Views.Admin.BiometricAuthenticationView));

        // Backup & Sync Views
        Routing.RegisterRoute(nameof(Views.Admin.BackupSyncView), typeof(Views.Admin.BackupSyncView));
        Routing.RegisterRoute(nameof(Views.Admin.FileBrowserView), typeof(Views.Admin.FileBrowserView));
        Routing.RegisterRoute(nameof(Views.Admin.BackupProgressView), typeof(Views.Admin.BackupProgressView));

        //===========================
        // ADDITIONAL UTILITY ROUTES 
        //===========================
        Routing.RegisterRoute(nameof(Views.Other.DashboardView), typeof(Views.Other.DashboardView));
        Routing.RegisterRoute(nameof(Views.Other.DevicesView), typeof(Views.Other.DevicesView));
        Routing.RegisterRoute(nameof(Views.Other.FeedbackView), typeof(Views.Other.FeedbackView));
        Routing.RegisterRoute(nameof(Views.Other.MembersView), typeof(Views.Other.MembersView));
        Routing.RegisterRoute(nameof(Views.Other.TableListView), typeof(Views.Other.TableListView));
        Routing.RegisterRoute(nameof(Views.Other.CloudSettingsView), typeof(Views.Other.CloudSettingsView));

        // This route sits outside the grouped sections but follows the same rule: the name must
        // match the class name exactly.
        Routing.RegisterRoute(nameof(Views.Analytics.AnalyticsReporting), typeof(Views.Analytics.AnalyticsReporting));
    }

    /// <summary>
    /// Returning true here would cancel the back navigation; the base result is passed through so
    /// the default behaviour is unchanged.
    /// </summary>
    protected override bool OnBackButtonPressed()
    {
        // Shell.Current is used rather than this instance; the two are the same only while this
        // AppShell is the application's main page.
        Debug.WriteLine($"[shell] Back button pressed on: [{Shell.Current.CurrentPage}]");

        // The base call decides whether the press is consumed, so any extra handling must stay
        // above it.
        return base.OnBackButtonPressed(); // Allow the base method to continue to go back to the previous screen.
    }

    // Wraps GoToAsync(string).
    public async Task GoTo_Overload(string nextPageName)
    {
        // Logging happens before navigation starts, so a failed route still leaves this entry even
        // though GoToAsync throws afterwards.
        Debug.WriteLine($"[shell] First Override - Now transition to: {nextPageName}.");

        // Call the base class method to perform the actual navigation.
        await Shell.Current.GoToAsync(nextPageName);
    }

    // Wraps GoToAsync(string, bool).
    public async Task GoTo_Overload(string nextPageName, bool animate)
    {
        // The animate flag is passed straight through; false navigates without the page transition
        // animation.
        Debug.WriteLine($"[shell] Second Override - Now transition to: {nextPageName}.");

        // Call the base class method to perform the actual navigation.
        await Shell.Current.GoToAsync(nextPageName, animate);
    }

    // Wraps GoToAsync(string, IDictionary<string, object>).
    public async Task GoTo_Overload(string nextPageName, IDictionary<string, object> dictionary)
    {
        // Values in the dictionary reach the target page through its query attributes without
        // being turned into strings, so objects can be passed by reference.
        Debug.WriteLine($"[shell] Third Override - Now transition to: {nextPageName}.");

        // Call the base class method to perform the actual navigation.
        await Shell.Current.GoToAsync(nextPageName, dictionary);
    }
}
