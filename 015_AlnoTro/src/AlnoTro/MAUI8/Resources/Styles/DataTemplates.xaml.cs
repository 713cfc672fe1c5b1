/*
 * Handles a tap in a data template by sending the Shell to the sales campaigns page, in edit mode
 * when the tap carries a contact.
 */
using System.Web;
using CommunityToolkit.Maui.Converters;
using CommunityToolkit.Maui.Core;
using CommunityToolkit.Maui.Markup;
using Google.Apis.Gmail.v1.Data;
using HHC_MAUI7.UserControls;
using AlnoTro.MAUI7;
using Telerik.Maui.Controls.Compatibility;
using Colors = Microsoft.Maui.Graphics.Colors;

namespace AlnoTro.MAUI8.Resources.Styles;

public partial class DataTemplates : ResourceDictionary
{
    private async void EditSalesCampaigns_Tapped(object sender, TappedEventArgs e)
    {
        if (e.Parameter is ContactShort contact)
        { 
            // The leading "///" makes this an absolute route that replaces the navigation stack,
            // and IsEditing is sent as "True".
            await Shell.Current.GoToAsync($"///{nameof(SalesCampaigns)}?{nameof(SalesCampaigns.IsEditing)}={true}&{nameof(SalesCampaigns.ListItemID)}={contact.ID}&{nameof(SalesCampaigns.ListSource)}={contact.ListingType}", true);
        }
        else
        { 
            // Relative route with no query, pushed onto the current stack.
            await Shell.Current.GoToAsync(nameof(SalesCampaigns), true);
        }
    }
}
